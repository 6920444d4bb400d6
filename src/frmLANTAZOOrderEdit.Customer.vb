' Sets up and runs the customer and header parts of an order-editing form. LoadMoreUIStuff loads
' the customer list, header tab and total tab in that order, then shows or hides controls from
' flags in the shared objSettings. A customer can be picked in the combo box, the search dialog or
' the number box. Each of these ends in LoadCustomerDetails, which loads the record, fills the
' address labels and warehouse, saves the selected order under that number and refreshes the item
' grid and prices. While mblnLoading is True, cboCustomer_SelectedIndexChanged returns at once, so
' rebinding or clearing the combo does not reload a customer. Errors are kept in mstrError and
' shown through strMessage instead of being raised to callers.
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports C1.C1Pdf

Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    '****************************************************************************************************************************************************************************

    '***************************************************************************************************************************************************************************
    Private Sub LoadMoreUIStuff()
        ' The three loads run in order and stop at the first one that returns False. Each puts its
        ' reason in mstrError, which is rethrown here so the outer catch shows it in a message box
        ' and skips the rest of the setup.
        Try
            If LoadCustomers() = False Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- customer tab", 1)
                Throw New Exception(mstrError)
            End If
            If LoadHeaderTab() = False Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- header tab", 1)
                Throw New Exception(mstrError)
            End If
            If LoadTotalTab() = False Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- total tab", 1)
                Throw New Exception(mstrError)
            End If
            ' From here on, selection changes in cboCustomer are passed through by
            ' cboCustomer_SelectedIndexChanged instead of being skipped.
            mblnLoading = False

            'customer / warehouse tab-----
            If objSettings.intModeIndex = 1 Then 'selected customer mode only
                ' Mode 1 locks the form to one customer. The first list entry is selected, and the
                ' controls for changing or searching customers, and the class-count buttons and
                ' labels, are hidden or disabled. Because mblnLoading is already False, a change
                ' of index here reaches the selection handler and loads that customer's details.
                cboCustomer.SelectedIndex = 0
                chkShowAll.Visible = False
                btnCustSearch.Visible = False
                txtCustNo.Enabled = False
                cboCustomer.Enabled = False
                '
                btnShowSC.Visible = False
                btnShowPC.Visible = False
                btnShowPH.Visible = False
                lblSCCnt.Visible = False
                lblPCCnt.Visible = False
                lblPHcnt.Visible = False
            Else
                chkShowAll.Visible = True
                btnCustSearch.Visible = True
                txtCustNo.Enabled = True
                cboCustomer.Enabled = True
                '
                btnShowSC.Visible = True
                btnShowPC.Visible = True
                btnShowPH.Visible = True
                lblSCCnt.Visible = True
                lblPCCnt.Visible = True
                lblPHcnt.Visible = True
            End If

            ' Each optional control or group is set inside its own Try. A failure only hides that
            ' item and records the message in mstrError, and the rest of the setup continues.
            Try : btnPrint.Visible = True : Catch ex As Exception : btnPrint.Visible = False : mstrError = ex.Message : End Try
            Try : btnLabels.Visible = objSettings.blnLabelPrinting : Catch ex As Exception : btnLabels.Visible = False : mstrError = ex.Message : End Try

            Try
                grpDC.Visible = objSettings.blnDACConnect
                lblDCSite.Text = strDCSite
                lblDCUser.Text = strDCUser
            Catch ex As Exception
                grpDC.Visible = False
                lblDCSite.Text = ""
                lblDCUser.Text = ""
                mstrError = ex.Message
            End Try
            Try
                grpCompany.Visible = objSettings.blnCompanyWeb
                grpCompanyEmail.Visible = objSettings.blnCompanyEmail
                lblCompanySite.Text = strCompanySite
                lblCompanyEmail.Text = strCompanyEmail
            Catch ex As Exception
                grpCompany.Visible = False
                lblCompanySite.Text = ""
                lblCompanyEmail.Text = ""
                mstrError = ex.Message
            End Try
            Try
                grpInfobate.Visible = objSettings.blnInfobate
                lblInfobateLink.Text = strInfobateLink
            Catch ex As Exception
                grpInfobate.Visible = False
                lblInfobateLink.Text = ""
                mstrError = ex.Message
            End Try
            Try
                btnDORefresh.Enabled = objSettings.blnDACOffice
                LoadDOGrid()
            Catch ex As Exception
                btnDORefresh.Enabled = False
                mstrError = ex.Message
            End Try

            If objSettings.blnWriteToLog Then strMessageBox("Show Dialog", 1)
            chkQtyEntry.Checked = objSettings.blnQtyEntry
            chkAudio.Checked = objSettings.blnAudioFeedback
            ' The ship date can be no earlier than tomorrow. If LoadHeaderTab already set an
            ' earlier stored date, the picker raises its value to this minimum when the minimum is
            ' set.
            dtpShipDate.MinDate = DateAdd(DateInterval.Day, 1, Today())

            ' When a customer number is already filled in, focus goes straight to item entry.
            If Len(txtCustNo.Text) > 0 Then txtItemNo.Select() 'selected customer mode
            CheckForCustomerHistory()
            CheckForDeviceHistory()
            CheckForVoidsReport()
            checkBatteryLife()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The labels are blanked first, so a failure partway through leaves them empty rather than
    ''' showing stale counts. The integer counts go into Text through implicit string conversion.
    ''' </summary>
    Private Function LoadClasses() As Boolean
        Try
            lblCatCnt.Text = "" : lblSCCnt.Text = "" : lblPCCnt.Text = "" : lblPHcnt.Text = ""
            lblCatCnt.Text = objSettings.objClasses.intCategoryCount
            lblSCCnt.Text = objSettings.objClasses.intSalesClassCount
            lblPCCnt.Text = objSettings.objClasses.intProductClassCount
            lblPHcnt.Text = objSettings.objClasses.intProductHeadingCount

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Redraws the item grid, recalculates prices and enables order entry for an order that already
    ''' exists. Any failure is shown and returned as False.
    ''' </summary>
    Private Function LoadPreviousOrder() As Boolean
        Try
            RefreshGridNew()
            UpdatePrices()
            EnableOrder(True)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    '****************************************************************************************************************************************************************************

    '****************************************************************************************************************************************************************************
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' When the combo text is blank, setting mblnLoading keeps the rebuild from reaching the
        ' selection handler, so no details are loaded for an empty choice. Otherwise, reselecting
        ' the current customer inside LoadCustomers goes through the handler.
        If cboCustomer.Text.Trim = "" Then mblnLoading = True
        LoadCustomers()
        mblnLoading = False
    End Sub

    Private Sub cboCustomer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCustomer.SelectedIndexChanged
        Try
            strMessage("", 0)
            ' Selection changes raised while lists are being bound or rebuilt are ignored here.
            If mblnLoading Then : Exit Sub : End If

            ' The text after the colon is the customer number, so "Name :001234" gives Val 1234.
            ' Both branches are empty, so every selection goes on. Text with no colon makes
            ' Split(":")(1) throw, and that error is shown by the catch.
            If Val(cboCustomer.Text.Split(":")(1)) = 0 Then 'demographic- just a blank name list, thow nothing
            Else 'load selected customer
            End If

            If LoadCustomerDetails(cboCustomer.Text) = False Then Throw New Exception(mstrError)
            If Len(txtCustNo.Text) > 0 Then txtItemNo.Select() 'selected customer mode
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds cboCustomer to the customer table, filtered by chkShowAll, and keeps the order's
    ''' customer selected. The order's customer number is the anchor for the whole reload.
    ''' </summary>
    Private Function LoadCustomers() As Boolean
        Try
            strMessage("", 0)

            ' The order's current number is kept here because LoadCustomerDetails also falls back
            ' to mstrPrevCustNum when it cannot parse its input.
            mstrPrevCustNum = objSettings.objSelOrder.strCustNum
            If objSettings.objCustomers.LoadCustomers(chkShowAll.Checked, mstrPrevCustNum) = False Then Throw New Exception("failed to load")
            cboCustomer.DataSource = objSettings.objCustomers.dt
            cboCustomer.DisplayMember = "NameNum"

            ' If the list's selected customer is not the order's customer, the order's customer is
            ' selected again, so the combo and the order refer to the same number.
            If mstrPrevCustNum.Trim.Length > 0 AndAlso
            objSettings.objCustomers.objSelCustomer.strNum <> mstrPrevCustNum Then
                objSettings.objCustomers.SelectCustomer(mstrPrevCustNum)
                objSettings.objSelOrder.strCustNum = mstrPrevCustNum
            End If

            If objSettings.objSelOrder.strCustNum.Trim.Length > 0 Then
                ' FindString matches the start of each item's display text and returns -1 when
                ' nothing matches. That clears the selection instead of throwing, so the catch
                ' only covers other failures.
                Dim strText As String = objSettings.objCustomers.objSelCustomer.strCustomer & ":" & _
                objSettings.objCustomers.objSelCustomer.strNum
                txtCustNo.Text = objSettings.objCustomers.objSelCustomer.strNum
                'separate out name from num for find
                If strText.Trim.Length > 0 Then
                    Try : cboCustomer.SelectedIndex = cboCustomer.FindString(strText)
                    Catch ex As Exception : cboCustomer.SelectedIndex = 0
                    End Try
                End If
            Else
                ' When the order has no customer number, nothing in the list is selected.
                cboCustomer.SelectedIndex = -1
            End If
            cboCustomer.Select()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes either a "name:number" combo entry or a bare number typed in txtCustNo, and makes that
    ''' number the order's customer. It then refreshes everything that depends on the customer.
    ''' </summary>
    Public Function LoadCustomerDetails(ByVal pstrNameNum As String) As Boolean
        Dim intIndex As Integer
        Dim intColon As Integer
        Dim strCustNo As String

        Try
            strCustNo = ""

            intIndex = 0
            intIndex = pstrNameNum.IndexOf(":")
            Try
                ' The number is the part after the first colon. With no colon, the whole input is
                ' taken as the number. For example, "Name :001234($)" gives "001234($)" here.
                If intIndex > 0 Then strCustNo = pstrNameNum.Split(":")(1) : GoTo next01
                'no semicolon- just number in box
                strCustNo = pstrNameNum
            Catch ex As Exception
                ' If parsing fails, the previously remembered customer number is used instead.
                strCustNo = mstrPrevCustNum
            End Try
next01:
            intColon = strCustNo.IndexOf("($)")
            ' Any "($)" suffix is cut off, so "001234($)" becomes "001234". The suffix is only
            ' removed when it is not at position 0.
            If intColon > 0 Then strCustNo = strCustNo.Substring(0, intColon)

            If objSettings.objCustomers.objSelCustomer Is Nothing Then objSettings.objCustomers.objSelCustomer = New clsSQLCustomer
            ' The record is reread only when the number differs from the customer already
            ' selected. Selecting the same customer again reuses the loaded data.
            If objSettings.objCustomers.objSelCustomer.strNum <> strCustNo AndAlso
            objSettings.objCustomers.objSelCustomer.LoadCustomer(strCustNo) = False Then Throw New Exception("couldn't load customer")

            txtCustNo.Text = strCustNo
            lblAddr1.Text = objSettings.objCustomers.objSelCustomer.strAddress
            lblCitySt.Text = objSettings.objCustomers.objSelCustomer.strCity & ", " & objSettings.objCustomers.objSelCustomer.strState
            lblCustomer.Text = objSettings.objCustomers.objSelCustomer.strCustomer
            Try
                ' A customer with a branch selects that warehouse. A blank branch, or any error
                ' while selecting one, falls back to the default warehouse.
                If objSettings.objCustomers.objSelCustomer.strBranch.Trim.Length = 0 Then
                    cboWarehouse.SelectedItem = objSettings.strDefaultWarehouse
                Else
                    cboWarehouse.SelectedItem = objSettings.objCustomers.objSelCustomer.strBranch
                End If
            Catch ex As Exception
                cboWarehouse.SelectedItem = objSettings.strDefaultWarehouse
            End Try
            '**************************************************************************
            objSettings.objSelOrder.strCustNum = strCustNo
            ' Saving the order under the new customer number gives the order ID shown in
            ' txtRemoteOrderNo. If the save fails, the method stops with the order's own error
            ' text.
            If objSettings.objSelOrder.SaveOrder Then
                txtRemoteOrderNo.Text = objSettings.objSelOrder.intOrderID
            Else
                Throw New Exception(objSettings.objSelOrder.strError)
            End If
            '**************************************************************************
            EnableOrder(True)

            ' With no combo item selected, for example after a typed number that is not in the
            ' list, the label says the customer is not in the file.
            If cboCustomer.SelectedItem Is Nothing Then lblCustomer.Text = "Customer is not in File (" & txtCustNo.Text & ")"

            ' After a customer change, the history and voids checks, the item grid and the prices
            ' are all refreshed for the new customer.
            CheckForCustomerHistory()
            CheckForDeviceHistory()
            CheckForVoidsReport()
            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A new search form is made each time and given this form as its parent. It is run with the
    ''' show-all setting, then closed and released, so each search starts fresh.
    ''' </summary>
    Private Sub btnCustSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustSearch.Click
        Try
            strMessage("", 0)
            btnCustSearch.Cursor = Cursors.WaitCursor
            If frmCustSearch Is Nothing Then frmCustSearch = New frmLANTAZOCustSearch
            If frmCustSearch.frmParent Is Nothing Then frmCustSearch.frmParent = Me
            frmCustSearch.Dialog_Load(chkShowAll.Checked)
            frmCustSearch.Close()
            frmCustSearch = Nothing

            ' When the search left a named customer selected, the order takes that number and
            ' LoadCustomers rebinds the list and selects it.
            If objSettings.objCustomers.objSelCustomer.strCustomer <> strNull Then
                strMessage("Customer selected " & objSettings.objCustomers.objSelCustomer.strCustomer, 0)
                objSettings.objSelOrder.strCustNum = objSettings.objCustomers.objSelCustomer.strNum
                LoadCustomers()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        ' The cursor is reset outside the Try, so it comes back to an arrow even after an error.
        btnCustSearch.Cursor = Cursors.Arrow
    End Sub

    Private Sub txtCustNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.GotFocus
        ' The whole number is selected when the box gets focus, so typing replaces it.
        txtCustNo.SelectAll() : Load10Key("Cust")
    End Sub

    Private Sub txtCustNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustNo.KeyDown
        Try
            Dim strCustNo As String = txtCustNo.Text.Trim
            ' Enter in an empty box beeps and prompts for a customer. A non-empty number does
            ' nothing more here; it is looked up in txtCustNo_Validated when focus leaves. Other
            ' keys are only recorded in mstrError.
            Select Case e.KeyCode
                Case Keys.Enter
                    If strCustNo.Length = 0 Then
                        PlayBeep() : strMessage("Enter a customer to initiate the order.", 0) : Exit Sub
                    End If
                Case Else
                    mstrError = CStr(e.KeyCode)
            End Select
        Catch ex As Exception
            mstrError = ex.Message : strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Try
            Dim intMaxChars As Integer
            Dim strCustNo As String = txtCustNo.Text.Trim
            Dim strFieldName As String = "Customer Number"
            ' Only digits and backspace get through, up to six digits. Enter is marked handled
            ' here so the key is not processed further.
            intMaxChars = 6
            Select Case e.KeyChar
                Case Chr(13) : e.Handled = True : Exit Sub
                Case Chr(8) : Exit Sub
                Case "0" To "9"
                    ' Selected text counts as about to be replaced. For example, six digits with
                    ' two selected gives 6 - 2 = 4, which is under the limit, so the digit is
                    ' accepted.
                    If strCustNo.Length - txtCustNo.SelectionLength >= intMaxChars Then
                        PlayBeep() : e.Handled = True
                        strMessage(strFieldName & " cannot be greater than " & intMaxChars.ToString & " numbers.", 0)
                        Exit Sub
                    End If
                Case Else
                    PlayBeep() : e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select
        Catch ex As Exception
            mstrError = ex.Message : strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.Validated
        Try
            ' A valid customer enables order entry and an invalid one disables it. The error is
            ' only stored here; LoadCustomerDetails shows its own failures.
            If ValidateCustomer() = False Then EnableOrder(False) : Exit Sub
            EnableOrder(True)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns the typed number into a loaded customer and puts a matching entry in the combo. If the
    ''' number is not in the bound list, it falls back to a single unbound item.
    ''' </summary>
    Private Function ValidateCustomer() As Boolean
        Try
            Dim strNameNum As String
            Dim strCustNo As String
            Dim strFirmName As String
            Dim strCustName As String
            Dim strNotInFileName As String
            Dim intIndex As Integer

            strCustNo = txtCustNo.Text
            ' Blank, non-numeric or all-zero input all give Val 0 and are rejected.
            If Val(strCustNo) = 0 Then : Throw New Exception("Customer number can't be blank.") : End If
            ' Short numbers are padded with zeros to six digits, so "1234" becomes "001234".
            If strCustNo.Trim.Length < 6 Then strCustNo = strCustNo.PadLeft(6, "0")

            If LoadCustomerDetails(strCustNo) = False Then Throw New Exception(mstrError)
            intIndex = -1

            If objSettings.objCustomers.objSelCustomer.strNum <> strNull Then


                ' The search key is the customer's name, a colon, then the number. When it is
                ' found, selecting it keeps the bound list in place.
                intIndex = cboCustomer.FindString(objSettings.objCustomers.objSelCustomer.strCustomer & ":" & objSettings.objCustomers.objSelCustomer.strNum)
                If intIndex >= 0 Then
                    cboCustomer.SelectedIndex = intIndex
                Else
                    ' Unbinding clears the selection, which raises SelectedIndexChanged with no
                    ' text; the flag keeps that from being reported as an error.
                    mblnLoading = True : cboCustomer.DataSource = Nothing : mblnLoading = False
                    ' The list is replaced by a single entry: the name padded with spaces to 35
                    ' characters, then ":" and the number. Splitting that entry on the colon gives
                    ' back the number.
                    cboCustomer.Items.Clear()
                    Dim strName As String = ""
                    strName = objSettings.objCustomers.objSelCustomer.strCustomer
                    If strName <> strNull Then cboCustomer.Items.Add(strName.PadRight(35, CChar(" ")) & ":" & strCustNo)
                    cboCustomer.SelectedIndex = 0
                End If
            Else
                ' With no customer record, the combo gets a single "Not In File" entry in the same
                ' padded name:number form.
                mblnLoading = True : cboCustomer.DataSource = Nothing : mblnLoading = False
                cboCustomer.Items.Clear()

                strNotInFileName = "Not In File"
                cboCustomer.Items.Add(strNotInFileName.PadRight(35, CChar(" ")) & ":" & strCustNo)

                cboCustomer.SelectedIndex = 0
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message : Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as ValidateCustomer. It differs in that the combo stays bound before
    ''' Items.Clear, and an unknown number brings up a yes/no question.
    ''' </summary>
    Private Function ValidateCustomer2() As Boolean 'allow not in file ask
        Try
            Dim strNameNum As String
            Dim strCustNo As String
            Dim strFirmName As String
            Dim strCustName As String
            Dim strNotInFileName As String
            Dim intIndex As Integer

            strCustNo = txtCustNo.Text
            If Val(strCustNo) = 0 Then : Throw New Exception("Customer number can't be blank.") : End If
            If strCustNo.Trim.Length < 6 Then strCustNo = strCustNo.PadLeft(6, "0")

            ' A number not on file fails here, before the order is saved, so the question below
            ' is not reached for it.
            If LoadCustomerDetails(strCustNo) = False Then Throw New Exception(mstrError)
            intIndex = -1

            If objSettings.objCustomers.objSelCustomer.strNum <> strNull Then
                intIndex = cboCustomer.FindString(objSettings.objCustomers.objSelCustomer.strCustomer & ":" & objSettings.objCustomers.objSelCustomer.strNum)
                If intIndex >= 0 Then
                    cboCustomer.SelectedIndex = intIndex
                Else
                    cboCustomer.Items.Clear()
                    Dim strName As String = ""
                    strName = objSettings.objCustomers.objSelCustomer.strCustomer
                    If strName <> strNull Then cboCustomer.Items.Add(strName.PadRight(35, CChar(" ")) & ":" & strCustNo)
                    cboCustomer.SelectedIndex = 0
                End If
            Else
                PlayBeep()
                ' Only this version asks before accepting a number with no customer record.
                If MsgBox("Customer not on file, Create anyway?", vbYesNo, "CALRODOR Express- Create Anyway?") = MsgBoxResult.Yes Then
                    cboCustomer.Items.Clear()
                    strNotInFileName = "Not In File"
                    cboCustomer.Items.Add(strNotInFileName.PadRight(35, CChar(" ")) & ":" & strCustNo)
                    cboCustomer.SelectedIndex = 0
                Else
                    ' Answering No fails validation with this message in mstrError.
                    Throw New Exception("Customer number on file.")
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message : Return False
        End Try
    End Function

    ''' <summary>
    ''' pbln controls the header, item entry, history and hot-list controls. The DC, portal, email
    ''' and Infobate buttons are enabled either way.
    ''' </summary>
    Private Sub EnableOrder(ByVal pbln As Boolean)
        Try
            grpOrdHdr.Enabled = pbln
            grpItemEntry.Enabled = pbln
            btnHistory.Enabled = pbln
            btnDC.Enabled = True
            btnPortal.Enabled = True
            btnHotList.Enabled = pbln
            btnEmail.Enabled = True
            btnInfobate.Enabled = True
            ' The scanner buttons are shown only when ValidScannerForLoad passes, and then follow
            ' pbln. Otherwise they are hidden.
            If ValidScannerForLoad() Then
                btnScannerDump.Enabled = pbln
                btnScannerClear.Enabled = pbln
                btnScannerDump.Visible = True
                btnScannerClear.Visible = True
            Else
                btnScannerDump.Visible = False
                btnScannerClear.Visible = False
            End If

            ' The DO grid is reloaded only when the order is being enabled.
            If pbln = True Then LoadDOGrid()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    '****************************************************************************************************************************************************************************

    '****************************************************************************************************************************************************************************
    Private Function LoadHeaderTab() As Boolean
        Try
            strMessage("", 0)
            ' A failure to fill the order types only records mstrError. It does not fail the
            ' header tab.
            If objSettings.LoadOrderTypesCBO(cboOrderType, objSettings.objSelOrder.intType) = False Then mstrError = "Could not load order types."
            ' Route and PO entry are allowed by settings. A credit order turns the route box off
            ' again below.
            txtRoute.Enabled = objSettings.blnAllowRoutes
            txtPO.Enabled = objSettings.blnAllowPOs

            txtRoute.Text = objSettings.objSelOrder.strRoute.Trim
            txtMessage.Text = objSettings.objSelOrder.strMessage.Trim
            ' The order type chooses the combo entry and the label above the route box. Type 3
            ' turns that box into a ship date, and unknown types are shown as a plain order.
            Select Case objSettings.objSelOrder.intType
                Case 0 'order
                    cboOrderType.SelectedItem = "0-Order"
                    lblRouteHeader.Text = "Route"
                Case 1 'credit
                    ' The credit case leaves lblRouteHeader at whatever text it already had.
                    cboOrderType.SelectedItem = "1-Credit"
                    txtRoute.Enabled = False
                Case 2 'labels
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = "2-Labels"
                Case 3 'pre-book
                    cboOrderType.SelectedItem = "3-Pre-book"
                    lblRouteHeader.Text = "Ship Date"
                    ' The stored ship date is the MMddyy text that dtpShipDate_ValueChanged writes;
                    ' an empty one throws, which fails the header tab. This value is set before
                    ' LoadMoreUIStuff applies the minimum date.
                    dtpShipDate.Value = Date.ParseExact(objSettings.objSelOrder.strShipDate, "MMddyy", Nothing)
                Case 4 'retail inventory
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = "4-Retail Inventory"
                Case 5 'auto Labels
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = "5-Auto Labels"
                Case Else
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = "0-Order"
            End Select

            ' The header shows the selected order's ID and PO number, trimmed.
            txtRemoteOrderNo.Text = objSettings.objSelOrder.intOrderID.ToString
            txtPO.Text = objSettings.objSelOrder.strPONum.Trim
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    '****************************************************************************************************************************************************************************
End Class
