<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANTAZOInitialSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANTAZOInitialSettings))
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.grpCDevice = New System.Windows.Forms.GroupBox()
        Me.chkUseBT = New System.Windows.Forms.CheckBox()
        Me.btnDeviceMan = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCommPort = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.grpHost = New System.Windows.Forms.GroupBox()
        Me.chkShowSite = New System.Windows.Forms.CheckBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.chkUsePassive = New System.Windows.Forms.CheckBox()
        Me.txtFTPSite = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpMode = New System.Windows.Forms.GroupBox()
        Me.btnInitialize = New System.Windows.Forms.Button()
        Me.txtSRNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCustNo = New System.Windows.Forms.TextBox()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDevice = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblDACCompany = New System.Windows.Forms.Label()
        Me.txtAuthPassword = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnAuthorize = New System.Windows.Forms.Button()
        Me.txtAuthAccount = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.chkUseInternal = New System.Windows.Forms.CheckBox()
        Me.grpCDevice.SuspendLayout()
        Me.grpHost.SuspendLayout()
        Me.grpMode.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(12, 512)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(84, 44)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "&Help"
        '
        'grpCDevice
        '
        Me.grpCDevice.Controls.Add(Me.chkUseBT)
        Me.grpCDevice.Controls.Add(Me.btnDeviceMan)
        Me.grpCDevice.Controls.Add(Me.Label4)
        Me.grpCDevice.Controls.Add(Me.txtCommPort)
        Me.grpCDevice.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCDevice.Location = New System.Drawing.Point(13, 410)
        Me.grpCDevice.Name = "grpCDevice"
        Me.grpCDevice.Size = New System.Drawing.Size(514, 89)
        Me.grpCDevice.TabIndex = 3
        Me.grpCDevice.TabStop = False
        Me.grpCDevice.Text = "Collection Device (optional)"
        '
        'chkUseBT
        '
        Me.chkUseBT.AutoSize = True
        Me.chkUseBT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseBT.Location = New System.Drawing.Point(259, 27)
        Me.chkUseBT.Name = "chkUseBT"
        Me.chkUseBT.Size = New System.Drawing.Size(198, 24)
        Me.chkUseBT.TabIndex = 3
        Me.chkUseBT.Text = "Use BlueTooth Scanner"
        Me.chkUseBT.UseVisualStyleBackColor = True
        '
        'btnDeviceMan
        '
        Me.btnDeviceMan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeviceMan.Location = New System.Drawing.Point(14, 38)
        Me.btnDeviceMan.Name = "btnDeviceMan"
        Me.btnDeviceMan.Size = New System.Drawing.Size(150, 44)
        Me.btnDeviceMan.TabIndex = 0
        Me.btnDeviceMan.Text = "&Device Manager"
        Me.btnDeviceMan.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(256, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Data Collection Port"
        '
        'txtCommPort
        '
        Me.txtCommPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCommPort.Location = New System.Drawing.Point(428, 57)
        Me.txtCommPort.Name = "txtCommPort"
        Me.txtCommPort.Size = New System.Drawing.Size(29, 26)
        Me.txtCommPort.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Enabled = False
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.Location = New System.Drawing.Point(354, 512)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(84, 44)
        Me.OK_Button.TabIndex = 6
        Me.OK_Button.Text = "&Save"
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(102, 512)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(246, 54)
        Me.lblMessage.TabIndex = 5
        Me.lblMessage.Text = "."
        '
        'grpHost
        '
        Me.grpHost.Controls.Add(Me.chkUseInternal)
        Me.grpHost.Controls.Add(Me.chkShowSite)
        Me.grpHost.Controls.Add(Me.btnTest)
        Me.grpHost.Controls.Add(Me.chkUsePassive)
        Me.grpHost.Controls.Add(Me.txtFTPSite)
        Me.grpHost.Controls.Add(Me.Label1)
        Me.grpHost.Enabled = False
        Me.grpHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpHost.Location = New System.Drawing.Point(13, 127)
        Me.grpHost.Name = "grpHost"
        Me.grpHost.Size = New System.Drawing.Size(514, 102)
        Me.grpHost.TabIndex = 1
        Me.grpHost.TabStop = False
        Me.grpHost.Text = "Host Connection"
        '
        'chkShowSite
        '
        Me.chkShowSite.AutoSize = True
        Me.chkShowSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowSite.Location = New System.Drawing.Point(268, 65)
        Me.chkShowSite.Name = "chkShowSite"
        Me.chkShowSite.Size = New System.Drawing.Size(100, 24)
        Me.chkShowSite.TabIndex = 3
        Me.chkShowSite.Text = "Show Site"
        Me.chkShowSite.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.Location = New System.Drawing.Point(374, 33)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(84, 44)
        Me.btnTest.TabIndex = 4
        Me.btnTest.Text = "&Test"
        '
        'chkUsePassive
        '
        Me.chkUsePassive.AutoSize = True
        Me.chkUsePassive.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsePassive.Location = New System.Drawing.Point(14, 65)
        Me.chkUsePassive.Name = "chkUsePassive"
        Me.chkUsePassive.Size = New System.Drawing.Size(115, 24)
        Me.chkUsePassive.TabIndex = 2
        Me.chkUsePassive.Text = "Use Passive"
        Me.chkUsePassive.UseVisualStyleBackColor = True
        '
        'txtFTPSite
        '
        Me.txtFTPSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFTPSite.Location = New System.Drawing.Point(90, 33)
        Me.txtFTPSite.Name = "txtFTPSite"
        Me.txtFTPSite.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPSite.Size = New System.Drawing.Size(210, 26)
        Me.txtFTPSite.TabIndex = 1
        Me.txtFTPSite.Text = "0.0.0.0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FTP Site:"
        '
        'grpMode
        '
        Me.grpMode.Controls.Add(Me.btnInitialize)
        Me.grpMode.Controls.Add(Me.txtSRNo)
        Me.grpMode.Controls.Add(Me.Label2)
        Me.grpMode.Controls.Add(Me.txtCustNo)
        Me.grpMode.Controls.Add(Me.lblMode)
        Me.grpMode.Controls.Add(Me.btnActivate)
        Me.grpMode.Controls.Add(Me.Label5)
        Me.grpMode.Controls.Add(Me.cboDevice)
        Me.grpMode.Enabled = False
        Me.grpMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMode.Location = New System.Drawing.Point(13, 235)
        Me.grpMode.Name = "grpMode"
        Me.grpMode.Size = New System.Drawing.Size(515, 169)
        Me.grpMode.TabIndex = 2
        Me.grpMode.TabStop = False
        Me.grpMode.Text = "Mode Settings"
        '
        'btnInitialize
        '
        Me.btnInitialize.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnInitialize.Enabled = False
        Me.btnInitialize.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInitialize.Location = New System.Drawing.Point(374, 119)
        Me.btnInitialize.Name = "btnInitialize"
        Me.btnInitialize.Size = New System.Drawing.Size(84, 44)
        Me.btnInitialize.TabIndex = 9
        Me.btnInitialize.Text = "&Initialize"
        '
        'txtSRNo
        '
        Me.txtSRNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSRNo.Location = New System.Drawing.Point(123, 76)
        Me.txtSRNo.Name = "txtSRNo"
        Me.txtSRNo.Size = New System.Drawing.Size(84, 26)
        Me.txtSRNo.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Salesrep:"
        '
        'txtCustNo
        '
        Me.txtCustNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustNo.Location = New System.Drawing.Point(123, 40)
        Me.txtCustNo.Name = "txtCustNo"
        Me.txtCustNo.Size = New System.Drawing.Size(84, 26)
        Me.txtCustNo.TabIndex = 1
        Me.txtCustNo.Text = "000000"
        '
        'lblMode
        '
        Me.lblMode.AutoSize = True
        Me.lblMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(8, 43)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(91, 20)
        Me.lblMode.TabIndex = 0
        Me.lblMode.Text = "Customer#:"
        '
        'btnActivate
        '
        Me.btnActivate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnActivate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivate.Location = New System.Drawing.Point(284, 119)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(84, 44)
        Me.btnActivate.TabIndex = 8
        Me.btnActivate.Text = "&Activate"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 20)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Device Code: "
        '
        'cboDevice
        '
        Me.cboDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDevice.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDevice.FormattingEnabled = True
        Me.cboDevice.Items.AddRange(New Object() {"0", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cboDevice.Location = New System.Drawing.Point(123, 119)
        Me.cboDevice.Name = "cboDevice"
        Me.cboDevice.Size = New System.Drawing.Size(84, 28)
        Me.cboDevice.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblDACCompany)
        Me.GroupBox1.Controls.Add(Me.txtAuthPassword)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.btnAuthorize)
        Me.GroupBox1.Controls.Add(Me.txtAuthAccount)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(13, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(514, 109)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Authorization"
        '
        'lblDACCompany
        '
        Me.lblDACCompany.AutoSize = True
        Me.lblDACCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDACCompany.ForeColor = System.Drawing.Color.Green
        Me.lblDACCompany.Location = New System.Drawing.Point(370, 24)
        Me.lblDACCompany.Name = "lblDACCompany"
        Me.lblDACCompany.Size = New System.Drawing.Size(21, 20)
        Me.lblDACCompany.TabIndex = 7
        Me.lblDACCompany.Text = "..."
        '
        'txtAuthPassword
        '
        Me.txtAuthPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuthPassword.Location = New System.Drawing.Point(179, 65)
        Me.txtAuthPassword.Name = "txtAuthPassword"
        Me.txtAuthPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAuthPassword.Size = New System.Drawing.Size(121, 26)
        Me.txtAuthPassword.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(145, 20)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Account Password:"
        '
        'btnAuthorize
        '
        Me.btnAuthorize.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAuthorize.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuthorize.Location = New System.Drawing.Point(373, 47)
        Me.btnAuthorize.Name = "btnAuthorize"
        Me.btnAuthorize.Size = New System.Drawing.Size(84, 44)
        Me.btnAuthorize.TabIndex = 4
        Me.btnAuthorize.Text = "&Connect"
        '
        'txtAuthAccount
        '
        Me.txtAuthAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuthAccount.Location = New System.Drawing.Point(179, 33)
        Me.txtAuthAccount.Name = "txtAuthAccount"
        Me.txtAuthAccount.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAuthAccount.Size = New System.Drawing.Size(121, 26)
        Me.txtAuthAccount.TabIndex = 1
        Me.txtAuthAccount.Text = "8880000"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(10, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(133, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Account (7-digit): "
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(444, 512)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(84, 44)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "E&xit"
        '
        'chkUseInternal
        '
        Me.chkUseInternal.AutoSize = True
        Me.chkUseInternal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseInternal.Location = New System.Drawing.Point(135, 65)
        Me.chkUseInternal.Name = "chkUseInternal"
        Me.chkUseInternal.Size = New System.Drawing.Size(115, 24)
        Me.chkUseInternal.TabIndex = 5
        Me.chkUseInternal.Text = "Use Internal"
        Me.chkUseInternal.UseVisualStyleBackColor = True
        '
        'frmLANTAZOInitialSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(539, 575)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.grpCDevice)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.grpHost)
        Me.Controls.Add(Me.grpMode)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmLANTAZOInitialSettings"
        Me.Text = "DAC Express - Initial Settings"
        Me.grpCDevice.ResumeLayout(False)
        Me.grpCDevice.PerformLayout()
        Me.grpHost.ResumeLayout(False)
        Me.grpHost.PerformLayout()
        Me.grpMode.ResumeLayout(False)
        Me.grpMode.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents grpCDevice As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeviceMan As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCommPort As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents grpHost As System.Windows.Forms.GroupBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents chkUsePassive As System.Windows.Forms.CheckBox
    Friend WithEvents txtFTPSite As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpMode As System.Windows.Forms.GroupBox
    Friend WithEvents btnInitialize As System.Windows.Forms.Button
    Friend WithEvents txtSRNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCustNo As System.Windows.Forms.TextBox
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboDevice As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAuthPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnAuthorize As System.Windows.Forms.Button
    Friend WithEvents txtAuthAccount As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkShowSite As System.Windows.Forms.CheckBox
    Friend WithEvents lblDACCompany As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents chkUseBT As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseInternal As System.Windows.Forms.CheckBox

End Class
