' Shows the given message in rtbMessage; if setting the text fails, the exception message is shown
' instead.
Imports System.Data.SqlClient

Public Class frmLANTAZOLog

    Public Sub dialog_load(ByVal pstrMessage As String)
        Dim objControls As New clsSELTAVOControls(Me)
        Try
            rtbMessage.Text = pstrMessage
        Catch ex As Exception
            rtbMessage.Text = ex.Message
        End Try
    End Sub
End Class
