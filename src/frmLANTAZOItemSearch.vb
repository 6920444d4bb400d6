' Item search window opened from the order-edit form: the user enters item number, description,
' status or scancode criteria, and the matching rows are bound to the grid dg, where clicks change
' the selected order's lines. Find checks the boxes and calls LoadGrid, which uses strFilter to
' turn the boxes into a filter expression for mobjItemSearch.dtHistory and then re-sorts the
' result; afterwards the boxes are emptied. A click in Qty adds one unit, a double-click in Qty
' subtracts, and a click in Unit switches the selling unit. Each change goes through
' objSettings.objSelOrder.objLines and then refreshes the parent form's grid and prices. Errors
' are kept in mstrError and shown in lblMessage through strMessage.
Imports System.IO
Imports Microsoft.Win32

Public Class frmLANTAZOItemSearch

    ''' <summary>
    ''' Owning order-edit form. It must be set before Load, which reads its unit box and filter, and
    ''' every line change calls back into it for the sound, grid refresh and prices.
    ''' </summary>
    Public frmParent As frmLANTAZOOrderEdit
    ''' <summary>
    ''' Source of the grid rows. Load creates it if it is not set yet, and Cancel calls CleanUp on
    ''' it and then releases it.
    ''' </summary>
    Private mobjItemSearch As clsLANTAZOItemSearch
    ''' <summary>
    ''' Holds the parent's unit-box SelectedIndex as text. It is passed as the unit for every add,
    ''' quantity update and delete.
    ''' </summary>
    Private mstrDefaultUnit As String = "0"
    Private mstrFilterBy As String = ""
    ''' <summary>
    ''' Sort column and direction applied at the end of each LoadGrid. A header click sets
    ''' mblnSortDesc for the next reload.
    ''' </summary>
    Private mstrSortBy As String = "Item"
    Private mblnSortDesc As Boolean = False
    ''' <summary>
    ''' Text of the last failure. Find, LoadGrid and the line methods set it, and the key handlers
    ''' show it when Find returns False.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrSearchData As String = ""
    ''' <summary>
    ''' Grid row last clicked in Qty or Unit. After a quantity change the grid reselects and scrolls
    ''' to it, and a header click resets it to 0.
    ''' </summary>
    Private mintCurrrentRow As Integer = 0

    Private Sub frmLANTAZOItemSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            strMessage(".", 0)
            ' The parent's filter seeds only the description box, so the first LoadGrid searches
            ' by description alone. When that filter is blank, LoadGrid fails quietly because its
            ' result is ignored here, and no rows are bound.
            If mobjItemSearch Is Nothing Then mobjItemSearch = New clsLANTAZOItemSearch
            lblCustomer.Text = objSettings.objSelOrder.objCustomer.strCustomer
            mstrDefaultUnit = frmParent.cboUnit.SelectedIndex
            mstrFilterBy = frmParent.mstrFilterBy
            txtItem.Text = frmParent.mstrFilterBy

            LoadGrid()
            Me.Location = New System.Drawing.Point(20, 20)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the search boxes. It returns False with mstrError set when the boxes
    ''' give no criteria or any later step throws. No caller checks the result, so a failed reload
    ''' leaves the previous binding in place.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        LoadGrid = False
        Try
            mstrFilterBy = strFilter()

            If mstrFilterBy.Trim = "" Then
                Throw New Exception("Restrict the search by entering a partial description, item# or scancode.")
            End If

            ' The filter, sort column and direction are handed to dtHistory, and the grid re-sorts
            ' by the same column below.
            dg.DataSource = mobjItemSearch.dtHistory(mstrFilterBy, mstrSortBy, mblnSortDesc)
            dg.AutoResizeColumns()

            With dg
                ' A missing column name throws here, and the empty catch skips every later
                ' visibility setting in this block, but the load itself still counts as a success.
                Try
                    .Columns("Qty").Visible = True
                    .Columns("Unit").Visible = True
                    .Columns("ItemNum").Visible = True
                    .Columns("Item").Visible = True
                    .Columns("SSPrice").Visible = True
                    .Columns("Retail").Visible = True
                    .Columns("Whse").Visible = False
                    .Columns("UM1").Visible = False
                    .Columns("UM2").Visible = False
                    .Columns("UM3").Visible = False
                    .Columns("UM4").Visible = False
                    .Columns("U1ss").Visible = False
                    .Columns("U2ss").Visible = False
                    .Columns("U3ss").Visible = False
                    .Columns("U4ss").Visible = False
                    .Columns("QM1").Visible = False
                    .Columns("QM2").Visible = False
                    .Columns("QM3").Visible = False
                    .Columns("QM4").Visible = False
                    .Columns("UPC1").Visible = False
                    .Columns("UPC2").Visible = False
                    .Columns("UPC3").Visible = False
                    .Columns("UPC4").Visible = False
                    .Columns("RtlPak").Visible = True
                    .Columns("GuReturn").Visible = False
                    .Columns("SubItem").Visible = False
                    .Columns("Status").Visible = False
                    .Columns("StdSell").Visible = False
                    .Columns("SSUQOH").Visible = True
                    .Columns("CatNum").Visible = False
                    .Columns("SCNum").Visible = False
                    .Columns("PCNum").Visible = False
                    .Columns("Brand").Visible = False
                    .Columns("PHNum").Visible = False
                Catch ex As Exception

                End Try
            End With

            ' These lookups sit outside the inner Try, so a missing column fails the whole
            ' LoadGrid and sets mstrError.
            dg.Columns("Qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns("Unit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns("SSPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns("Retail").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns("SSUQOH").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Header clicks on Qty do not sort the grid. Cell clicks in that column change the
            ' quantity instead.
            dg.Columns("Qty").SortMode = DataGridViewColumnSortMode.NotSortable
            If mblnSortDesc Then
                dg.Sort(dg.Columns(mstrSortBy), System.ComponentModel.ListSortDirection.Descending)
            Else
                dg.Sort(dg.Columns(mstrSortBy), System.ComponentModel.ListSortDirection.Ascending)
            End If

            LoadGrid = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadGrid = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the filter from the four boxes, joining each non-empty one with AND. Text is
    ''' upper-cased and single quotes are doubled so the text stays inside its quoted literal.
    ''' Example: item# 12 and description o'brien with Contains unchecked give ItemNum like '12%'
    ''' AND Item like 'O''BRIEN%'. With Contains checked, both patterns also get a leading %. When
    ''' all boxes are empty it returns an empty string, which LoadGrid rejects.
    ''' </summary>
    Private Function strFilter() As String
        Try
            Dim strData As String = ""
            Dim strFilterBy As String = ""

            strData = txtItemNo.Text.Trim
            If strData.Length > 0 Then
                strData = strData.ToUpper.Replace("'", "''")
                If strFilterBy.Trim.Length > 0 Then strFilterBy &= " AND "
                If chkContains.Checked Then
                    strFilterBy &= "ItemNum like '%" & strData & "%' "
                Else
                    strFilterBy &= "ItemNum like '" & strData & "%' "
                End If
            End If

            strData = txtItem.Text.Trim
            If strData.Length > 0 Then
                strData = strData.ToUpper.Replace("'", "''")
                If strFilterBy.Trim.Length > 0 Then strFilterBy &= " AND "
                If chkContains.Checked Then
                    strFilterBy &= "Item like '%" & strData & "%' "
                Else
                    strFilterBy &= "Item like '" & strData & "%' "
                End If
            End If

            strData = txtStatus.Text.Trim
            If strData.Length > 0 Then
                strData = strData.ToUpper.Replace("'", "''")
                If strFilterBy.Trim.Length > 0 Then strFilterBy &= " AND "
                ' Status must match exactly, unlike the pattern matches used for the other boxes.
                strFilterBy &= "Status = '" & strData & "' "
            End If

            strData = txtUPC.Text.Trim
            If strData.Length > 0 Then
                strData = strData.ToUpper.Replace("'", "''")
                If strFilterBy.Trim.Length > 0 Then strFilterBy &= " AND "
                ' A scancode matches if it appears anywhere in any of the four UPC columns,
                ' whatever the Contains setting. The OR group is parenthesised so it combines with
                ' the other terms as a single AND term.
                strFilterBy &= "( UPC1 like '%" & strData & "%' "
                strFilterBy &= " OR UPC2 like '%" & strData & "%' "
                strFilterBy &= " OR UPC3 like '%" & strData & "%' "
                strFilterBy &= " OR UPC4 like '%" & strData & "%' )"
            End If

            Return strFilterBy
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return ""
        End Try
    End Function

    Private Sub txtItem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItem.KeyDown
        Try
            Dim strEntry As String = txtItem.Text.Trim
            Select Case e.KeyCode
                ' Enter in any of the search boxes runs Find. Find has already shown its own
                ' error, and the same text is shown again here.
                Case Keys.Enter
                    If Not Find() Then
                        strMessage(mstrError, 1)
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Marks Enter as handled so the text box does not process the Enter character that KeyDown
    ''' used for Find. Every other character is accepted unchanged.
    ''' </summary>
    Private Sub txtItem_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItem.KeyPress
        Try
            Dim intMaxDigits As Integer = Nothing
            Dim strFieldName As String = Nothing
            Dim strDefaultZero As String = Nothing
            Dim strNumber As String = txtItemNo.Text.Trim

            strFieldName = "Item"
            intMaxDigits = 3
            Select Case e.KeyChar
                Case Chr(Keys.Enter)
                    e.Handled = True
                    Exit Sub
                Case Chr(Keys.Back)
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtItemNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemNo.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not Find() Then
                        strMessage(mstrError, 1)
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only digits and Backspace, up to 6 digits counted on the trimmed text before the
    ''' key. Example: with 123456 in the box, typing 7 beeps, is discarded and shows the length
    ''' message. Any other character beeps and is rejected.
    ''' </summary>
    Private Sub txtItemNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemNo.KeyPress
        Try
            Dim intMaxDigits As Integer = Nothing
            Dim strFieldName As String = Nothing
            Dim strDefaultZero As String = Nothing
            Dim strNumber As String = txtItemNo.Text.Trim

            strFieldName = "Item#"
            intMaxDigits = 6
            Select Case e.KeyChar
                Case Chr(Keys.Enter)
                    e.Handled = True
                    Exit Sub
                Case Chr(Keys.Back)
                    Exit Sub
                Case "0" To "9"
                    If strNumber.Length >= intMaxDigits Then
                        Beep()
                        e.Handled = True
                        strMessage(strFieldName & " cannot be greater than " & intMaxDigits.ToString & " digits.")
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")")
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtStatus_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStatus.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not Find() Then
                        strMessage(mstrError, 1)
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtStatus_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStatus.KeyPress
        Try
            Dim strEntry As String = txtStatus.Text.Trim
            Dim strFieldName As String = "Status"

            Dim intMaxDigits As Integer = 1
            Dim strChar As String = ""

            Select Case e.KeyChar
                Case Chr(Keys.Enter)
                    e.Handled = True
                    Exit Sub
                Case Chr(Keys.Back)
                    Exit Sub
                Case "a", "d", "i", " "
                    strChar = e.KeyChar
                    e.KeyChar = strChar.ToUpper
                    If strEntry.Length >= intMaxDigits Then
                        Beep()
                        e.Handled = True
                        strMessage(strFieldName & " cannot be greater than " & intMaxDigits.ToString & " character.")
                    End If
                Case "A", "D", "I", " "
                    If strEntry.Length >= intMaxDigits Then
                        Beep()
                        e.Handled = True
                        strMessage(strFieldName & " cannot be greater than " & intMaxDigits.ToString & " character.")
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a status, should be (A,D or I)")
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtupc_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUPC.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not Find() Then
                        strMessage(mstrError, 1)
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Same digit-only rule as the item number, with a limit of 15 digits.
    ''' </summary>
    Private Sub txtupc_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUPC.KeyPress
        Try
            Dim intMaxDigits As Integer = Nothing
            Dim strFieldName As String = Nothing
            Dim strDefaultZero As String = Nothing
            Dim strNumber As String = txtUPC.Text.Trim

            strFieldName = "UPC#"
            intMaxDigits = 15
            Select Case e.KeyChar
                Case Chr(Keys.Enter)
                    e.Handled = True
                    Exit Sub
                Case Chr(Keys.Back)
                    Exit Sub
                Case "0" To "9"
                    If strNumber.Length >= intMaxDigits Then
                        Beep()
                        e.Handled = True
                        strMessage(strFieldName & " cannot be greater than " & intMaxDigits.ToString & " digits.")
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")")
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Find has already reported the failure. Rethrowing mstrError sends it through the same cursor
    ''' reset and message as any other exception in this handler.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            If Not Find() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            btnFind.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Requires at least one of description, item# or scancode, so a status entered alone is
    ''' refused here even though strFilter would use it. The prompt shown first replaces any earlier
    ''' error text in the message line.
    ''' </summary>
    Private Function Find() As Boolean
        Try
            mstrError = ""
            strMessage("Enter search criteria and click Find.  Click in QTY column to increase the quantity. Double-Click in QTY column to decrease quanity.", 0)
            If txtItem.Text.Trim = "" AndAlso txtItemNo.Text.Trim = "" AndAlso txtUPC.Text.Trim = "" Then
                Throw New Exception("Restrict the search by entering a partial description, item# or scancode.")
            End If

            btnFind.Cursor = Cursors.WaitCursor

            LoadGrid()
            ' The boxes are cleared after each search, including txtStatus. The LoadGrid calls
            ' made after a quantity change then find no criteria and keep the current binding.
            txtItem.Text = ""
            txtItemNo.Text = ""
            txtUPC.Text = ""
            txtStatus.Text = ""
            btnFind.Cursor = Cursors.Arrow
            Return True
        Catch ex As Exception
            btnFind.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A header click (row index -1) only sets the direction for the next LoadGrid: it becomes
    ''' descending unless the grid is currently sorted descending, and the remembered row resets to
    ''' 0. A click in Qty adds one unit, and a click in Unit switches the unit.
    ''' </summary>
    Private Sub dg_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellClick
        If e.ColumnIndex < 0 Then Exit Sub
        Dim strColumnName As String = dg.Columns(e.ColumnIndex).Name
        If e.RowIndex < 0 Then
            mblnSortDesc = False
            If dg.SortOrder <> SortOrder.Descending Then mblnSortDesc = True
            mintCurrrentRow = 0
            Exit Sub
        End If
        Try
            Select Case strColumnName.ToUpper
                Case Is = "QTY", "UNIT"
                    If e.RowIndex >= 0 Then
                        ' The row is remembered before the update so that the reselect step can
                        ' return to it after the grid is reloaded.
                        mintCurrrentRow = e.RowIndex
                        If strColumnName.ToUpper = "QTY" Then
                            If Not PerformUpdateGridWithAdd1(e.RowIndex, e.ColumnIndex) Then
                                Exit Sub
                            End If
                        Else
                            PerformUpdateUnit(e.RowIndex, e.ColumnIndex)
                        End If
                    End If
            End Select
        Catch ex As Exception
            strMessage("Could not open detail.")
        End Try
    End Sub

    ''' <summary>
    ''' Only the Qty column reacts to a double-click. The decrease is done by
    ''' PerformUpdateGridWithSub1.
    ''' </summary>
    Private Sub dg_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        If e.ColumnIndex < 0 Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        Try
            Dim strColumnName As String = dg.Columns(e.ColumnIndex).Name
            Select Case strColumnName.ToUpper
                Case Is = "QTY"
                    If e.RowIndex >= 0 Then
                        PerformUpdateGridWithSub1(e.RowIndex, e.ColumnIndex)

                    End If
            End Select
        Catch ex As Exception
            strMessage("Could not open detail.")
        End Try
    End Sub

    ''' <summary>
    ''' Raises the row's quantity by one, first in the grid and then on the order. When the old
    ''' quantity is 0 or empty a new line is added; otherwise the existing line is updated. If the
    ''' order call throws, the cell gets its old value back and the outer catch reports the error
    ''' and returns False.
    ''' </summary>
    Private Function PerformUpdateGridWithAdd1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try
            Dim intQty As Integer = 0
            Dim intNewQty As Integer = 0

            If dg.Item("Qty", pintRow).Value Is DBNull.Value Then
                intQty = 0
            Else
                intQty = dg.Item("Qty", pintRow).Value
            End If
            intNewQty = intQty + 1
            dg.Item("Qty", pintRow).Value = intNewQty

            Try
                If intQty = 0 Then
                    ' For an order of type 1, an item whose GuReturn is N triggers a warning, but
                    ' the line is still added.
                    If objSettings.objSelOrder.intType = 1 And dg.Item("GuReturn", pintRow).Value = "N" Then
                        MsgBox("This item is not a guaranteed return item.")
                    End If
                    AddItemLine(dg.Item("ItemNum", pintRow).Value, mstrDefaultUnit, intNewQty)
                Else
                    UpdateItemLine(dg.Item("ItemNum", pintRow).Value, mstrDefaultUnit, intNewQty)
                End If
            Catch ex As Exception
                dg.Item("Qty", pintRow).Value = intQty
                Throw
            End Try

            dg.Update()

            ' Colours the ItemNum cell from the SSUQOH value read with Val. A value of 0 or below
            ' is red. A value at or below the new quantity is red with a yellow selection. A value
            ' below 10 is yellow, and anything higher leaves the cell unchanged. Example: SSUQOH 5
            ' with new quantity 3 gives yellow; with new quantity 5 it gives red.
            If Val(dg.Item("SSUQOH", pintRow).Value) <= 0 Then
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Red
            ElseIf Val(dg.Item("SSUQOH", pintRow).Value) <= intNewQty Then
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Yellow
            ElseIf Val(dg.Item("SSUQOH", pintRow).Value) < 10 Then
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Yellow
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Yellow
            End If

            Try
                Dim pobjRow As DataGridViewRow
                ' Reselects the remembered row and scrolls it to the top. An index equal to
                ' RowCount falls back to row 0. Any failure here is ignored, so the quantity
                ' change still returns True.
                If mintCurrrentRow = dg.RowCount Then
                    pobjRow = dg.Rows(0)
                Else
                    pobjRow = dg.Rows(mintCurrrentRow)
                End If
                dg.CurrentCell = pobjRow.Cells(0)
                pobjRow.Selected = True
                dg.FirstDisplayedCell = pobjRow.Cells("Qty")
            Catch ex As Exception
            End Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lowers the quantity by two. A quantity of 3 becomes 1 and the line is updated, and 2 becomes
    ''' 0 and the line is deleted. An empty cell or a quantity of 1 or less is refused with an error
    ''' before anything changes. The old value is restored if the update throws.
    ''' </summary>
    Private Function PerformUpdateGridWithSub1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try
            Dim intQty As Integer = 0
            Dim intNewQty As Integer = 0

            If dg.Item("Qty", pintRow).Value Is DBNull.Value Then
                Throw New Exception("Quantity can be negative")
            End If

            intQty = dg.Item("Qty", pintRow).Value

            If intQty <= 1 Then
                Throw New Exception("Quantity can be negative")
            End If

            intNewQty = intQty - 2
            dg.Item("Qty", pintRow).Value = intNewQty

            Try
                If intNewQty = 0 Then
                    ' DeleteItemLine reports its own failure and does not throw, so in that case
                    ' the cell keeps the 0.
                    DeleteItemLine(dg.Item("ItemNum", pintRow).Value, mstrDefaultUnit)
                Else
                    UpdateItemLine(dg.Item("ItemNum", pintRow).Value, mstrDefaultUnit, intNewQty)
                End If
            Catch ex As Exception
                dg.Item("Qty", pintRow).Value = intQty
                Throw
            End Try

            dg.Update()
            Try
                Dim pobjRow As DataGridViewRow
                If mintCurrrentRow = dg.RowCount Then
                    pobjRow = dg.Rows(0)
                Else
                    pobjRow = dg.Rows(mintCurrrentRow)
                End If
                dg.CurrentCell = pobjRow.Cells(0)
                pobjRow.Selected = True
                dg.FirstDisplayedCell = pobjRow.Cells("Qty")
            Catch ex As Exception
            End Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves the row to another selling unit and needs a quantity above 0. An empty or 0 unit
    ''' starts from StdSell. The units flagged Y in U1SS to U4SS form a list such as 1,3, and the
    ''' first listed unit that differs from the current one is chosen: with 1 and 3 flagged, unit 1
    ''' becomes 3 and unit 3 becomes 1. With no flags the list holds one empty entry, Val gives 0
    ''' and nothing changes.
    ''' </summary>
    Private Function PerformUpdateUnit(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try

            Dim strSellArray() As String
            Dim intSell As Integer
            Dim intQty As Integer = 0
            Dim intUnit As Integer = 0
            Dim intNewUnit As Integer = 0

            If dg.Item("Unit", pintRow).Value Is DBNull.Value Then
                intUnit = 0
            Else
                intUnit = dg.Item("Unit", pintRow).Value
            End If

            If dg.Item("Qty", pintRow).Value Is DBNull.Value Then
                intQty = 0
            Else
                intQty = dg.Item("Qty", pintRow).Value
            End If

            If intQty = 0 Then Throw New Exception("Set quantity before changing the unit")

            If intUnit = 0 Then intUnit = dg.Item("StdSell", pintRow).Value

            Dim strSell As String = ""
            If dg.Item("U1SS", pintRow).Value = "Y" Then
                If strSell.Trim.Length = 0 Then
                    strSell &= "1"
                Else
                    strSell &= ",1"
                End If
            End If

            If dg.Item("U2SS", pintRow).Value = "Y" Then
                If strSell.Trim.Length = 0 Then
                    strSell &= "2"
                Else
                    strSell &= ",2"
                End If
            End If

            If dg.Item("U3SS", pintRow).Value = "Y" Then
                If strSell.Trim.Length = 0 Then
                    strSell &= "3"
                Else
                    strSell &= ",3"
                End If
            End If

            If dg.Item("U4SS", pintRow).Value = "Y" Then
                If strSell.Trim.Length = 0 Then
                    strSell &= "4"
                Else
                    strSell &= ",4"
                End If
            End If

            strSellArray = strSell.Split(",")
            intSell = 0

            Dim I As Integer
            For I = 0 To strSellArray.Length - 1
                Try
                    intSell = Val(strSellArray(I).Trim)
                Catch ex As Exception
                End Try
                ' Str returns the unit as text with a leading space, and comparing it with the
                ' Integer converts it back to a number.
                If intSell > 0 And intSell <> Str(intUnit) Then
                    intNewUnit = Val(strSellArray(I))
                    dg.Item("Unit", pintRow).Value = intNewUnit
                    ' The Qty cell is passed as the quantity. UpdateItemUnit catches its own
                    ' errors, so the grid keeps the new unit even when the order update fails.
                    UpdateItemUnit(dg.Item("ItemNum", pintRow).Value, intNewUnit, dg.Item("Qty", pintRow).Value)
                    dg.Update()
                    Exit For
                End If
            Next I

            ' This clears the message line, including any error that UpdateItemUnit has just
            ' shown.
            lblMessage.Text = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub AddItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        ' The quantity comes in as text and is converted with CInt. A failed add is passed to
        ' the caller with the order lines' own error text.
        If Not objSettings.objSelOrder.objLines.AddItem(pstrItemNo, CInt(pstrQty), pstrUnit) Then
            Throw New Exception(objSettings.objSelOrder.objLines.strError)
        End If
        Try

            ' LoadGrid re-reads the boxes, which Find has emptied, so this normally keeps the
            ' existing rows. Failures from here on are only shown, not thrown, so the caller keeps
            ' the new quantity.
            LoadGrid()
            frmParent.PlaySound("Enter")
            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as AddItemLine, but UpdateQty changes the quantity of an existing line. A refused
    ''' update throws to the caller, which restores the Qty cell.
    ''' </summary>
    Private Sub UpdateItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        If Not objSettings.objSelOrder.objLines.UpdateQty(pstrItemNo, CInt(pstrQty), pstrUnit) Then
            Throw New Exception(objSettings.objSelOrder.objLines.strError)
        End If
        Try

            LoadGrid()
            frmParent.PlaySound("QtyUpdated")
            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Arguments arrive as item, unit and quantity, and are passed to UpdateUnit as item, quantity
    ''' and unit. Failures are shown in the message line rather than thrown.
    ''' </summary>
    Private Sub UpdateItemUnit(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try

            If Not objSettings.objSelOrder.objLines.UpdateUnit(pstrItemNo, pstrQty, pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If
            frmParent.PlaySound("Enter")
            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the item's line for the given unit, then refreshes the parent with the Deleted
    ''' sound. Errors are shown here and not passed back.
    ''' </summary>
    Private Sub DeleteItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String)
        Try
            If Not objSettings.objSelOrder.objLines.DeleteItem(pstrItemNo, pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If
            frmParent.PlaySound("Deleted")
            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Always returns True and stores nothing.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        Try
            SaveSettings = True
        Catch ex As Exception
            mstrError = ex.Message
            SaveSettings = False
        End Try
    End Function

    ''' <summary>
    ''' CleanUp runs on the search object before the object is released and the form closes. If
    ''' CleanUp throws, the form stays open and shows the error.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            mobjItemSearch.CleanUp()
            mobjItemSearch = Nothing
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' No separator is added after strInstallPath, so it must already end in one for the
            ' path to be correct. The PDF is passed to Process.Start only when the file exists.
            Dim strFileName As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOItemSearch.pdf"
            If File.Exists(strFileName) Then
                System.Diagnostics.Process.Start(strFileName)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    ''' <summary>
    ''' Writes to lblMessage, with the prefix Error : when pintColor is above 0. A blank message
    ''' leaves the label as it was, so calls such as strMessage("") change nothing.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim c As System.Drawing.Color
        c = Color.Black
        If pintColor > 0 Then
            c = Color.Red
            If pstrMessage.Trim.Length > 0 Then lblMessage.Text = "Error : " & pstrMessage
        Else
            If pstrMessage.Trim.Length > 0 Then lblMessage.Text = pstrMessage
        End If
    End Sub

    ''' <summary>
    ''' Like strMessage, but also shows a message box titled with gstrAppName followed by - Error or
    ''' - Message. Blank text shows nothing at all.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim c As System.Drawing.Color
        c = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End If
    End Sub



#Region "Tablet PC Functions"
    ''' <summary>
    ''' Subscribes DetectScreenRotation to the system-wide DisplaySettingsChanged event, only when
    ''' screen rotation is enabled in objSettings.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...", 0)
            If Not objSettings.blnScreenRotate Then Exit Sub
            AddHandler SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    'Sub to detect screen orientation changes
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        ' Shows the orientation reported by gobjSettings in the message line. Errors are shown in
        ' a message box.
        Try
            'Get current screen positions and coordinates
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation(), 0)

            Dim r As Rectangle = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region
End Class
