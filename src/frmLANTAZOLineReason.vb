' Lets the user pick a new reason code for the selected line of the selected credit order. Load
' checks that objSettings holds a selected order and line, then LoadUI fills cboReason and
' preselects the line's current reason or, failing that, the order's default. Reasons are matched
' and stored by the first character of each combo item. Save writes that code, or an empty string
' when it equals the order default, through UpdateReason and closes; failures show in lblMessage
' and leave the form open.
Imports System.Data.SqlClient
Imports System.Drawing

Public Class frmLANTAZOLineReason
    ''' <summary>
    ''' Last error text; LoadUI sets it and Load shows it when LoadUI returns False.
    ''' </summary>
    Public mstrError As String = ""
    Public frmParent As frmLANTAZOOrderEdit
    ''' <summary>
    ''' Order type as text, taken from intType; LoadUI accepts only "1" (credit).
    ''' </summary>
    Private mstrOrderType As String = "O"
    Private mstrDefReason As String = ""
    ''' <summary>
    ''' Current reason code of the selected line; it takes priority over the default when
    ''' preselecting.
    ''' </summary>
    Private mstrCurReason As String = ""
    Private mstrChgReason As String = ""

    ''' <summary>
    ''' Shows a message in lblMessage, prefixed with "Error : " when pintColor is positive; blank or
    ''' whitespace messages leave the label as it was.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim pcolColor As Color = Color.Black

        If pintColor > 0 Then
            pcolColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = pstrMessage
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like strMessage, but also pops a message box titled with gstrAppName and "Error" or
    ''' "Message".
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim pcolColor As Color = Color.Black

        If pstrMessage.Trim.Length = 0 Then
            Exit Sub
        End If

        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End If

    End Sub

    Private Sub frmLANTAZOLineReason_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A selected order and a selected line are both required; if either is missing, the
            ' thrown message lands in lblMessage.
            If objSettings.objSelOrder Is Nothing Then
                Throw New Exception("Order not valid.")
            End If
            mstrOrderType = CStr(objSettings.objSelOrder.intType)
            mstrDefReason = objSettings.objSelOrder.strDefaultCR
            If objSettings.objSelOrder.objLines.objSelLine Is Nothing Then
                Throw New Exception("Item not valid.")
            End If
            lblItem.Text = objSettings.objSelOrder.objLines.objSelLine.strItem & " : " & objSettings.objSelOrder.objLines.objSelLine.strItemDesc.Trim
            mstrCurReason = objSettings.objSelOrder.objLines.objSelLine.strCR
            mstrChgReason = ""
            ' A False from LoadUI (a non-credit order or a load failure) disables saving, so no
            ' reason can be written.
            If Not LoadUI() Then
                btnSave.Enabled = False
                lblMessage.Text = mstrError
            End If
            Location = New Point(frmParent.Width - 420, frmParent.Height - 470)
            ' Places the form 20 pixels in from the parent's width and height; for example, a
            ' 1024x768 parent and a 400x450 form give (604, 298). This replaces the value set just
            ' above.
            Location = New Point(frmParent.Width - Width - 20, frmParent.Height - Height - 20)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Public Function LoadUI() As Boolean
        Try
            ' A failed reasons load records an error but does not stop, so the method can still
            ' return True.
            If objSettings.LoadReasonsCBO(cboReason) = False Then
                If objSettings.blnWriteToLog Then strMessage("*** Error Loading- reasons", 1)
                mstrError = "Could not reasons."
            End If
            If mstrOrderType = "1" Then        'credit, change reasons
                lblDefReason.Text = mstrDefReason
                lblCurReason.Text = mstrCurReason
                ' Stops at the first item whose first character equals the code; with no match,
                ' the selection is left unchanged. An empty item text makes Substring throw, and
                ' LoadUI then returns False.
                For intCounter As Integer = 0 To cboReason.Items.Count - 1
                    If mstrCurReason.Trim <> "" Then
                        If mstrCurReason = cboReason.Items(intCounter).ToString.Substring(0, 1) Then
                            cboReason.SelectedIndex = intCounter
                            Exit For
                        End If
                    Else
                        If mstrDefReason = cboReason.Items(intCounter).ToString.Substring(0, 1) Then
                            cboReason.SelectedIndex = intCounter
                            Exit For
                        End If
                    End If
                Next
            Else        'invoice or return, cant change reasons
                Throw New Exception("Can only change a reason on a credit")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub cboReason_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReason.SelectedIndexChanged
        Try
            ' Keeps the first character as the chosen code; an exception, such as one from having
            ' no selection, goes to strMessage without the Error prefix.
            mstrChgReason = cboReason.SelectedItem.ToString.Substring(0, 1)
        Catch ex As Exception
            strMessage(ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            lblMessage.Text = ""
            PerformCancel()
            Close()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub PerformSave()
        Try
            lblMessage.Text = ""
            Cursor = Cursors.WaitCursor
            ' Choosing the order's default stores an empty reason on the line instead of the
            ' default code; any other choice stores its first character. The line is identified by
            ' its item and unit.
            If mstrDefReason = cboReason.SelectedItem.Substring(0, 1) Then
                If Not objSettings.objSelOrder.objLines.UpdateReason(objSettings.objSelOrder.objLines.objSelLine.strItem, objSettings.objSelOrder.objLines.objSelLine.strUnit, "") Then
                    frmParent.PlayBeep()
                    ' The catch below handles this, so the form stays open and shows the message.
                    Throw New Exception("Unable to update reason")
                Else
                    frmParent.PlaySound("QtyUpdated")
                End If
            Else
                If Not objSettings.objSelOrder.objLines.UpdateReason(objSettings.objSelOrder.objLines.objSelLine.strItem, objSettings.objSelOrder.objLines.objSelLine.strUnit, cboReason.SelectedItem.Substring(0, 1)) Then
                    frmParent.PlayBeep()
                    Throw New Exception("Unable to update reason")
                Else
                    frmParent.PlaySound("QtyUpdated")
                End If
            End If
            Cursor = Cursors.Arrow
            Close()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' Closes without writing anything to the line.
    ''' </summary>
    Private Sub PerformCancel()
        Try
            lblMessage.Text = ""
            Cursor = Cursors.Arrow
            Close()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
End Class
