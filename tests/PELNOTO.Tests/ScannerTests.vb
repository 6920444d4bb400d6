''' <summary>
''' Issue 10: scans reach orders (scanner class, pass-through), the collection device screen and the
''' Telxon import. Each test starts from customer 000100's data, loaded by the program's own imports,
''' and puts the mode and collection device settings back when done.
''' </summary>
Public Class ScannerTests
    Implements IDisposable

    Private mintMode As Integer = objSettings.intModeIndex
    Private mstrCustNo As String = objSettings.strCustNo
    Private mstrPort As String = objSettings.strColDevPort
    Private mintScanType As Integer = objSettings.intScanType
    Private mstrCS3070 As String = objSettings.strPathFileLoadCS3070
    Private mblnClearScanner As Boolean = objSettings.blnClearScanner

    Public Sub New()
        LoadScannerData()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        objSettings.intModeIndex = mintMode
        objSettings.strCustNo = mstrCustNo
        objSettings.strColDevPort = mstrPort
        objSettings.intScanType = mintScanType
        objSettings.strPathFileLoadCS3070 = mstrCS3070
        objSettings.blnClearScanner = mblnClearScanner
        objSettings.SaveCollectionDeviceSettings()
    End Sub

    ''' Customer mode for customer 000100: items 001413 (units 1 and 2 sellable, sold by unit 1) and
    ''' 001414 (sold by unit 2, scan 012546620635), priced 2.50 a unit 1 and 12.00 a unit 2.
    Private Sub LoadScannerData()
        objSettings.intModeIndex = 1
        objSettings.strCustNo = "000100"
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        File.WriteAllLines(objSettings.strCustomerPathFile, {"CU000100" & "Corner Store".PadRight(35) & "1 Main St".PadRight(30) & "Springfield".PadRight(30) & "IL" & "1".PadRight(6) & "000012"})
        File.WriteAllLines(objSettings.strItemPathFile, {ItemRecord("001413", "Snow Shovel", "1"), ItemRecord("001414", "Ice Melt", "2")})
        File.WriteAllLines(objSettings.strScanPathFile, {"012546620635".PadRight(15) & "0014142" & "20240101" & "001" & "A"})
        File.WriteAllLines(objSettings.strPricePathFile, {"000100,001413,1,2.50,30.00,0,0,3.99", "000100,001414,2,1.00,12.00,0,0,1.49"})
        With objSettings.objDatabase
            Assert.True(.ClearCustomers() AndAlso .LoadCustomersFromFile(objSettings.strCustomerPathFile))
            Assert.True(.ClearItems() AndAlso .LoadItemsFromFile(objSettings.strItemPathFile))
            Assert.True(.ClearScans() AndAlso .LoadScansFromFile(objSettings.strScanPathFile))
            Assert.True(.ClearPrices() AndAlso .LoadPricesFromFile(objSettings.strPricePathFile))
        End With
    End Sub

    Private Shared Function ItemRecord(ByVal pstrItem As String, ByVal pstrDesc As String, ByVal pstrStdSell As String) As String
        Return "IB" & "1".PadRight(6) & pstrItem & pstrDesc.PadRight(35) & "EA CS BX PL " & "YYNN" & "    1   12    1    1" &
            Space(60) & "Each".PadRight(10) & "N" & Space(6) & Space(28) & "A" & pstrStdSell & Space(8) & "10" & Space(24)
    End Function

    ''' Scans go through the scanner class as the order screen sends them: AddScan, FindItems, AddToOrder.
    Private Shared Function ScanIntoNewOrder(ByVal ParamArray pstrScans() As String) As Integer
        objSettings.objSelOrder = New clsSQLOrder
        objSettings.objSelOrder.strCustNum = "000100"
        Assert.True(objSettings.objSelOrder.SaveOrder())
        Dim intOrderID As Integer = objSettings.objSelOrder.intOrderID
        Dim objScanner As New clsSQLScanner
        For intIndex As Integer = 0 To pstrScans.Length - 2 Step 2
            Assert.True(objScanner.AddScan(intIndex \ 2 + 1, pstrScans(intIndex), pstrScans(intIndex + 1)))
        Next
        Assert.True(New clsSQLScanner().FindItems(intOrderID))
        Dim objAdd As New clsSQLScanner
        Assert.True(objAdd.AddToOrder(intOrderID, 0, 0), objAdd.strError)
        Return intOrderID
    End Function

    Private Shared Function Line(ByVal pintOrderID As Integer, ByVal pstrItem As String) As String
        Return CStr(DbScalar("SELECT Unit || ':' || Qty FROM OrderLines WHERE OrderID = " & pintOrderID & " AND ItemNum = '" & pstrItem & "'"))
    End Function

    ''' Job 1, scanner road: an item, its unit and quantity codes, then a UPC found in the scan file
    ''' and its quantity become two order lines.
    <Fact>
    Public Sub ScansBecomeOrderLinesWithUnitAndQuantity()
        Dim intOrderID As Integer = ScanIntoNewOrder("001413", "UPC-A", "U2", "Code 39", "Q5", "Code 39", "012546620635", "UPC-A", "Q3", "Code 39")

        Assert.Equal("2:5", Line(intOrderID, "001413"))
        Assert.Equal("0:3", Line(intOrderID, "001414"))
        Assert.Equal(2L, CLng(DbScalar("SELECT count(*) FROM OrderLines WHERE OrderID = " & intOrderID)))
    End Sub

    ''' A unit code after an item that is not in the file has no item to check; it is skipped and
    ''' the scans after it still reach the order.
    <Fact>
    Public Sub UnitCodeAfterUnknownItemIsSkipped()
        Dim intOrderID As Integer = ScanIntoNewOrder("12345678901", "UPC-A", "U2", "Code 39", "001413", "UPC-A")

        Assert.Equal("0:1", Line(intOrderID, "12345678901"))
        Assert.Equal("0:1", Line(intOrderID, "001413"))
    End Sub

    ''' Job 1 through the order screen: Load Scanner reads the CSV file (an item, a unit code, a
    ''' quantity code, a UPC) into the order's lines, and Clear Scanner deletes the file.
    <Fact>
    Public Sub OrderScreenLoadsAndClearsTheCsvFile()
        OrderEditTests.OnNewOrder(Sub(frm)
                                      frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                                      Directory.CreateDirectory(objSettings.strDACPath)
                                      File.WriteAllLines(objSettings.strPathFileLoadCSV, {"100001,UPC-A", "U1,Code 39", "Q5,Code 39", "012345678905,UPC-A"})
                                      Using ans As New ModalAnswerer(DialogResult.Yes)
                                          frm.btnScannerDump.PerformClick()
                                          Assert.Equal({"100001", "100002"}, OrderEditTests.GridColumn(frm, "Item"))
                                          Assert.Equal({"EA", "BX"}, OrderEditTests.GridColumn(frm, "UM"))
                                          Assert.Equal({"5", "1"}, OrderEditTests.GridColumn(frm, "Qty"))
                                          Assert.Empty(ans.Texts)
                                          Assert.Equal("Receive complete.", frm.lblMessage.Text)
                                          frm.btnScannerClear.PerformClick()
                                          Assert.Contains("Are you sure you would like to clear the scanner?", ans.Texts.Single)
                                      End Using
                                      Assert.False(File.Exists(objSettings.strPathFileLoadCSV))
                                  End Sub, Sub() objSettings.intScanType = 2)
    End Sub

    ''' The Opticon device: a load without clearing marks the scans loaded, so a second load asks
    ''' first (No loads nothing again) and Clear Scanner empties the device without asking.
    <Fact>
    Public Sub OrderScreenLoadsTheOpticonDeviceOnceThenClearsIt()
        modOpticon.LoadScans("100002", "Code 39", "Q3", "Code 39")
        Try
            OrderEditTests.OnNewOrder(Sub(frm)
                                          frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                                          Using ans As New ModalAnswerer(DialogResult.No)
                                              frm.btnScannerDump.PerformClick()
                                              Assert.Equal({"3"}, OrderEditTests.GridColumn(frm, "Qty"))
                                              Assert.Equal("10.50", frm.lblOrdTot.Text)
                                              frm.btnScannerDump.PerformClick()
                                              Assert.Contains("Items have already been loaded", ans.Texts.Single)
                                              Assert.Equal({"3"}, OrderEditTests.GridColumn(frm, "Qty"))
                                              frm.btnScannerClear.PerformClick()
                                              Assert.Single(ans.Texts)
                                          End Using
                                          Assert.Equal("Data clear successfully!", frm.lblMessage.Text)
                                      End Sub, Sub()
                                                   objSettings.intScanType = 0
                                                   objSettings.strColDevPort = "1"
                                                   objSettings.blnClearScanner = False
                                               End Sub)
            Dim lngReturn As Long = -1
            modOpticon.getBarcodes(1, lngReturn)
            Assert.Equal(2L, lngReturn)
        Finally
            modOpticon.colScans = Nothing
        End Try
    End Sub

    ''' The CS3070 file: Load Scanner reads its codes into priced lines and, as set, clears the
    ''' scanner by deleting the file.
    <Fact>
    Public Sub OrderScreenLoadsAndClearsTheCs3070File()
        Dim strFile As String = Path.Combine(objSettings.strDACPath, "Barcodes.txt")
        OrderEditTests.OnNewOrder(Sub(frm)
                                      frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("ACME")
                                      Directory.CreateDirectory(objSettings.strDACPath)
                                      File.WriteAllLines(strFile, {"100002", "Q2"})
                                      Using ans As New ModalAnswerer(DialogResult.Yes)
                                          frm.btnScannerDump.PerformClick()
                                          Assert.Empty(ans.Texts)
                                      End Using
                                      Assert.Equal({"2"}, OrderEditTests.GridColumn(frm, "Qty"))
                                      Assert.Equal("7.00", frm.lblOrdTot.Text)
                                      Assert.Equal("Items loaded and scanner cleared.", frm.lblMessage.Text)
                                  End Sub, Sub()
                                               objSettings.intScanType = 7
                                               objSettings.strPathFileLoadCS3070 = strFile
                                           End Sub)
        Assert.False(File.Exists(strFile))
    End Sub

    ''' Job 2: Retrieve reads the CSV file, totals item and quantity scans into a priced order,
    ''' saves it and deletes the file.
    <Fact>
    Public Sub PassthroughRetrieveSavesCsvScansAsOrder()
        objSettings.intScanType = 2
        Assert.True(objSettings.SaveCollectionDeviceSettings())
        Directory.CreateDirectory(objSettings.strDACPath)
        File.WriteAllLines(objSettings.strPathFileLoadCSV, {"001413,UPC-A", "Q20,Code 39", "Q4,Code 39", "012546620635,UPC-A"})
        Using ans As New ModalAnswerer(DialogResult.OK), frm As New frmLANTAZOPassthrough
            frm.Show()
            Application.DoEvents()
            frm.chkSend.Checked = False
            frm.chkTest.Checked = False
            frm.chkClear.Checked = True
            frm.btnRetrieve.PerformClick()
            Application.DoEvents()

            Assert.Empty(ans.Texts)
            Assert.Equal("2", frm.lblItemCnt.Text)
            Assert.Equal("25", frm.lblPieceCnt.Text)
            Assert.StartsWith("CSV file was received and saved.", frm.lblMessage.Text)
        End Using
        Dim intOrderID As Integer = CInt(DbScalar("SELECT max(OrderID) FROM Orders"))
        Assert.Equal("000100 Pass-through 72", CStr(DbScalar("SELECT CustNum || ' ' || Message || ' ' || Total FROM Orders WHERE OrderID = " & intOrderID)))
        Assert.Equal("0:24", Line(intOrderID, "001413"))
        Assert.Equal("0:1", Line(intOrderID, "001414"))
        Assert.False(File.Exists(objSettings.strPathFileLoadCSV))
    End Sub
    ''' Job 2 from the device with Send and Clear: the screen shows the customer, the scanner's codes
    ''' are saved as an order under the next number (the first after the stored -1 of a new install),
    ''' the order's header and lines go to the host, the order moves to history and the device is
    ''' emptied.
    <Fact>
    Public Sub PassthroughRetrieveFromDeviceSendsAndClears()
        Dim strHost As String = UseTestHost()
        File.WriteAllText(Path.Combine(strHost, "DEVICES", objSettings.strRCVDataFilename), "")
        Dim strRCV As String = Path.Combine(strHost, "IN", objSettings.strRCVFilename)
        objSettings.intScanType = 0
        objSettings.strColDevPort = "1"
        Assert.True(objSettings.SaveCollectionDeviceSettings())
        objSettings.intLastOrderNumber = -1
        Assert.True(objSettings.SaveDACordSettings())
        modOpticon.LoadScans("00141307", "EAN-8", "Q3", "Code 39")
        Try
            Using ans As New ModalAnswerer(DialogResult.OK), frm As New frmLANTAZOPassthrough
                frm.Show()
                Application.DoEvents()
                frm.chkSend.Checked = True
                frm.chkTest.Checked = False
                frm.chkClear.Checked = True
                frm.btnRetrieve.PerformClick()
                Application.DoEvents()

                Assert.Empty(ans.Texts)
                Assert.Equal("Scanner data was received and saved. Order has been sent and moved to history.", frm.lblMessage.Text)
                Assert.Equal("3", frm.lblPieceCnt.Text)
                Assert.Equal("000100-Corner Store", frm.lblCustomer.Text)
                Assert.Equal("111112", frm.lblSeqNo.Text)
            End Using
            Dim strLines() As String = File.ReadAllLines(strRCV)
            Assert.Matches("^H {6}00000100", strLines(0))
            Assert.Matches("^I001413 +003", strLines(1))
            Assert.Equal(2L, CLng(DbScalar("SELECT status FROM Orders WHERE OrderID = (SELECT max(OrderID) FROM Orders)")))
            Dim lngReturn As Long = -1
            modOpticon.getBarcodes(1, lngReturn)
            Assert.Equal(2L, lngReturn)
        Finally
            modOpticon.colScans = Nothing
            Chilkat.Ftp2.TestUnlocked = False
        End Try
    End Sub

    ''' Job 3: with the screen in edit, Test and Clear of each scan type show what its device
    ''' answered; the settings then saved are read back from the registry.
    <Fact>
    Public Sub CollectionDeviceTestsClearsAndSavesEachScanType()
        Dim strCS3070 As String = Path.Combine(objSettings.strDACPath, "Barcodes.txt")
        Directory.CreateDirectory(objSettings.strDACPath)
        File.WriteAllLines(strCS3070, {"001413"})
        modOpticon.LoadScans("00141307", "EAN-8")
        clsSymbol.LoadScans("001413", "Q5")
        clsTelxon.LoadData("#V1&C000345&I000123&Q5&!")
        Try
            Using ans As New ModalAnswerer(DialogResult.OK), frm As New frmLANTAZOCollection
                frm.Show()
                Application.DoEvents()
                frm.btnEdit.PerformClick()
                frm.txtCommPort.Text = "4"
                Dim Shown = Function() String.Join("|", frm.lbxCommMessages.Items.Cast(Of Object))

                frm.cboScanTypes.SelectedIndex = 0
                frm.btnTest.PerformClick()
                Assert.Contains("00141307  EAN-8", Shown())
                frm.btnClear.PerformClick()
                Assert.Equal("Data cleared successfully!", frm.lblMessage.Text)

                frm.cboScanTypes.SelectedIndex = 3
                frm.btnTest.PerformClick()
                Assert.Contains("2 barcodes: 001413, Q5", Shown())
                frm.btnClear.PerformClick()
                Assert.Contains("Barcodes cleared.", Shown())

                frm.cboScanTypes.SelectedIndex = 5
                frm.btnTest.PerformClick()
                Assert.Contains("#V1&C000345&I000123&Q5&", Shown())
                frm.btnClear.PerformClick()
                Assert.Contains("Port closed.", Shown())

                frm.cboScanTypes.SelectedIndex = 7
                frm.txtFilename.Text = strCS3070
                frm.btnTest.PerformClick()
                Assert.Contains("001413  |...data received.", Shown())
                frm.btnClear.PerformClick()
                Assert.Contains("...scanner cleared.", Shown())
                Assert.False(File.Exists(strCS3070))

                frm.btnSave.PerformClick()
                Assert.Equal("Settings saved.", frm.lblMessage.Text)
                Assert.True(frm.btnEdit.Enabled)
                Assert.Empty(ans.Texts)
            End Using
            Dim lngReturn As Long = -1
            modOpticon.getBarcodes(4, lngReturn)
            Assert.Equal(2L, lngReturn)
            objSettings.strColDevPort = "0"
            objSettings.intScanType = 0
            objSettings.strPathFileLoadCS3070 = ""
            Assert.True(objSettings.LoadCollectionDeviceSettings())
            Assert.Equal("4 7 " & strCS3070, objSettings.strColDevPort & " " & objSettings.intScanType & " " & objSettings.strPathFileLoadCS3070)
        Finally
            modOpticon.colScans = Nothing
        End Try
    End Sub

    ''' Cancel drops unsaved edits, including those a Test put into the settings in use.
    <Fact>
    Public Sub CollectionDeviceCancelDropsUnsavedEdits()
        objSettings.strColDevPort = "2"
        objSettings.intScanType = 0
        Assert.True(objSettings.SaveCollectionDeviceSettings())
        Using ans As New ModalAnswerer(DialogResult.OK), frm As New frmLANTAZOCollection
            frm.Show()
            Application.DoEvents()
            frm.btnEdit.PerformClick()
            frm.txtCommPort.Text = "9"
            frm.btnTest.PerformClick()
            frm.btnCancel.PerformClick()

            Assert.Equal("2", frm.txtCommPort.Text)
            Assert.True(frm.btnEdit.Enabled)
        End Using
        Assert.Equal("2", objSettings.strColDevPort)
    End Sub

    ''' Job 4: opening the screen reads the device's text into the header and line grids, and
    ''' Import writes each order's file, with only its own lines, into the export folder under the
    ''' next order number, so a customer's second order gets a file of its own.
    <Fact>
    Public Sub TelxonImportWritesOrderFile()
        objSettings.strColDevPort = "2"
        Dim strExport As String = objSettings.strLocalExportPath
        Directory.CreateDirectory(strExport)
        For Each strOld As String In Directory.GetFiles(strExport, "H*.ORD")
            File.Delete(strOld)
        Next
        Dim Name = Function(strCust As String, intNext As Integer) "H000" & strCust & CStr(objSettings.intLastOrderNumber + intNext).PadLeft(6, "0"c) & "O99999999.ORD"
        Dim strFile As String = Name("345", 1), strFile2 As String = Name("678", 2), strFile3 As String = Name("345", 3)
        clsTelxon.LoadData("Connected^#V1&S000012&C000345&R01&MRUSH&I000123&Q5&I456789&Q12&C000678&MNEXT&I000777&Q3&C000345&MLATE&I000888&Q1&!^")
        Using ans As New ModalAnswerer(DialogResult.OK), frm As New frmLANTAZOTelxonImport
            frm.Show()
            Application.DoEvents()
            frm.TabControl1.SelectedTab = frm.TabPage2
            Application.DoEvents()
            Assert.Equal(3, frm.dgOrdHdr.Rows.Count)
            Assert.Equal(4, frm.dgOrdLines.Rows.Count)
            frm.OK_Button.PerformClick()
            Assert.Empty(ans.Texts)
        End Using
        Assert.Equal({strFile, strFile3, strFile2}, Directory.GetFiles(strExport, "H*.ORD").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
        Assert.Equal({"W" & objSettings.strDefaultWarehouse,
                      "H00001200000345  " & "RUSH".PadRight(23) & Space(6) & "01".PadRight(6) & Space(22) & "D",
                      "I000123       0005 0000000  ",
                      "I456789       0012 0000000  "}, File.ReadAllLines(Path.Combine(strExport, strFile)))
        Assert.Equal({"W" & objSettings.strDefaultWarehouse,
                      "H00001200000678  " & "NEXT".PadRight(23) & Space(6) & "01".PadRight(6) & Space(22) & "D",
                      "I000777       0003 0000000  "}, File.ReadAllLines(Path.Combine(strExport, strFile2)))
        Assert.Equal("I000888       0001 0000000  ", File.ReadAllLines(Path.Combine(strExport, strFile3)).Last)
    End Sub
End Class
