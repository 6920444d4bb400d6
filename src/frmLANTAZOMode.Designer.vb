<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANTAZOMode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANTAZOMode))
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.grpMode = New System.Windows.Forms.GroupBox()
        Me.lblDistributorName = New System.Windows.Forms.Label()
        Me.nudSeq = New System.Windows.Forms.NumericUpDown()
        Me.cboMode = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDevice = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCustNo = New System.Windows.Forms.TextBox()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.lblSlsmnNo = New System.Windows.Forms.Label()
        Me.txtSlsmnNo = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grpLicense = New System.Windows.Forms.GroupBox()
        Me.cboDistType = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboLicenseType = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtLicenseUser = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.grpSRMode = New System.Windows.Forms.GroupBox()
        Me.chkVoidsReport = New System.Windows.Forms.CheckBox()
        Me.txtDOSRPath = New System.Windows.Forms.TextBox()
        Me.txtInfobatePortal = New System.Windows.Forms.TextBox()
        Me.txtCompanyEmail = New System.Windows.Forms.TextBox()
        Me.chkInfobatePortal = New System.Windows.Forms.CheckBox()
        Me.chkCompanyEmail = New System.Windows.Forms.CheckBox()
        Me.txtCompanyWeb = New System.Windows.Forms.TextBox()
        Me.chkCompanyWeb = New System.Windows.Forms.CheckBox()
        Me.chkDOReporting = New System.Windows.Forms.CheckBox()
        Me.txtDCSite = New System.Windows.Forms.TextBox()
        Me.chkDACConnect = New System.Windows.Forms.CheckBox()
        Me.txtAltSRNos = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.grpCorpMode = New System.Windows.Forms.GroupBox()
        Me.txtCorpCustNos = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCatsToExclude = New System.Windows.Forms.TextBox()
        Me.chkUseClasses = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDefWhse = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWhseFile = New System.Windows.Forms.TextBox()
        Me.chkMultipleWarehouse = New System.Windows.Forms.CheckBox()
        Me.lbxWarehouses = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkAllowedCR = New System.Windows.Forms.CheckBox()
        Me.lbxCreditReasons = New System.Windows.Forms.ListBox()
        Me.chkDefaultCreditToUM1 = New System.Windows.Forms.CheckBox()
        Me.grpScanning = New System.Windows.Forms.GroupBox()
        Me.chkUnit1 = New System.Windows.Forms.CheckBox()
        Me.chkUnit4 = New System.Windows.Forms.CheckBox()
        Me.chkUnit2 = New System.Windows.Forms.CheckBox()
        Me.chkUnit3 = New System.Windows.Forms.CheckBox()
        Me.chkClearScanner = New System.Windows.Forms.CheckBox()
        Me.grpOtherFunc = New System.Windows.Forms.GroupBox()
        Me.chkShowPricing = New System.Windows.Forms.CheckBox()
        Me.chkAllowAutoLabels = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtVersions = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSheets = New System.Windows.Forms.TextBox()
        Me.chkLabelPrinting = New System.Windows.Forms.CheckBox()
        Me.chkScreenRotate = New System.Windows.Forms.CheckBox()
        Me.chkAutoUpdateFiles = New System.Windows.Forms.CheckBox()
        Me.chkAllowRetailInv = New System.Windows.Forms.CheckBox()
        Me.chkAllowPO = New System.Windows.Forms.CheckBox()
        Me.chkAllowRoutes = New System.Windows.Forms.CheckBox()
        Me.chkAllowPrebooks = New System.Windows.Forms.CheckBox()
        Me.chkAllowLabels = New System.Windows.Forms.CheckBox()
        Me.chkAllowPriceChg = New System.Windows.Forms.CheckBox()
        Me.grpMode.SuspendLayout()
        CType(Me.nudSeq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpLicense.SuspendLayout()
        Me.grpSRMode.SuspendLayout()
        Me.grpCorpMode.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpScanning.SuspendLayout()
        Me.grpOtherFunc.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(11, 557)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(84, 44)
        Me.btnHelp.TabIndex = 27
        Me.btnHelp.Text = "Help"
        '
        'btnTest
        '
        Me.btnTest.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.Location = New System.Drawing.Point(101, 557)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(84, 44)
        Me.btnTest.TabIndex = 22
        Me.btnTest.Text = "&Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(191, 557)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(84, 44)
        Me.btnEdit.TabIndex = 23
        Me.btnEdit.Text = "&Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'grpMode
        '
        Me.grpMode.Controls.Add(Me.lblDistributorName)
        Me.grpMode.Controls.Add(Me.nudSeq)
        Me.grpMode.Controls.Add(Me.cboMode)
        Me.grpMode.Controls.Add(Me.Label5)
        Me.grpMode.Controls.Add(Me.Label1)
        Me.grpMode.Controls.Add(Me.cboDevice)
        Me.grpMode.Controls.Add(Me.Label2)
        Me.grpMode.Controls.Add(Me.txtCustNo)
        Me.grpMode.Controls.Add(Me.lblMode)
        Me.grpMode.Controls.Add(Me.lblSlsmnNo)
        Me.grpMode.Controls.Add(Me.txtSlsmnNo)
        Me.grpMode.Enabled = False
        Me.grpMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMode.Location = New System.Drawing.Point(6, 6)
        Me.grpMode.Name = "grpMode"
        Me.grpMode.Size = New System.Drawing.Size(344, 271)
        Me.grpMode.TabIndex = 20
        Me.grpMode.TabStop = False
        Me.grpMode.Text = "Select Mode"
        '
        'lblDistributorName
        '
        Me.lblDistributorName.AutoSize = True
        Me.lblDistributorName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDistributorName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDistributorName.Location = New System.Drawing.Point(16, 40)
        Me.lblDistributorName.Name = "lblDistributorName"
        Me.lblDistributorName.Size = New System.Drawing.Size(274, 20)
        Me.lblDistributorName.TabIndex = 8
        Me.lblDistributorName.Text = "Distributor Name: Activation Required"
        '
        'nudSeq
        '
        Me.nudSeq.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudSeq.Location = New System.Drawing.Point(122, 226)
        Me.nudSeq.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSeq.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudSeq.Name = "nudSeq"
        Me.nudSeq.Size = New System.Drawing.Size(110, 26)
        Me.nudSeq.TabIndex = 5
        Me.nudSeq.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cboMode
        '
        Me.cboMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMode.FormattingEnabled = True
        Me.cboMode.Items.AddRange(New Object() {"Salesman", "Customer"})
        Me.cboMode.Location = New System.Drawing.Point(75, 86)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(263, 28)
        Me.cboMode.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 194)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 20)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Device Code: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mode:"
        '
        'cboDevice
        '
        Me.cboDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDevice.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDevice.FormattingEnabled = True
        Me.cboDevice.Items.AddRange(New Object() {"0", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cboDevice.Location = New System.Drawing.Point(122, 190)
        Me.cboDevice.Name = "cboDevice"
        Me.cboDevice.Size = New System.Drawing.Size(110, 28)
        Me.cboDevice.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 231)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Export Seq: "
        '
        'txtCustNo
        '
        Me.txtCustNo.Location = New System.Drawing.Point(122, 120)
        Me.txtCustNo.Name = "txtCustNo"
        Me.txtCustNo.Size = New System.Drawing.Size(110, 29)
        Me.txtCustNo.TabIndex = 2
        '
        'lblMode
        '
        Me.lblMode.AutoSize = True
        Me.lblMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(13, 126)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(91, 20)
        Me.lblMode.TabIndex = 2
        Me.lblMode.Text = "Customer#:"
        '
        'lblSlsmnNo
        '
        Me.lblSlsmnNo.AutoSize = True
        Me.lblSlsmnNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSlsmnNo.Location = New System.Drawing.Point(13, 158)
        Me.lblSlsmnNo.Name = "lblSlsmnNo"
        Me.lblSlsmnNo.Size = New System.Drawing.Size(93, 20)
        Me.lblSlsmnNo.TabIndex = 4
        Me.lblSlsmnNo.Text = "Salesman#:"
        '
        'txtSlsmnNo
        '
        Me.txtSlsmnNo.Location = New System.Drawing.Point(122, 155)
        Me.txtSlsmnNo.Name = "txtSlsmnNo"
        Me.txtSlsmnNo.Size = New System.Drawing.Size(110, 29)
        Me.txtSlsmnNo.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(883, 557)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 44)
        Me.btnCancel.TabIndex = 25
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(793, 557)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(84, 44)
        Me.btnSave.TabIndex = 24
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(12, 515)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(960, 39)
        Me.lblMessage.TabIndex = 30
        Me.lblMessage.Text = "..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnActivate
        '
        Me.btnActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnActivate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivate.Location = New System.Drawing.Point(281, 557)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(84, 44)
        Me.btnActivate.TabIndex = 31
        Me.btnActivate.Text = "&Activate"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(11, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(956, 539)
        Me.TabControl1.TabIndex = 32
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpLicense)
        Me.TabPage1.Controls.Add(Me.grpSRMode)
        Me.TabPage1.Controls.Add(Me.grpCorpMode)
        Me.TabPage1.Controls.Add(Me.grpMode)
        Me.TabPage1.Location = New System.Drawing.Point(4, 33)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(948, 502)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Mode"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grpLicense
        '
        Me.grpLicense.Controls.Add(Me.cboDistType)
        Me.grpLicense.Controls.Add(Me.Label14)
        Me.grpLicense.Controls.Add(Me.txtLicenseKey)
        Me.grpLicense.Controls.Add(Me.Label13)
        Me.grpLicense.Controls.Add(Me.cboLicenseType)
        Me.grpLicense.Controls.Add(Me.Label12)
        Me.grpLicense.Controls.Add(Me.txtLicenseUser)
        Me.grpLicense.Controls.Add(Me.Label11)
        Me.grpLicense.Enabled = False
        Me.grpLicense.Location = New System.Drawing.Point(3, 283)
        Me.grpLicense.Name = "grpLicense"
        Me.grpLicense.Size = New System.Drawing.Size(347, 213)
        Me.grpLicense.TabIndex = 24
        Me.grpLicense.TabStop = False
        Me.grpLicense.Text = "Device License"
        '
        'cboDistType
        '
        Me.cboDistType.Enabled = False
        Me.cboDistType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDistType.FormattingEnabled = True
        Me.cboDistType.Items.AddRange(New Object() {"Salesman", "Customer"})
        Me.cboDistType.Location = New System.Drawing.Point(125, 175)
        Me.cboDistType.Name = "cboDistType"
        Me.cboDistType.Size = New System.Drawing.Size(215, 28)
        Me.cboDistType.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(18, 183)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(79, 20)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Dist Type:"
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Enabled = False
        Me.txtLicenseKey.Location = New System.Drawing.Point(20, 140)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(320, 29)
        Me.txtLicenseKey.TabIndex = 8
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(19, 117)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(94, 20)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "License Key"
        '
        'cboLicenseType
        '
        Me.cboLicenseType.Enabled = False
        Me.cboLicenseType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLicenseType.FormattingEnabled = True
        Me.cboLicenseType.Items.AddRange(New Object() {"Salesman", "Customer"})
        Me.cboLicenseType.Location = New System.Drawing.Point(125, 29)
        Me.cboLicenseType.Name = "cboLicenseType"
        Me.cboLicenseType.Size = New System.Drawing.Size(215, 28)
        Me.cboLicenseType.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(18, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(106, 20)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "License Type:"
        '
        'txtLicenseUser
        '
        Me.txtLicenseUser.Location = New System.Drawing.Point(20, 83)
        Me.txtLicenseUser.Name = "txtLicenseUser"
        Me.txtLicenseUser.Size = New System.Drawing.Size(320, 29)
        Me.txtLicenseUser.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(19, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(127, 20)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "User (Last, First)"
        '
        'grpSRMode
        '
        Me.grpSRMode.Controls.Add(Me.chkVoidsReport)
        Me.grpSRMode.Controls.Add(Me.txtDOSRPath)
        Me.grpSRMode.Controls.Add(Me.txtInfobatePortal)
        Me.grpSRMode.Controls.Add(Me.txtCompanyEmail)
        Me.grpSRMode.Controls.Add(Me.chkInfobatePortal)
        Me.grpSRMode.Controls.Add(Me.chkCompanyEmail)
        Me.grpSRMode.Controls.Add(Me.txtCompanyWeb)
        Me.grpSRMode.Controls.Add(Me.chkCompanyWeb)
        Me.grpSRMode.Controls.Add(Me.chkDOReporting)
        Me.grpSRMode.Controls.Add(Me.txtDCSite)
        Me.grpSRMode.Controls.Add(Me.chkDACConnect)
        Me.grpSRMode.Controls.Add(Me.txtAltSRNos)
        Me.grpSRMode.Controls.Add(Me.Label10)
        Me.grpSRMode.Enabled = False
        Me.grpSRMode.Location = New System.Drawing.Point(356, 6)
        Me.grpSRMode.Name = "grpSRMode"
        Me.grpSRMode.Size = New System.Drawing.Size(577, 334)
        Me.grpSRMode.TabIndex = 23
        Me.grpSRMode.TabStop = False
        Me.grpSRMode.Text = "Salesrep Mode"
        '
        'chkVoidsReport
        '
        Me.chkVoidsReport.AutoSize = True
        Me.chkVoidsReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVoidsReport.Location = New System.Drawing.Point(9, 261)
        Me.chkVoidsReport.Name = "chkVoidsReport"
        Me.chkVoidsReport.Size = New System.Drawing.Size(121, 24)
        Me.chkVoidsReport.TabIndex = 33
        Me.chkVoidsReport.Text = "Voids Report"
        Me.chkVoidsReport.UseVisualStyleBackColor = True
        '
        'txtDOSRPath
        '
        Me.txtDOSRPath.Location = New System.Drawing.Point(156, 229)
        Me.txtDOSRPath.Name = "txtDOSRPath"
        Me.txtDOSRPath.Size = New System.Drawing.Size(412, 29)
        Me.txtDOSRPath.TabIndex = 32
        '
        'txtInfobatePortal
        '
        Me.txtInfobatePortal.Location = New System.Drawing.Point(156, 194)
        Me.txtInfobatePortal.Name = "txtInfobatePortal"
        Me.txtInfobatePortal.Size = New System.Drawing.Size(412, 29)
        Me.txtInfobatePortal.TabIndex = 31
        '
        'txtCompanyEmail
        '
        Me.txtCompanyEmail.Location = New System.Drawing.Point(156, 159)
        Me.txtCompanyEmail.Name = "txtCompanyEmail"
        Me.txtCompanyEmail.Size = New System.Drawing.Size(412, 29)
        Me.txtCompanyEmail.TabIndex = 30
        '
        'chkInfobatePortal
        '
        Me.chkInfobatePortal.AutoSize = True
        Me.chkInfobatePortal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInfobatePortal.Location = New System.Drawing.Point(9, 197)
        Me.chkInfobatePortal.Name = "chkInfobatePortal"
        Me.chkInfobatePortal.Size = New System.Drawing.Size(133, 24)
        Me.chkInfobatePortal.TabIndex = 29
        Me.chkInfobatePortal.Text = "Infobate Portal"
        Me.chkInfobatePortal.UseVisualStyleBackColor = True
        '
        'chkCompanyEmail
        '
        Me.chkCompanyEmail.AutoSize = True
        Me.chkCompanyEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompanyEmail.Location = New System.Drawing.Point(10, 159)
        Me.chkCompanyEmail.Name = "chkCompanyEmail"
        Me.chkCompanyEmail.Size = New System.Drawing.Size(138, 24)
        Me.chkCompanyEmail.TabIndex = 28
        Me.chkCompanyEmail.Text = "Company Email"
        Me.chkCompanyEmail.UseVisualStyleBackColor = True
        '
        'txtCompanyWeb
        '
        Me.txtCompanyWeb.Location = New System.Drawing.Point(156, 124)
        Me.txtCompanyWeb.Name = "txtCompanyWeb"
        Me.txtCompanyWeb.Size = New System.Drawing.Size(412, 29)
        Me.txtCompanyWeb.TabIndex = 27
        '
        'chkCompanyWeb
        '
        Me.chkCompanyWeb.AutoSize = True
        Me.chkCompanyWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompanyWeb.Location = New System.Drawing.Point(10, 124)
        Me.chkCompanyWeb.Name = "chkCompanyWeb"
        Me.chkCompanyWeb.Size = New System.Drawing.Size(132, 24)
        Me.chkCompanyWeb.TabIndex = 26
        Me.chkCompanyWeb.Text = "Company Web"
        Me.chkCompanyWeb.UseVisualStyleBackColor = True
        '
        'chkDOReporting
        '
        Me.chkDOReporting.AutoSize = True
        Me.chkDOReporting.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDOReporting.Location = New System.Drawing.Point(9, 231)
        Me.chkDOReporting.Name = "chkDOReporting"
        Me.chkDOReporting.Size = New System.Drawing.Size(108, 24)
        Me.chkDOReporting.TabIndex = 25
        Me.chkDOReporting.Text = "DAC Office"
        Me.chkDOReporting.UseVisualStyleBackColor = True
        '
        'txtDCSite
        '
        Me.txtDCSite.Location = New System.Drawing.Point(156, 89)
        Me.txtDCSite.Name = "txtDCSite"
        Me.txtDCSite.Size = New System.Drawing.Size(412, 29)
        Me.txtDCSite.TabIndex = 24
        '
        'chkDACConnect
        '
        Me.chkDACConnect.AutoSize = True
        Me.chkDACConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDACConnect.Location = New System.Drawing.Point(10, 90)
        Me.chkDACConnect.Name = "chkDACConnect"
        Me.chkDACConnect.Size = New System.Drawing.Size(126, 24)
        Me.chkDACConnect.TabIndex = 23
        Me.chkDACConnect.Text = "DAC Connect"
        Me.chkDACConnect.UseVisualStyleBackColor = True
        '
        'txtAltSRNos
        '
        Me.txtAltSRNos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAltSRNos.Location = New System.Drawing.Point(10, 54)
        Me.txtAltSRNos.Name = "txtAltSRNos"
        Me.txtAltSRNos.Size = New System.Drawing.Size(558, 29)
        Me.txtAltSRNos.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(6, 31)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(223, 20)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Alternate SR Numbers (01,02)"
        '
        'grpCorpMode
        '
        Me.grpCorpMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCorpMode.Controls.Add(Me.txtCorpCustNos)
        Me.grpCorpMode.Controls.Add(Me.Label9)
        Me.grpCorpMode.Enabled = False
        Me.grpCorpMode.Location = New System.Drawing.Point(356, 396)
        Me.grpCorpMode.Name = "grpCorpMode"
        Me.grpCorpMode.Size = New System.Drawing.Size(577, 100)
        Me.grpCorpMode.TabIndex = 22
        Me.grpCorpMode.TabStop = False
        Me.grpCorpMode.Text = "Corporate Mode"
        '
        'txtCorpCustNos
        '
        Me.txtCorpCustNos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCorpCustNos.Location = New System.Drawing.Point(10, 48)
        Me.txtCorpCustNos.Name = "txtCorpCustNos"
        Me.txtCorpCustNos.Size = New System.Drawing.Size(558, 29)
        Me.txtCorpCustNos.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(347, 20)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Corporate Customer Numbers (010101,010102)"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.grpScanning)
        Me.TabPage2.Controls.Add(Me.grpOtherFunc)
        Me.TabPage2.Location = New System.Drawing.Point(4, 33)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(948, 502)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Functionality"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtCatsToExclude)
        Me.GroupBox3.Controls.Add(Me.chkUseClasses)
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(419, 384)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(523, 112)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Classes"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 20)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Categories to Exclude:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCatsToExclude
        '
        Me.txtCatsToExclude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCatsToExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCatsToExclude.Location = New System.Drawing.Point(10, 57)
        Me.txtCatsToExclude.Name = "txtCatsToExclude"
        Me.txtCatsToExclude.Size = New System.Drawing.Size(499, 26)
        Me.txtCatsToExclude.TabIndex = 23
        '
        'chkUseClasses
        '
        Me.chkUseClasses.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUseClasses.AutoSize = True
        Me.chkUseClasses.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseClasses.Location = New System.Drawing.Point(359, 25)
        Me.chkUseClasses.Name = "chkUseClasses"
        Me.chkUseClasses.Size = New System.Drawing.Size(117, 24)
        Me.chkUseClasses.TabIndex = 10
        Me.chkUseClasses.Text = "Use Classes"
        Me.chkUseClasses.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtDefWhse)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtWhseFile)
        Me.GroupBox2.Controls.Add(Me.chkMultipleWarehouse)
        Me.GroupBox2.Controls.Add(Me.lbxWarehouses)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(7, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(406, 223)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Multiple Warehouses"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(15, 177)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 20)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Default:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDefWhse
        '
        Me.txtDefWhse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtDefWhse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefWhse.Location = New System.Drawing.Point(88, 174)
        Me.txtDefWhse.Name = "txtDefWhse"
        Me.txtDefWhse.Size = New System.Drawing.Size(112, 26)
        Me.txtDefWhse.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(211, 177)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 20)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Item:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtWhseFile
        '
        Me.txtWhseFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtWhseFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWhseFile.Location = New System.Drawing.Point(284, 174)
        Me.txtWhseFile.Name = "txtWhseFile"
        Me.txtWhseFile.Size = New System.Drawing.Size(112, 26)
        Me.txtWhseFile.TabIndex = 21
        '
        'chkMultipleWarehouse
        '
        Me.chkMultipleWarehouse.AutoSize = True
        Me.chkMultipleWarehouse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultipleWarehouse.Location = New System.Drawing.Point(16, 28)
        Me.chkMultipleWarehouse.Name = "chkMultipleWarehouse"
        Me.chkMultipleWarehouse.Size = New System.Drawing.Size(127, 24)
        Me.chkMultipleWarehouse.TabIndex = 14
        Me.chkMultipleWarehouse.Text = "Multiple Whse"
        Me.chkMultipleWarehouse.UseVisualStyleBackColor = True
        '
        'lbxWarehouses
        '
        Me.lbxWarehouses.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbxWarehouses.Enabled = False
        Me.lbxWarehouses.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbxWarehouses.FormattingEnabled = True
        Me.lbxWarehouses.ItemHeight = 20
        Me.lbxWarehouses.Location = New System.Drawing.Point(16, 58)
        Me.lbxWarehouses.Name = "lbxWarehouses"
        Me.lbxWarehouses.Size = New System.Drawing.Size(380, 104)
        Me.lbxWarehouses.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkAllowedCR)
        Me.GroupBox1.Controls.Add(Me.lbxCreditReasons)
        Me.GroupBox1.Controls.Add(Me.chkDefaultCreditToUM1)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(6, 235)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(407, 261)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Credit Requests"
        '
        'chkAllowedCR
        '
        Me.chkAllowedCR.AutoSize = True
        Me.chkAllowedCR.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowedCR.Location = New System.Drawing.Point(17, 28)
        Me.chkAllowedCR.Name = "chkAllowedCR"
        Me.chkAllowedCR.Size = New System.Drawing.Size(184, 24)
        Me.chkAllowedCR.TabIndex = 0
        Me.chkAllowedCR.Text = "Allow Credit Requests"
        Me.chkAllowedCR.UseVisualStyleBackColor = True
        '
        'lbxCreditReasons
        '
        Me.lbxCreditReasons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbxCreditReasons.Enabled = False
        Me.lbxCreditReasons.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbxCreditReasons.FormattingEnabled = True
        Me.lbxCreditReasons.ItemHeight = 20
        Me.lbxCreditReasons.Location = New System.Drawing.Point(17, 52)
        Me.lbxCreditReasons.Name = "lbxCreditReasons"
        Me.lbxCreditReasons.Size = New System.Drawing.Size(380, 184)
        Me.lbxCreditReasons.TabIndex = 18
        '
        'chkDefaultCreditToUM1
        '
        Me.chkDefaultCreditToUM1.AutoSize = True
        Me.chkDefaultCreditToUM1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultCreditToUM1.Location = New System.Drawing.Point(207, 28)
        Me.chkDefaultCreditToUM1.Name = "chkDefaultCreditToUM1"
        Me.chkDefaultCreditToUM1.Size = New System.Drawing.Size(190, 24)
        Me.chkDefaultCreditToUM1.TabIndex = 17
        Me.chkDefaultCreditToUM1.Text = "Default Credits to UM1"
        Me.chkDefaultCreditToUM1.UseVisualStyleBackColor = True
        '
        'grpScanning
        '
        Me.grpScanning.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpScanning.Controls.Add(Me.chkUnit1)
        Me.grpScanning.Controls.Add(Me.chkUnit4)
        Me.grpScanning.Controls.Add(Me.chkUnit2)
        Me.grpScanning.Controls.Add(Me.chkUnit3)
        Me.grpScanning.Controls.Add(Me.chkClearScanner)
        Me.grpScanning.Enabled = False
        Me.grpScanning.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpScanning.Location = New System.Drawing.Point(419, 289)
        Me.grpScanning.Name = "grpScanning"
        Me.grpScanning.Size = New System.Drawing.Size(523, 89)
        Me.grpScanning.TabIndex = 27
        Me.grpScanning.TabStop = False
        Me.grpScanning.Text = "Scanning"
        '
        'chkUnit1
        '
        Me.chkUnit1.AutoSize = True
        Me.chkUnit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnit1.Location = New System.Drawing.Point(10, 28)
        Me.chkUnit1.Name = "chkUnit1"
        Me.chkUnit1.Size = New System.Drawing.Size(70, 24)
        Me.chkUnit1.TabIndex = 9
        Me.chkUnit1.Text = "Unit 1"
        Me.chkUnit1.UseVisualStyleBackColor = True
        '
        'chkUnit4
        '
        Me.chkUnit4.AutoSize = True
        Me.chkUnit4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnit4.Location = New System.Drawing.Point(106, 52)
        Me.chkUnit4.Name = "chkUnit4"
        Me.chkUnit4.Size = New System.Drawing.Size(70, 24)
        Me.chkUnit4.TabIndex = 12
        Me.chkUnit4.Text = "Unit 4"
        Me.chkUnit4.UseVisualStyleBackColor = True
        '
        'chkUnit2
        '
        Me.chkUnit2.AutoSize = True
        Me.chkUnit2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnit2.Location = New System.Drawing.Point(12, 52)
        Me.chkUnit2.Name = "chkUnit2"
        Me.chkUnit2.Size = New System.Drawing.Size(70, 24)
        Me.chkUnit2.TabIndex = 10
        Me.chkUnit2.Text = "Unit 2"
        Me.chkUnit2.UseVisualStyleBackColor = True
        '
        'chkUnit3
        '
        Me.chkUnit3.AutoSize = True
        Me.chkUnit3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnit3.Location = New System.Drawing.Point(106, 28)
        Me.chkUnit3.Name = "chkUnit3"
        Me.chkUnit3.Size = New System.Drawing.Size(70, 24)
        Me.chkUnit3.TabIndex = 11
        Me.chkUnit3.Text = "Unit 3"
        Me.chkUnit3.UseVisualStyleBackColor = True
        '
        'chkClearScanner
        '
        Me.chkClearScanner.AutoSize = True
        Me.chkClearScanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClearScanner.Location = New System.Drawing.Point(227, 28)
        Me.chkClearScanner.Name = "chkClearScanner"
        Me.chkClearScanner.Size = New System.Drawing.Size(208, 24)
        Me.chkClearScanner.TabIndex = 15
        Me.chkClearScanner.Text = "Clear Scanner After Load"
        Me.chkClearScanner.UseVisualStyleBackColor = True
        '
        'grpOtherFunc
        '
        Me.grpOtherFunc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOtherFunc.Controls.Add(Me.chkShowPricing)
        Me.grpOtherFunc.Controls.Add(Me.chkAllowAutoLabels)
        Me.grpOtherFunc.Controls.Add(Me.Label8)
        Me.grpOtherFunc.Controls.Add(Me.txtVersions)
        Me.grpOtherFunc.Controls.Add(Me.Label7)
        Me.grpOtherFunc.Controls.Add(Me.txtSheets)
        Me.grpOtherFunc.Controls.Add(Me.chkLabelPrinting)
        Me.grpOtherFunc.Controls.Add(Me.chkScreenRotate)
        Me.grpOtherFunc.Controls.Add(Me.chkAutoUpdateFiles)
        Me.grpOtherFunc.Controls.Add(Me.chkAllowRetailInv)
        Me.grpOtherFunc.Controls.Add(Me.chkAllowPO)
        Me.grpOtherFunc.Controls.Add(Me.chkAllowRoutes)
        Me.grpOtherFunc.Controls.Add(Me.chkAllowPrebooks)
        Me.grpOtherFunc.Controls.Add(Me.chkAllowLabels)
        Me.grpOtherFunc.Controls.Add(Me.chkAllowPriceChg)
        Me.grpOtherFunc.Enabled = False
        Me.grpOtherFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOtherFunc.Location = New System.Drawing.Point(419, 6)
        Me.grpOtherFunc.Name = "grpOtherFunc"
        Me.grpOtherFunc.Size = New System.Drawing.Size(523, 277)
        Me.grpOtherFunc.TabIndex = 22
        Me.grpOtherFunc.TabStop = False
        Me.grpOtherFunc.Text = "Other Functionality"
        '
        'chkShowPricing
        '
        Me.chkShowPricing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowPricing.AutoSize = True
        Me.chkShowPricing.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowPricing.Location = New System.Drawing.Point(22, 211)
        Me.chkShowPricing.Name = "chkShowPricing"
        Me.chkShowPricing.Size = New System.Drawing.Size(119, 24)
        Me.chkShowPricing.TabIndex = 24
        Me.chkShowPricing.Text = "Show Pricing"
        Me.chkShowPricing.UseVisualStyleBackColor = True
        '
        'chkAllowAutoLabels
        '
        Me.chkAllowAutoLabels.AutoSize = True
        Me.chkAllowAutoLabels.Enabled = False
        Me.chkAllowAutoLabels.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowAutoLabels.Location = New System.Drawing.Point(227, 122)
        Me.chkAllowAutoLabels.Name = "chkAllowAutoLabels"
        Me.chkAllowAutoLabels.Size = New System.Drawing.Size(154, 24)
        Me.chkAllowAutoLabels.TabIndex = 23
        Me.chkAllowAutoLabels.Text = "Allow Auto Labels"
        Me.chkAllowAutoLabels.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(226, 203)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 20)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Versions"
        '
        'txtVersions
        '
        Me.txtVersions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVersions.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersions.Location = New System.Drawing.Point(227, 226)
        Me.txtVersions.Name = "txtVersions"
        Me.txtVersions.ReadOnly = True
        Me.txtVersions.Size = New System.Drawing.Size(282, 26)
        Me.txtVersions.TabIndex = 26
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(226, 151)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 20)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Sheets"
        '
        'txtSheets
        '
        Me.txtSheets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSheets.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSheets.Location = New System.Drawing.Point(227, 174)
        Me.txtSheets.Name = "txtSheets"
        Me.txtSheets.ReadOnly = True
        Me.txtSheets.Size = New System.Drawing.Size(282, 26)
        Me.txtSheets.TabIndex = 24
        '
        'chkLabelPrinting
        '
        Me.chkLabelPrinting.AutoSize = True
        Me.chkLabelPrinting.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLabelPrinting.Location = New System.Drawing.Point(227, 92)
        Me.chkLabelPrinting.Name = "chkLabelPrinting"
        Me.chkLabelPrinting.Size = New System.Drawing.Size(210, 24)
        Me.chkLabelPrinting.TabIndex = 22
        Me.chkLabelPrinting.Text = "Retail Shelf Label Printing"
        Me.chkLabelPrinting.UseVisualStyleBackColor = True
        '
        'chkScreenRotate
        '
        Me.chkScreenRotate.AutoSize = True
        Me.chkScreenRotate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScreenRotate.Location = New System.Drawing.Point(227, 32)
        Me.chkScreenRotate.Name = "chkScreenRotate"
        Me.chkScreenRotate.Size = New System.Drawing.Size(185, 24)
        Me.chkScreenRotate.TabIndex = 20
        Me.chkScreenRotate.Text = "Allow Screen Rotation"
        Me.chkScreenRotate.UseVisualStyleBackColor = True
        '
        'chkAutoUpdateFiles
        '
        Me.chkAutoUpdateFiles.AutoSize = True
        Me.chkAutoUpdateFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoUpdateFiles.Location = New System.Drawing.Point(227, 62)
        Me.chkAutoUpdateFiles.Name = "chkAutoUpdateFiles"
        Me.chkAutoUpdateFiles.Size = New System.Drawing.Size(156, 24)
        Me.chkAutoUpdateFiles.TabIndex = 16
        Me.chkAutoUpdateFiles.Text = "Auto Update Files"
        Me.chkAutoUpdateFiles.UseVisualStyleBackColor = True
        '
        'chkAllowRetailInv
        '
        Me.chkAllowRetailInv.AutoSize = True
        Me.chkAllowRetailInv.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowRetailInv.Location = New System.Drawing.Point(22, 61)
        Me.chkAllowRetailInv.Name = "chkAllowRetailInv"
        Me.chkAllowRetailInv.Size = New System.Drawing.Size(179, 24)
        Me.chkAllowRetailInv.TabIndex = 6
        Me.chkAllowRetailInv.Text = "Allow Retail Inventory"
        Me.chkAllowRetailInv.UseVisualStyleBackColor = True
        '
        'chkAllowPO
        '
        Me.chkAllowPO.AutoSize = True
        Me.chkAllowPO.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowPO.Location = New System.Drawing.Point(22, 181)
        Me.chkAllowPO.Name = "chkAllowPO"
        Me.chkAllowPO.Size = New System.Drawing.Size(132, 24)
        Me.chkAllowPO.TabIndex = 5
        Me.chkAllowPO.Text = "Allow PO Entry"
        Me.chkAllowPO.UseVisualStyleBackColor = True
        '
        'chkAllowRoutes
        '
        Me.chkAllowRoutes.AutoSize = True
        Me.chkAllowRoutes.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowRoutes.Location = New System.Drawing.Point(22, 151)
        Me.chkAllowRoutes.Name = "chkAllowRoutes"
        Me.chkAllowRoutes.Size = New System.Drawing.Size(154, 24)
        Me.chkAllowRoutes.TabIndex = 4
        Me.chkAllowRoutes.Text = "Allow Route Entry"
        Me.chkAllowRoutes.UseVisualStyleBackColor = True
        '
        'chkAllowPrebooks
        '
        Me.chkAllowPrebooks.AutoSize = True
        Me.chkAllowPrebooks.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowPrebooks.Location = New System.Drawing.Point(22, 91)
        Me.chkAllowPrebooks.Name = "chkAllowPrebooks"
        Me.chkAllowPrebooks.Size = New System.Drawing.Size(136, 24)
        Me.chkAllowPrebooks.TabIndex = 2
        Me.chkAllowPrebooks.Text = "Allow Prebooks"
        Me.chkAllowPrebooks.UseVisualStyleBackColor = True
        '
        'chkAllowLabels
        '
        Me.chkAllowLabels.AutoSize = True
        Me.chkAllowLabels.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowLabels.Location = New System.Drawing.Point(22, 32)
        Me.chkAllowLabels.Name = "chkAllowLabels"
        Me.chkAllowLabels.Size = New System.Drawing.Size(181, 24)
        Me.chkAllowLabels.TabIndex = 1
        Me.chkAllowLabels.Text = "Allow Label Requests"
        Me.chkAllowLabels.UseVisualStyleBackColor = True
        '
        'chkAllowPriceChg
        '
        Me.chkAllowPriceChg.AutoSize = True
        Me.chkAllowPriceChg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowPriceChg.Location = New System.Drawing.Point(22, 121)
        Me.chkAllowPriceChg.Name = "chkAllowPriceChg"
        Me.chkAllowPriceChg.Size = New System.Drawing.Size(172, 24)
        Me.chkAllowPriceChg.TabIndex = 3
        Me.chkAllowPriceChg.Text = "Allow Price Changes"
        Me.chkAllowPriceChg.UseVisualStyleBackColor = True
        '
        'frmLANTAZOMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 609)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLANTAZOMode"
        Me.Text = "DAC Express- Mode Settings"
        Me.grpMode.ResumeLayout(False)
        Me.grpMode.PerformLayout()
        CType(Me.nudSeq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grpLicense.ResumeLayout(False)
        Me.grpLicense.PerformLayout()
        Me.grpSRMode.ResumeLayout(False)
        Me.grpSRMode.PerformLayout()
        Me.grpCorpMode.ResumeLayout(False)
        Me.grpCorpMode.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpScanning.ResumeLayout(False)
        Me.grpScanning.PerformLayout()
        Me.grpOtherFunc.ResumeLayout(False)
        Me.grpOtherFunc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents grpMode As System.Windows.Forms.GroupBox
    Friend WithEvents nudSeq As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDevice As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCustNo As System.Windows.Forms.TextBox
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents lblSlsmnNo As System.Windows.Forms.Label
    Friend WithEvents txtSlsmnNo As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpScanning As System.Windows.Forms.GroupBox
    Friend WithEvents chkUnit1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnit4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnit2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnit3 As System.Windows.Forms.CheckBox
    Friend WithEvents grpOtherFunc As System.Windows.Forms.GroupBox
    Friend WithEvents chkScreenRotate As System.Windows.Forms.CheckBox
    Friend WithEvents lbxWarehouses As System.Windows.Forms.ListBox
    Friend WithEvents lbxCreditReasons As System.Windows.Forms.ListBox
    Friend WithEvents chkDefaultCreditToUM1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoUpdateFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkClearScanner As System.Windows.Forms.CheckBox
    Friend WithEvents chkMultipleWarehouse As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowRetailInv As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowPO As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowRoutes As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowPrebooks As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowLabels As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowedCR As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowPriceChg As System.Windows.Forms.CheckBox
    Friend WithEvents grpSRMode As System.Windows.Forms.GroupBox
    Friend WithEvents grpCorpMode As System.Windows.Forms.GroupBox
    Friend WithEvents lblDistributorName As System.Windows.Forms.Label
    Friend WithEvents txtInfobatePortal As System.Windows.Forms.TextBox
    Friend WithEvents txtCompanyEmail As System.Windows.Forms.TextBox
    Friend WithEvents chkInfobatePortal As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompanyEmail As System.Windows.Forms.CheckBox
    Friend WithEvents txtCompanyWeb As System.Windows.Forms.TextBox
    Friend WithEvents chkCompanyWeb As System.Windows.Forms.CheckBox
    Friend WithEvents chkDOReporting As System.Windows.Forms.CheckBox
    Friend WithEvents txtDCSite As System.Windows.Forms.TextBox
    Friend WithEvents chkDACConnect As System.Windows.Forms.CheckBox
    Friend WithEvents txtAltSRNos As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCorpCustNos As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDOSRPath As System.Windows.Forms.TextBox
    Friend WithEvents grpLicense As System.Windows.Forms.GroupBox
    Friend WithEvents cboDistType As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboLicenseType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLicenseUser As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllowAutoLabels As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtVersions As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSheets As System.Windows.Forms.TextBox
    Friend WithEvents chkLabelPrinting As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDefWhse As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWhseFile As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCatsToExclude As System.Windows.Forms.TextBox
    Friend WithEvents chkUseClasses As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowPricing As System.Windows.Forms.CheckBox
    Friend WithEvents chkVoidsReport As System.Windows.Forms.CheckBox

End Class
