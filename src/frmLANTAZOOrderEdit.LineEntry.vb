' Handles order-line entry on the order edit form. An item or UPC typed into txtItemNo is looked
' up by GetItemDetailsForOther and kept in mobjItem2, and the unit combo is filled from that item.
' A nonzero quantity in txtQty, or Enter in the unit combo, then runs AddItemLineNew, which adds
' the line through objSettings.objSelOrder.objLines. RefreshGridNew then reloads all lines into
' dgLines and formats it, and UpdatePrices totals the Extended column. Because AddItemLineNew
' reuses mobjItem2, a lookup must succeed before a line is added, and mintSelItemRow carries the
' selected row across refreshes.
Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

#Region " Item Inquiry Other Routines"
    ''' <summary>
    ''' Fills the unit combo from the count in strStdSell: "1" gives only 0-SSU, "2" adds unit 1,
    ''' "3" adds units 1 and 2, and "4" adds units 1 to 3. Any other value leaves only 0-SSU. Each
    ''' entry starts with its unit digit because AddItemLineNew reads the unit back with Val on the
    ''' combo text.
    ''' </summary>
    Public Function LoadUnitCBOForCredit(ByVal pobjItem As clsSQLItem) As Boolean
        Dim objEx As Exception

        Try
            Me.cboItemUnit.Items.Clear()
            Me.cboItemUnit.Items.Add("0-SSU")
            Select Case pobjItem.strStdSell.Trim
                Case "1"
                Case "2"
                    Me.cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                Case "3"
                    Me.cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                    Me.cboItemUnit.Items.Add("2-" & pobjItem.strUM2)
                Case "4"
                    Me.cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                    Me.cboItemUnit.Items.Add("2-" & pobjItem.strUM2)
                    Me.cboItemUnit.Items.Add("3-" & pobjItem.strUM3)
            End Select
            ' When cboUnit shows "Unit 1", the second entry is preferred. If only 0-SSU exists,
            ' setting index 1 throws, the empty inner Catch swallows it, and index 0 stays
            ' selected. For example, strStdSell "1" leaves the combo on 0-SSU.
            If Me.cboUnit.SelectedItem = "Unit 1" Then
                Me.cboItemUnit.SelectedIndex = 0
                Try
                    Me.cboItemUnit.SelectedIndex = 1
                Catch ex As Exception
                End Try
            Else
                Me.cboItemUnit.SelectedIndex = 0
            End If
            Return True
        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
            Return False
        End Try
    End Function

#End Region

#Region " Order Class related "
    ''' <summary>
    ''' pstr is only passed on to the focus helpers. A successful lookup moves the cursor on to the
    ''' quantity, and a failed one sends it back to the item/UPC box for another try.
    ''' </summary>
    Public Sub ValidateItemForOther(ByVal pstr As String)
        Dim objEx As Exception
        Try
            If Me.GetItemDetailsForOther Then
                Me.FocusOnQtyBox(pstr)
            Else
                Me.FocusOnItemUPCBox(pstr)
            End If
        Catch ex As Exception
            objEx = ex
            PlayBeep()
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Looks the item up in two stages: a direct LoadItem, then FindViaDACLogic as a fallback.
    ''' Returns True only when an active item was found and the unit combo was loaded. Inactive
    ''' items and a declined "add anyway" prompt are thrown, shown by the Catch, and turned into
    ''' False.
    ''' </summary>
    Private Function GetItemDetailsForOther() As Boolean
        Dim strReturn As String
        Dim objEx As Exception
        Dim blnFound As Boolean = False
        Try
            ' Cleanup is called on the previous lookup's item before it is replaced, so each call
            ' starts from a fresh clsSQLItem.
            If Not Me.mobjItem2 Is Nothing Then
                Me.mobjItem2.Cleanup()
                Me.mobjItem2 = Nothing
            End If
            Me.mobjItem2 = New clsSQLItem
            ' Only entries of up to 8 trimmed characters try the direct load. Longer entries, such
            ' as a 12-digit UPC, skip to the fallback lookup below.
            If Me.txtItemNo.Text.Trim.Length <= 8 Then
                If Me.mobjItem2.LoadItem(Me.txtItemNo.Text) Then
                    Me.lblItemDescription.Text = Me.mobjItem2.strItem.Trim
                    Me.lblRtlPakDesc.Text = "Retail: " & Me.mobjItem2.strRtlPak.Trim
                    If Me.mobjItem2.strStatus = "D" Or Me.mobjItem2.strStatus = "I" Then
                        ' Status "D" or "I" blocks the item. Val of a blank or non-numeric
                        ' strSubItem is 0, so the message names a substitute only when one is set.
                        If Val(Me.mobjItem2.strSubItem.Trim) > 0 Then
                            Throw New Exception("This item is inactive, substitute item: " & Me.mobjItem2.strSubItem & ".")
                        Else
                            Throw New Exception("This item is inactive and cannot added.")
                        End If
                    End If

                    Me.LoadUnitCBOForOther(Me.mobjItem2)
                    blnFound = True

                End If
            End If

            If Not blnFound Then
                ' Runs when the direct load failed or was skipped. The outcome is read from
                ' strItem afterwards: blank means nothing usable was found, and "Not in File"
                ' means the user may still choose to add it.
                strReturn = Me.mobjItem2.FindViaDACLogic(Me.txtItemNo.Text, "None")
                If Me.mobjItem2.strItem.Trim.Length > 0 Then
                    If Me.mobjItem2.strItem = "Not in File" Then
                        PlayBeep()
                        If MsgBox("Item not on file, Add anyway?", vbYesNo, "DAC Express- Add to Order?") <> vbYes Then
                            Throw New Exception("Item not found.")
                        End If
                    End If
                    ' An item number of "000000" means the lookup resolved no real number, so the
                    ' typed text becomes the item number. Otherwise the box is overwritten with
                    ' the resolved number, for example a scanned UPC replaced by its item number.
                    ' After either branch the box and strItemNum hold the same value.
                    If Me.mobjItem2.strItemNum = "000000" Then
                        Me.mobjItem2.strItemNum = Me.txtItemNo.Text
                    Else
                        Me.txtItemNo.Text = Me.mobjItem2.strItemNum
                    End If

                    Me.txtItemNo.Text = Me.mobjItem2.strItemNum
                    Me.lblItemDescription.Text = Me.mobjItem2.strItem.Trim
                    Me.lblRtlPakDesc.Text = "Retail: " & Me.mobjItem2.strRtlPak.Trim
                    If Me.mobjItem2.strStatus = "D" Or Me.mobjItem2.strStatus = "I" Then
                        If Val(Me.mobjItem2.strSubItem.Trim) > 0 Then
                            Throw New Exception("This item is inactive, substitute item: " & Me.mobjItem2.strSubItem & ".")
                        Else
                            Throw New Exception("This item is inactive and cannot added.")
                        End If
                    End If
                    ' The fallback succeeds only after passing the same inactive-status checks as
                    ' the direct path.
                    Me.LoadUnitCBOForOther(Me.mobjItem2)
                    blnFound = True
                Else
                    ' The labels are still refreshed when strItem is blank, which clears the
                    ' description left over from the previous item.
                    Me.lblItemDescription.Text = Me.mobjItem2.strItem.Trim
                    Me.lblRtlPakDesc.Text = "Retail: " & Me.mobjItem2.strRtlPak.Trim

                    blnFound = False
                End If
            End If
            Return blnFound
        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 0)
            Return False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Offers each unit whose U1SS to U4SS flag is "Y" or "1", but skips a flagged unit when its
    ''' number equals strStdSell. For example, U1SS "Y", U2SS "1" and strStdSell "2" give the list
    ''' 0-SSU, 1-UM1. The default selection follows the same "Unit 1" rule as LoadUnitCBOForCredit.
    ''' </summary>
    Public Function LoadUnitCBOForOther(ByVal pobjItem As clsSQLItem) As Boolean
        Dim objEx As Exception
        Try
            Me.cboItemUnit.Items.Clear()
            Me.cboItemUnit.Items.Add("0-SSU")
            If pobjItem.strU1SS = "Y" Or pobjItem.strU1SS = "1" Then
                If pobjItem.strStdSell.Trim <> "1" Then
                    Me.cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                End If
            End If
            If pobjItem.strU2SS = "Y" Or pobjItem.strU2SS = "1" Then
                If pobjItem.strStdSell.Trim <> "2" Then
                    Me.cboItemUnit.Items.Add("2-" & pobjItem.strUM2)
                End If
            End If
            If pobjItem.strU3SS = "Y" Or pobjItem.strU3SS = "1" Then
                If pobjItem.strStdSell.Trim <> "3" Then
                    Me.cboItemUnit.Items.Add("3-" & pobjItem.strUM3)
                End If
            End If
            If pobjItem.strU4SS = "Y" Or pobjItem.strU4SS = "1" Then
                If pobjItem.strStdSell.Trim <> "4" Then
                    Me.cboItemUnit.Items.Add("4-" & pobjItem.strUM4)
                End If
            End If
            If Me.cboUnit.SelectedItem = "Unit 1" Then
                Me.cboItemUnit.SelectedIndex = 0
                Try
                    Me.cboItemUnit.SelectedIndex = 1
                Catch ex As Exception
                End Try
            Else
                Me.cboItemUnit.SelectedIndex = 0
            End If
            Return True
        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Requires an item number first. A blank quantity does nothing. A quantity whose Val is 0,
    ''' such as "0" or "abc", beeps and reselects the quantity text. Any other quantity adds the
    ''' line and returns the cursor to the item box.
    ''' </summary>
    Public Sub ValidateQty()
        Dim strItemNum As String = Me.txtItemNo.Text
        Dim strQty As String = Me.txtQty.Text.Trim
        If strItemNum.Trim.Length = 0 Then
            MsgBox("Enter an item number before entering a quantity.")
            Exit Sub
        End If
        If strQty.Length > 0 Then
            If Val(strQty) <> 0 Then
                Me.AddItemLineNew()
                Me.txtItemNo.Focus()
                ' strItemNum was captured before AddItemLineNew cleared the box, so the length
                ' used here is that of the item just entered.
                Me.txtItemNo.Select(0, strItemNum.Length)
            Else
                PlayBeep()
                strMessage("Invalid quantity", 0)
                Me.txtQty.Focus()
                Me.txtQty.Select(0, strQty.Length)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds one line built from mobjItem2, the quantity box and the unit combo. The grid and totals
    ''' are refreshed whether or not the add succeeded, and the entry fields are cleared afterwards.
    ''' </summary>
    Public Sub AddItemLineNew()
        Dim objEx As Exception
        Dim strUnit As String
        Dim strError As String
        Dim intQty As Integer
        Try
            'create the line
            intQty = Val(Me.txtQty.Text)
            If intQty = 0 Then
                intQty = 1
            End If
            ' The unit is the leading number of the combo text, for example "2-CS" gives Val 2,
            ' stored as "2".
            strUnit = (Val(Me.cboItemUnit.Text))
            ' The item number is taken from the textbox again, because the fallback lookup may
            ' have rewritten it.
            Me.mobjItem2.strItemNum = Trim(Me.txtItemNo.Text)
            ' On failure, objLines.strError is shown only when it holds text. On success, a sound
            ' keyed by the line's current quantity is played.
            If Not objSettings.objSelOrder.objLines.AddItem(Me.mobjItem2, intQty, strUnit) Then
                PlayBeep()
                If objSettings.objSelOrder.objLines.strError.Trim.Length > 0 Then
                    MsgBox(objSettings.objSelOrder.objLines.strError)
                End If
            Else
                'play beep
                PlaySound(Str(objSettings.objSelOrder.objLines.intCurrentQty))
            End If
            Me.RefreshGridNew()
            Me.UpdatePrices()
            Me.txtItemNo.Text = ""
            Me.txtQty.Text = ""
            Me.lblItemDescription.Text = ""
        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the line grid from storage on every call. objLines is replaced by a new
    ''' clsSQLOrderLines after Cleanup, so lines are always reloaded through LoadLines and never
    ''' taken from the previous instance.
    ''' </summary>
    Public Sub RefreshGridNew()
        Dim intI As Integer
        Dim objEx As Exception
        Dim objEx2 As Exception
        Dim objEx3 As Exception
        Dim objEx4 As Exception
        Dim objEx5 As Exception
        Dim objEx6 As Exception
        Dim objEx7 As Exception
        Try
            If Not objSettings.objSelOrder.objLines Is Nothing Then
                objSettings.objSelOrder.objLines.Cleanup()
                objSettings.objSelOrder.objLines = New clsSQLOrderLines
            End If
            'load the combo for sort if none is selected
            If Me.cboSortLinesBy.Items.Count = 0 Then
                ' The sort choices are loaded only the first time, while the combo is still empty,
                ' so later refreshes keep the user's choice.
                objSettings.objSelOrder.objLines.LoadSortBy(Me.cboSortLinesBy)
            End If
            ' The sort text is passed as the ordering, with " DESC " appended when chkSortDesc is
            ' checked. No selection passes an empty string and leaves the order to LoadLines.
            If Me.cboSortLinesBy.Text.Trim.Length > 0 Then
                If Me.chkSortDesc.Checked Then
                    objSettings.objSelOrder.objLines.LoadLines(Me.cboSortLinesBy.Text.Trim & " DESC ")
                Else
                    objSettings.objSelOrder.objLines.LoadLines(Me.cboSortLinesBy.Text.Trim)
                End If
            Else
                objSettings.objSelOrder.objLines.LoadLines("")
            End If
            ' The grid binds directly to the loaded table, so column names below are those of the
            ' table's fields.
            Me.dgLines.DataSource = objSettings.objSelOrder.objLines.dt
            ' An empty grid skips all sizing and column formatting.
            If Me.dgLines.RowCount = 0 Then
            Else

                Me.dgLines.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                Me.dgLines.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
                ' The previously selected row is reselected only if it still exists after the
                ' reload.
                If Me.mintSelItemRow >= 0 And Me.mintSelItemRow < Me.dgLines.Rows.Count Then
                    Me.dgLines.Rows(Me.mintSelItemRow).Selected = True
                End If
                'format the grid
                If Not Me.chkShowAllCol.Checked Then
                    ' Hidden columns keep their width: Mono refuses a width below the column's
                    ' minimum, and the throw would skip the totals below.
                    Me.dgLines.Columns("OrderID").Visible = False
                    Me.dgLines.Columns("LineNum").Visible = False
                    If objSettings.blnMultipleWarehouse Then
                        Me.dgLines.Columns("Whse").Visible = False
                    Else
                        Me.dgLines.Columns("Whse").Visible = False
                    End If
                    Me.dgLines.Columns("Item").Width = 60
                    Me.dgLines.Columns("Unit").Visible = False
                    Me.dgLines.Columns("Qty").Width = 40
                    Me.dgLines.Columns("UM").Width = 40
                    Me.dgLines.Columns("UM").Visible = True
                    Me.dgLines.Columns("ItemDesc").Width = 250
                    Me.dgLines.Columns("RtlPak").Width = 40
                    Me.dgLines.Columns("RtlPak").Visible = False
                    ' Price, Override, Retail and CR each get their own Try. Columns("name") gives
                    ' Nothing for a missing column, so a missing column only skips its own
                    ' formatting. These exceptions are kept in locals and never shown.
                    Try

                        Me.dgLines.Columns("Price").Width = 40
                        Me.dgLines.Columns("Price").Visible = False
                        Me.dgLines.Columns("Price").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Me.dgLines.Columns("Price").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                        objEx = ex
                    End Try
                    Try

                        Me.dgLines.Columns("Override").Width = 40
                        Me.dgLines.Columns("Override").Visible = False
                        Me.dgLines.Columns("Override").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Me.dgLines.Columns("Override").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                        objEx2 = ex
                    End Try
                    Try

                        Me.dgLines.Columns("Retail").Width = 40
                        Me.dgLines.Columns("Retail").Visible = False
                        Me.dgLines.Columns("Retail").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Me.dgLines.Columns("Retail").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                        objEx3 = ex
                    End Try
                    ' Extended is not guarded, so a missing Extended column jumps to the outer
                    ' Catch and skips the focus, totals and row-clamping steps below.
                    Me.dgLines.Columns("Extended").Width = 40
                    Me.dgLines.Columns("Extended").Visible = True
                    Me.dgLines.Columns("Extended").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.dgLines.Columns("Extended").DefaultCellStyle.Format = "c"
                    Try
                        ' The CR column is shown only when credits are allowed and the order type
                        ' is 1, and it is hidden in every other case.
                        If objSettings.blnAllowCR Then
                            If objSettings.objSelOrder.intType = 1 Then
                                Me.dgLines.Columns("CR").Visible = True
                                Me.dgLines.Columns("CR").Width = 40
                            Else
                                Me.dgLines.Columns("CR").Visible = False
                                Me.dgLines.Columns("CR").Width = 0
                            End If
                        Else
                            Me.dgLines.Columns("CR").Visible = False
                        End If
                    Catch ex As Exception
                        objEx4 = ex
                    End Try
                    ' For type 2 orders, which the inline comment marks as credits, quantity and
                    ' extended amount are hidden and Price is shown. This overrides the Price
                    ' setting made above.
                    If objSettings.objSelOrder.intType = "2" Then
                        'hide qty for credits
                        Me.dgLines.Columns("Qty").Visible = False
                        Me.dgLines.Columns("Extended").Visible = False
                        Me.dgLines.Columns("Price").Visible = True
                    End If
                Else
                    ' The show-all branch shows line number, retail pack, unit and pricing
                    ' columns. Whse is shown only when multiple warehouses are in use.
                    Me.dgLines.Columns("LineNum").Width = 40
                    Me.dgLines.Columns("LineNum").Visible = True
                    If objSettings.blnMultipleWarehouse Then
                        Me.dgLines.Columns("Whse").Width = 50
                        Me.dgLines.Columns("Whse").Visible = True
                    Else
                        Me.dgLines.Columns("Whse").Visible = False
                    End If
                    Me.dgLines.Columns("Item").Width = 60
                    ' The second Item width assignment wins, so the column ends up 250 wide in
                    ' this branch.
                    Me.dgLines.Columns("Item").Width = 250
                    Me.dgLines.Columns("RtlPak").Width = 40
                    Me.dgLines.Columns("RtlPak").Visible = True
                    Me.dgLines.Columns("Unit").Width = 40
                    Me.dgLines.Columns("Unit").Visible = True

                    Me.dgLines.Columns("Qty").Width = 40
                    Me.dgLines.Columns("UM").Width = 40
                    Try

                        Me.dgLines.Columns("Price").Width = 40
                        Me.dgLines.Columns("Price").Visible = True
                        Me.dgLines.Columns("Price").Visible = True
                        Me.dgLines.Columns("Price").Visible = True
                        Me.dgLines.Columns("Price").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                        objEx5 = ex
                    End Try
                    Try

                        Me.dgLines.Columns("Override").Width = 40
                        Me.dgLines.Columns("Override").Visible = True
                        Me.dgLines.Columns("Override").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Me.dgLines.Columns("Override").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                        objEx6 = ex
                    End Try


                    Me.dgLines.Columns("Extended").Width = 40
                    Me.dgLines.Columns("Extended").Visible = True
                    Me.dgLines.Columns("Extended").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.dgLines.Columns("Extended").DefaultCellStyle.Format = "c"

                    Try
                        If objSettings.blnAllowCR Then
                            If objSettings.objSelOrder.intType = "1" Then
                                Me.dgLines.Columns("CR").Visible = True
                                Me.dgLines.Columns("CR").Width = 40
                            Else
                                Me.dgLines.Columns("CR").Visible = False
                                Me.dgLines.Columns("CR").Width = 0
                            End If
                        Else
                            Me.dgLines.Columns("CR").Visible = False
                        End If
                    Catch ex As Exception
                        objEx7 = ex
                    End Try
                End If
            End If
            ' Column headers are made unsortable, so the grid order stays the one chosen through
            ' the sort combo and LoadLines.
            For intI = 0 To Me.dgLines.ColumnCount - 1
                Me.dgLines.Columns(intI).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            Me.txtItemNo.Text = ""
            Me.txtQty.Text = ""
            Me.lblItemDescription.Text = ""
            Me.lblRtlPakDesc.Text = ""
            Me.txtItemNo.Focus()
            ' The totals tab is refreshed after each reload, so it follows the lines just loaded.
            Me.LoadTotalTab()
            ' Clamps mintSelItemRow into the row range before making it the current cell. With 5
            ' rows, a saved 7 becomes 4 and -1 becomes 0.
            If Me.dgLines.Rows.Count > 0 Then
                If Me.mintSelItemRow < 0 Then
                    Me.mintSelItemRow = 0
                End If
                If Me.mintSelItemRow >= Me.dgLines.Rows.Count Then
                    Me.mintSelItemRow = Me.dgLines.Rows.Count - 1
                End If
                Me.dgLines.CurrentCell = Me.dgLines.Rows(Me.mintSelItemRow).Cells("Item")
                ' Every branch disables the order-type combo, so the type cannot change once the
                ' order has at least one line.
                If objSettings.objSelOrder.intType = 1 Then
                    'disable the ordertype combo box
                    Me.cboOrderType.Enabled = False
                ElseIf objSettings.objSelOrder.intType = 2 Then
                    Me.cboOrderType.Enabled = False
                Else
                    Me.cboOrderType.Enabled = False
                End If
            End If
        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Changing the column view or either sort control reloads the grid and then recomputes the
    ''' total, because the reload does not update lblOrdTot.
    ''' </summary>
    Private Sub chkShowAllCol_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAllCol.CheckedChanged
        Me.RefreshGridNew()
        Me.UpdatePrices()
    End Sub
    Private Sub cboSortLinesBy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSortLinesBy.SelectedIndexChanged
        Me.RefreshGridNew()
        Me.UpdatePrices()
    End Sub

    Private Sub chkSortDesc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSortDesc.CheckedChanged
        Me.RefreshGridNew()
        Me.UpdatePrices()
    End Sub
    ''' <summary>
    ''' Double-clicking opens the numeric keypad helper for the item field.
    ''' </summary>
    Private Sub txtItemNo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNo.DoubleClick
        Me.Load10Key("Item")
    End Sub
    ''' <summary>
    ''' Filters keys typed into the item box. Enter is swallowed, backspace passes, and digits pass
    ''' until 15 characters. Any other character is rejected with a message, but in an empty box it
    ''' first starts a search with that character.
    ''' </summary>
    Private Sub txtItemNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemNo.KeyPress
        Dim objEx As Exception
        Dim intLen As Integer
        Dim strTemp As String
        Dim strMsg As String
        Dim intMaxLen As Integer
        Try
            strTemp = Me.txtItemNo.Text.Trim
            strMsg = "Item/UPC Number"
            intMaxLen = 15
            intMaxLen = 15

            Select Case e.KeyChar
                Case Chr(13)
                    e.Handled = True
                    Exit Sub
                Case Chr(8)
                    Exit Sub
                ' The length is the trimmed text before this key, so selected text still counts.
                ' Typing over a full 15-character selection is therefore blocked.
                Case "0" To "9"
                    ' The length is checked before the new digit is added, so input is blocked
                    ' once the box already holds the maximum number of characters.
                    If strTemp.Length >= intMaxLen Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(strMsg & " cannot be greater than " & intMaxLen.ToString & " numbers.", 0)
                        Exit Sub
                    End If
                Case Else
                    If strTemp.Length = 0 Then
                        Me.PerformSearch(e.KeyChar)
                        PlayBeep()
                        e.Handled = True
                        strMessage("Not a valid number (" & e.KeyChar & ")", 0)
                    Else
                        PlayBeep()
                        e.Handled = True
                        strMessage("Not a valid number (" & e.KeyChar & ")", 0)
                    End If
            End Select
        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking opens the numeric keypad helper for the quantity field.
    ''' </summary>
    Private Sub txtQty_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.DoubleClick
        Me.Load10Key("Qty")
    End Sub
    ''' <summary>
    ''' Enter in the quantity box adds the line through ValidateQty. Any other key only stores its
    ''' numeric key code in mstrError, for example Keys.A gives "65".
    ''' </summary>
    Private Sub txtQty_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.KeyDown
        Dim objEx As Exception
        Dim strItemNum As String
        Dim strQty As String
        Dim intLen As Integer
        Dim strTemp As String
        Dim strMsg As String
        Dim intMaxLen As Integer
        Try
            strItemNum = Me.txtItemNo.Text
            strQty = Me.txtQty.Text.Trim
            Select Case e.KeyCode
                Case Keys.Enter
                    'add the item to the order
                    Me.ValidateQty()
                Case Else
                    Me.mstrError = CInt(e.KeyCode)
            End Select
        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' A variant of ValidateQty that skips the item-number check and reports through its result. A
    ''' blank quantity returns True without adding anything. A quantity whose Val is 0 reselects the
    ''' text and returns False after the message.
    ''' </summary>
    Public Function ValidateQty2() As Boolean
        Dim strItemNum As String
        Dim strQty As String
        Dim objEx As Exception
        Try
            strItemNum = Me.txtItemNo.Text
            strQty = Me.txtQty.Text.Trim

            If strQty.Length > 0 Then
                If Val(strQty) <> 0 Then
                    Me.AddItemLineNew()
                    Me.txtItemNo.Focus()
                    Me.txtItemNo.Select(0, strItemNum.Length)
                Else
                    Me.txtQty.Focus()
                    Me.txtQty.Select(0, strQty.Length)
                    Throw New Exception("Invalid quantity")

                End If

            End If

            Return True
        Catch ex As Exception
            objEx = ex
            PlayBeep()
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Allows at most 3 digits, and selected text counts as about to be replaced. For example,
    ''' "123" fully selected gives 3 - 3 = 0 &lt; 3, so a new digit is accepted. Backspace is
    ''' allowed, and Enter and other characters are swallowed.
    ''' </summary>
    Private Sub txtQty_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        Dim objEx As Exception
        Dim intLen As Integer
        Dim strTemp As String
        Dim strMsg As String
        Dim intMaxLen As Integer
        Try

            strTemp = Me.txtQty.Text.Trim
            strMsg = "Quantity"
            intMaxLen = 3
            Select Case e.KeyChar
                Case Chr(13)
                    e.Handled = True
                    Exit Sub
                Case Chr(8)
                Case "0" To "9"
                    If strTemp.Length - Me.txtQty.SelectionLength >= intMaxLen Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(strMsg & " cannot be greater than " & intMaxLen.ToString & " numbers.", 0)
                        Exit Sub
                    End If
                Case Else
                    PlayBeep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select

        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Enter in the unit combo adds the line directly and does not check the quantity. A blank
    ''' quantity therefore becomes 1 inside AddItemLineNew.
    ''' </summary>
    Private Sub cboItemUnit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItemUnit.KeyDown
        Dim objEx As Exception
        Dim strItemNum As String
        Try
            strItemNum = Me.txtItemNo.Text

            Select Case e.KeyCode
                Case Keys.Enter
                    'add the item to the order
                    Me.AddItemLineNew()
                    Me.txtItemNo.Focus()
                    Me.txtItemNo.Select(0, strItemNum.Length)
                Case Else
                    Me.mstrError = CInt(e.KeyCode)
            End Select

        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Swallowing the Enter character keeps the key from reaching the combo after KeyDown has
    ''' already added the line.
    ''' </summary>
    Private Sub cboItemUnit_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboItemUnit.KeyPress
        Dim objEx As Exception
        Try

            If e.KeyChar = Chr(13) Then
                e.Handled = True
            End If
        Catch ex As Exception
            objEx = ex
            Me.mstrError = objEx.Message
            strMessage(Me.mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Adds up the Extended cell of every grid row as a Single and shows it with two decimals, for
    ''' example 1234.5 shows as "1,234.50" in a culture using those separators. If a cell can't
    ''' convert to a number, or the column is missing, the label keeps its previous value because
    ''' the exception is dropped.
    ''' </summary>
    Public Sub UpdatePrices()
        Dim objEx As Exception
        Dim intI As Integer
        Dim sngTot As Single
        Try
            sngTot = 0
            For intI = 0 To Me.dgLines.RowCount - 1
                sngTot += Me.dgLines.Rows(intI).Cells("Extended").Value
            Next
            Me.lblOrdTot.Text = sngTot.ToString("N2")
        Catch ex As Exception
            objEx = ex
        End Try
    End Sub

End Class
