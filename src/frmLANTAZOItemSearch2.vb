' Lets a touch-screen user find items and set their quantities on the selected order. strFilter
' turns the text boxes into a LIKE and equality filter, which LoadGrid passes to the item search
' object, binds to the grid and re-sorts by mstrSortBy. Entering a row stores its index in
' mintCurrrentRow, and RefreshLineDetail fills the unit buttons and quantity boxes from that row's
' hidden columns. Keypad presses collect digits in strData. Enter or a unit button writes the
' quantity into the row's U1Qty to U4Qty cell and then adds, updates or deletes the order line,
' after which the grid is reloaded, the row is found again by item number and the parent form is
' refreshed. Apply steps act on the row at mintCurrrentRow, which starts at 0, so a row must be
' entered first or row 0 is changed.
Imports System.IO
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
''' <summary>
''' Touch-screen item search opened from frmLANTAZOOrderEdit. Grid rows come from clsLANTAZOItemSearch.
''' Every quantity change is written straight to objSettings.objSelOrder.objLines, after which the
''' parent grid and prices are refreshed. frmParent and objSettings.objSelOrder must both be set
''' before the form loads.
''' </summary>
Public Class frmLANTAZOItemSearch2

    ''' <summary>
    ''' The parent order editor supplies the starting unit (cboUnit) and the filter text on load,
    ''' the beep and sound calls, and RefreshGridNew and UpdatePrices, which every successful
    ''' order-line change calls so the parent stays in step.
    ''' </summary>
    Public frmParent As frmLANTAZOOrderEdit
    ''' <summary>
    ''' Created on load only if not already set, and released by Cancel after CleanUp; LoadGrid
    ''' calls its default member with the filter, sort column and direction.
    ''' </summary>
    Dim mobjItemSearch As clsLANTAZOItemSearch

    ''' <summary>
    ''' Filled on load from the order's intType, converted to a string, so 1 becomes "1"; the
    ''' guaranteed-return checks below read intType from the order directly.
    ''' </summary>
    Private mstrOrderType As String = "O"
    ''' <summary>
    ''' Copied from the order's strDefaultCR on load.
    ''' </summary>
    Private mstrDefReason As String = ""

    ''' <summary>
    ''' Holds the filter last built by strFilter; LoadGrid overwrites it on every call, so the value
    ''' copied from the parent on load is replaced at once.
    ''' </summary>
    Private mstrFilterBy As String = ""
    ''' <summary>
    ''' Column name used both for the search call and for dg.Sort, so it must name a column of the
    ''' returned data; dg.Columns throws on an unknown name, which makes LoadGrid fail.
    ''' </summary>
    Private mstrSortBy As String = "Item"
    ''' <summary>
    ''' Sort direction for LoadGrid; dg_RowEnter flips it for the header row, and it takes effect at
    ''' the next reload.
    ''' </summary>
    Private mblnSortDesc As Boolean = False
    ''' <summary>
    ''' Last error text; LoadGrid and Find leave it here, and their callers show it in red with
    ''' strMessage.
    ''' </summary>
    Private mstrError As String = ""

    Private mstrSearchData As String = ""

    ''' <summary>
    ''' Set on load from the parent's cboUnit.SelectedIndex, so index 2 becomes "2" and no selection
    ''' becomes "-1". ProcessEnter uses "1" to "4" to pick the U1Qty to U4Qty column and passes this
    ''' text as the unit of the order line; any other value makes it fall back to the row's StdSell
    ''' unit.
    ''' </summary>
    Private mstrDefaultUnit As String = "0"
    Private mstrPrevUnit As String = ""
    Private mstrPrevQty As String = ""

    Private mintSelUnit As Integer = 0

    ''' <summary>
    ''' Cleared after each Enter press.
    ''' </summary>
    Private mobjItem As clsSQLItem
    Public blnEnterQty As Boolean = True
    Public blnEnterPrice As Boolean = False
    ''' <summary>
    ''' Set back to True after Enter or a unit button applies a quantity.
    ''' </summary>
    Public blnSSU As Boolean = True
    ''' <summary>
    ''' Keypad digits typed so far. The button handlers append to it before ProcessKeyPress checks
    ''' it, and Val turns it into the quantity, so an empty string gives 0. It is emptied only after
    ''' a quantity is applied without error.
    ''' </summary>
    Public strData As String = ""
    ''' <summary>
    ''' Index of the grid row that the keypad and unit buttons act on. It indexes the grid as
    ''' currently sorted, so AddItemLine and UpdateItemLine find the item again after their reload.
    ''' </summary>
    Private mintCurrrentRow As Integer = 0
    ''' <summary>
    ''' Item number of the row last shown by RefreshLineDetail.
    ''' </summary>
    Private mstrItemNum As String = ""

    ''' <summary>
    ''' Sets up from the parent and the selected order, then loads the grid with the parent's filter
    ''' text. A missing order or any other failure shows in red on the message line and leaves the
    ''' form open. A False result from LoadGrid is not checked here.
    ''' </summary>
    Private Sub frmLANTAZOItemSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            strMessage(".")
            If mobjItemSearch Is Nothing Then
                mobjItemSearch = New clsLANTAZOItemSearch
            End If

            ' Checked before any member of the order is read, so a missing order gives a readable
            ' message rather than a null reference.
            If objSettings.objSelOrder Is Nothing Then
                Throw New Exception("Order not valid.")
            End If

            mstrOrderType = objSettings.objSelOrder.intType
            mstrDefReason = objSettings.objSelOrder.strDefaultCR

            ' objCustomer must be set; otherwise the null reference ends setup here, before the
            ' grid is loaded, and the error is shown.
            lblCustomer.Text = objSettings.objSelOrder.objCustomer.strCustomer

            ' The index is converted to text; see mstrDefaultUnit for how each value is used.
            mstrDefaultUnit = frmParent.cboUnit.SelectedIndex

            mstrFilterBy = frmParent.mstrFilterBy
            ' The parent's filter goes into the description box because LoadGrid rebuilds the
            ' filter from the text boxes. It then becomes an Item match, starts-with or anywhere
            ' according to chkContains.
            txtItem.Text = frmParent.mstrFilterBy

            LoadGrid()
            Me.Location = New System.Drawing.Point(20, 20)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds the grid to a fresh search result and restores column visibility, alignment and
    ''' sort. Returns True on success. On an empty filter, no rows or any other error it returns
    ''' False with the text in mstrError and shows nothing itself. An empty filter fails before
    ''' DataSource is touched, so the grid keeps its previous rows. Find empties three search boxes
    ''' after searching, so a later reload from AddItemLine or UpdateItemLine takes this path unless
    ''' txtStatus still holds a value, in which case the reload uses the status filter alone.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        Try

            ' Rebuilt from the text boxes on every call, not taken from the last search.
            mstrFilterBy = strFilter()

            If mstrFilterBy.Trim = "" Then
                Throw New Exception("Restrict the search by entering a partial description, item# or scancode.")
            End If

            ' The default member of clsLANTAZOItemSearch is called with the filter, sort column and
            ' direction, and whatever it returns becomes the grid source.
            dg.DataSource = mobjItemSearch(mstrFilterBy, mstrSortBy, mblnSortDesc)
            dg.AutoResizeColumns()

            ' With no rows the grid is already bound to the empty result when this fails, so it
            ' shows empty.
            If dg.RowCount = 0 Then
                Throw New Exception("No data found")
            End If

            ' Column hiding sits in its own Try. If the result lacks one of these names, the
            ' remaining names in the list are skipped but the load carries on. Hidden columns stay
            ' in the grid and are still read by RefreshLineDetail, ProcessEnter and
            ' dg_RowPostPaint.
            Try
                With dg
                    .Columns("Item").Visible = True
                    .Columns("RtlPak").Visible = True
                    .Columns("Retail").Visible = True
                    .Columns("SSPrice").Visible = True
                    .Columns("ItemNum").Visible = True
                    .Columns("SSUQOH").Visible = True
                    .Columns("U1Qty").Visible = False
                    .Columns("U1Price").Visible = False
                    .Columns("U2Qty").Visible = False
                    .Columns("U2Price").Visible = False
                    .Columns("U3Qty").Visible = False
                    .Columns("U3Price").Visible = False
                    .Columns("U4Qty").Visible = False
                    .Columns("U4Price").Visible = False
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
                    .Columns("GuReturn").Visible = False
                    .Columns("SubItem").Visible = False
                    .Columns("Status").Visible = False
                    .Columns("StdSell").Visible = False
                    .Columns("CatNum").Visible = False
                    .Columns("SCNum").Visible = False
                    .Columns("PCNum").Visible = False
                    .Columns("Brand").Visible = False
                    .Columns("PHNum").Visible = False

                End With
            Catch ex As Exception
            End Try

            ' These lines sit outside the inner Try, so a missing SSPrice, Retail, SSUQOH or Qty
            ' column makes LoadGrid return False.
            dg.Columns("SSPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns("Retail").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns("SSUQOH").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns("Qty").SortMode = DataGridViewColumnSortMode.NotSortable
            ' The sort is reapplied after every rebind, so grid row indexes follow the sorted
            ' order rather than the order of the data source; that is why row indexes are looked
            ' up again by item number after each reload.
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
    ''' Builds the search filter from the text boxes. Each box with text adds one clause, and
    ''' clauses are joined with AND. Values are upper-cased and any single quote is doubled so it
    ''' stays inside the quoted literal. For example, description "o'ring" with chkContains
    ''' unchecked and status "a" gives Item like 'O''RING%' AND Status = 'A'. All boxes empty give
    ''' an empty string, and any error is shown and also gives an empty string.
    ''' </summary>
    Private Function strFilter() As String
        Try
            Dim strValue As String = "" 'Will be toupper
            Dim strFieldValue As String = ""
            Dim strFilterBy As String = ""
            Dim strFldInfo As String()

            strValue = txtItemNo.Text.Trim
            ' Item numbers match anywhere in ItemNum under both settings of chkContains, so "12"
            ' matches both "0123" and "1200".
            If strValue.Length > 0 Then
                strValue = strValue.ToUpper.Replace("'", "''")
                If strFilterBy.Trim.Length > 0 Then
                    strFilterBy &= " AND "
                End If
                If chkContains.Checked Then
                    strFilterBy &= "ItemNum like '%" & strValue & "%' "
                Else
                    strFilterBy &= "ItemNum like '%" & strValue & "%' "
                End If
            End If

            strValue = txtItem.Text.Trim
            If strValue.Length > 0 Then
                strValue = strValue.ToUpper.Replace("'", "''")
                If strFilterBy.Trim.Length > 0 Then
                    strFilterBy &= " AND "
                End If
                ' chkContains chooses between an anywhere match ('%BOLT%') and a starts-with match
                ' ('BOLT%') on the description.
                If chkContains.Checked Then
                    strFilterBy &= "Item like '%" & strValue & "%' "
                Else
                    strFilterBy &= "Item like '" & strValue & "%' "
                End If
            End If

            strValue = txtStatus.Text.Trim
            If strValue.Length > 0 Then
                strValue = strValue.ToUpper.Replace("'", "''")
                If strFilterBy.Trim.Length > 0 Then
                    strFilterBy &= " AND "
                End If
                ' Status must match exactly: one upper-case letter, as txtStatus_KeyPress allows.
                strFilterBy &= "Status = '" & strValue & "' "
            End If

            strValue = txtUPC.Text.Trim
            If strValue.Length > 0 Then
                strValue = strValue.ToUpper.Replace("'", "''")
                If strFilterBy.Trim.Length > 0 Then
                    strFilterBy &= " AND "
                End If
                ' The four scancode columns are tried together, and the parentheses keep the ORs
                ' from mixing with the ANDs around them; "123" matches a row if any UPC column
                ' contains 123.
                strFilterBy &= "( UPC1 like '%" & strValue & "%' "
                strFilterBy &= " OR UPC2 like '%" & strValue & "%' "
                strFilterBy &= " OR UPC3 like '%" & strValue & "%' "
                strFilterBy &= " OR UPC4 like '%" & strValue & "%' )"
            End If

            strFilter = strFilterBy

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            strFilter = ""
        End Try
    End Function
    ''' <summary>
    ''' Enter in the description box runs the search; a failure is shown again here in red with the
    ''' text Find left in mstrError.
    ''' </summary>
    Private Sub txtItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItem.KeyDown
        Try
            Dim strValue As String = txtItem.Text.Trim

            Select Case e.KeyCode
                Case Is = Keys.Enter

                    If Not Find() Then
                        strMessage(mstrError, 1)
                        Exit Sub
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Only Enter is marked handled, so the box does not receive the Enter character; every other
    ''' key, including letters and punctuation, reaches the box unchanged.
    ''' </summary>
    Private Sub txtItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItem.KeyPress
        Try
            Dim strValue As String = txtItemNo.Text.Trim
            Dim strFldInfo As String = "Item"
            Dim intMaxLen As Integer = 3

            Select Case e.KeyChar
                Case Is = Chr(13)
                    e.Handled = True
                    Exit Sub

                Case Is = Chr(8)
                    Exit Sub

                Case Is = Chr(9), Chr(11), Chr(12)
                    Exit Sub

                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Same Enter handling as the description box.
    ''' </summary>
    Private Sub txtItemNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemNo.KeyDown
        Try
            Select Case e.KeyCode
                Case Is = Keys.Enter

                    If Not Find() Then
                        strMessage(mstrError, 1)
                        Exit Sub
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Restricts the item number box to digits, at most six, plus Backspace; anything else beeps
    ''' and is dropped with a message. The length test uses the current trimmed text, so with
    ''' "123456" in the box a further digit is refused even if part of the text is selected to be
    ''' typed over.
    ''' </summary>
    Private Sub txtItemNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemNo.KeyPress
        Try
            Dim strValue As String = txtItemNo.Text.Trim
            Dim strFldInfo As String = "Item#"
            Dim intMaxLen As Integer = 6

            Select Case e.KeyChar
                Case Is = Chr(13)
                    e.Handled = True
                    Exit Sub

                Case Is = Chr(8)
                    Exit Sub

                Case "0", "1", "2", "3", _
                        "4", "5", "6", "7", _
                        "8", "9"

                    If strValue.Length >= intMaxLen Then
                        'MaskEdBox beta doesnt seem to support MaxLength prop
                        Call Beep()
                        e.Handled = True
                        strMessage(strFldInfo & " cannot be greater than " & intMaxLen.ToString & " digits.")
                        Exit Sub
                    End If

                Case Else
                    Call Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")")
                    Exit Sub

            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try

    End Sub
    Private Sub txtStatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStatus.KeyDown
        Try
            Select Case e.KeyCode
                Case Is = Keys.Enter

                    If Not Find() Then
                        strMessage(mstrError, 1)
                        Exit Sub
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try
    End Sub
    Private Sub txtStatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStatus.KeyPress
        Try
            Dim strValue As String = txtStatus.Text.Trim
            Dim strFldInfo As String = "Status"
            Dim intMaxLen As Integer = 1
            Dim strText As String = ""

            Select Case e.KeyChar
                Case Is = Chr(13)
                    e.Handled = True
                    Exit Sub

                Case Is = Chr(8)
                    Exit Sub

                Case Is = "a", Is = "d", Is = "i", Is = " "
                    strText = e.KeyChar
                    ' Assigning the one-character string back to KeyChar replaces the typed key,
                    ' so "d" enters the box as "D".
                    e.KeyChar = strText.ToUpper
                    If strValue.Length >= intMaxLen Then
                        Call Beep()
                        e.Handled = True
                        strMessage(strFldInfo & " cannot be greater than " & intMaxLen.ToString & " character.")
                        Exit Sub
                    End If


                Case Is = "A", Is = "D", Is = "I", Is = " "
                    If strValue.Length >= intMaxLen Then
                        Call Beep()
                        e.Handled = True
                        strMessage(strFldInfo & " cannot be greater than " & intMaxLen.ToString & " character.")
                        Exit Sub
                    End If

                Case Else
                    Call Beep()
                    e.Handled = True
                    strMessage("Not a status, should be (A,D or I)")
                    Exit Sub

            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Same Enter handling as the description box.
    ''' </summary>
    Private Sub txtupc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUPC.KeyDown
        Try
            Select Case e.KeyCode
                Case Is = Keys.Enter

                    If Not Find() Then
                        strMessage(mstrError, 1)
                        Exit Sub
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Restricts the scancode box to digits, at most fifteen, plus Backspace, in the same way as
    ''' the item number box.
    ''' </summary>
    Private Sub txtupc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUPC.KeyPress

        Try
            Dim strValue As String = txtUPC.Text.Trim
            Dim strFldInfo As String = "UPC#"
            Dim intMaxLen As Integer = 15

            Select Case e.KeyChar
                Case Is = Chr(13)
                    e.Handled = True
                    Exit Sub

                Case Is = Chr(8)
                    Exit Sub

                Case "0", "1", "2", "3", _
                        "4", "5", "6", "7", _
                        "8", "9"

                    If strValue.Length >= intMaxLen Then
                        'MaskEdBox beta doesnt seem to support MaxLength prop
                        Call Beep()
                        e.Handled = True
                        strMessage(strFldInfo & " cannot be greater than " & intMaxLen.ToString & " digits.")
                        Exit Sub
                    End If

                Case Else
                    Call Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")")
                    Exit Sub

            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Find has already shown any error; the message is rethrown here so it reaches the same red
    ''' display and the button cursor is reset.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            If Not Find() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            btnFind.Cursor = System.Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Runs a search from the text boxes. At least one of description, item number or scancode must
    ''' be filled; a status on its own is refused here even though strFilter would accept it. The
    ''' result of LoadGrid is not checked, so Find returns True after a load that found no rows,
    ''' with LoadGrid's message left in mstrError but not shown.
    ''' </summary>
    Private Function Find() As Boolean
        Try
            mstrError = ""
            ' The instructions are shown first and are replaced by the red message if the check
            ' below fails.
            strMessage("Enter search criteria and click Find.  Click a quantity and select Enter to add it to the order.")
            If txtItem.Text.Trim = "" _
                And txtItemNo.Text.Trim = "" _
                And txtUPC.Text.Trim = "" Then
                Throw New Exception("Restrict the search by entering a partial description, item# or scancode.")
            End If
            ' The button shows a wait cursor while loading, and it is reset on both the success
            ' and the failure path.
            btnFind.Cursor = System.Windows.Forms.Cursors.WaitCursor


            LoadGrid()

            ' The three search boxes are emptied after loading, while txtStatus keeps its value;
            ' see LoadGrid for what this means for later reloads.
            txtItem.Text = ""
            txtItemNo.Text = ""
            txtUPC.Text = ""
            btnFind.Cursor = System.Windows.Forms.Cursors.Arrow

            Find = True

        Catch ex As Exception
            btnFind.Cursor = System.Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Find = False
        End Try

    End Function
    ''' <summary>
    ''' Tracks the current row for the keypad. All four unit buttons are disabled first and stay so
    ''' unless RefreshLineDetail enables them for the new row. An event with a negative column index
    ''' is ignored. For a negative row index, the sort flag is set opposite to the grid's present
    ''' sort: descending gives ascending next, anything else gives descending. The current row is
    ''' then reset to 0, and the new direction takes effect at the next LoadGrid.
    ''' </summary>
    Private Sub dg_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.RowEnter

        If e.ColumnIndex < 0 Then
            Exit Sub
        End If
        Dim strColName As String = dg.Columns(e.ColumnIndex).Name
        btnU1.Enabled = False
        btnU2.Enabled = False
        btnU3.Enabled = False
        btnU4.Enabled = False
        If e.RowIndex < 0 Then 'Header row selected
            mblnSortDesc = False
            If dg.SortOrder <> SortOrder.Descending Then
                mblnSortDesc = True
            End If
            mintCurrrentRow = 0
        Else
            Try
                If e.RowIndex >= 0 Then
                    mintCurrrentRow = e.RowIndex
                    RefreshLineDetail()
                End If
            Catch ex As Exception
                strMessage("Could not open detail.")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Shows the row at mintCurrrentRow in the detail area. Each unit button gets the unit name,
    ''' with the QM value in parentheses for units 2 to 4, and each quantity box gets its U1Qty to
    ''' U4Qty value. A unit whose U#SS flag is "Y" has its button enabled and its price appended, so
    ''' U2Qty 3 with U2Price 4.50 shows "3-4.50". lblUM names the StdSell unit: StdSell 2 shows UM2,
    ''' and an out-of-range StdSell shows the number itself. Any failure clears lblSelItem and
    ''' leaves the controls already set as they are.
    ''' </summary>
    Private Sub RefreshLineDetail()
        Try
            'set current row
            mstrItemNum = dg.Item("ItemNum", mintCurrrentRow).Value
            lblSelItem.Text = dg.Item("ItemNum", mintCurrrentRow).Value & "-" & dg.Item("Item", mintCurrrentRow).Value
            ' The quantity display is cleared for the new row but strData is not, so digits typed
            ' before moving to another row still count when Enter or a unit button is pressed
            ' next.
            txtQty.Text = ""
            btnU1.Text = dg.Item("UM1", mintCurrrentRow).Value
            txtU1Qty.Text = dg.Item("U1Qty", mintCurrrentRow).Value

            ' DataGridView looks column names up without regard to case, so U1SS here and U1ss in
            ' LoadGrid refer to the same column.
            If dg.Item("U1SS", mintCurrrentRow).Value = "Y" Then
                btnU1.Enabled = True
                txtU1Qty.Text = dg.Item("U1Qty", mintCurrrentRow).Value & "-" & dg.Item("U1Price", mintCurrrentRow).Value
            End If

            btnU2.Text = dg.Item("UM2", mintCurrrentRow).Value & " (" & dg.Item("QM2", mintCurrrentRow).Value & ")"
            txtU2Qty.Text = dg.Item("U2Qty", mintCurrrentRow).Value
            If dg.Item("U2SS", mintCurrrentRow).Value = "Y" Then
                btnU2.Enabled = True
                txtU2Qty.Text = dg.Item("U2Qty", mintCurrrentRow).Value & "-" & dg.Item("U2Price", mintCurrrentRow).Value
            End If

            btnU3.Text = dg.Item("UM3", mintCurrrentRow).Value & " (" & dg.Item("QM3", mintCurrrentRow).Value & ")"
            txtU3Qty.Text = dg.Item("U3Qty", mintCurrrentRow).Value
            If dg.Item("U3SS", mintCurrrentRow).Value = "Y" Then
                btnU3.Enabled = True
                txtU3Qty.Text = dg.Item("U3Qty", mintCurrrentRow).Value & "-" & dg.Item("U3Price", mintCurrrentRow).Value
            End If

            ' Unit 4 shows only its name when UM4 is blank, so an absent fourth unit does not show
            ' empty parentheses; units 2 and 3 always get the parentheses.
            If dg.Item("UM4", mintCurrrentRow).Value = "" Then
                btnU4.Text = dg.Item("UM4", mintCurrrentRow).Value
            Else
                btnU4.Text = dg.Item("UM4", mintCurrrentRow).Value & " (" & dg.Item("QM4", mintCurrrentRow).Value & ")"

            End If
            txtU4Qty.Text = dg.Item("U4Qty", mintCurrrentRow).Value
            If dg.Item("U4SS", mintCurrrentRow).Value = "Y" Then
                btnU4.Enabled = True
                txtU4Qty.Text = dg.Item("U4Qty", mintCurrrentRow).Value & "-" & dg.Item("U4Price", mintCurrrentRow).Value
            End If

            ' StdSell is compared numerically here; values 1 to 4 pick the matching UM column.
            Select Case dg.Item("StdSell", mintCurrrentRow).Value
                Case Is = 1
                    lblUM.Text = dg.Item("UM1", mintCurrrentRow).Value
                Case Is = 2
                    lblUM.Text = dg.Item("UM2", mintCurrrentRow).Value
                Case Is = 3
                    lblUM.Text = dg.Item("UM3", mintCurrrentRow).Value
                Case Is = 4
                    lblUM.Text = dg.Item("UM4", mintCurrrentRow).Value
                Case Else
                    lblUM.Text = dg.Item("StdSell", mintCurrrentRow).Value
            End Select
        Catch ex As Exception
            lblSelItem.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' Lowers the Qty column of a row by two and changes the order line to match, removing it when
    ''' the result is zero. Qty 5 becomes 3 and is updated; Qty 2 becomes 0 and is deleted. A blank
    ''' Qty, or one of 1 or less, is refused with a message. Returns False, with the message shown,
    ''' when the check or UpdateItemLine throws; DeleteItemLine reports its own errors and does not
    ''' make this fail.
    ''' </summary>
    Private Function PerformUpdateGridWithSub1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try
            Dim intCurrentQty As Integer = 0
            Dim intQty As Integer = 0
            If dg.Item("Qty", pintRow).Value Is System.DBNull.Value Then
                Throw New Exception("Quantity can be negative")
            End If
            intCurrentQty = dg.Item("Qty", pintRow).Value
            If intCurrentQty <= 1 Then
                Throw New Exception("Quantity can be negative")
            End If

            intQty = intCurrentQty - 2 'compensate for sub1
            dg.Item("Qty", pintRow).Value = intQty
            If intQty = 0 Then
                Call DeleteItemLine(dg.Item("ItemNum", pintRow).Value, mstrDefaultUnit)
            Else
                Call UpdateItemLine(dg.Item("ItemNum", pintRow).Value, mstrDefaultUnit, intQty)
            End If
            Call dg.Update()

            Try
                Dim dgRow As DataGridViewRow
                ' mintCurrrentRow equal to RowCount is one past the last row, in which case the
                ' first row is selected instead; any error while moving the selection is ignored,
                ' so the quantity change still counts as done.
                If mintCurrrentRow = dg.RowCount Then
                    dgRow = dg.Rows(0)
                Else
                    dgRow = dg.Rows(mintCurrrentRow)
                End If
                dg.CurrentCell = dgRow.Cells(0)
                dgRow.Selected = True
                dg.FirstDisplayedCell = dgRow.Cells("Qty")
            Catch ex As Exception

            End Try
            PerformUpdateGridWithSub1 = True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            PerformUpdateGridWithSub1 = False
        End Try
    End Function
    ''' <summary>
    ''' Moves a row to another unit it can be sold in. The U#SS flags give the sellable units as a
    ''' list, so U1SS and U3SS "Y" give "1,3". The current unit comes from the Unit column, or from
    ''' StdSell when Unit is blank or 0. The first listed unit that differs from the current one is
    ''' written to the Unit column and sent to UpdateItemUnit with the row's Qty, so with unit 1 and
    ''' list "1,3" the row moves to unit 3. A row with a blank or 0 Qty is refused.
    ''' </summary>
    Private Function PerformUpdateUnit(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try
            Dim intQty As Integer = 0
            Dim intUnit As Integer = 0
            Dim intNewUnit As Integer = 0
            Dim arrUnits() As String
            Dim arrCode As Integer
            Dim x As Integer
            Dim strUnits As String

            If dg.Item("Unit", pintRow).Value Is System.DBNull.Value Then
                intUnit = 0
            Else
                intUnit = dg.Item("Unit", pintRow).Value
            End If
            If dg.Item("Qty", pintRow).Value Is System.DBNull.Value Then
                intQty = 0
            Else
                intQty = dg.Item("Qty", pintRow).Value
            End If
            If intQty = 0 Then
                Throw New Exception("Set quantity before changing the unit")
            End If
            If intUnit = 0 Then
                intUnit = dg.Item("StdSell", pintRow).Value
            End If

            strUnits = ""
            If dg.Item("U1SS", pintRow).Value = "Y" Then
                If strUnits.Trim.Length = 0 Then
                    strUnits &= "1"
                Else
                    strUnits &= ",1"
                End If
            End If
            If dg.Item("U2SS", pintRow).Value = "Y" Then
                If strUnits.Trim.Length = 0 Then
                    strUnits &= "2"
                Else
                    strUnits &= ",2"
                End If
            End If
            If dg.Item("U3SS", pintRow).Value = "Y" Then
                If strUnits.Trim.Length = 0 Then
                    strUnits &= "3"
                Else
                    strUnits &= ",3"
                End If
            End If
            If dg.Item("U4SS", pintRow).Value = "Y" Then
                If strUnits.Trim.Length = 0 Then
                    strUnits &= "4"
                Else
                    strUnits &= ",4"
                End If
            End If

            ' With no flag set the list is an empty string, which splits into one empty entry; Val
            ' gives 0 for it, so no unit is chosen and nothing changes.
            arrUnits = strUnits.Split(",")
            arrCode = 0
            For x = 0 To arrUnits.Length - 1
                Try
                    arrCode = Val(arrUnits(x).Trim)
                Catch ex As Exception
                End Try
                If arrCode > 0 And arrCode <> Str(intUnit) Then
                    intNewUnit = Val(arrUnits(x))
                    dg.Item("Unit", pintRow).Value = intNewUnit
                    ' Errors from UpdateItemUnit are shown there and not rethrown, so this method
                    ' still returns True after a failed unit change.
                    Call UpdateItemUnit(dg.Item("ItemNum", pintRow).Value, intNewUnit, dg.Item("Qty", pintRow).Value)
                    Call dg.Update()
                    Exit For
                End If
            Next
            lblMessage.Text = ""
            PerformUpdateUnit = True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            PerformUpdateUnit = False
        End Try
    End Function
    ''' <summary>
    ''' Returns at once. The form and keypad KeyDown handlers below all call it, so keys are acted
    ''' on only through the KeyPress and Click handlers.
    ''' </summary>
    Private Sub ProcessKeyDown(ByVal pKey As System.Windows.Forms.Keys)
        Try
            Exit Sub
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Exit Sub
        End Try
    End Sub
    Private Sub frmLANTAZOQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn1.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn2.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn3.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn4.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn5.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn6.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn7.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn8.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn9.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn0.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btnEnter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnEnter.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btnBack_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnBack.KeyDown
        Call ProcessKeyDown(e.KeyCode)
    End Sub
    ''' <summary>
    ''' Checks a keypad character and mirrors strData in txtQty. Callers append the character to
    ''' strData first, so Enter and Backspace sent to a button never stay in it. A digit that makes
    ''' strData longer than three characters is cut back with a beep: "123" then 4 gives "1234",
    ''' which is trimmed to "123", and txtQty keeps "123". Enter returns without applying anything,
    ''' since only btnEnter_Click and the unit buttons apply quantities. Returns True for every
    ''' handled key, so KeyPress callers suppress it, and False only on an exception.
    ''' </summary>
    Private Function ProcessKeyPress(ByVal pChar As Char) As Boolean
        Try
            ' A key that is not a digit is taken back off strData if the caller appended it.
            If (pChar < "0"c Or pChar > "9"c) And strData.Length > 0 Then
                If strData(strData.Length - 1) = pChar Then strData = strData.Substring(0, strData.Length - 1)
            End If
            Select Case pChar
                Case Is = Chr(13)
                    ProcessKeyPress = True
                    Exit Function

                ' Backspace needs nothing here; ProcessBack has already shortened strData before
                ' calling.
                Case Is = Chr(8)

                Case "0", "1", "2", "3", _
                        "4", "5", "6", "7", _
                        "8", "9"


                    If strData.Length > 3 Then

                        strData = strData.Substring(0, 3)
                        Call frmParent.PlayBeep()
                        strMessage("Quantity cannot be greater than 3 digits.")
                        ProcessKeyPress = True
                        Exit Function
                    Else
                        txtQty.Text = strData
                    End If

                ' Other characters are refused with a beep; the check at the top has already
                ' removed them from strData when a caller appended them.
                Case Else
                    Call frmParent.PlayBeep()
                    strMessage("Not a valid number (" & pChar & ")")
                    ProcessKeyPress = True
                    Exit Function

            End Select


            ProcessKeyPress = True
        Catch ex As Exception
            mstrError = ex.Message
            Call frmParent.PlayBeep()
            strMessage(mstrError)
            ProcessKeyPress = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Unlike the button handlers, this does not append the character to strData, so a digit
    ''' reaching the form only redraws txtQty with the current strData.
    ''' </summary>
    Private Sub frmLANTAZOQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Each keypad button appends its key before checking, so the trailing-character removal in
    ''' ProcessKeyPress can undo it for non-digits.
    ''' </summary>
    Private Sub btn1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn1.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn2.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn3.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn4.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn5.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn6.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn7.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn8.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn9.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btn0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn0.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btnEnter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnEnter.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub btnBack_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnBack.KeyPress
        strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    ''' <summary>
    ''' A tap appends its digit, plays the click sound and lets ProcessKeyPress enforce the
    ''' three-digit limit and update txtQty; each digit button below follows the same steps, and
    ''' errors go to the message line.
    ''' </summary>
    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        Try
            strData &= "1"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("1")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        Try
            strData &= "2"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("2")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
        Try
            strData &= "3"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("3")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4.Click
        Try
            strData &= "4"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("4")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5.Click
        Try
            strData &= "5"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("5")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn6.Click
        Try
            strData &= "6"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("6")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn7.Click
        Try
            strData &= "7"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("7")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn8.Click
        Try
            strData &= "8"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("8")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9.Click
        Try
            strData &= "9"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("9")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Zero is appended like any other digit, so "0" alone gives quantity 0, which removes an
    ''' existing line when applied.
    ''' </summary>
    Private Sub btn0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click
        Try
            strData &= "0"
            Call frmParent.PlaySound("Click")
            Call ProcessKeyPress("0")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            Call ProcessBack()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Removes the last keypad digit, so "125" becomes "12", plays the click and shows the result.
    ''' With nothing typed it only makes txtQty agree with the empty strData, clearing anything left
    ''' in the box.
    ''' </summary>
    Private Sub ProcessBack()
        Try
            Dim strTemp As String = ""
            strTemp &= "Data:" & strData & vbCrLf

            lblMessage.Text = ""
            If strData.Trim.Length > 0 Then
                strData = strData.Substring(0, strData.Length - 1)
                Call frmParent.PlaySound("Click")
                Call ProcessKeyPress(Chr(8))
                txtQty.Text = strData
            Else
                If strData <> txtQty.Text.Trim Then
                    txtQty.Text = strData
                End If
            End If

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' mobjItem is cleared after each Enter whether or not the quantity was applied, since
    ''' ProcessEnter catches its own errors.
    ''' </summary>
    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            Call ProcessEnter()
            mobjItem = Nothing
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Applies the keypad quantity to the current row using the default unit. The new value is
    ''' written into the row's U#Qty cell first. Then an order line is added when the cell held 0,
    ''' deleted when the new value is 0, or updated otherwise. For example, U2Qty 4 with default
    ''' unit "2" and keypad "6" writes 6 and updates the line to 6, while an empty keypad gives 0
    ''' and deletes it. The old cell value is kept so that a failure before the order changes puts
    ''' it back.
    ''' </summary>
    Private Sub ProcessEnter()
        Dim strUndoCol As String = ""
        Dim intUndoQty As Integer = 0
        Try
            lblMessage.Text = ""
            Dim strTemp As String = ""
            Dim strMsg As String = ""
            Dim intCurrentQty As Integer = 0
            Dim intQty As Integer = 0
            Dim strUnit As String = ""
            Dim strStdSell As String = ""

            Dim blnAdded As Boolean = False
            Dim blnUndo As Boolean = False

            strTemp &= "Qty:" & strData & vbCrLf
            ' The unit text is passed to the order line methods unchanged, even when it is not 1
            ' to 4 and the StdSell column is used for the grid: "0" with StdSell "3" writes U3Qty
            ' but sends unit "0".
            strUnit = mstrDefaultUnit

            strStdSell = dg.Item("StdSell", mintCurrrentRow).Value

            intCurrentQty = 0
            intQty = Val(strData)

            ' Picks the column from the default unit, or from StdSell when the default is not 1 to
            ' 4. If neither names a unit, no cell is written and the current quantity counts as 0,
            ' so the keypad value is added as a new line.
            Select Case strUnit
                Case Is = "1"
                    intCurrentQty = dg.Item("U1Qty", mintCurrrentRow).Value
                    dg.Item("U1Qty", mintCurrrentRow).Value = intQty
                Case Is = "2"
                    intCurrentQty = dg.Item("U2Qty", mintCurrrentRow).Value
                    dg.Item("U2Qty", mintCurrrentRow).Value = intQty
                Case Is = "3"
                    intCurrentQty = dg.Item("U3Qty", mintCurrrentRow).Value
                    dg.Item("U3Qty", mintCurrrentRow).Value = intQty
                Case Is = "4"
                    intCurrentQty = dg.Item("U4Qty", mintCurrrentRow).Value
                    dg.Item("U4Qty", mintCurrrentRow).Value = intQty
                Case Else
                    Select Case strStdSell
                        Case Is = "1"
                            intCurrentQty = dg.Item("U1Qty", mintCurrrentRow).Value
                            dg.Item("U1Qty", mintCurrrentRow).Value = intQty
                        Case Is = "2"
                            intCurrentQty = dg.Item("U2Qty", mintCurrrentRow).Value
                            dg.Item("U2Qty", mintCurrrentRow).Value = intQty
                        Case Is = "3"
                            intCurrentQty = dg.Item("U3Qty", mintCurrrentRow).Value
                            dg.Item("U3Qty", mintCurrrentRow).Value = intQty
                        Case Is = "4"
                            intCurrentQty = dg.Item("U4Qty", mintCurrrentRow).Value
                            dg.Item("U4Qty", mintCurrrentRow).Value = intQty
                        Case Else
                            intCurrentQty = 0
                    End Select
            End Select
            If Not intCurrentQty = intQty Then blnUndo = True
            ' Like "[1-4]" matches one digit from 1 to 4, so the undo column is recorded only when
            ' a cell was actually written above; "0" with StdSell "3" gives U3Qty.
            If strUnit Like "[1-4]" Or strStdSell Like "[1-4]" Then
                strUndoCol = "U" & IIf(strUnit Like "[1-4]", strUnit, strStdSell) & "Qty"
                intUndoQty = intCurrentQty
            End If

            ' With both the old and the new value at 0, the cell is left at 0 and the user is told
            ' to enter a quantity first.
            If intCurrentQty = 0 Then
                If intQty = 0 Then
                    strMessageBox("Enter a quantity before adding this item.")

                    Exit Sub
                ElseIf objSettings.objSelOrder.intType = 1 _
                    And dg.Item("GuReturn", mintCurrrentRow).Value = "N" Then 'returns and non guaranteed
                    ' For order type 1 the warning is shown, but the item is still added below.
                    MsgBox("This item is not a guaranteed return item.")
                End If

                ' AddItemLine and UpdateItemLine rethrow after showing their error, which sends
                ' control to the undo below. DeleteItemLine reports its own failures and returns
                ' normally, so a failed delete keeps the 0 in the cell.
                Call AddItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit, intQty)

            ElseIf intQty = 0 Then
                Call DeleteItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit)
            Else
                Call UpdateItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit, intQty)
            End If
            ' Cleared once the order holds the new quantity, so a later failure in the detail
            ' refresh or colouring does not revert the cell.
            strUndoCol = ""
            Call dg.Update()

            ' The detail refresh runs after the reload inside AddItemLine or UpdateItemLine has
            ' found the item's new row index.
            Call RefreshLineDetail()

            ' Flags the item number cell by the SSUQOH value against the new quantity. At 0 or
            ' less it turns red; at or below the quantity it turns red with a yellow selection;
            ' below 10 it turns yellow. Otherwise it keeps its previous colours. With SSUQOH 5 and
            ' quantity 6 the cell turns red; with SSUQOH 8 and quantity 3 it turns yellow.
            If Val(dg.Item("SSUQOH", mintCurrrentRow).Value) <= 0 Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Red
            ElseIf Val(dg.Item("SSUQOH", mintCurrrentRow).Value) <= intQty Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Yellow
            ElseIf Val(dg.Item("SSUQOH", mintCurrrentRow).Value) < 10 Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Yellow
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Yellow
            End If
            ' The keypad is cleared only on success, so after an error the same digits can be
            ' applied again.
            strData = ""
            blnSSU = True

        Catch ex As Exception
            ' Restores the cell written above when the order could not be changed.
            If strUndoCol <> "" Then dg.Item(strUndoCol, mintCurrrentRow).Value = intUndoQty
            lblMessage.Text = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Sets the keypad quantity for unit 1 and otherwise follows the same steps as ProcessEnter.
    ''' Exceptions here are shown on the message line.
    ''' </summary>
    Private Sub btnU1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnU1.Click
        ' -1 marks that no cell has been written yet, so an error before the write leaves U1Qty
        ' alone. Once the write happens it holds the old value, and it is set back to -1 after the
        ' order line changes.
        Dim intUndoQty As Integer = -1
        Try
            lblMessage.Text = ""
            Dim strTemp As String = ""
            Dim strMsg As String = ""
            Dim intCurrentQty As Integer = 0
            Dim intQty As Integer = 0
            Dim strUnit As String = ""
            Dim strStdSell As String = ""

            Dim blnAdded As Boolean = False
            Dim blnUndo As Boolean = False

            strTemp &= "Qty:" & strData & vbCrLf
            strUnit = "1"
            strStdSell = dg.Item("StdSell", mintCurrrentRow).Value
            ' With StdSell "1" the unit becomes "0", so the Else branch still writes U1Qty but the
            ' order line methods receive "0" rather than "1". With any other StdSell the unit
            ' stays "1" and U1Qty is used directly.
            If strStdSell = strUnit Then
                'not the same unit as pack so add with received unit code
                strUnit = "0"
            End If


            intCurrentQty = 0
            intQty = Val(strData)

            Select Case strUnit
                Case Is = "1"
                    intCurrentQty = dg.Item("U1Qty", mintCurrrentRow).Value
                    dg.Item("U1Qty", mintCurrrentRow).Value = intQty
                Case Is = "2"
                    intCurrentQty = dg.Item("U2Qty", mintCurrrentRow).Value
                    dg.Item("U2Qty", mintCurrrentRow).Value = intQty
                Case Is = "3"
                    intCurrentQty = dg.Item("U3Qty", mintCurrrentRow).Value
                    dg.Item("U3Qty", mintCurrrentRow).Value = intQty
                Case Is = "4"
                    intCurrentQty = dg.Item("U4Qty", mintCurrrentRow).Value
                    dg.Item("U4Qty", mintCurrrentRow).Value = intQty
                Case Else
                    Select Case strStdSell
                        Case Is = "1"
                            intCurrentQty = dg.Item("U1Qty", mintCurrrentRow).Value
                            dg.Item("U1Qty", mintCurrrentRow).Value = intQty
                        Case Is = "2"
                            intCurrentQty = dg.Item("U2Qty", mintCurrrentRow).Value
                            dg.Item("U2Qty", mintCurrrentRow).Value = intQty
                        Case Is = "3"
                            intCurrentQty = dg.Item("U3Qty", mintCurrrentRow).Value
                            dg.Item("U3Qty", mintCurrrentRow).Value = intQty
                        Case Is = "4"
                            intCurrentQty = dg.Item("U4Qty", mintCurrrentRow).Value
                            dg.Item("U4Qty", mintCurrrentRow).Value = intQty
                        Case Else
                            intCurrentQty = 0
                    End Select
            End Select
            If Not intCurrentQty = intQty Then blnUndo = True
            intUndoQty = intCurrentQty

            ' The same add, delete or update choice as in ProcessEnter, including the warning that
            ' does not stop an add.
            If intCurrentQty = 0 Then
                If intQty = 0 Then
                    strMessageBox("Enter a quantity before adding this item.")
                    Exit Sub
                ElseIf objSettings.objSelOrder.intType = 1 _
                        And dg.Item("GuReturn", mintCurrrentRow).Value = "N" Then 'returns and non guaranteed
                    MsgBox("This item is not a guaranteed return item.")
                End If
                Call AddItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit, intQty)
            ElseIf intQty = 0 Then
                Call DeleteItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit)
            Else
                Call UpdateItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit, intQty)
            End If
            intUndoQty = -1
            Call dg.Update()

            Call RefreshLineDetail()

            If Val(dg.Item("SSUQOH", mintCurrrentRow).Value) <= 0 Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Red
            ElseIf Val(dg.Item("SSUQOH", mintCurrrentRow).Value) <= intQty Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Yellow
            ElseIf Val(dg.Item("SSUQOH", mintCurrrentRow).Value) < 10 Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Yellow
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Yellow
            End If
            strData = ""
            blnSSU = True

        Catch ex As Exception
            ' Only U1Qty is restored, which is the column written above in both the unit-1 and the
            ' StdSell "1" cases.
            If intUndoQty >= 0 Then dg.Item("U1Qty", mintCurrrentRow).Value = intUndoQty
            lblMessage.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Sets the keypad quantity for unit 2 in the same way as btnU1_Click. With StdSell "2" the
    ''' order line methods get unit "0" while U2Qty is still written; otherwise they get "2". Only
    ''' U2Qty is restored on failure, using the same -1 marker.
    ''' </summary>
    Private Sub btnU2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnU2.Click
        Dim intUndoQty As Integer = -1
        Try
            lblMessage.Text = ""
            Dim strTemp As String = ""
            Dim strMsg As String = ""
            Dim intCurrentQty As Integer = 0
            Dim intQty As Integer = 0
            Dim strUnit As String = ""
            Dim strStdSell As String = ""

            Dim blnAdded As Boolean = False
            Dim blnUndo As Boolean = False

            strTemp &= "Qty:" & strData & vbCrLf
            strUnit = "2"
            strStdSell = dg.Item("StdSell", mintCurrrentRow).Value
            If strStdSell = strUnit Then
                'not the same unit as pack so add with received unit code
                strUnit = "0"
            End If


            intCurrentQty = 0
            intQty = Val(strData)

            Select Case strUnit
                Case Is = "1"
                    intCurrentQty = dg.Item("U1Qty", mintCurrrentRow).Value
                    dg.Item("U1Qty", mintCurrrentRow).Value = intQty
                Case Is = "2"
                    intCurrentQty = dg.Item("U2Qty", mintCurrrentRow).Value
                    dg.Item("U2Qty", mintCurrrentRow).Value = intQty
                Case Is = "3"
                    intCurrentQty = dg.Item("U3Qty", mintCurrrentRow).Value
                    dg.Item("U3Qty", mintCurrrentRow).Value = intQty
                Case Is = "4"
                    intCurrentQty = dg.Item("U4Qty", mintCurrrentRow).Value
                    dg.Item("U4Qty", mintCurrrentRow).Value = intQty
                Case Else
                    Select Case strStdSell
                        Case Is = "1"
                            intCurrentQty = dg.Item("U1Qty", mintCurrrentRow).Value
                            dg.Item("U1Qty", mintCurrrentRow).Value = intQty
                        Case Is = "2"
                            intCurrentQty = dg.Item("U2Qty", mintCurrrentRow).Value
                            dg.Item("U2Qty", mintCurrrentRow).Value = intQty
                        Case Is = "3"
                            intCurrentQty = dg.Item("U3Qty", mintCurrrentRow).Value
                            dg.Item("U3Qty", mintCurrrentRow).Value = intQty
                        Case Is = "4"
                            intCurrentQty = dg.Item("U4Qty", mintCurrrentRow).Value
                            dg.Item("U4Qty", mintCurrrentRow).Value = intQty
                        Case Else
                            intCurrentQty = 0
                    End Select
            End Select
            If Not intCurrentQty = intQty Then blnUndo = True
            intUndoQty = intCurrentQty

            If intCurrentQty = 0 Then
                If intQty = 0 Then
                    strMessageBox("Enter a quantity before adding this item.")
                    Exit Sub
                ElseIf objSettings.objSelOrder.intType = 1 _
                        And dg.Item("GuReturn", mintCurrrentRow).Value = "N" Then 'returns and non guaranteed
                    MsgBox("This item is not a guaranteed return item.")
                End If
                Call AddItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit, intQty)
            ElseIf intQty = 0 Then
                Call DeleteItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit)
            Else
                Call UpdateItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit, intQty)
            End If
            intUndoQty = -1
            Call dg.Update()

            Call RefreshLineDetail()

            If Val(dg.Item("SSUQOH", mintCurrrentRow).Value) <= 0 Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Red
            ElseIf Val(dg.Item("SSUQOH", mintCurrrentRow).Value) <= intQty Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Yellow
            ElseIf Val(dg.Item("SSUQOH", mintCurrrentRow).Value) < 10 Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Yellow
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Yellow
            End If
            strData = ""
            blnSSU = True

        Catch ex As Exception
            If intUndoQty >= 0 Then dg.Item("U2Qty", mintCurrrentRow).Value = intUndoQty
            lblMessage.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Same as btnU2_Click for unit 3 and the U3Qty column.
    ''' </summary>
    Private Sub btnU3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnU3.Click
        Dim intUndoQty As Integer = -1
        Try
            lblMessage.Text = ""
            Dim strTemp As String = ""
            Dim strMsg As String = ""
            Dim intCurrentQty As Integer = 0
            Dim intQty As Integer = 0
            Dim strUnit As String = ""
            Dim strStdSell As String = ""

            Dim blnAdded As Boolean = False
            Dim blnUndo As Boolean = False

            strTemp &= "Qty:" & strData & vbCrLf
            strUnit = "3"
            strStdSell = dg.Item("StdSell", mintCurrrentRow).Value
            If strStdSell = strUnit Then
                'not the same unit as pack so add with received unit code
                strUnit = "0"
            End If


            intCurrentQty = 0
            intQty = Val(strData)

            Select Case strUnit
                Case Is = "1"
                    intCurrentQty = dg.Item("U1Qty", mintCurrrentRow).Value
                    dg.Item("U1Qty", mintCurrrentRow).Value = intQty
                Case Is = "2"
                    intCurrentQty = dg.Item("U2Qty", mintCurrrentRow).Value
                    dg.Item("U2Qty", mintCurrrentRow).Value = intQty
                Case Is = "3"
                    intCurrentQty = dg.Item("U3Qty", mintCurrrentRow).Value
                    dg.Item("U3Qty", mintCurrrentRow).Value = intQty
                Case Is = "4"
                    intCurrentQty = dg.Item("U4Qty", mintCurrrentRow).Value
                    dg.Item("U4Qty", mintCurrrentRow).Value = intQty
                Case Else
                    Select Case strStdSell
                        Case Is = "1"
                            intCurrentQty = dg.Item("U1Qty", mintCurrrentRow).Value
                            dg.Item("U1Qty", mintCurrrentRow).Value = intQty
                        Case Is = "2"
                            intCurrentQty = dg.Item("U2Qty", mintCurrrentRow).Value
                            dg.Item("U2Qty", mintCurrrentRow).Value = intQty
                        Case Is = "3"
                            intCurrentQty = dg.Item("U3Qty", mintCurrrentRow).Value
                            dg.Item("U3Qty", mintCurrrentRow).Value = intQty
                        Case Is = "4"
                            intCurrentQty = dg.Item("U4Qty", mintCurrrentRow).Value
                            dg.Item("U4Qty", mintCurrrentRow).Value = intQty
                        Case Else
                            intCurrentQty = 0
                    End Select
            End Select
            If Not intCurrentQty = intQty Then blnUndo = True
            intUndoQty = intCurrentQty

            If intCurrentQty = 0 Then
                If intQty = 0 Then
                    strMessageBox("Enter a quantity before adding this item.")
                    Exit Sub
                ElseIf objSettings.objSelOrder.intType = 1 _
                        And dg.Item("GuReturn", mintCurrrentRow).Value = "N" Then 'returns and non guaranteed
                    MsgBox("This item is not a guaranteed return item.")
                End If
                Call AddItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit, intQty)
            ElseIf intQty = 0 Then
                Call DeleteItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit)
            Else
                Call UpdateItemLine(dg.Item("ItemNum", mintCurrrentRow).Value, strUnit, intQty)
            End If
            intUndoQty = -1
            Call dg.Update()

            Call RefreshLineDetail()

            If Val(dg.Item("SSUQOH", mintCurrrentRow).Value) <= 0 Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Red
            ElseIf Val(dg.Item("SSUQOH", mintCurrrentRow).Value) <= intQty Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Yellow
            ElseIf Val(dg.Item("SSUQOH", mintCurrrentRow).Value) < 10 Then
                dg.Item("ItemNum", mintCurrrentRow).Style.BackColor = Color.Yellow
                dg.Item("ItemNum", mintCurrrentRow).Style.SelectionBackColor = Color.Yellow
            End If
            strData = ""
            blnSSU = True

        Catch ex As Exception
            If intUndoQty >= 0 Then dg.Item("U3Qty", mintCurrrentRow).Value = intUndoQty
            lblMessage.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' The handler body is empty, so clicking the unit 4 button changes nothing even when
    ''' RefreshLineDetail has enabled it.
    ''' </summary>
    Private Sub btnU4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnU4.Click
        Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds pintQty to the Qty column of row pintRow and sends the total to the order under the
    ''' default unit. Qty 2 plus 3 gives 5 and updates the line, while a blank or zero Qty adds a
    ''' new line, with the guaranteed-return warning on order type 1. It then colours the item
    ''' number cell as ProcessEnter does and reselects the current row, wrapping to the first row
    ''' when mintCurrrentRow is one past the end. Errors are shown and give False.
    ''' </summary>
    Private Function PerformUpdateGridWithAddQty(ByVal pintRow As Integer, ByVal pintCol As Integer, ByVal pintQty As Integer) As Boolean
        Try
            Dim intCurrentQty As Integer = 0
            Dim intQty As Integer = 0
            If dg.Item("Qty", pintRow).Value Is System.DBNull.Value Then
                intCurrentQty = 0
            Else
                intCurrentQty = dg.Item("Qty", pintRow).Value
            End If
            intQty = intCurrentQty + pintQty
            dg.Item("Qty", pintRow).Value = intQty
            If intCurrentQty = 0 Then
                If objSettings.objSelOrder.intType = 1 _
                    And dg.Item("GuReturn", pintRow).Value = "N" Then 'returns and non guaranteed
                    MsgBox("This item is not a guaranteed return item.")
                End If
                Call AddItemLine(dg.Item("ItemNum", pintRow).Value, mstrDefaultUnit, intQty)
            Else
                Call UpdateItemLine(dg.Item("ItemNum", pintRow).Value, mstrDefaultUnit, intQty)
            End If
            Call dg.Update()

            If Val(dg.Item("SSUQOH", pintRow).Value) <= 0 Then
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Red
            ElseIf Val(dg.Item("SSUQOH", pintRow).Value) <= intQty Then
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Yellow
            ElseIf Val(dg.Item("SSUQOH", pintRow).Value) < 10 Then
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Yellow
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Yellow
            End If

            Try
                Dim dgRow As DataGridViewRow
                If mintCurrrentRow = dg.RowCount Then
                    dgRow = dg.Rows(0)
                Else
                    dgRow = dg.Rows(mintCurrrentRow)
                End If
                dg.CurrentCell = dgRow.Cells(0)
                dgRow.Selected = True
                dg.FirstDisplayedCell = dgRow.Cells("Qty")
            Catch ex As Exception

            End Try
            PerformUpdateGridWithAddQty = True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            PerformUpdateGridWithAddQty = False
        End Try
    End Function
    ''' <summary>
    ''' Adds a line through the order's AddItem, which takes item, quantity and unit, in a different
    ''' order from this method's parameters. A False result becomes an exception carrying the lines
    ''' object's strError; it is shown and rethrown so the caller can undo its grid change. On
    ''' success the grid is reloaded, a sound plays, and the parent grid and prices are refreshed.
    ''' The LoadGrid result is not checked; when it fails, the row search runs over the rows already
    ''' in the grid.
    ''' </summary>
    Private Sub AddItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try
            If Not objSettings.objSelOrder.objLines.AddItem(pstrItemNo, pstrQty, pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If
            Call Me.LoadGrid()
            ' The reload may list rows in another order, so the current row is found again by item#.
            For Each dgRow As DataGridViewRow In dg.Rows
                ' If the item number appears on several rows, the last one wins, because the loop
                ' does not stop at the first match.
                If Convert.ToString(dgRow.Cells("ItemNum").Value) = pstrItemNo Then mintCurrrentRow = dgRow.Index
            Next
            Call frmParent.PlaySound("Enter")
            Call frmParent.RefreshGridNew()
            Call frmParent.UpdatePrices()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as AddItemLine, using the order's UpdateQty (item, quantity, unit) and the
    ''' "QtyUpdated" sound; errors are shown and rethrown in the same way.
    ''' </summary>
    Private Sub UpdateItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try
            If Not objSettings.objSelOrder.objLines.UpdateQty(pstrItemNo, pstrQty, pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If
            Call Me.LoadGrid()
            For Each dgRow As DataGridViewRow In dg.Rows
                If Convert.ToString(dgRow.Cells("ItemNum").Value) = pstrItemNo Then mintCurrrentRow = dgRow.Index
            Next

            Call frmParent.PlaySound("QtyUpdated")
            Call frmParent.RefreshGridNew()
            Call frmParent.UpdatePrices()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Changes a line's unit through UpdateUnit (item, quantity, unit). Unlike the add and update
    ''' methods, it neither reloads the grid nor rethrows: a failure is only shown, and the caller
    ''' carries on as if it succeeded.
    ''' </summary>
    Private Sub UpdateItemUnit(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try
            If Not objSettings.objSelOrder.objLines.UpdateUnit(pstrItemNo, pstrQty, pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If
            'Do not need to update grid
            Call frmParent.PlaySound("Enter")
            Call frmParent.RefreshGridNew()
            Call frmParent.UpdatePrices()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the line for an item and unit through DeleteItem. It does not reload the grid or
    ''' move mintCurrrentRow, so the row keeps its place and its quantity cell shows the 0 written
    ''' by the caller. A failure is only shown, not rethrown.
    ''' </summary>
    Private Sub DeleteItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String)
        Try
            If Not objSettings.objSelOrder.objLines.DeleteItem(pstrItemNo, pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If

            Call frmParent.PlaySound("Deleted")
            Call frmParent.RefreshGridNew()
            Call frmParent.UpdatePrices()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Function SaveSettings() As Boolean

        Try
            SaveSettings = True
        Catch ex As Exception
            mstrError = ex.Message
            SaveSettings = False
        End Try

    End Function
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' CleanUp runs before the search object is dropped; if it throws, the form stays open
            ' with the error shown and the reference is kept.
            Call mobjItemSearch.CleanUp()
            mobjItemSearch = Nothing
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the PDF help file from the install folder with Process.Start; when the file is missing
    ''' the user gets a message instead.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' strInstallPath has to end with a path separator, since nothing is inserted before
            ' "LANTAZOHelp\".
            Dim strHelpPath As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOItemSearch.pdf"

            If File.Exists(strHelpPath) Then
                Call System.Diagnostics.Process.Start(strHelpPath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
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
    ''' <summary>
    ''' strMessage ignores empty text, so leaving the button does not remove the hover hint; it
    ''' stays until another message replaces it.
    ''' </summary>
    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
    ''' <summary>
    ''' Shows a message on lblMessage, prefixed "Error : " when pintColor is above 0. Blank or empty
    ''' text is ignored, so calls with "" leave the previous message in place.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim theColor As Color = System.Drawing.Color.Black
        If pintColor > 0 Then
            theColor = Color.Red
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
    ''' Like strMessage, but also opens a modal message box titled with gstrAppName and "- Error" or
    ''' "- Message"; blank text shows nothing at all.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim theColor As Color = System.Drawing.Color.Black
        If pstrMessage.Trim.Length > 0 Then
            If pintColor > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
            Else
                lblMessage.Text = pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Attaches DetectScreenRotation to display changes only when screen rotation is enabled in the
    ''' settings. SystemEvents events are static, so the handler stays attached after the form
    ''' closes unless it is removed with RemoveHandler.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...")


            If objSettings.blnScreenRotate Then
                AddHandler SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Reports the orientation held by gobjSettings on the message line each time the display
    ''' settings change; errors open a message box.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation)
            Dim thebounds As Rectangle = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub dg_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellContentClick

    End Sub

    ''' <summary>
    ''' Shades a row YellowGreen when any unit other than its StdSell unit is flagged "Y" in U1SS to
    ''' U4SS, and white otherwise. StdSell "2" with U3SS "Y" is green; StdSell "2" with only U2SS
    ''' "Y" is white. The index test skips the grid's last row, and errors while reading a row are
    ''' ignored, so painting carries on.
    ''' </summary>
    Private Sub dg_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dg.RowPostPaint
        Try

            Dim row As DataGridViewRow
            If e.RowIndex < dg.RowCount - 1 Then

                row = dg.Rows(e.RowIndex)


                Select Case row.Cells("StdSell").Value.ToString
                    Case "1"
                        If row.Cells("U2SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        ElseIf row.Cells("U3SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        ElseIf row.Cells("U4SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        Else
                            row.DefaultCellStyle.BackColor = Color.White
                        End If
                    Case "2"
                        If row.Cells("U1SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        ElseIf row.Cells("U3SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        ElseIf row.Cells("U4SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        Else
                            row.DefaultCellStyle.BackColor = Color.White
                        End If
                    Case "3"
                        If row.Cells("U1SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        ElseIf row.Cells("U2SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        ElseIf row.Cells("U4SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        Else
                            row.DefaultCellStyle.BackColor = Color.White
                        End If
                    Case "4"
                        If row.Cells("U1SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        ElseIf row.Cells("U2SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        ElseIf row.Cells("U3SS").Value.ToString = "Y" Then

                            row.DefaultCellStyle.BackColor = Color.YellowGreen

                        Else
                            row.DefaultCellStyle.BackColor = Color.White
                        End If
                    Case Else
                        row.DefaultCellStyle.BackColor = Color.White
                End Select

            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
