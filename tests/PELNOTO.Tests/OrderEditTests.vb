''' <summary>
''' The order screen (frmLANTAZOOrderEdit): each order-entry job through the screen's own handlers,
''' on customers, items, scans and prices imported the way the program imports the host's files.
''' </summary>
Public Class OrderEditTests
    Private Const REP As String = "000042"

    ''' Pads each value to its width, as the host's fixed-width files hold them.
    Private Shared Function Fixed(ByVal pstrWidths As String, ByVal ParamArray pstrValues() As String) As String
        Dim intWidths() As String = pstrWidths.Split(","c)
        Return String.Concat(pstrValues.Select(Function(s, i) s.PadRight(CInt(intWidths(i)))))
    End Function

    ''' Writes the customer, item, scan and price files into the import folder and loads them with
    ''' the program's import functions, as sales rep 000042 in mode 0.
    Private Shared Sub ImportData()
        objSettings.intModeIndex = 0
        objSettings.strSlsmnNo = REP
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        Dim strC As String = "2,6,35,30,30,2,6,6"
        File.WriteAllLines(objSettings.strCustomerPathFile, {
            Fixed(strC, "CU", "001001", "ACME HARDWARE", "1 MAIN ST", "SPRINGFIELD", "IL", "", REP),
            Fixed(strC, "CU", "001002", "BOLT SUPPLY", "2 OAK AVE", "SHELBYVILLE", "IN", "", REP),
            Fixed(strC, "CU", "002001", "OTHER REP STORE", "3 ELM RD", "OGDENVILLE", "OH", "", "000077")})
        ' Topic, whse, item, description, UM1-4, U1SS-U4SS, QM1-4, UPC1-4, retail pack, guaranteed
        ' return, substitute, QOH1-4, status, standard sell unit, SSU QOH, category, SC, PC, brand, PH.
        Dim strI As String = "2,6,6,35,3,3,3,3,1,1,1,1,5,5,5,5,15,15,15,15,10,1,6,7,7,7,7,1,1,8,2,5,5,10,4"
        Dim lstItems As New List(Of String)
        For Each a In {({"100001", "CLAW HAMMER", "EA", "CS", "Y", "Y", "12", "A", "2"}),
                       ({"100002", "WOOD SCREWS", "BX", "", "Y", "N", "0", "A", "1"}),
                       ({"100003", "OLD LANTERN", "EA", "", "Y", "N", "0", "D", "1"}),
                       ({"100004", "LED LANTERN", "EA", "", "Y", "N", "0", "A", "1"})}
            lstItems.Add(Fixed(strI, "IB", "1", a(0), a(1), a(2), a(3), "", "", a(4), a(5), "N", "N", "1", a(6), "0", "0",
                               "", "", "", "", "1/" & a(2), "Y", If(a(7) = "D", "100004", ""), "10", "0", "0", "0", a(7), a(8), "10", "01", "100", "1000", "ACME", "20"))
        Next
        File.WriteAllLines(objSettings.strItemPathFile, lstItems)
        File.WriteAllLines(objSettings.strScanPathFile, {Fixed("15,6,1,8,3,1", "012345678905", "100002", "1", "20240101", "001", "A")})
        File.WriteAllLines(objSettings.strPricePathFile, {"001001,100001,2,2.00,24.00,0,0,3.00", "001001,100002,1,3.50,0,0,0,5.00"})
        With objSettings.objDatabase
            Assert.True(.ClearCustomers() AndAlso .LoadCustomersFromFile(objSettings.strCustomerPathFile))
            Assert.True(.ClearItems() AndAlso .LoadItemsFromFile(objSettings.strItemPathFile))
            Assert.True(.ClearScans() AndAlso .LoadScansFromFile(objSettings.strScanPathFile))
            Assert.True(.ClearPrices() AndAlso .LoadPricesFromFile(objSettings.strPricePathFile))
        End With
    End Sub

    ''' The settings the tests change, restored after each screen.
    Private Shared ReadOnly mstrSettings() As String = {"intModeIndex", "strSlsmnNo", "blnAllowCR", "blnAllowRoutes", "blnAllowPOs",
        "blnAllowPrebooks", "blnAllowRetailInv", "blnMultipleWarehouse", "strWarehouses", "strDefaultWarehouse", "strReasons", "strRCVCode",
        "blnAllowAutoLabels", "blnLabelPrinting", "blnAllowUnit1", "blnAllowUnit2", "blnAllowUnit3", "blnAllowUnit4",
        "blnAllowPriceChg", "strHostFTPSite", "blnHostUseInternal", "strHostFTPPort", "strHostUsername", "strHostPassword", "blnHostUsePassive", "strHostDACFolder",
        "strDACOfficePath", "blnDACOffice", "blnCompanyWeb", "strCompanySite", "blnCompanyEmail", "strCompanyEmail", "blnDACConnect", "strDCSite",
        "strDCUser", "blnInfobate", "strInfobateSite", "blnQtyEntry"}

    ''' Opens a new order as the main screen's Create New does, after pSet has changed settings,
    ''' and runs pAct while the screen is shown (it is modal); the screen is closed afterwards if
    ''' pAct left it open, and the settings are restored.
    Friend Shared Sub OnNewOrder(ByVal pAct As Action(Of frmLANTAZOOrderEdit), Optional ByVal pSet As Action = Nothing)
        Dim props = mstrSettings.Select(Function(s) objSettings.GetType.GetProperty(s, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)).ToList
        Dim objSaved = props.Select(Function(p) p.GetValue(objSettings)).ToList
        Dim exFail As Exception = Nothing
        Try
            ImportData()
            If pSet IsNot Nothing Then pSet()
            objSettings.objSelOrder = New clsSQLOrder
            Using frm As New frmLANTAZOOrderEdit
                Using New ModalAnswerer(Function(f)
                                            If f IsNot frm Then Return False
                                            Try
                                                pAct(frm)
                                            Catch ex As Exception
                                                exFail = ex
                                            End Try
                                            If frm.Visible Then frm.Close()
                                            Return True
                                        End Function)
                    frm.Dialog_Load_New()
                End Using
            End Using
        Finally
            For i = 0 To props.Count - 1
                props(i).SetValue(objSettings, objSaved(i))
            Next
            Chilkat.Ftp2.TestUnlocked = False
        End Try
        If exFail IsNot Nothing Then Throw exFail
    End Sub

    ''' Answers the modal form of type T that pAct opens with pOnForm, then closes it if still open.
    Private Shared Sub OnDialog(Of T As Form)(ByVal pAct As Action, ByVal pOnForm As Action(Of T))
        Dim blnSeen As Boolean = False
        Using New ModalAnswerer(Function(f)
                                    If Not TypeOf f Is T Then Return False
                                    blnSeen = True
                                    pOnForm(DirectCast(f, T))
                                    If f.Visible Then f.Close()
                                    Return True
                                End Function, DialogResult.Yes)
            pAct()
        End Using
        Assert.True(blnSeen, GetType(T).Name & " did not open")
    End Sub

    ''' Raises the control's own On... event method, as a key or mouse action on it does.
    Private Shared Sub Raise(ByVal pCtl As Control, ByVal pstrOn As String, ByVal e As EventArgs)
        pCtl.GetType.GetMethod(pstrOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pCtl, {e})
    End Sub

    ''' A column of the screen's order as stored in the database.
    Private Shared Function OrderField(ByVal frm As frmLANTAZOOrderEdit, Optional ByVal pstrColumn As String = "CustNum") As String
        Return CStr(DbScalar("SELECT " & pstrColumn & " FROM Orders WHERE OrderID = " & CInt(frm.txtRemoteOrderNo.Text)))
    End Function

    ''' A customer comes from the typed number (padded to six digits), the keypad, the list and the
    ''' search screen; each shows its details and saves the order under it. A number not on file is
    ''' refused and saves no order under it.
    <Fact>
    Public Sub CustomerIsTypedKeyedListedOrSearched()
        OnNewOrder(Sub(frm)
                       OnDialog(Of frmLANTAZO10keyLg)(Sub() frm.txtCustNo.Focus(), Sub(k) Exit Sub)
                       frm.txtCustNo.Text = "1001"
                       frm.chkShowAll.Focus()
                       Application.DoEvents()
                       Assert.Equal("ACME HARDWARE", frm.lblCustomer.Text)
                       Assert.Equal("001001", OrderField(frm))

                       OnDialog(Of frmLANTAZO10keyLg)(Sub() frm.txtCustNo.Focus(),
                                                      Sub(k)
                                                          For Each b In {k.btn1, k.btn0, k.btn0, k.btn2, k.btnEnter}
                                                              b.PerformClick()
                                                          Next
                                                      End Sub)
                       Assert.Equal("BOLT SUPPLY", frm.lblCustomer.Text)
                       Assert.Equal("001002", OrderField(frm))
                       Dim strKeyed As String = ""
                       OnDialog(Of frmLANTAZO10keyLg)(Sub() frm.txtCustNo.Focus(),
                                                      Sub(k)
                                                          For Each b In {k.btn9, k.btn9, k.btn9, k.btn9, k.btn9, k.btn9, k.btnEnter}
                                                              b.PerformClick()
                                                          Next
                                                          strKeyed = k.lblItem.Text
                                                      End Sub)
                       Assert.Equal("Customer number not on file.", strKeyed)
                       Assert.Equal({"001002", "0"}, {OrderField(frm), CStr(DbScalar("SELECT count(*) FROM Orders WHERE CustNum = '999999'"))})

                       frm.chkShowAll.Checked = True
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("OTHER REP STORE")
                       Assert.Equal("OGDENVILLE, OH", frm.lblCitySt.Text)
                       Assert.Equal("002001", OrderField(frm))

                       OnDialog(Of frmLANTAZOCustSearch)(Sub() frm.btnCustSearch.PerformClick(),
                                                         Sub(s)
                                                             s.btnClear.PerformClick()
                                                             s.txtCustName.Text = "ACME"
                                                             s.btnFind.PerformClick()
                                                             Dim r = s.dgCusts.GetCellDisplayRectangle(0, 0, False)
                                                             Raise(s.dgCusts, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, r.X + 2, r.Y + 2, 0))
                                                         End Sub)
                       Assert.Equal("ACME HARDWARE", frm.lblCustomer.Text)
                       Assert.Equal("001001", OrderField(frm))
                   End Sub)
    End Sub

    ''' Route, PO, message, warehouse, order type with its layout, credit reason and ship date are
    ''' each written to the order as they are left or chosen; a credit or pre-book keeps the reason
    ''' or date shown when it is chosen.
    <Fact>
    Public Sub HeaderFieldsAreWrittenToTheOrder()
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.txtRoute.Focus()
                       frm.txtRoute.Text = "R12"
                       frm.txtPO.Focus()
                       frm.txtPO.Text = "PO-77"
                       frm.txtMessage.Focus()
                       frm.txtMessage.Text = "LEAVE AT BACK"
                       frm.txtRoute.Focus()
                       Application.DoEvents()
                       Assert.Equal({"R12", "PO-77", "LEAVE AT BACK"}, {OrderField(frm, "Route"), OrderField(frm, "PONum"), OrderField(frm, "Message")})
                       frm.cboWarehouse.SelectedItem = "2"
                       Assert.Equal("2", OrderField(frm, "Whse"))

                       frm.cboOrderType.SelectedItem = "1-Credit"
                       Assert.Equal({"1", "D"}, {OrderField(frm, "Type"), OrderField(frm, "DefaultCR")})
                       Assert.Equal("Reason", frm.lblRouteHeader.Text)
                       Assert.True(frm.cboDefReason.Visible)
                       frm.cboDefReason.SelectedIndex = 1
                       Assert.Equal("O", OrderField(frm, "DefaultCR"))

                       frm.cboOrderType.SelectedItem = "3-Pre-book"
                       Assert.Equal("Ship Date", frm.lblRouteHeader.Text)
                       Assert.Equal(frm.dtpShipDate.Value.ToString("MMddyy"), OrderField(frm, "ShipDate"))
                       frm.dtpShipDate.Value = Today.AddDays(7)
                       Assert.Equal({"3", Today.AddDays(7).ToString("MMddyy")}, {OrderField(frm, "Type"), OrderField(frm, "ShipDate")})
                   End Sub,
                   Sub()
                       objSettings.blnAllowCR = True
                       objSettings.blnAllowPrebooks = True
                       objSettings.blnAllowRoutes = True
                       objSettings.blnAllowPOs = True
                       objSettings.blnMultipleWarehouse = True
                       objSettings.strWarehouses = "1,2"
                       objSettings.strReasons = "D-Damaged,O-Out of date"
                   End Sub)
    End Sub

    ''' A pre-book order opens again with the ship date it was given.
    <Fact>
    Public Sub PrebookReopensWithItsShipDate()
        Dim strOrder As String = ""
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.cboOrderType.SelectedItem = "3-Pre-book"
                       frm.dtpShipDate.Value = Today.AddDays(9)
                       strOrder = frm.txtRemoteOrderNo.Text
                   End Sub, Sub() objSettings.blnAllowPrebooks = True)
        Dim datShown As Date
        Dim intMode As Integer = objSettings.intModeIndex
        objSettings.intModeIndex = 0
        objSettings.blnAllowPrebooks = True
        ' As the main screen's Edit opens it.
        objSettings.objSelOrder = New clsSQLOrder
        objSettings.objSelOrder.LoadOrder(strOrder)
        Using frm As New frmLANTAZOOrderEdit
            Using ans As New ModalAnswerer(Function(f)
                                               If f IsNot frm Then Return False
                                               datShown = frm.dtpShipDate.Value
                                               frm.Close()
                                               Return True
                                           End Function)
                frm.Dialog_Load(strOrder)
                Assert.Empty(ans.Texts)
            End Using
        End Using
        objSettings.blnAllowPrebooks = False
        objSettings.intModeIndex = intMode
        Assert.Equal(Today.AddDays(9), datShown.Date)
    End Sub

    ''' Types pstrItem into the item box and leaves it for the quantity box with Enter, then enters
    ''' the quantity (if any) with Enter.
    Private Shared Sub EnterItem(ByVal frm As frmLANTAZOOrderEdit, ByVal pstrItem As String, ByVal pstrQty As String, Optional ByVal pintUnit As Integer = 0)
        frm.txtItemNo.Focus()
        frm.txtItemNo.Text = pstrItem
        Raise(frm.txtItemNo, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        If pstrQty = "" Then Exit Sub
        If pintUnit > 0 Then frm.cboItemUnit.SelectedIndex = pintUnit
        frm.txtQty.Text = pstrQty
        Raise(frm.txtQty, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    Friend Shared Function GridColumn(ByVal frm As frmLANTAZOOrderEdit, ByVal pstrColumn As String) As String()
        Return frm.dgLines.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(pstrColumn).Value)).ToArray
    End Function

    ''' Item number or scan code then quantity (and unit) adds a line; a letter in the empty item
    ''' box and the search button open the item search; an unknown item asks before it is added;
    ''' an inactive item is refused; the grid sorts by the chosen column and direction, and by a
    ''' clicked column header (again: the other direction).
    <Fact>
    Public Sub ItemsAreEnteredSearchedCheckedAndSorted()
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.chkQtyEntry.Checked = True
                       EnterItem(frm, "100001", "12", 1)
                       EnterItem(frm, "100002", "2")
                       EnterItem(frm, "012345678905", "3")
                       Assert.Equal({"100001", "100002"}, GridColumn(frm, "Item"))
                       Assert.Equal({"12", "5"}, GridColumn(frm, "Qty"))
                       Assert.Equal({"EA", "BX"}, GridColumn(frm, "UM"))
                       Assert.Equal("41.50", frm.lblOrdTot.Text)

                       OnDialog(Of frmLANTAZOItemSearch2)(Sub() Raise(frm.txtItemNo, "OnKeyPress", New KeyPressEventArgs("L"c)),
                                                          Sub(s)
                                                              Assert.Equal("L", s.txtItem.Text)
                                                              Assert.Equal("LED LANTERN", CStr(s.dg.Rows(0).Cells("Item").Value))
                                                              s.btn3.PerformClick()
                                                              s.btnEnter.PerformClick()
                                                          End Sub)
                       OnDialog(Of frmLANTAZOItemSearch2)(Sub() frm.btnItemSearch.PerformClick(),
                                                          Sub(s)
                                                              Assert.Equal("", s.txtItem.Text)
                                                          End Sub)
                       Assert.Equal({"100001", "100002", "100004"}, GridColumn(frm, "Item"))

                       Using ans As New ModalAnswerer(DialogResult.No, DialogResult.OK)
                           EnterItem(frm, "999999", "")
                           Assert.Contains("Add anyway?", ans.Texts.First)
                           EnterItem(frm, "100003", "")
                           Assert.Contains("inactive, substitute item: 100004", frm.lblMessage.Text)
                       End Using
                       Assert.Equal(3, frm.dgLines.RowCount)

                       frm.cboSortLinesBy.SelectedItem = "ItemDesc"
                       Assert.Equal({"100001", "100004", "100002"}, GridColumn(frm, "Item"))
                       frm.chkSortDesc.Checked = True
                       Assert.Equal({"100002", "100004", "100001"}, GridColumn(frm, "Item"))
                       ClickCell(frm, "Item", -1)
                       Assert.Equal({"100004", "100002", "100001"}, GridColumn(frm, "Item"))
                       ClickCell(frm, "Item", -1)
                       Assert.Equal({"100001", "100002", "100004"}, GridColumn(frm, "Item"))
                   End Sub)
    End Sub

    ''' Clicks the cell of column pstrColumn in row pintRow of the lines grid (row -1: the header).
    Private Shared Sub ClickCell(ByVal frm As frmLANTAZOOrderEdit, ByVal pstrColumn As String, ByVal pintRow As Integer)
        Dim intCol As Integer = frm.dgLines.Columns(pstrColumn).Index
        Dim r = frm.dgLines.GetCellDisplayRectangle(intCol, pintRow, False)
        For Each strOn In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            Raise(frm.dgLines, strOn, New MouseEventArgs(MouseButtons.Left, 1, r.X + 2, r.Y + 2, 0))
        Next
    End Sub

    ''' On a credit order the Qty cell changes the quantity or deletes with 0, the UM cell changes
    ''' the unit, the CR cell changes the line's reason, the menu's Edit changes quantity, price and
    ''' reason on the line edit screen (a Cancel there after typing, or a close after a refused Save,
    ''' leaves the line), the menu's Delete and Delete Line delete; totals follow.
    <Fact>
    Public Sub LinesAreChangedAndDeletedFromTheGrid()
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.cboOrderType.SelectedItem = "1-Credit"
                       frm.chkQtyEntry.Checked = True
                       EnterItem(frm, "100001", "12", 1)
                       EnterItem(frm, "100002", "2")
                       Assert.Equal({"31.00", "2", "14"}, {frm.lblOrdTot.Text, frm.lblItemCnt.Text, frm.lblPieceCnt.Text})

                       OnDialog(Of frmLANTAZOQty)(Sub() ClickCell(frm, "Qty", 1), Sub(q)
                                                                                       q.btn5.PerformClick()
                                                                                       q.btnEnter.PerformClick()
                                                                                   End Sub)
                       Assert.Equal({"41.50", "17"}, {frm.lblOrdTot.Text, frm.lblPieceCnt.Text})
                       OnDialog(Of frmLANTAZOQty)(Sub() ClickCell(frm, "UM", 0), Sub(q)
                                                                                      q.btn2.PerformClick()
                                                                                      q.btnSSU.PerformClick()
                                                                                      q.btnEnter.PerformClick()
                                                                                  End Sub)
                       Assert.Equal({"100002", "100001"}, GridColumn(frm, "Item"))
                       Assert.Equal({"BX", "CS"}, GridColumn(frm, "UM"))
                       Assert.Equal("65.50", frm.lblOrdTot.Text)

                       OnDialog(Of frmLANTAZOLineReason)(Sub() ClickCell(frm, "CR", 1), Sub(r)
                                                                                             r.cboReason.SelectedIndex = 1
                                                                                             r.btnSave.PerformClick()
                                                                                         End Sub)
                       Assert.Equal({"", "O"}, GridColumn(frm, "CR"))

                       ClickCell(frm, "Item", 0)
                       OnDialog(Of frmLANTAZOOrderLine)(Sub() frm.EditToolStripMenuItem.PerformClick(),
                                                        Sub(l)
                                                            l.txtQty.Text = "4"
                                                            l.txtNewPrice.Text = "3.00"
                                                            l.cboReason.SelectedIndex = 1
                                                            l.btnSave.PerformClick()
                                                        End Sub)
                       Assert.Equal({"4", "2"}, GridColumn(frm, "Qty"))
                       OnDialog(Of frmLANTAZOOrderLine)(Sub() frm.EditToolStripMenuItem.PerformClick(),
                                                        Sub(l)
                                                            l.txtQty.Focus()
                                                            l.txtQty.Text = "9"
                                                            l.btnCancel.PerformClick()
                                                        End Sub)
                       ClickCell(frm, "Item", 1)
                       OnDialog(Of frmLANTAZOOrderLine)(Sub() frm.EditToolStripMenuItem.PerformClick(),
                                                        Sub(l)
                                                            l.txtQty.Focus()
                                                            l.txtQty.Text = "4"
                                                            l.txtNewPrice.Focus()
                                                            l.txtNewPrice.Text = "9999"
                                                            l.btnSave.PerformClick()
                                                            Assert.Equal("Price can't be greater than 999.99", l.lblMessage.Text)
                                                            l.Close()
                                                        End Sub)
                       Assert.Equal({"2", "0"}, {CStr(DbScalar("SELECT Qty FROM OrderLines WHERE ItemNum = '100001' AND OrderID = " & frm.txtRemoteOrderNo.Text)),
                                                 CStr(DbScalar("SELECT Price FROM OrderLines WHERE ItemNum = '100001' AND OrderID = " & frm.txtRemoteOrderNo.Text))})
                       Assert.Equal({"4", "2"}, GridColumn(frm, "Qty"))
                       Assert.Equal({"O", "O"}, GridColumn(frm, "CR"))
                       Assert.Equal("60.00", frm.lblOrdTot.Text)

                       OnDialog(Of frmLANTAZOQty)(Sub() ClickCell(frm, "Qty", 0), Sub(q)
                                                                                       q.btn0.PerformClick()
                                                                                       q.btnEnter.PerformClick()
                                                                                   End Sub)
                       Assert.Equal({"100001"}, GridColumn(frm, "Item"))
                       EnterItem(frm, "100004", "1")
                       ClickCell(frm, "Item", Array.IndexOf(GridColumn(frm, "Item"), "100004"))
                       frm.DeleteToolStripMenuItem.PerformClick()
                       Assert.Equal({"100001"}, GridColumn(frm, "Item"))
                       ClickCell(frm, "Item", 0)
                       frm.btnLineDel.PerformClick()
                       Assert.Equal({"0.00", "0"}, {frm.lblOrdTot.Text, frm.lblItemCnt.Text})
                       Assert.Equal(0L, CLng(DbScalar("SELECT count(*) FROM OrderLines WHERE OrderID = " & frm.txtRemoteOrderNo.Text)))
                   End Sub,
                   Sub()
                       objSettings.blnAllowCR = True
                       objSettings.blnAllowPriceChg = True
                       objSettings.strReasons = "D-Damaged,O-Out of date"
                   End Sub)
    End Sub

    ''' Send checks the expiry and the account on the host, asks, then writes the order's RCV file
    ''' (the header with the user's message and the MMddyy create date, then every line, also after
    ''' a header edit) and uploads it to the host's IN folder, marks the order sent, bumps the RCV
    ''' code and closes. The lines are entered with Qty Entry off as it starts, so Enter adds
    ''' quantity 1.
    <Fact>
    Public Sub SendUploadsTheOrderToTheHost()
        OnNewOrder(Sub(frm)
                       Dim strDAC As String = UseTestHost()
                       File.WriteAllText(Path.Combine(strDAC, "DEVICES", objSettings.strRCVDataFilename), "device" & vbCrLf)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       EnterItem(frm, "100004", "")
                       EnterItem(frm, "100002", "")
                       frm.txtMessage.Focus()
                       frm.txtMessage.Text = "RUSH DELIVERY"
                       frm.btnSend.Focus()
                       Dim strRCV As String = objSettings.strRCVFilename
                       Dim intCode As Integer = CInt(objSettings.strRCVCode)
                       Dim strOrder As String = frm.txtRemoteOrderNo.Text
                       Using ans As New ModalAnswerer(DialogResult.OK)
                           frm.btnSend.PerformClick()
                           Assert.Contains("Are you sure you want to send this order?", ans.Texts.Single)
                       End Using
                       Dim strLines() As String = File.ReadAllLines(Path.Combine(strDAC, "IN", strRCV))
                       Assert.StartsWith("H" & REP & "00001001  RUSH DELIVERY          " & Today.ToString("MMddyy"), strLines(0))
                       Assert.Matches("^I100004 +001\+", strLines(1))
                       Assert.Matches("^I100002 +001\+", strLines(2))
                       Assert.Equal(2L, CLng(DbScalar("SELECT status FROM Orders WHERE OrderID = " & strOrder)))
                       Assert.Equal(intCode + 1, CInt(objSettings.strRCVCode))
                       Assert.False(frm.Visible)
                   End Sub)
    End Sub

    ''' A send the host refuses keeps the host's reason, and the order stays open and unsent.
    <Fact>
    Public Sub SendShowsWhyTheHostRefused()
        OnNewOrder(Sub(frm)
                       Dim strDAC As String = UseTestHost()
                       File.WriteAllText(Path.Combine(strDAC, "DEVICES", objSettings.strRCVDataFilename), "device" & vbCrLf)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.chkQtyEntry.Checked = True
                       EnterItem(frm, "100002", "1")
                       ' A folder where the order file should go makes the host refuse the upload.
                       Dim strBlock As String = Path.Combine(strDAC, "IN", objSettings.strRCVFilename)
                       Directory.CreateDirectory(strBlock)
                       Try
                           Using ans As New ModalAnswerer(DialogResult.OK)
                               frm.btnSend.PerformClick()
                               Assert.Equal("OK Could not send order.", ans.Texts.Last.Trim)
                               Assert.Contains("Could not send file. Could not send file : PutFile", objSettings.objSelOrder.strError)
                           End Using
                       Finally
                           Directory.Delete(strBlock)
                       End Try
                       Assert.NotEqual(2L, CLng(DbScalar("SELECT status FROM Orders WHERE OrderID = " & frm.txtRemoteOrderNo.Text)))
                   End Sub)
    End Sub

    ''' The text of the PDF file at pstrFile as pdftotext gives it (with pstrArgs before the name).
    Private Shared Function PdfText(ByVal pstrFile As String, Optional ByVal pstrArgs As String = "") As String
        Dim psi As New ProcessStartInfo("pdftotext", pstrArgs & " """ & pstrFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Return p.StandardOutput.ReadToEnd
        End Using
    End Function

    ''' Print writes the order report at strPDFOrder in the chosen format (8.5, 4, 3 or 2 inches:
    ''' margin and columns) with the customer, the order number and every line.
    <Fact>
    Public Sub PrintWritesTheOrderReportInEachFormat()
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.chkQtyEntry.Checked = True
                       EnterItem(frm, "100001", "12", 1)
                       EnterItem(frm, "100002", "2")
                       For Each f In {(0, "18.0", True), (1, "10.8", True), (2, "7.2", False), (3, "7.2", False)}
                           frm.cboPrintFormat.SelectedIndex = f.Item1
                           Using New ModalAnswerer(DialogResult.OK)
                               frm.btnPrint.PerformClick()
                           End Using
                           Assert.Matches("xMin=""" & f.Item2 & "0*"" [^>]*>Receipt<", PdfText(objSettings.strPDFOrder, "-bbox"))
                           Dim strText As String = PdfText(objSettings.strPDFOrder)
                           Assert.Equal(f.Item3, Text.RegularExpressions.Regex.IsMatch(strText, "\bPrice\b"))
                           Assert.Equal(f.Item1 = 3, strText.Contains("Internal Order #: " & frm.txtRemoteOrderNo.Text))
                           For Each strPart In {"ACME HARDWARE", "Order #: " & frm.txtRemoteOrderNo.Text, "CLAW HAMMER", "WOOD SCREWS", "24.00", "7.00"}
                               Assert.Contains(strPart, strText)
                           Next
                       Next
                   End Sub, Sub() gstrDistributorName = "Distributor Name")
    End Sub

    ''' A line in a smaller unit is priced at its share of the standard selling unit's price, with
    ''' the fraction kept (a whole 12345 a case of 12 gives 1028.75 each), and the report cuts a
    ''' price too wide for its column to the column.
    <Fact>
    Public Sub SmallerUnitPriceKeepsItsFractionAndFitsTheReport()
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.chkQtyEntry.Checked = True
                       EnterItem(frm, "100001", "12", 1)
                       Assert.Equal("12,345.00", frm.lblOrdTot.Text)
                       frm.cboPrintFormat.SelectedIndex = 0
                       Using New ModalAnswerer(DialogResult.OK)
                           frm.btnPrint.PerformClick()
                       End Using
                       Assert.Contains("1,028.", PdfText(objSettings.strPDFOrder))
                   End Sub, Sub() DbScalar("UPDATE PRICE SET U2Price = 12345 WHERE ItemNum = '100001'"))
    End Sub

    ''' Print saves a retail inventory order as type 4, and an order report that cannot be written is
    ''' reported by its file name.
    <Fact>
    Public Sub PrintKeepsRetailInventoryAndReportsAFailedExport()
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.cboOrderType.SelectedItem = "4-Retail Inventory"
                       If File.Exists(objSettings.strPDFOrder) Then File.Delete(objSettings.strPDFOrder)
                       Directory.CreateDirectory(objSettings.strPDFOrder)
                       Try
                           Using ans As New ModalAnswerer(DialogResult.OK)
                               frm.btnPrint.PerformClick()
                               Assert.Contains("Could not export " & objSettings.strPDFOrder & ".", ans.Texts.Single)
                           End Using
                       Finally
                           Directory.Delete(objSettings.strPDFOrder)
                       End Try
                       Assert.Equal("4", OrderField(frm, "Type"))
                   End Sub,
                   Sub() objSettings.blnAllowRetailInv = True)
    End Sub

    ''' Labels (shown when label printing is on) opens the labels form for the order; the chosen
    ''' version's Print writes the shelf labels of the order's lines.
    <Fact>
    Public Sub LabelsButtonPrintsTheOrderShelfLabels()
        Dim strPdf As String = Path.Combine(objSettings.strRetailLabelsPath, "clsPDFRetailLabels.pdf")
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.chkQtyEntry.Checked = True
                       EnterItem(frm, "100001", "12", 1)
                       EnterItem(frm, "100002", "2")
                       If File.Exists(strPdf) Then File.Delete(strPdf)
                       OnDialog(Of frmLANTAZOPrintLabels)(Sub() frm.btnLabels.PerformClick(),
                                                          Sub(d)
                                                              Assert.Equal(2, d.dg.Rows.Count)
                                                              d.cboVersions.SelectedIndex = d.cboVersions.FindString(d.cboVersions.Items.Cast(Of DataRowView).First(Function(r) CStr(r("IDName")).EndsWith(":RSL Version 2"))("IDName"))
                                                              d.btnPrint.PerformClick()
                                                          End Sub)
                   End Sub, Sub() objSettings.blnLabelPrinting = True)
        Dim strText As String = PdfText(strPdf)
        Assert.Contains("CLAW HAMMER", strText)
        Assert.Contains("WOOD SCREWS", strText)
    End Sub

    ''' Exit closes the screen and keeps the order; Delete asks three times (any Cancel keeps the
    ''' order), then marks the order deleted (status 9) and closes.
    <Fact>
    Public Sub ExitKeepsTheOrderAndDeleteAsksThreeTimes()
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       Dim strOrder As String = frm.txtRemoteOrderNo.Text
                       frm.btnExit.PerformClick()
                       Assert.False(frm.Visible)
                       Assert.Equal(0L, CLng(DbScalar("SELECT status FROM Orders WHERE OrderID = " & strOrder)))
                   End Sub)
        OnNewOrder(Sub(frm)
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       Using ans As New ModalAnswerer(DialogResult.OK, DialogResult.OK, DialogResult.Cancel)
                           frm.btnDelete.PerformClick()
                           Assert.Equal(3, ans.Texts.Count)
                       End Using
                       Assert.True(frm.Visible)
                       Assert.Equal("0", OrderField(frm, "status"))
                       Using ans As New ModalAnswerer(DialogResult.OK)
                           frm.btnDelete.PerformClick()
                           Assert.Contains("LAST CHANCE!", ans.Texts(2))
                       End Using
                       Assert.False(frm.Visible)
                       Assert.Equal("9", OrderField(frm, "status"))
                   End Sub)
    End Sub

    ''' The office reports tab lists the PDF files of the office folder, Refresh lists a new one and
    ''' a click opens one; its Hot List button opens the hot list. The links tab shows the company,
    ''' e-mail, DC and Infobate addresses that its buttons open.
    <Fact>
    Public Sub OfficeReportsAndLinksTabs()
        Dim strOffice As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
        Directory.CreateDirectory(strOffice)
        For Each strFile In {"SALES.PDF", "HOTLST.CSV", "NOTES.TXT"}
            File.WriteAllText(Path.Combine(strOffice, strFile), "")
        Next
        OnNewOrder(Sub(frm)
                       Assert.Equal({"Order", "Links", "Office Reports", "History"}, frm.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                       frm.TabControl1.SelectedTab = frm.TabPage3
                       Assert.Equal({"SALES.PDF"}, frm.dgDO.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                       File.WriteAllText(Path.Combine(strOffice, "WEEKLY.PDF"), "")
                       frm.btnDORefresh.PerformClick()
                       Assert.Equal({"SALES.PDF", "WEEKLY.PDF"}, frm.dgDO.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).OrderBy(Function(n) n))
                       Using New ModalAnswerer(DialogResult.OK)
                           Raise(frm.dgDO, "OnCellClick", New DataGridViewCellEventArgs(0, 0))
                       End Using
                       OnDialog(Of frmLANTAZOHotList)(Sub() frm.btnHotList.PerformClick(), Sub(h) Exit Sub)

                       frm.TabControl1.SelectedTab = frm.TabPage2
                       Assert.Equal({"http://www.acme.example", "orders@acme.example", "http://dc.acme.example", "User: rep42", "http://rebates.acme.example"},
                                    {frm.lblCompanySite.Text, frm.lblCompanyEmail.Text, frm.lblDCSite.Text, frm.lblDCUser.Text, frm.lblInfobateLink.Text})
                       Using New ModalAnswerer(DialogResult.OK)
                           For Each b In {frm.btnPortal, frm.btnEmail, frm.btnDC, frm.btnInfobate}
                               b.PerformClick()
                           Next
                       End Using
                   End Sub,
                   Sub()
                       objSettings.strDACOfficePath = strOffice
                       objSettings.blnDACOffice = True
                       objSettings.blnCompanyWeb = True
                       objSettings.strCompanySite = "www.acme.example"
                       objSettings.blnCompanyEmail = True
                       objSettings.strCompanyEmail = "orders@acme.example"
                       objSettings.blnDACConnect = True
                       objSettings.strDCSite = "http://dc.acme.example"
                       objSettings.strDCUser = "rep42"
                       objSettings.blnInfobate = True
                       objSettings.strInfobateSite = "rebates.acme.example"
                   End Sub)
        Directory.Delete(strOffice, True)
    End Sub
End Class
