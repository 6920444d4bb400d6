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

    ''' Opens a new order as the main screen's Create New does and runs pAct while the screen is
    ''' shown (it is modal); the screen is closed afterwards if pAct left it open. The mode settings
    ''' the data needs are restored at the end.
    Private Shared Sub OnNewOrder(ByVal pAct As Action(Of frmLANTAZOOrderEdit))
        Dim intMode As Integer = objSettings.intModeIndex
        Dim strRep As String = objSettings.strSlsmnNo
        Dim exFail As Exception = Nothing
        Try
            ImportData()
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
            objSettings.intModeIndex = intMode
            objSettings.strSlsmnNo = strRep
        End Try
        If exFail IsNot Nothing Then Throw exFail
    End Sub

    ''' Answers the modal form of type T that pAct opens with pOnForm, then closes it if still open.
    Private Shared Sub OnDialog(Of T As Form)(ByVal pAct As Action, ByVal pOnForm As Action(Of T))
        Using New ModalAnswerer(Function(f)
                                    If Not TypeOf f Is T Then Return False
                                    pOnForm(DirectCast(f, T))
                                    If f.Visible Then f.Close()
                                    Return True
                                End Function, DialogResult.Yes)
            pAct()
        End Using
    End Sub

    Private Shared Function OrderCustomer(ByVal frm As frmLANTAZOOrderEdit) As String
        Return CStr(DbScalar("SELECT CustNum FROM Orders WHERE OrderID = " & CInt(frm.txtRemoteOrderNo.Text)))
    End Function

    ''' A customer comes from the typed number (padded to six digits), the keypad, the list and the
    ''' search screen; each shows its details and saves the order under it.
    <Fact>
    Public Sub CustomerIsTypedKeyedListedOrSearched()
        OnNewOrder(Sub(frm)
                       OnDialog(Of frmLANTAZO10keyLg)(Sub() frm.txtCustNo.Focus(), Sub(k) Exit Sub)
                       frm.txtCustNo.Text = "1001"
                       frm.chkShowAll.Focus()
                       Application.DoEvents()
                       Assert.Equal("ACME HARDWARE", frm.lblCustomer.Text)
                       Assert.Equal("001001", OrderCustomer(frm))

                       OnDialog(Of frmLANTAZO10keyLg)(Sub() frm.txtCustNo.Focus(),
                                                      Sub(k)
                                                          For Each b In {k.btn1, k.btn0, k.btn0, k.btn2, k.btnEnter}
                                                              b.PerformClick()
                                                          Next
                                                      End Sub)
                       Assert.Equal("BOLT SUPPLY", frm.lblCustomer.Text)
                       Assert.Equal("001002", OrderCustomer(frm))

                       frm.chkShowAll.Checked = True
                       frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("OTHER REP STORE")
                       Assert.Equal("OGDENVILLE, OH", frm.lblCitySt.Text)
                       Assert.Equal("002001", OrderCustomer(frm))

                       OnDialog(Of frmLANTAZOCustSearch)(Sub() frm.btnCustSearch.PerformClick(),
                                                         Sub(s)
                                                             s.btnClear.PerformClick()
                                                             s.txtCustName.Text = "ACME"
                                                             s.btnFind.PerformClick()
                                                             Dim r = s.dgCusts.GetCellDisplayRectangle(0, 0, False)
                                                             GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(s.dgCusts, {New MouseEventArgs(MouseButtons.Left, 2, r.X + 2, r.Y + 2, 0)})
                                                         End Sub)
                       Assert.Equal("ACME HARDWARE", frm.lblCustomer.Text)
                       Assert.Equal("001001", OrderCustomer(frm))
                   End Sub)
    End Sub
End Class
