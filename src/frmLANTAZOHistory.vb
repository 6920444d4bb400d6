' Shows a grid of past orders and lets the user tick several of them to copy or delete in one
' pass, or pick one to open in a view dialog. The grid is bound to a table from clsSQLOrders,
' which performs the load, copy and delete operations. Mouse clicks, arrow keys pressed on the
' buttons, and grid focus all update one shared record of the chosen row and order number, and
' SelectOrder checks and completes it. Copy and delete act only on ticked rows, report each result
' in one message box, then reload the grid. Messages and errors appear in a label, and some also
' in a message box.
Option Explicit On

Imports System.IO

Public Class frmLANTAZOHistory
    Private mblnCopy As Boolean = False
    Private mstrError As String = ""
    ''' <summary>
    ''' Gives the position of each grid column, used as the cell index in every row lookup, so the
    ''' grid's columns must stay in exactly this order. Select is index 0 and OrderNo is index 4.
    ''' </summary>
    Private Enum enumGridColumns2
        inteColSelect
        inteColSR
        inteColCustNo
        inteColCustomer
        inteColOrderNo
        inteColType
        inteColLines
        inteColQty
        inteColCount
    End Enum
    ''' <summary>
    ''' mobjSQLOrders must exist before the Load event, because LoadGrid reads from it straight
    ''' away.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'Create an instance etc
        mobjSQLOrders = New clsSQLOrders

    End Sub
    ''' <summary>
    ''' Uses two separate Try blocks so that a failure while setting up the controls or the tablet
    ''' events still lets the instruction text show and the grid load.
    ''' </summary>
    Private Sub frmDACViewHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim objControls As New clsSELTAVOControls(Me)
            InitTabletEvents()
        Catch ex As Exception
            ' Keeps the exception text in mstrError, the shared field that SelectOrder and the
            ' other routines also use to pass error text back to their callers.
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        Try
            lblInst.Text = "Click on order to View, Delete or Copy."
            strMessage("")
            LoadGrid()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub
#Region "Private Properties"
    'Add objSQLOrders with events
    Private WithEvents mobjSQLOrders As clsSQLOrders
#End Region
#Region "Orders Routines"

    ''' <summary>
    ''' Returns True whenever no exception occurs, even if LoadHistoryOrders reports a failure. In
    ''' that case an error is shown, but the grid is still bound to whatever dt holds.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        Try
            If Not mobjSQLOrders.LoadHistoryOrders() Then
                strMessage("Couldn't load orders", 1)
            End If
            dgOrders.DataSource = mobjSQLOrders.dt
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Runs when the grid gains focus. mintSelOrderRow starts at -1, so the first entry makes
    ''' SelectOrder choose the last row.
    ''' </summary>
    Private Sub dgOrders_Enter(sender As Object, e As System.EventArgs) Handles dgOrders.Enter
        Try
            strMessage("")
            ' SelectOrder returns False rather than throwing, so its error text is rethrown here
            ' and ends up in a message box.
            If Not SelectOrder() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' These three fields are the shared selection state. A row of -1 means no row is chosen. The
    ''' mouse, key and focus handlers write them, and SelectOrder, CopyOrder, DeleteOrders and
    ''' ViewOrder read them.
    ''' </summary>
    Private mstrSelOrderNo As String = ""
    Private mintSelOrderRow As Integer = -1
    Private mintSelOrderCol As Integer = -1
    ''' <summary>
    ''' Turns the stored row index into a valid selection and reads its order number. Any index out
    ''' of range falls back to the last row. With 3 rows and a stored -1, row 2 is used. With 0 rows
    ''' the fallback is -1, which gives the "no orders" error. Returns False with mstrError set
    ''' instead of throwing.
    ''' </summary>
    Private Function SelectOrder() As Boolean
        'Get primary key of selected row.
        Try
            If mintSelOrderRow < 0 Or mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            End If
            Dim lngRow As Integer = mintSelOrderRow

            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("There are no orders to view.")
            End If
            If lngRow < 0 Then
                Throw New Exception("Select an order to view.")
            End If
            If lngRow >= 0 Then
                mintSelOrderRow = lngRow
                ' The stored column is always reset to the OrderNo column here, replacing whatever
                ' column a mouse click recorded.
                mintSelOrderCol = enumGridColumns2.inteColOrderNo
                mstrSelOrderNo = CStr(dgOrders.Rows(mintSelOrderRow).Cells(mintSelOrderCol).Value)
            End If
            If mintSelOrderRow >= 0 And mintSelOrderRow < dgOrders.Rows.Count Then
                dgOrders.Rows(mintSelOrderRow).Selected = True
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the number of ticked rows. CopyOrder and DeleteOrders call it only to decide whether
    ''' there is anything to do. The loops in those routines run their own check row by row.
    ''' </summary>
    Private Function countSelected() As Integer
        Dim inteSelected As Integer = 0
        For inteIndex As Integer = 0 To dgOrders.Rows.Count - 1
            ' Counts ticks in column 0, the Selected column. A cell holding True counts as
            ' ticked.
            If dgOrders.Rows.Item(inteIndex).Cells(enumGridColumns2.inteColSelect).Value = True Then
                inteSelected += 1
            End If
        Next
        Return inteSelected
    End Function
    ''' <summary>
    ''' Handles both left and right buttons. A release outside any row, such as on a header or empty
    ''' space, clears the selection. Otherwise it records the row and then, depending on where and
    ''' how the user clicked, it either toggles the tick, opens the context menu, or completes the
    ''' selection.
    ''' </summary>
    Private Sub dgOrders_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgOrders.MouseUp
        Try
            Dim hti As DataGridView.HitTestInfo
            strMessage("")
            If e.Button = Windows.Forms.MouseButtons.Right Or _
                e.Button = Windows.Forms.MouseButtons.Left Then
                hti = dgOrders.HitTest(e.X, e.Y)
                If hti.RowIndex < 0 Then
                    mstrSelOrderNo = strNull
                    mintSelOrderRow = -1
                    mintSelOrderCol = -1
                    Exit Sub
                Else
                    mstrSelOrderNo = CStr(dgOrders.Rows(hti.RowIndex).Cells(enumGridColumns2.inteColOrderNo).Value)
                    mintSelOrderRow = hti.RowIndex
                    mintSelOrderCol = hti.ColumnIndex

                End If
                If hti.Type = DataGridViewHitTestType.Cell And _
                    hti.ColumnIndex = enumGridColumns2.inteColSelect Then
                    ' The check box column is read-only, so the grid never toggles it on a click;
                    ' this toggle is the only way a tick changes. Values are stored as Booleans, the
                    ' only values the check box draws. An unset cell (Nothing) compares unequal to
                    ' "True", so its first click ticks it.
                    If dgOrders.Rows.Item(hti.RowIndex).Cells(enumGridColumns2.inteColSelect).Value = "True" Then
                        dgOrders.Rows.Item(hti.RowIndex).Cells(enumGridColumns2.inteColSelect).Value = False
                    Else
                        dgOrders.Rows.Item(hti.RowIndex).Cells(enumGridColumns2.inteColSelect).Value = True
                    End If

                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                    ' A right click highlights the row under the pointer before mnuOrders opens,
                    ' so menu actions such as View apply to that row.
                    dgOrders.Rows(mintSelOrderRow).Selected = True
                    If hti.Type = DataGridViewHitTestType.Cell And _
                        hti.ColumnIndex >= 0 Then
                        mnuOrders.Show(dgOrders, New Point(e.X, e.Y))
                    End If
                Else
                    ' A left click outside the tick column goes through SelectOrder. That resets
                    ' the stored column to OrderNo and highlights the row. Its return value is
                    ' ignored here.
                    SelectOrder()
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Arrow Up or Down, or NumPad 8 or 2, pressed while this button has focus moves the selection
    ''' one row. The index is then clamped to the grid. With 5 rows and row 4 chosen, Down gives 5,
    ''' which is clamped back to 4. Other keys leave the index as it is but still re-select the row.
    ''' </summary>
    Private Sub btnView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnView.KeyDown
        Try
            If dgOrders.Rows.Count = 0 Then Exit Sub
            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select
            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True
            If Not SelectOrder() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub
    ''' <summary>
    ''' Same row navigation as btnView_KeyDown, applied while the Delete button has focus.
    ''' </summary>
    Private Sub btnDelete_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnDelete.KeyDown
        Try
            If dgOrders.Rows.Count = 0 Then Exit Sub
            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select
            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True
            If Not SelectOrder() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub
    ''' <summary>
    ''' Same row navigation as btnView_KeyDown, applied while the Copy button has focus.
    ''' </summary>
    Private Sub btnCopy_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnCopy.KeyDown
        Try
            If dgOrders.Rows.Count = 0 Then Exit Sub
            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select
            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True
            If Not SelectOrder() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub
    ''' <summary>
    ''' Same row navigation as btnView_KeyDown, applied while the Cancel button has focus.
    ''' </summary>
    Private Sub btnCancel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnCancel.KeyDown
        Try
            If dgOrders.Rows.Count = 0 Then Exit Sub
            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select
            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True
            If Not SelectOrder() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub
    ''' <summary>
    ''' Same row navigation as btnView_KeyDown, for the Help button. It has no Handles clause, so it
    ''' runs only if it is attached elsewhere.
    ''' </summary>
    Private Sub btnHelp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If dgOrders.Rows.Count = 0 Then Exit Sub
            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select
            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True
            If Not SelectOrder() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub
    ''' <summary>
    ''' The button's caption is the toggle state. "Select &amp;All" means the next click ticks every
    ''' row, and any other caption clears them. SelectAll and ClearAll swap the caption.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAll.Click
        Try
            strMessage("")
            If btnSelectAll.Text = "Select &All" Then
                SelectAll()

            Else
                ClearAll()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Any exception is swallowed. Because the caption is changed only after the loop, a failure
    ''' leaves the caption as it was.
    ''' </summary>
    Private Sub SelectAll()
        Try
            For inteIndex As Integer = 0 To dgOrders.Rows.Count - 1
                If dgOrders.Rows(inteIndex).Cells(enumGridColumns2.inteColSelect).Value = False Then
                    dgOrders.Rows(inteIndex).Cells(enumGridColumns2.inteColSelect).Value = True
                End If
            Next
            btnSelectAll.Text = "Clear &All"
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of SelectAll: unticks every ticked row, then restores the "Select &amp;All" caption.
    ''' Exceptions are swallowed in the same way.
    ''' </summary>
    Private Sub ClearAll()
        Try
            For inteIndex As Integer = 0 To dgOrders.Rows.Count - 1
                If dgOrders.Rows(inteIndex).Cells(enumGridColumns2.inteColSelect).Value = True Then
                    dgOrders.Rows(inteIndex).Cells(enumGridColumns2.inteColSelect).Value = False
                End If
            Next
            btnSelectAll.Text = "Select &All"
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The form closes only when CopyOrder returns True. A cancelled prompt or an empty selection
    ''' keeps it open with the error shown.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            If CopyOrder() Then
                Close()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Copies each ticked order after one confirmation. Cancelling the prompt throws "No orders
    ''' copied." so the function returns False. Each order number is converted with CInt and passed
    ''' to mobjSQLOrders.CopyOrder.
    ''' </summary>
    Private Function CopyOrder() As Boolean
        Dim inteSelected As Integer
        Dim strMsg As String = ""
        Try
            strMessage("")
            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("No orders to copy.")
            End If
            inteSelected = 0
            inteSelected = countSelected()
            If inteSelected > 0 Then
                If MsgBox("Are you sure you want to copy the SELECTED orders?  Click OK to copy all selected orders, cancel to return without copying.", MsgBoxStyle.OkCancel, gstrAppName & " - Copy SELECTED Orders?") = MsgBoxResult.Ok Then
                    strMsg = ""
                    ' Rows are handled in grid order. A failed copy adds two lines, the order
                    ' number and mobjSQLOrders.strError, and the loop moves on, so one failure
                    ' does not stop the remaining orders.
                    For chr As Integer = 0 To dgOrders.Rows.Count - 1
                        If dgOrders.Rows.Item(chr).Cells(enumGridColumns2.inteColSelect).Value = "True" Then
                            ' The shared mstrSelOrderNo is overwritten for each processed row, so
                            ' after the loop it holds the last ticked order.
                            mstrSelOrderNo = CStr(dgOrders.Rows(chr).Cells(enumGridColumns2.inteColOrderNo).Value)
                            If Not mobjSQLOrders.CopyOrder(CInt(mstrSelOrderNo)) Then
                                strMsg &= "*** Couldn't Copy order " & mstrSelOrderNo & vbCrLf
                                strMsg &= "*** " & mobjSQLOrders.strError & vbCrLf
                            Else
                                strMsg &= "Copied Order: " & mstrSelOrderNo & vbCrLf
                            End If
                        End If
                    Next

                Else
                    Throw New Exception("No orders copied.")
                End If
            Else
                Throw New Exception("No orders selected for copy.")
            End If
            If strMsg.Trim.Length > 0 Then
                MsgBox(strMsg)
            End If
            ' Reloads the grid after the copies so that any orders they added are shown.
            LoadGrid()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            DeleteOrders()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes each ticked order after one confirmation, the same way CopyOrder copies them. Here,
    ''' cancelling the prompt throws nothing: strMsg stays empty, no summary appears, the grid is
    ''' reloaded and the function returns True.
    ''' </summary>
    Private Function DeleteOrders() As Boolean
        Dim inteSelected As Integer
        Dim strMsg As String = ""
        Try
            strMessage("")
            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("No orders to delete.")
            End If
            inteSelected = 0
            inteSelected = countSelected()
            If inteSelected > 0 Then
                If MsgBox("Are you sure you want to delete the SELECTED orders?  Click OK to delete all selected orders, cancel to return without deleting.", MsgBoxStyle.OkCancel, gstrAppName & " - Delete SELECTED Orders?") = MsgBoxResult.Ok Then
                    strMsg = ""
                    For chr As Integer = 0 To dgOrders.Rows.Count - 1
                        If dgOrders.Rows.Item(chr).Cells(enumGridColumns2.inteColSelect).Value = "True" Then
                            mstrSelOrderNo = CStr(dgOrders.Rows(chr).Cells(enumGridColumns2.inteColOrderNo).Value)
                            ' A failed delete records the order number and mobjSQLOrders.strError,
                            ' then the loop continues with the next ticked row.
                            If Not mobjSQLOrders.DeleteOrder(CInt(mstrSelOrderNo)) Then
                                strMsg &= "*** Couldn't delete order " & mstrSelOrderNo & vbCrLf
                                strMsg &= "*** " & mobjSQLOrders.strError & vbCrLf
                            Else
                                strMsg &= "Deleted Order: " & mstrSelOrderNo & vbCrLf
                            End If
                        End If
                    Next
                End If
            Else
                Throw New Exception("No orders selected for delete.")
            End If
            If strMsg.Trim.Length > 0 Then
                MsgBox(strMsg)
            End If
            ' Reloads the grid so that deleted orders disappear from it.
            LoadGrid()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    Private Sub ViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.Click
        Try
            ViewOrder()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Try
            ViewOrder()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Checks that the grid has rows, completes the selection through SelectOrder, then passes the
    ''' chosen order number to a new frmLANTAZOOrderView through Dialog_Load.
    ''' </summary>
    Private Sub ViewOrder()
        Dim dia As frmLANTAZOOrderView
        Try
            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("No orders to view.")
            End If
            If Not SelectOrder() Then Throw New Exception(mstrError)
            dia = New frmLANTAZOOrderView
            dia.Dialog_Load(mstrSelOrderNo)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            strMessage("")
            Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the help path from objSettings.strInstallPath, a LANTAZOHelp folder and the PDF name.
    ''' Process.Start then opens the file with whatever program is associated with that file type. A
    ''' missing file becomes the "not installed" error.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strHelpFile As String
        Try
            strHelpFile = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOViewHistory.pdf"
            If File.Exists(strHelpFile) Then
                Process.Start(strHelpFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            ' Resets the pointer to the arrow so the user does not see a busy cursor after a
            ' failed launch.
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub btnHelp_MouseHover(sender As Object, e As System.EventArgs)
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
    Private Sub btnHelp_MouseLeave(sender As Object, e As System.EventArgs)
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
    ''' <summary>
    ''' Writes to the status label. A positive pintColor marks an error and adds the "Error : "
    ''' prefix. An empty or blank error message leaves the label unchanged, while an empty normal
    ''' message clears it. The colour variable is never applied to the label.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim intc As Color = Color.Black
        If pintColor > 0 Then
            intc = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            lblMessage.Text = pstrMessage
        End If
    End Sub
    ''' <summary>
    ''' Like strMessage, but also shows a message box titled with gstrAppName plus " - Error" or " -
    ''' Message". Empty or blank text does nothing at all, so callers can pass mstrError without
    ''' checking it first.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim intc As Color = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub
    ''' <summary>
    ''' Subscribes to DisplaySettingsChanged only when objSettings.blnScreenRotate is set. The
    ''' subscription is removed in the FormClosed handler.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            Call strMessage("Initializing Tablet Functions...")
            If objSettings.blnScreenRotate Then
                AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Runs each time the display settings change while the form is open. It shows the orientation
    ''' reported by gobjSettings in the status label and reads the bounds of the primary screen.
    ''' </summary>
    Private Sub DetectScreenRotation(sender As Object, e As EventArgs)
        Dim bounds As Rectangle

        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())
            bounds = System.Windows.Forms.Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub
    ''' <summary>
    ''' SystemEvents is a static event source, so without this removal it would keep a reference to
    ''' the closed form and keep calling DetectScreenRotation. Removing a handler that was never
    ''' added, when blnScreenRotate is off, has no effect.
    ''' </summary>
    Private Sub frmLANTAZOHistory_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub

End Class
