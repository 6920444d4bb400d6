Imports System.Reflection

''' <summary>
''' The order screen's history tab: product search, customer history (both screens), device
''' history, hot list and voids report, each driven through its own handlers on data loaded by the
''' program's own import code.
''' </summary>
Public Class HistoryTests
    Const CustNum As String = "700001"

    ''' Writes a fixed-width record: each value padded to the width at the same position.
    Private Shared Function Fixed(ByVal pWidths() As String, ByVal ParamArray pValues() As String) As String
        Return String.Concat(pValues.Select(Function(v, i) v.PadRight(CInt(pWidths(i)))))
    End Function

    Private Shared Function ItemLine(ByVal pstrNum As String, ByVal pstrItem As String, ByVal pstrCat As String, ByVal pstrSC As String) As String
        Return Fixed(strIDTColumnLength, "IB", "1", pstrNum, pstrItem, "CS", "BX", "EA", "", "Y", "N", "Y", "N", "1", "6", "24", "", "", "", "", "", "24/12OZ", "Y", "", "", "", "", "", "A", "1", "50", pstrCat, pstrSC, "100", "ACME", "1000")
    End Function

    Private Shared Function ClassLine(ByVal pstrType As String, ByVal pstrNum As String, ByVal pstrName As String) As String
        Return Space(48) & pstrType & Space(18) & pstrNum & pstrName.PadRight(35)
    End Function

    ''' <summary>
    ''' Sales rep mode with the office, voids and classes options on, customer 700001 and three
    ''' items in warehouse 1 (two in category 10, one in 20) imported from the DAT files, and the
    ''' office files (customer history, hot list, voids) imported as the host import does. The
    ''' returned action restores the settings.
    ''' </summary>
    Private Shared Function ImportData() As Action
        Dim intMode As Integer = objSettings.intModeIndex
        Dim strSlsmn As String = objSettings.strSlsmnNo
        Dim blnOffice As Boolean = objSettings.blnDACOffice
        Dim blnVoids As Boolean = objSettings.blnVoidsReport
        Dim blnClasses As Boolean = objSettings.blnDACClasses
        objSettings.intModeIndex = 0
        objSettings.strSlsmnNo = "77"
        objSettings.blnDACOffice = True
        objSettings.blnVoidsReport = True
        objSettings.blnDACClasses = True
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        Directory.CreateDirectory(objSettings.strDOSRPath)
        File.WriteAllText(objSettings.strCustomerPathFile, Fixed(strCDTColumnLength, "CU", CustNum, "HISTORY TEST CUSTOMER", "1 MAIN ST", "SPRINGFIELD", "IL", "1", "77") & vbCrLf)
        File.WriteAllLines(objSettings.strItemPathFile, {ItemLine("000101", "APPLES", "10", "10100"), ItemLine("000102", "PEARS", "10", "10200"), ItemLine("000201", "SOAP", "20", "20100")})
        File.WriteAllLines(objSettings.strClassPathFile, {ClassLine("IC", "10", "PRODUCE"), ClassLine("IC", "20", "CLEANING"), ClassLine("SC", "10100", "FRUIT"), ClassLine("SC", "10200", "MORE FRUIT")})
        File.WriteAllLines(Path.Combine(objSettings.strDOSRPath, "C" & CustNum & ".OSH"), {
            "WHSE,CAT,SC,PC,BRAND,PH,ITEMNO,ITEM,SSU,UNIT,SELLABLE,YTDQTY,TOTINV,MINQTY,MAXQTY,AVGQTY,LASTPURCH",
            "1,10,10100,100,ACME,1000,101,APPLES,1,1,Y,52,13,2,6,4,01/15/2024",
            "1,10,10200,100,ACME,1000,102,PEARS,1,1,Y,26,13,1,3,2,02/20/2024",
            "1,20,20100,100,ACME,1000,201,SOAP,1,1,Y,12,13,1,1,1,03/10/2024"})
        File.WriteAllLines(objSettings.strDOHotListPathFile, {"ID,HOTLIST", "5,Summer Specials"})
        File.WriteAllLines(Path.Combine(objSettings.strDACOfficePath, "HL5.CSV"), {"WHSE,CAT,SC,PC,BRAND,PH,ITEMNO,ITEM", "1,10,10100,100,ACME,1000,000101,APPLES", "1,20,20100,100,ACME,1000,000201,SOAP"})
        File.WriteAllLines(objSettings.strDOVoidsPathFile, {"MFG,PROGRAM,NUM,QUAL,PRODUCT,UPC,SKU,CHAIN,STORE,NAME,ADDRESS,CITY,STATE,ZIP,REP",
            "ACME,Spring Void,P1,Buy 2,Pears,012345678905,102,CH1," & CustNum & ",Test Store,1 Main St,Springfield,IL,62701,Rep A"})

        Dim objHost As New clsSELTAVOHostServer
        objHost.ImportCustomerFileNoDL()
        objHost.ImportItemFileNoDL()
        objHost.ImportClassFileNoDL()
        Assert.True(objSettings.objCustHistory.LoadCustHistoryFromFile2(), objSettings.objCustHistory.strError)
        Assert.True(objSettings.objHotList.ClearHotListTable() AndAlso objSettings.objHotList.LoadHotListFromFile(), objSettings.objHotList.strError)
        Assert.True(objSettings.objVoids.ClearVoidsTable() AndAlso objSettings.objVoids.LoadVoidsFromFile(), objSettings.objVoids.strError)
        Return Sub()
                   objSettings.intModeIndex = intMode
                   objSettings.strSlsmnNo = strSlsmn
                   objSettings.blnDACOffice = blnOffice
                   objSettings.blnVoidsReport = blnVoids
                   objSettings.blnDACClasses = blnClasses
               End Sub
    End Function

    ''' <summary>
    ''' Opens a new order the way the main screen's New button does, picks the test customer in
    ''' its customer list, turns to the History tab, runs pDrive on it and closes it. A screen of
    ''' type T that it opens with ShowDialog goes to pOnDialog and is closed after it, as are other
    ''' screens (the keypad). Each form is driven under an answerer of its own, as a busy timer
    ''' does not tick again, and message boxes are answered Yes. Values are gathered in the
    ''' callbacks and asserted afterwards. Returns the message texts.
    ''' </summary>
    Private Shared Function WithOrderScreen(Of T As Form)(ByVal pDrive As Action(Of frmLANTAZOOrderEdit), ByVal pOnDialog As Action(Of T)) As List(Of String)
        objSettings.objSelOrder = New clsSQLOrder
        Dim frm As New frmLANTAZOOrderEdit
        Dim exDrive As Exception = Nothing
        Dim lstTexts As New List(Of String)
        Dim OnForm As Func(Of Form, Boolean) = Nothing
        OnForm = Function(f)
                     Using ans As New ModalAnswerer(OnForm, DialogResult.Yes)
                         Try
                             If f Is frm Then
                                 frm.cboCustomer.SelectedIndex = frm.cboCustomer.FindString("HISTORY TEST CUSTOMER")
                                 frm.TabControl1.SelectedTab = frm.TabPage4
                                 Application.DoEvents()
                                 pDrive(frm)
                             ElseIf TypeOf f Is T Then
                                 pOnDialog(f)
                             End If
                         Catch ex As Exception
                             exDrive = ex
                         End Try
                         lstTexts.AddRange(ans.Texts)
                     End Using
                     f.Close()
                     Return True
                 End Function
        Using ans As New ModalAnswerer(OnForm, DialogResult.Yes)
            frm.Dialog_Load_New()
            lstTexts.AddRange(ans.Texts)
        End Using
        If exDrive IsNot Nothing Then Throw New Exception(exDrive.ToString)
        Return lstTexts
    End Function

    ''' Raises a grid event (CellClick, CellDoubleClick, ColumnHeaderMouseClick) on a cell as a
    ''' mouse click would.
    Private Shared Sub Raise(ByVal dg As DataGridView, ByVal strEvent As String, ByVal strCol As String, ByVal intRow As Integer)
        Dim intCol As Integer = dg.Columns(strCol).Index
        Dim e As EventArgs = New DataGridViewCellEventArgs(intCol, intRow)
        If strEvent = "ColumnHeaderMouseClick" Then e = New DataGridViewCellMouseEventArgs(intCol, intRow, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        GetType(DataGridView).GetMethod("On" & strEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(dg, {e})
        Application.DoEvents()
    End Sub

    Private Shared Function RowOf(ByVal dg As DataGridView, ByVal strCol As String, ByVal strValue As String) As Integer
        Return dg.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(strCol).Value) = strValue).Index
    End Function

    ''' Quantity and unit of the item's lines on the current order, e.g. "2/0", joined by "+".
    Private Shared Function OrderLine(ByVal strItem As String) As String
        Return "" & DbScalar("select group_concat(Qty || '/' || Unit, '+') from OrderLines where OrderID = " & objSettings.objSelOrder.intOrderID & " and ItemNum = '" & strItem & "'")
    End Function

    ''' The product search lists the chosen category's items; Qty clicks add, a double-click takes
    ''' one off and a Unit click steps to the next sellable unit, and the order screen follows.
    <Fact>
    Public Sub ProductSearchWorksTheOrderThroughItsGrid()
        Dim restore = ImportData()
        Dim strItems As String = "", strLine As String = "", intOrderRows As Integer = -1
        Try
            WithOrderScreen(Sub(frm)
                                frm.btnShowCat.PerformClick()
                                frm.cboCategories.SelectedIndex = frm.cboCategories.FindString("10:")
                                frm.btnProductSearch.PerformClick()
                                intOrderRows = frm.dgLines.RowCount
                            End Sub,
                            Sub(frmH As frmLANTAZOProductSearch)
                                Dim dg As DataGridView = frmH.dg
                                strItems = String.Join(",", dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ItemNum").Value))
                                Raise(dg, "CellClick", "Qty", RowOf(dg, "ItemNum", "000101"))
                                Raise(dg, "CellClick", "Qty", RowOf(dg, "ItemNum", "000101"))
                                Raise(dg, "CellClick", "Qty", RowOf(dg, "ItemNum", "000101"))
                                Raise(dg, "CellDoubleClick", "Qty", RowOf(dg, "ItemNum", "000101"))
                                Raise(dg, "CellClick", "Unit", RowOf(dg, "ItemNum", "000101"))
                                strLine = OrderLine("000101")
                            End Sub)
        Finally
            restore()
        End Try
        Assert.Equal("000101,000102", strItems)
        Assert.Equal("1/3", strLine)
        Assert.Equal(1, intOrderRows)
    End Sub

    ''' The customer history opens on the order screen's category with its subcategories; a Qty
    ''' click adds a line in the history row's unit, and a subcategory narrows the rows.
    <Fact>
    Public Sub CustomerHistoryAddsInTheRowsUnit()
        Dim restore = ImportData()
        Dim strFilter As String = "", intSubs As Integer, intRows As Integer, intRowsSub As Integer, strLine As String = ""
        Try
            WithOrderScreen(Sub(frm)
                                frm.chkUseNewCustHist.Checked = False
                                frm.btnShowCat.PerformClick()
                                frm.cboCategories.SelectedIndex = frm.cboCategories.FindString("10:")
                                frm.btnCustHistory.PerformClick()
                            End Sub,
                            Sub(frmH As frmLANTAZOCustHistory)
                                strFilter = frmH.cboFilter1.Text
                                intSubs = frmH.cboFilter2.Items.Count
                                intRows = frmH.dg.RowCount
                                Raise(frmH.dg, "CellClick", "Qty", RowOf(frmH.dg, "ItemNo", "000102"))
                                Raise(frmH.dg, "CellClick", "Qty", RowOf(frmH.dg, "ItemNo", "000102"))
                                Raise(frmH.dg, "CellClick", "Qty", RowOf(frmH.dg, "ItemNo", "000102"))
                                Raise(frmH.dg, "CellDoubleClick", "Qty", RowOf(frmH.dg, "ItemNo", "000102"))
                                frmH.cboFilter2.SelectedIndex = frmH.cboFilter2.FindString("10200:")
                                intRowsSub = frmH.dg.RowCount
                                strLine = OrderLine("000102")
                            End Sub)
        Finally
            restore()
        End Try
        Assert.Equal("10:PRODUCE", strFilter)
        Assert.Equal(2, intSubs)
        Assert.Equal(2, intRows)
        Assert.Equal(1, intRowsSub)
        Assert.Equal("1/1", strLine)
    End Sub

    ''' The second customer history shows every history row for the order's warehouse with its
    ''' last purchase; a unit's Qty adds a line in that unit, and a unit not sold is refused.
    <Fact>
    Public Sub CustomerHistory2AddsPerUnit()
        Dim restore = ImportData()
        Dim intRows As Integer, strLastPurch As String = "", strMessage As String = "", strLine As String = ""
        Try
            WithOrderScreen(Sub(frm)
                                frm.chkUseNewCustHist.Checked = True
                                frm.btnShowAll.PerformClick()
                                frm.btnCustHistory.PerformClick()
                            End Sub,
                            Sub(frmH As frmLANTAZOCustHistory2)
                                intRows = frmH.dg.RowCount
                                Dim intRow As Integer = RowOf(frmH.dg, "ItemNum", "000101")
                                strLastPurch = frmH.dg("LastPurch", intRow).Value
                                Raise(frmH.dg, "CellClick", "U3Qty", intRow)
                                Raise(frmH.dg, "CellClick", "U2Qty", intRow)
                                strMessage = frmH.lblMessage.Text
                                strLine = OrderLine("000101")
                            End Sub)
        Finally
            restore()
        End Try
        Assert.Equal(3, intRows)
        Assert.Equal("01/15/2024", strLastPurch)
        Assert.Equal("Error : Unit 2 is not sold", strMessage)
        Assert.Equal("1/3", strLine)
    End Sub

    ''' The device history shows the customer's sent orders per entry date for the chosen
    ''' category; clicking that date's header copies its quantities into the order and sorts by
    ''' them, and a Qty click then adds one to the row clicked. Min, Max and Avg fill Qty from each
    ''' item's lowest, highest and average quantity over the dates. Prev on the second category
    ''' shows the first.
    <Fact>
    Public Sub DeviceHistoryCopiesADateOrTheAverageIntoTheOrder()
        Dim restore = ImportData()
        Dim blnHistory As Boolean, strDate As String = "", strItems As String = "", strApples As String = "", strPears As String = ""
        Dim strStats As String = "", strAvg As String = "", strPrev As String = ""
        Dim lstTexts As List(Of String)
        Try
            ' Two sent orders, the first moved a day back: added, made ready and moved to history
            ' as the send does. Apples are 2 then 4, pears 6 then 2.
            For Each arrQty As Integer() In {({2, 6}), ({4, 2})}
                DbScalar("UPDATE Orders SET EntryDt = date(EntryDt, '-1 day') WHERE status = 2 AND CustNum = '" & CustNum & "'")
                objSettings.objSelOrder = New clsSQLOrder
                objSettings.objSelOrder.strCustNum = CustNum
                Assert.True(objSettings.objSelOrder.SaveOrder())
                objSettings.objSelOrder.objLines.AddItem("000101", arrQty(0), "0")
                objSettings.objSelOrder.objLines.AddItem("000102", arrQty(1), "0")
                objSettings.objSelOrder.objLines.AddItem("000201", 1, "0")
                Dim objOrders As New clsSQLOrders
                objOrders.ReadyToSend(objSettings.objSelOrder.intOrderID)
                objOrders.MoveToHistory(objSettings.objSelOrder.intOrderID)
            Next

            lstTexts = WithOrderScreen(Sub(frm)
                                           blnHistory = frm.btnHistory.Enabled
                                           frm.btnShowCat.PerformClick()
                                           frm.cboCategories.SelectedIndex = frm.cboCategories.FindString("10:")
                                           frm.btnHistory.PerformClick()
                                       End Sub,
                                       Sub(frmH As frmLANTAZODeviceHistory)
                                           Dim dg As DataGridView = frmH.dg
                                           strDate = dg.Columns(32).Name
                                           strItems = String.Join(",", dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ItemNum").Value))
                                           Raise(dg, "ColumnHeaderMouseClick", strDate, -1)
                                           Raise(dg, "CellClick", "Qty", RowOf(dg, "ItemNum", "000101"))
                                           strApples = OrderLine("000101")
                                           strPears = OrderLine("000102")
                                       End Sub)
            ' On a new order each item's lowest, highest and average over the dates, and Avg
            ' copies the averages into the order.
            WithOrderScreen(Sub(frm)
                                frm.btnShowCat.PerformClick()
                                frm.cboCategories.SelectedIndex = frm.cboCategories.FindString("10:")
                                frm.btnHistory.PerformClick()
                            End Sub,
                            Sub(frmH As frmLANTAZODeviceHistory)
                                Dim rw As DataGridViewRow = frmH.dg.Rows(RowOf(frmH.dg, "ItemNum", "000102"))
                                strStats = rw.Cells("MinQty").Value & "|" & rw.Cells("MaxQty").Value & "|" & rw.Cells("AvgQty").Value
                                frmH.btnAvg.PerformClick()
                                strAvg = OrderLine("000101") & "," & OrderLine("000102")
                            End Sub)
            WithOrderScreen(Sub(frm)
                                frm.btnShowCat.PerformClick()
                                frm.cboCategories.SelectedIndex = frm.cboCategories.FindString("20:")
                                frm.btnHistory.PerformClick()
                            End Sub,
                            Sub(frmH As frmLANTAZODeviceHistory)
                                frmH.btnPrev.PerformClick()
                                strPrev = frmH.lblFilter.Text & "|" & String.Join(",", frmH.dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ItemNum").Value))
                            End Sub)
        Finally
            restore()
        End Try
        Assert.True(blnHistory)
        Assert.Equal(Today.ToString("MM/dd/yyyy"), strDate)
        Assert.Contains("Update Qty column with values in the '" & strDate & "' column?", lstTexts(0))
        Assert.Equal("000101,000102", strItems)
        Assert.Equal("5/0", strApples)
        Assert.Equal("2/0", strPears)
        Assert.Equal("2|6|4", strStats)
        Assert.Equal("3/0,4/0", strAvg)
        Assert.StartsWith("10", strPrev)
        Assert.EndsWith("|000101,000102", strPrev)
    End Sub

    ''' The hot list shows the imported list's items for the order's warehouse; a Qty click adds a
    ''' line and a Unit click moves it to the next sellable unit.
    <Fact>
    Public Sub HotListAddsAndChangesUnit()
        Dim restore = ImportData()
        Dim strList As String = "", intRows As Integer, strLine As String = ""
        Try
            WithOrderScreen(Sub(frm)
                                frm.TabControl1.SelectedTab = frm.TabPage3
                                frm.btnHotList.PerformClick()
                            End Sub,
                            Sub(frmH As frmLANTAZOHotList)
                                strList = frmH.cboHotList.Text
                                intRows = frmH.dgItems.RowCount
                                Raise(frmH.dgItems, "CellClick", "Qty", RowOf(frmH.dgItems, "ItemNum", "000201"))
                                Raise(frmH.dgItems, "CellClick", "Unit", RowOf(frmH.dgItems, "ItemNum", "000201"))
                                strLine = OrderLine("000201")
                            End Sub)
        Finally
            restore()
        End Try
        Assert.Equal("5-Summer Specials", strList)
        Assert.Equal(2, intRows)
        Assert.Equal("1/3", strLine)
    End Sub

    ''' The voids report lists the customer's void items; a Qty click adds the item to the order,
    ''' and later Qty clicks raise that line, also after a Unit click has changed its unit.
    <Fact>
    Public Sub VoidsReportAddsAVoidItem()
        Dim restore = ImportData()
        Dim strItems As String = "", strLine As String = "", strTwo As String = "", strUnit As String = "", strGrid As String = ""
        Try
            WithOrderScreen(Sub(frm) frm.btnVoids.PerformClick(),
                            Sub(frmH As frmLANTAZOVoidsReport)
                                Dim dg As DataGridView = frmH.dg
                                strItems = String.Join(",", dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ItemNum").Value))
                                Raise(dg, "CellClick", "Qty", 0)
                                strLine = OrderLine("000102")
                                Raise(dg, "CellClick", "Qty", 0)
                                strTwo = OrderLine("000102")
                                Raise(dg, "CellClick", "Unit", 0)
                                Raise(dg, "CellClick", "Qty", 0)
                                strUnit = OrderLine("000102")
                                strGrid = dg("Qty", 0).Value & "/" & dg("Unit", 0).Value
                            End Sub)
        Finally
            restore()
        End Try
        Assert.Equal("000102", strItems)
        Assert.Equal("1/0", strLine)
        Assert.Equal("2/0", strTwo)
        Assert.Equal("3/3", strUnit)
        Assert.Equal("3/3", strGrid)
    End Sub

    ''' A database made new has CUSTHIST.LastPurch, so the second customer history loads before
    ''' any history import has rebuilt that table.
    <Fact>
    Public Sub NewDatabaseServesTheSecondCustomerHistory()
        Dim fldPath = objSettings.GetType.GetField("mstrDBPathFile", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim strLive As String = fldPath.GetValue(objSettings)
        Dim strNew As String = Path.Combine(Path.GetTempPath, "history-new.db3")
        Try
            File.Delete(strNew)
            fldPath.SetValue(objSettings, strNew)
            Assert.True(objSettings.objDatabase.CreateNewDatabase(), objSettings.objDatabase.strError)
            Assert.True(objSettings.objCustHistory.LoadHistoryV2("Item", False), objSettings.objCustHistory.strError)
        Finally
            fldPath.SetValue(objSettings, strLive)
            ' Reading strConn points the database object back at the live file.
            Dim strConn As String = objSettings.objDatabase.strConn
            File.Delete(strNew)
        End Try
    End Sub
End Class
