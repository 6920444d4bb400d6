<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANTAZOHost
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.lblFTPSite = New System.Windows.Forms.Label()
        Me.txtFTPSite = New System.Windows.Forms.TextBox()
        Me.lblFTPSiteI = New System.Windows.Forms.Label()
        Me.txtFTPSiteI = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.lblTimeout = New System.Windows.Forms.Label()
        Me.txtTimeout = New System.Windows.Forms.TextBox()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.lblPass = New System.Windows.Forms.Label()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.chkUseInternal = New System.Windows.Forms.CheckBox()
        Me.chkPassive = New System.Windows.Forms.CheckBox()
        Me.chkBinary = New System.Windows.Forms.CheckBox()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.chkZipDAC = New System.Windows.Forms.CheckBox()
        Me.chkZipDO = New System.Windows.Forms.CheckBox()
        Me.chkWriteToLog = New System.Windows.Forms.CheckBox()
        Me.chkTestOnStart = New System.Windows.Forms.CheckBox()
        Me.btnTestCnn = New System.Windows.Forms.Button()
        Me.btnTestUpload = New System.Windows.Forms.Button()
        Me.btnTestDownload = New System.Windows.Forms.Button()
        Me.btnTestRCV = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblFTPSite.Location = New System.Drawing.Point(12, 15)
        Me.lblFTPSite.Size = New System.Drawing.Size(90, 20)
        Me.lblFTPSite.Text = "FTP Site"
        Me.txtFTPSite.Location = New System.Drawing.Point(105, 12)
        Me.txtFTPSite.Size = New System.Drawing.Size(200, 20)
        Me.txtFTPSite.Name = "txtFTPSite"
        Me.lblFTPSiteI.Location = New System.Drawing.Point(12, 43)
        Me.lblFTPSiteI.Size = New System.Drawing.Size(90, 20)
        Me.lblFTPSiteI.Text = "Internal Site"
        Me.txtFTPSiteI.Location = New System.Drawing.Point(105, 40)
        Me.txtFTPSiteI.Size = New System.Drawing.Size(200, 20)
        Me.txtFTPSiteI.Name = "txtFTPSiteI"
        Me.lblPort.Location = New System.Drawing.Point(12, 71)
        Me.lblPort.Size = New System.Drawing.Size(90, 20)
        Me.lblPort.Text = "Port"
        Me.txtPort.Location = New System.Drawing.Point(105, 68)
        Me.txtPort.Size = New System.Drawing.Size(200, 20)
        Me.txtPort.Name = "txtPort"
        Me.lblTimeout.Location = New System.Drawing.Point(12, 99)
        Me.lblTimeout.Size = New System.Drawing.Size(90, 20)
        Me.lblTimeout.Text = "Timeout (ms)"
        Me.txtTimeout.Location = New System.Drawing.Point(105, 96)
        Me.txtTimeout.Size = New System.Drawing.Size(200, 20)
        Me.txtTimeout.Name = "txtTimeout"
        Me.lblFolder.Location = New System.Drawing.Point(12, 127)
        Me.lblFolder.Size = New System.Drawing.Size(90, 20)
        Me.lblFolder.Text = "Host Folder"
        Me.txtFolder.Location = New System.Drawing.Point(105, 124)
        Me.txtFolder.Size = New System.Drawing.Size(200, 20)
        Me.txtFolder.Name = "txtFolder"
        Me.lblUser.Location = New System.Drawing.Point(12, 155)
        Me.lblUser.Size = New System.Drawing.Size(90, 20)
        Me.lblUser.Text = "User"
        Me.txtUser.Location = New System.Drawing.Point(105, 152)
        Me.txtUser.Size = New System.Drawing.Size(200, 20)
        Me.txtUser.Name = "txtUser"
        Me.lblPass.Location = New System.Drawing.Point(12, 183)
        Me.lblPass.Size = New System.Drawing.Size(90, 20)
        Me.lblPass.Text = "Password"
        Me.txtPass.Location = New System.Drawing.Point(105, 180)
        Me.txtPass.Size = New System.Drawing.Size(200, 20)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.UseSystemPasswordChar = True
        Me.chkUseInternal.Location = New System.Drawing.Point(320, 12)
        Me.chkUseInternal.Size = New System.Drawing.Size(130, 24)
        Me.chkUseInternal.Name = "chkUseInternal"
        Me.chkUseInternal.Text = "Use Internal"
        Me.chkPassive.Location = New System.Drawing.Point(320, 37)
        Me.chkPassive.Size = New System.Drawing.Size(130, 24)
        Me.chkPassive.Name = "chkPassive"
        Me.chkPassive.Text = "Passive"
        Me.chkBinary.Location = New System.Drawing.Point(320, 62)
        Me.chkBinary.Size = New System.Drawing.Size(130, 24)
        Me.chkBinary.Name = "chkBinary"
        Me.chkBinary.Text = "Binary"
        Me.chkSSL.Location = New System.Drawing.Point(320, 87)
        Me.chkSSL.Size = New System.Drawing.Size(130, 24)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Text = "SSL"
        Me.chkZipDAC.Location = New System.Drawing.Point(320, 112)
        Me.chkZipDAC.Size = New System.Drawing.Size(130, 24)
        Me.chkZipDAC.Name = "chkZipDAC"
        Me.chkZipDAC.Text = "Zip DAT Files"
        Me.chkZipDO.Location = New System.Drawing.Point(320, 137)
        Me.chkZipDO.Size = New System.Drawing.Size(130, 24)
        Me.chkZipDO.Name = "chkZipDO"
        Me.chkZipDO.Text = "Zip DO Files"
        Me.chkWriteToLog.Location = New System.Drawing.Point(320, 162)
        Me.chkWriteToLog.Size = New System.Drawing.Size(130, 24)
        Me.chkWriteToLog.Name = "chkWriteToLog"
        Me.chkWriteToLog.Text = "Write To Log"
        Me.chkTestOnStart.Location = New System.Drawing.Point(320, 187)
        Me.chkTestOnStart.Size = New System.Drawing.Size(130, 24)
        Me.chkTestOnStart.Name = "chkTestOnStart"
        Me.chkTestOnStart.Text = "Test On Start"
        Me.btnTestCnn.Location = New System.Drawing.Point(12, 216)
        Me.btnTestCnn.Size = New System.Drawing.Size(140, 28)
        Me.btnTestCnn.Name = "btnTestCnn"
        Me.btnTestCnn.Text = "Test Connection"
        Me.btnTestUpload.Location = New System.Drawing.Point(160, 216)
        Me.btnTestUpload.Size = New System.Drawing.Size(140, 28)
        Me.btnTestUpload.Name = "btnTestUpload"
        Me.btnTestUpload.Text = "Test Upload"
        Me.btnTestDownload.Location = New System.Drawing.Point(308, 216)
        Me.btnTestDownload.Size = New System.Drawing.Size(140, 28)
        Me.btnTestDownload.Name = "btnTestDownload"
        Me.btnTestDownload.Text = "Test Download"
        Me.btnTestRCV.Location = New System.Drawing.Point(12, 252)
        Me.btnTestRCV.Size = New System.Drawing.Size(140, 28)
        Me.btnTestRCV.Name = "btnTestRCV"
        Me.btnTestRCV.Text = "Test Device"
        Me.btnSave.Location = New System.Drawing.Point(160, 252)
        Me.btnSave.Size = New System.Drawing.Size(140, 28)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Text = "Save"
        Me.btnCancel.Location = New System.Drawing.Point(308, 252)
        Me.btnCancel.Size = New System.Drawing.Size(140, 28)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.btnSave
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(460, 294)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblFTPSite, Me.txtFTPSite, Me.lblFTPSiteI, Me.txtFTPSiteI, Me.lblPort, Me.txtPort, Me.lblTimeout, Me.txtTimeout, Me.lblFolder, Me.txtFolder, Me.lblUser, Me.txtUser, Me.lblPass, Me.txtPass, Me.chkUseInternal, Me.chkPassive, Me.chkBinary, Me.chkSSL, Me.chkZipDAC, Me.chkZipDO, Me.chkWriteToLog, Me.chkTestOnStart, Me.btnTestCnn, Me.btnTestUpload, Me.btnTestDownload, Me.btnTestRCV, Me.btnSave, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLANTAZOHost"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Host Connection"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents lblFTPSite As System.Windows.Forms.Label
    Friend WithEvents txtFTPSite As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPSiteI As System.Windows.Forms.Label
    Friend WithEvents txtFTPSiteI As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeout As System.Windows.Forms.Label
    Friend WithEvents txtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents chkUseInternal As System.Windows.Forms.CheckBox
    Friend WithEvents chkPassive As System.Windows.Forms.CheckBox
    Friend WithEvents chkBinary As System.Windows.Forms.CheckBox
    Friend WithEvents chkSSL As System.Windows.Forms.CheckBox
    Friend WithEvents chkZipDAC As System.Windows.Forms.CheckBox
    Friend WithEvents chkZipDO As System.Windows.Forms.CheckBox
    Friend WithEvents chkWriteToLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkTestOnStart As System.Windows.Forms.CheckBox
    Friend WithEvents btnTestCnn As System.Windows.Forms.Button
    Friend WithEvents btnTestUpload As System.Windows.Forms.Button
    Friend WithEvents btnTestDownload As System.Windows.Forms.Button
    Friend WithEvents btnTestRCV As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
