' Edits the header of the selected order and drives the product filter and history buttons on the
' order-edit form. Each header edit compares its control with objSettings.objSelOrder and calls
' that object's matching Change method. On success it discards the object and loads a new
' clsSQLOrder with the same order ID, usually reloading the lines in the order given by
' cboSortLinesBy and chkSortDesc. The order type sets the caption and the length limits that the
' KeyPress handlers enforce, and decides which unit and reason controls show. The filter buttons
' set mintFilterBy and bind cboCategories to a table in objSettings.objClasses, and the history
' and search buttons open child forms modally with this form as their parent.
Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order type is the number at the start of the item text. If it differs from the loaded
    ''' order, ChangeOrderType is tried: a failure only beeps, and a success reloads the order. The
    ''' Select then sets mstrRouteHeader, mintRouteLength and mintMsgLength, which later limit
    ''' typing in txtRoute and txtMessage, and chooses which controls the type shows.
    ''' </summary>
    Private Sub cboOrderType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOrderType.SelectedIndexChanged
        Dim intTemp As Integer

        Try
            ' Val reads only the leading digits, so "3-Pre-book" gives 3 to compare with intType.
            If objSettings.objSelOrder.intType <> Val(cboOrderType.Text) Then
                If Not objSettings.objSelOrder.ChangeOrderType(CInt(Val(cboOrderType.Text))) Then
                    PlayBeep()
                Else
                    ' The ID is read before Cleanup because the object is dropped and rebuilt from
                    ' storage under that ID.
                    intTemp = objSettings.objSelOrder.intOrderID
                    objSettings.objSelOrder.Cleanup()
                    objSettings.objSelOrder = Nothing
                    objSettings.objSelOrder = New clsSQLOrder
                    objSettings.objSelOrder.LoadOrder(intTemp)
                End If
            End If

            ' The quantity is cleared for every type, and the label types then put "1" back and
            ' lock it.
            txtQty.Text = ""

            ' Whether or not ChangeOrderType succeeded, the in-memory type now matches the combo,
            ' so the rest of the form follows the selected type.
            If objSettings.objSelOrder.intType <> Val(cboOrderType.Text) Then
                objSettings.objSelOrder.intType = CInt(Val(cboOrderType.Text))
            End If

            ' The picker stays hidden for every type except pre-book, which shows it again below.
            dtpShipDate.Visible = False

            ' The cases match the whole item text, so any text not listed here, including an empty
            ' one, falls to Case Else.
            Select Case cboOrderType.Text
                Case "0-Order"
                    mstrRouteHeader = "Route"
                    ' With a limit of 6, txtRoute_KeyPress refuses a seventh character, and the
                    ' message box allows 22.
                    mintRouteLength = 6
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    lblUnit.Visible = True
                    cboUnit.Visible = True
                    cboUnit.SelectedIndex = 0
                    lblDefReasonHdr.Visible = False
                    cboDefReason.Visible = False
                    cboDefReason.SelectedIndex = 0

                Case "1-Credit"
                    mstrRouteHeader = "Reason"
                    ' For credits the route box holds a reason of at most 4 characters, so "ABCD"
                    ' is full and a fifth key is refused.
                    mintRouteLength = 4
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    lblDefReasonHdr.Visible = True
                    cboDefReason.Visible = True
                    cboDefReason.SelectedIndex = 0
                    ' An index already 0 raises no event, so the handler stores the reason shown.
                    cboDefReason_SelectedIndexChanged(cboDefReason, EventArgs.Empty)
                    lblUnit.Visible = True
                    cboUnit.Visible = True
                    cboUnit.Enabled = True
                    ' Credits take unit index 1 when the setting asks for it, otherwise index 0.
                    If objSettings.blnDefaultCreditsToUM1 Then
                        cboUnit.SelectedIndex = 1
                    Else
                        cboUnit.SelectedIndex = 0
                    End If

                Case "2-Labels"
                    ' A limit of 0 makes txtRoute_KeyPress refuse every key except Back and
                    ' Return, though the box is hidden for this type.
                    mintRouteLength = 0
                    mstrRouteHeader = "Route"
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblDefReasonHdr.Visible = False
                    cboDefReason.Visible = False
                    cboDefReason.SelectedIndex = 0
                    ' The unit list is hidden and reset above, then shown again, so its final
                    ' state is visible, disabled and fixed at index 1.
                    lblUnit.Visible = True
                    cboUnit.Visible = True
                    cboUnit.Enabled = False
                    cboUnit.SelectedIndex = 1
                    ' Label orders always use a quantity of 1, and the box is disabled so it can't
                    ' be changed.
                    txtQty.Text = "1"
                    txtQty.Enabled = False

                Case "5-Auto Labels"
                    mintRouteLength = 0
                    mstrRouteHeader = "Route"
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    ' For auto labels the unit list and its label stay hidden, and the quantity is
                    ' fixed at 1 as for plain labels.
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblDefReasonHdr.Visible = False
                    cboDefReason.Visible = False
                    cboDefReason.SelectedIndex = 0
                    lblUnit.Visible = False
                    txtQty.Text = "1"
                    txtQty.Enabled = False

                Case "3-Pre-book"
                    mstrRouteHeader = "Ship Date"
                    mintRouteLength = 6
                    ' Pre-book orders allow only 12 message characters instead of 22, and the
                    ' route box is captioned Ship Date.
                    mintMsgLength = 12
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    dtpShipDate.Visible = True
                    ' The date shown is stored at once, not only when the picker is moved.
                    dtpShipDate_ValueChanged(dtpShipDate, EventArgs.Empty)
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblDefReasonHdr.Visible = False
                    cboDefReason.Visible = False
                    cboDefReason.SelectedIndex = 0
                    lblUnit.Visible = False

                Case "4-Retail Inventory"
                    mstrRouteHeader = "Reason"
                    ' Retail inventory hides the route box and starts the unit list at index 1.
                    mintRouteLength = 0
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    cboUnit.Visible = True
                    cboUnit.SelectedIndex = 1
                    lblDefReasonHdr.Visible = False
                    cboDefReason.Visible = False
                    cboDefReason.SelectedIndex = 0
                    lblUnit.Visible = True

                Case Else
                    ' An unlisted type keeps the route box with its 6-character limit but hides
                    ' the unit and reason controls.
                    mstrRouteHeader = "Route"
                    mintRouteLength = 6
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblDefReasonHdr.Visible = False
                    cboDefReason.Visible = False
                    cboDefReason.SelectedIndex = 0
                    lblUnit.Visible = False

            End Select

        Catch ex As Exception
            ' The error is shown in the status line, and any change already made to the order
            ' stays as it is.
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Entering a header box clears the status line, so an earlier length warning doesn't linger.
    ''' </summary>
    Private Sub txtRoute_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRoute.Enter
        strMessage("", MsgType.Info)
    End Sub

    ''' <summary>
    ''' Back always passes, so over-long text can still be shortened. Return is swallowed and sent
    ''' on as Tab, which moves focus and fires txtRoute_Validating. Any other key is refused once
    ''' the trimmed text reaches mintRouteLength. For example, for a credit the limit is 4: with
    ''' "ABCD" typed, the next key gives the message "Reason cannot be greater than 4 characters."
    ''' </summary>
    Private Sub txtRoute_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRoute.KeyPress
        Dim strOriginal As String

        Try
            strOriginal = txtRoute.Text.Trim

            ' Keys.Back and Keys.Return have the values 8 and 13, the same as the backspace and
            ' carriage-return character codes, so Asc can be compared with them.
            If Asc(e.KeyChar) = System.Windows.Forms.Keys.Back Then
                Exit Sub
            ElseIf Asc(e.KeyChar) = System.Windows.Forms.Keys.Return Then
                e.Handled = True
                System.Windows.Forms.SendKeys.Send(vbTab)
                Exit Sub
            End If

            ' The length is measured after trimming, so trailing spaces don't count, and a key
            ' that would replace selected text is refused too once the box is full.
            If strOriginal.Length >= mintRouteLength Then
                PlayBeep()
                e.Handled = True
                strMessage(mstrRouteHeader & " cannot be greater than " & mintRouteLength.ToString & " characters.", MsgType.Info)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs as focus leaves the box. e.Cancel is never set, so after a refused change focus still
    ''' moves on and the box keeps the typed text while the order keeps its old route.
    ''' </summary>
    Private Sub txtRoute_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRoute.Validating
        Dim intTemp As Integer

        Try
            ' Both sides are trimmed, so a difference only in surrounding spaces triggers no
            ' change.
            If objSettings.objSelOrder.strRoute.Trim <> txtRoute.Text.Trim Then
                If Not objSettings.objSelOrder.ChangeRoute(txtRoute.Text.Trim) Then
                    PlayBeep()
                    Exit Sub
                Else
                    ' On success the order is reloaded from storage, the same way as in
                    ' cboOrderType_SelectedIndexChanged, and its lines in the grid's order.
                    intTemp = objSettings.objSelOrder.intOrderID
                    objSettings.objSelOrder.Cleanup()
                    objSettings.objSelOrder = Nothing
                    objSettings.objSelOrder = New clsSQLOrder
                    objSettings.objSelOrder.LoadOrder(intTemp)
                    objSettings.objSelOrder.objLines.LoadLines(cboSortLinesBy.Text.Trim & If(chkSortDesc.Checked, " DESC ", ""))
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    Private Sub txtPO_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPO.Enter
        strMessage("", MsgType.Info)
    End Sub

    ''' <summary>
    ''' Enforces the same typing rules as txtRoute_KeyPress, but against mintPOLength and
    ''' mstrPOHeader, which the order-type handler doesn't set.
    ''' </summary>
    Private Sub txtPO_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPO.KeyPress
        Dim strOriginal As String

        Try
            strOriginal = txtPO.Text.Trim

            If Asc(e.KeyChar) = System.Windows.Forms.Keys.Back Then
                Exit Sub
            ElseIf Asc(e.KeyChar) = System.Windows.Forms.Keys.Return Then
                e.Handled = True
                System.Windows.Forms.SendKeys.Send(vbTab)
                Exit Sub
            End If

            If strOriginal.Length >= mintPOLength Then
                PlayBeep()
                e.Handled = True
                strMessage(mstrPOHeader & " cannot be greater than " & mintPOLength.ToString & " characters.", MsgType.Info)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on Validated, after focus has passed validation. It follows the same compare, change
    ''' and reload steps as txtRoute_Validating, but for the PO number.
    ''' </summary>
    Private Sub txtPO_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPO.Validated
        Dim intTemp As Integer

        Try
            If objSettings.objSelOrder.strPONum.Trim <> txtPO.Text.Trim Then
                If Not objSettings.objSelOrder.ChangePONum(txtPO.Text.Trim) Then
                    PlayBeep()
                    Exit Sub
                Else
                    intTemp = objSettings.objSelOrder.intOrderID
                    objSettings.objSelOrder.Cleanup()
                    objSettings.objSelOrder = Nothing
                    objSettings.objSelOrder = New clsSQLOrder
                    objSettings.objSelOrder.LoadOrder(intTemp)
                    objSettings.objSelOrder.objLines.LoadLines(cboSortLinesBy.Text.Trim & If(chkSortDesc.Checked, " DESC ", ""))
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    Private Sub txtMessage_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMessage.Enter
        strMessage("", MsgType.Info)
    End Sub

    ''' <summary>
    ''' The limit comes from the order type: 12 characters for pre-book and 22 for the other listed
    ''' types.
    ''' </summary>
    Private Sub txtMessage_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMessage.KeyPress
        Dim strOriginal As String

        Try
            strOriginal = txtMessage.Text.Trim

            If Asc(e.KeyChar) = System.Windows.Forms.Keys.Back Then
                Exit Sub
            ElseIf Asc(e.KeyChar) = System.Windows.Forms.Keys.Return Then
                e.Handled = True
                System.Windows.Forms.SendKeys.Send(vbTab)
                Exit Sub
            End If

            If strOriginal.Length >= mintMsgLength Then
                PlayBeep()
                e.Handled = True
                strMessage(mstrMsgHeader & " cannot be greater than " & mintMsgLength.ToString & " characters.", MsgType.Info)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    Private Sub txtMessage_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMessage.Validated
        Dim intTemp As Integer

        Try
            ' Only the box text is trimmed here, so a stored message with trailing spaces differs
            ' from the trimmed text and still calls ChangeMessage.
            If objSettings.objSelOrder.strMessage <> txtMessage.Text.Trim Then
                If Not objSettings.objSelOrder.ChangeMessage(txtMessage.Text.Trim) Then
                    PlayBeep()
                    Exit Sub
                Else
                    intTemp = objSettings.objSelOrder.intOrderID
                    objSettings.objSelOrder.Cleanup()
                    objSettings.objSelOrder = Nothing
                    objSettings.objSelOrder = New clsSQLOrder
                    objSettings.objSelOrder.LoadOrder(intTemp)
                    objSettings.objSelOrder.objLines.LoadLines(cboSortLinesBy.Text.Trim & If(chkSortDesc.Checked, " DESC ", ""))
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The chosen warehouse is written back only when it differs from the shared default.
    ''' </summary>
    Private Sub cboWarehouse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWarehouse.SelectedIndexChanged

        Try
            ' Skipped while mblnLoading is set, so filling the list during load doesn't write to
            ' the settings or the order.
            If mblnLoading Then
                Exit Sub
            Else
                ' The chosen warehouse is written back to the shared default setting and to the
                ' order. It may change only while the lines grid is empty.
                If cboWarehouse.Text <> objSettings.strDefaultWarehouse Then
                    ' Reverting Text can raise this event again, but the text then equals the
                    ' default, so nothing further happens.
                    If dgLines.Rows.Count > 0 Then
                        MsgBox("Warehouse cannot be changed once lines are added to the order.  Create a new order or delete the existing lines.", MsgBoxStyle.Information, "Warehouse Change Not Allowed")
                        cboWarehouse.Text = objSettings.strDefaultWarehouse
                    Else
                        ' The shared default is updated before ChangeWhse runs, and the order's
                        ' strWhse is set only when ChangeWhse returns True.
                        objSettings.strDefaultWarehouse = cboWarehouse.Text
                        If objSettings.objSelOrder.ChangeWhse(cboWarehouse.Text) Then objSettings.objSelOrder.strWhse = cboWarehouse.Text
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors here are only kept in mstrError and aren't shown.
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Reason codes are the first character of each item's text. During load it selects the item
    ''' whose first character equals the order's strDefaultCR, and writes nothing back. Otherwise a
    ''' different first character calls ChangeReason, and a success reloads the order, then
    ''' refreshes the grid and the prices instead of reloading the lines with the sort order.
    ''' </summary>
    Private Sub cboDefReason_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefReason.SelectedIndexChanged
        Dim intTemp1 As Integer
        Dim intTemp2 As Integer

        Try
            If mblnLoading Then
                For intTemp1 = 0 To cboDefReason.Items.Count - 1
                    ' Setting SelectedIndex below re-raises this event while still loading. The
                    ' loop then finds the same index, and setting an unchanged index raises no
                    ' further event, so it ends there.
                    If objSettings.objSelOrder.strDefaultCR = cboDefReason.Items.Item(intTemp1).ToString.Substring(0, 1) Then
                        cboDefReason.SelectedIndex = intTemp1
                        Exit For
                    End If
                Next intTemp1
                Exit Sub
            End If

            ' An empty item text makes Substring(0, 1) throw, and the error is shown through the
            ' catch below.
            If objSettings.objSelOrder.strDefaultCR <> cboDefReason.Text.Trim.Substring(0, 1) Then
                If Not objSettings.objSelOrder.ChangeReason(cboDefReason.Text.Trim.Substring(0, 1)) Then
                    PlayBeep()
                    Exit Sub
                Else
                    intTemp2 = objSettings.objSelOrder.intOrderID
                    objSettings.objSelOrder.Cleanup()
                    objSettings.objSelOrder = Nothing
                    objSettings.objSelOrder = New clsSQLOrder
                    objSettings.objSelOrder.LoadOrder(intTemp2)
                    ' A reason change here refreshes the grid and the prices instead of reloading
                    ' the lines with the chosen sort order.
                    RefreshGridNew()
                    UpdatePrices()
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    Private Sub dtpShipDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpShipDate.ValueChanged
        Dim strNewDate As String
        Dim intTemp As Integer

        Try
            ' Acts only when the loaded order is a pre-book (type 3), the type that shows the picker.
            If objSettings.objSelOrder.intType = 3 Then
                ' During load nothing is written back. A strShipDate that isn't exactly in MMddyy
                ' form makes ParseExact throw, and the catch shows the error.
                If mblnLoading Then
                    ' During load the picker shows the stored MMddyy ship date. Setting Value
                    ' re-raises this event, which sets the same value again.
                    dtpShipDate.Value = Date.ParseExact(objSettings.objSelOrder.strShipDate, "MMddyy", Nothing)
                Else
                    ' The MMddyy text drops the time of day, so a change of time alone doesn't
                    ' count as a new ship date.
                    strNewDate = dtpShipDate.Value.ToString("MMddyy")
                    If objSettings.objSelOrder.strShipDate <> strNewDate Then
                        ' When the change is refused, the picker keeps the new date while the
                        ' order keeps its old one.
                        If Not objSettings.objSelOrder.ChangeShipDate(strNewDate) Then
                            PlayBeep()
                            Exit Sub
                        Else
                            intTemp = objSettings.objSelOrder.intOrderID
                            objSettings.objSelOrder.Cleanup()
                            objSettings.objSelOrder = Nothing
                            objSettings.objSelOrder = New clsSQLOrder
                            objSettings.objSelOrder.LoadOrder(intTemp)
                            objSettings.objSelOrder.objLines.LoadLines(cboSortLinesBy.Text.Trim & If(chkSortDesc.Checked, " DESC ", ""))
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the first column of the selected row as mstrFilterBy. The item must be a DataRowView,
    ''' as it is when the list is bound to a DataTable. With no data source SelectedItem is Nothing,
    ''' the Item call throws, and the error is only kept in mstrError.
    ''' </summary>
    Private Sub cboCategories_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCategories.SelectedIndexChanged

        Try
            mstrFilterBy = CStr(CType(cboCategories.SelectedItem, DataRowView).Item(0))
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Binds the sales classes when LoadSalesClasses succeeds, and otherwise binds an empty table
    ''' and disables the list. It returns True in both cases and False only when an exception is
    ''' raised, and btnShowSC_Click doesn't use the result.
    ''' </summary>
    Private Function LoadAllSalesClasses() As Boolean

        Try
            cboCategories.Text = ""

            If objSettings.objClasses.LoadSalesClasses Then
                cboCategories.DataSource = objSettings.objClasses.dtSalesClasses
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True
            Else
                cboCategories.Text = ""
                cboCategories.DataSource = New DataTable
                cboCategories.Enabled = False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the filter: the category list is unbound and disabled, product search is turned off,
    ''' and the color buttons are hidden.
    ''' </summary>
    Private Sub btnShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAll.Click

        Try
            EnablePHColors(False)

            lblHistoryFilter.Text = "No filter selected"
            cboCategories.DataSource = Nothing
            cboCategories.Enabled = False
            btnProductSearch.Enabled = False
            ' mintFilterBy holds the filter kind set by these buttons: 0 none, 1 category, 2 sales
            ' class, 3 product class, 4 product heading.
            mintFilterBy = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the category filter enables cboClass, and it binds dtCategories as already loaded in
    ''' objClasses, without reloading it.
    ''' </summary>
    Private Sub btnShowCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowCat.Click

        Try
            EnablePHColors(False)

            If objSettings.objClasses.intCategoryCount > 0 Then
                lblHistoryFilter.Text = "Filter by Selected Category"
                mintFilterBy = 1
                cboCategories.DataSource = objSettings.objClasses.dtCategories
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True
                cboClass.Enabled = True
                ' Selecting index 0 raises cboCategories_SelectedIndexChanged, so mstrFilterBy
                ' starts as the first category.
                cboCategories.SelectedIndex = 0
                btnProductSearch.Enabled = True
            Else
                lblHistoryFilter.Text = "No filter selected"
                mintFilterBy = 0
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False
                cboClass.Enabled = False
                btnProductSearch.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other filters, sales classes are reloaded from storage on every click before
    ''' their count is checked.
    ''' </summary>
    Private Sub btnShowSC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowSC.Click

        Try
            EnablePHColors(False)

            LoadAllSalesClasses()

            If objSettings.objClasses.intSalesClassCount > 0 Then
                lblHistoryFilter.Text = "Filter by Selected Sales Class"
                mintFilterBy = 2
                cboCategories.DataSource = objSettings.objClasses.dtSalesClasses
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True
                ' The class list is emptied and disabled because it is used only with the category
                ' filter.
                cboClass.DataSource = New DataTable
                cboClass.Enabled = False
                btnProductSearch.Enabled = True
            Else
                lblHistoryFilter.Text = "No filter selected"
                mintFilterBy = 0
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False
                cboClass.DataSource = New DataTable
                cboClass.Enabled = False
                btnProductSearch.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Filters by the product classes already loaded in objClasses; when there are none, it falls
    ''' back to no filter.
    ''' </summary>
    Private Sub btnShowPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPC.Click

        Try
            EnablePHColors(False)

            If objSettings.objClasses.intProductClassCount > 0 Then
                lblHistoryFilter.Text = "Filter by Selected Product Class"
                mintFilterBy = 3
                cboCategories.DataSource = objSettings.objClasses.dtProductClasses
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True
                cboClass.DataSource = New DataTable
                cboClass.Enabled = False
                btnProductSearch.Enabled = True
            Else
                lblHistoryFilter.Text = "No filter selected"
                mintFilterBy = 0
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False
                cboClass.DataSource = New DataTable
                cboClass.Enabled = False
                btnProductSearch.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the product-heading filter shows the color buttons, and it shows them only when there
    ''' is at least one heading.
    ''' </summary>
    Private Sub btnShowPH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPH.Click

        Try
            If objSettings.objClasses.intProductHeadingCount > 0 Then
                lblHistoryFilter.Text = "Filter by Selected Product Heading"
                mintFilterBy = 4
                cboCategories.DataSource = objSettings.objClasses.dtProductHeadings
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True
                cboClass.DataSource = New DataTable
                cboClass.Enabled = False
                btnProductSearch.Enabled = True
                EnablePHColors(True)
            Else
                lblHistoryFilter.Text = "No filter selected"
                mintFilterBy = 0
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False
                cboClass.DataSource = New DataTable
                cboClass.Enabled = False
                btnProductSearch.Enabled = False
                EnablePHColors(False)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides all nine product-heading color buttons together.
    ''' </summary>
    Private Sub EnablePHColors(ByVal pblnEnable As Boolean)

        Try
            btnPHWhite.Visible = pblnEnable
            btnPHPink.Visible = pblnEnable
            btnPHYellow.Visible = pblnEnable
            btnPHGreen.Visible = pblnEnable
            btnPHTan.Visible = pblnEnable
            btnPHBlue.Visible = pblnEnable
            btnPHGray.Visible = pblnEnable
            btnPHOrange.Visible = pblnEnable
            btnPHPurple.Visible = pblnEnable
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The history button is enabled only when the selected customer's LoadDeviceHistory returns
    ''' True.
    ''' </summary>
    Private Sub CheckForDeviceHistory()

        Try
            If objSettings.objCustomers.objSelCustomer.LoadDeviceHistory Then
                btnHistory.Enabled = True
            Else
                btnHistory.Enabled = False
            End If
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    Private Sub btnHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistory.Click

        Try
            LoadDeviceHistory()
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the child form if none exists and sets this form as its parent if none is set. After
    ''' the modal dialog returns, the form is closed and the field cleared, so the next call builds
    ''' a new form.
    ''' </summary>
    Private Sub LoadDeviceHistory()

        Try
            If frmDeviceHistory Is Nothing Then
                frmDeviceHistory = New frmLANTAZODeviceHistory
            End If

            If frmDeviceHistory.frmParent Is Nothing Then
                frmDeviceHistory.frmParent = Me
            End If

            frmDeviceHistory.ShowDialog()
            frmDeviceHistory.Close()
            frmDeviceHistory = Nothing
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    Private Sub btnProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click

        Try
            LoadProductSearch()
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same create, show modally, close and clear steps as LoadDeviceHistory, but for the
    ''' product search form.
    ''' </summary>
    Private Sub LoadProductSearch()

        Try
            If frmProductSearch Is Nothing Then
                frmProductSearch = New frmLANTAZOProductSearch
            End If

            If frmProductSearch.frmParent Is Nothing Then
                frmProductSearch.frmParent = Me
            End If

            frmProductSearch.ShowDialog()
            frmProductSearch.Close()
            frmProductSearch = Nothing
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' The voids button is enabled only when the selected customer's LoadVoidsReport returns True.
    ''' </summary>
    Private Sub CheckForVoidsReport()

        Try
            If objSettings.objCustomers.objSelCustomer.LoadVoidsReport Then
                btnVoids.Enabled = True
            Else
                btnVoids.Enabled = False
            End If
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' The button caption is set to the same text in both branches, and only the enabled state
    ''' depends on LoadCustomerHistory.
    ''' </summary>
    Private Sub CheckForCustomerHistory()

        Try
            If objSettings.objCustomers.objSelCustomer.LoadCustomerHistory Then
                btnCustHistory.Enabled = True
                btnCustHistory.Text = "Customer History"
            Else
                btnCustHistory.Enabled = False
                btnCustHistory.Text = "Customer History"
            End If
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' chkUseNewCustHist chooses which of the two customer-history forms opens.
    ''' </summary>
    Private Sub btnCustHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustHistory.Click

        Try
            If chkUseNewCustHist.Checked Then
                LoadCustomerHistoryNew()
            Else
                LoadCustomerHistory()
            End If
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the first customer-history form modally, then closes and clears it so the next call
    ''' starts fresh.
    ''' </summary>
    Private Sub LoadCustomerHistory()

        Try
            If frmCustHistory Is Nothing Then
                frmCustHistory = New frmLANTAZOCustHistory
            End If

            If frmCustHistory.frmParent Is Nothing Then
                frmCustHistory.frmParent = Me
            End If

            frmCustHistory.ShowDialog()
            frmCustHistory.Close()
            frmCustHistory = Nothing
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the second customer-history form with the same steps as LoadCustomerHistory.
    ''' </summary>
    Private Sub LoadCustomerHistoryNew()

        Try
            If frmCustHistory2 Is Nothing Then
                frmCustHistory2 = New frmLANTAZOCustHistory2
            End If

            If frmCustHistory2.frmParent Is Nothing Then
                frmCustHistory2.frmParent = Me
            End If

            frmCustHistory2.ShowDialog()
            frmCustHistory2.Close()
            frmCustHistory2 = Nothing
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Info)
        End Try
    End Sub

End Class
