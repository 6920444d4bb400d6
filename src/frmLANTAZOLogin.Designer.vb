<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANTAZOLogin
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.lblPass = New System.Windows.Forms.Label()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblUser.Location = New System.Drawing.Point(12, 15)
        Me.lblUser.Size = New System.Drawing.Size(80, 20)
        Me.lblUser.Text = "User"
        Me.txtUser.Location = New System.Drawing.Point(95, 12)
        Me.txtUser.Size = New System.Drawing.Size(170, 20)
        Me.txtUser.Name = "txtUser"
        Me.lblPass.Location = New System.Drawing.Point(12, 45)
        Me.lblPass.Size = New System.Drawing.Size(80, 20)
        Me.lblPass.Text = "Password"
        Me.txtPass.Location = New System.Drawing.Point(95, 42)
        Me.txtPass.Size = New System.Drawing.Size(170, 20)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.UseSystemPasswordChar = True
        Me.btnOK.Location = New System.Drawing.Point(95, 75)
        Me.btnOK.Size = New System.Drawing.Size(80, 28)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(185, 75)
        Me.btnCancel.Size = New System.Drawing.Size(80, 28)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Text = "Cancel"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(280, 115)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblUser, Me.txtUser, Me.lblPass, Me.txtPass, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLANTAZOLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
