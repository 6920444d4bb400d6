''' <summary>
''' Asks for the administrator's user and password, checked against the stored
''' objSettings.strAuthUser and strAuthPass. OK closes the dialog only on a match.
''' </summary>
Public Class frmLANTAZOLogin

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtUser.Text = objSettings.strAuthUser And txtPass.Text = objSettings.strAuthPass Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            MsgBox("The user or password is not correct.", MsgBoxStyle.Exclamation, "" & gstrAppName & " - Login")
            txtPass.Text = ""
        End If
    End Sub
End Class
