''' <summary>
''' The host link: the start screen, the main screen's downloads and sends, the Mode Settings and
''' Host Connection screens, against the FTP server on this machine. The served folder is filled as
''' a distributor would, in the formats the import code reads.
''' </summary>
Public Class HostTests
    Implements IDisposable

    ''' Leaves the settings as a first run has them (no customer or sales rep, no admin login), in
    ''' memory and in the registry, so a later start screen stays on itself.
    Public Sub Dispose() Implements IDisposable.Dispose
        objSettings.strCustNo = "000000"
        objSettings.strSlsmnNo = "None"
        objSettings.strAltSRNos = ""
        objSettings.intModeIndex = 1
        objSettings.blnAdminMode = False
        objSettings.SaveModeSettings()
    End Sub

    ''' Points the settings at the test host as customer 123456 on device A and returns the host's
    ''' DAC folder on disk.
    Private Shared Function UseCustomerHost() As String
        Dim strDAC As String = UseTestHost()
        objSettings.strSlsmnNo = "None"
        objSettings.strCustNo = "123456"
        objSettings.strCorpCustNos = "000000"
        objSettings.strAltSRNos = ""
        objSettings.intModeIndex = 1
        objSettings.intDeviceIndex = 1
        objSettings.strRCVCode = "100"
        objSettings.blnZipDACFiles = False
        objSettings.blnZipDOFiles = False
        objSettings.blnDACClasses = False
        objSettings.blnDACOffice = False
        objSettings.blnShowPricing = False
        objSettings.blnAutoUpdateFiles = False
        objSettings.strCatsToExclude = ""
        Return strDAC
    End Function

    ''' One fixed-width record: each value padded (or cut) to the width the import code reads.
    Private Shared Function Fixed(ByVal pstrWidths As String, ByVal ParamArray pstrValues() As String) As String
        Dim strLine As String = ""
        Dim arrWidths() As String = pstrWidths.Split(","c)
        For i As Integer = 0 To arrWidths.Length - 1
            Dim strValue As String = If(i < pstrValues.Length, pstrValues(i), "")
            strLine &= strValue.PadRight(CInt(arrWidths(i))).Substring(0, CInt(arrWidths(i)))
        Next
        Return strLine
    End Function

    Private Shared Function CustomerLine(ByVal pstrNum As String, ByVal pstrName As String) As String
        Return Fixed(strCDTColumnLengths, "CU", pstrNum, pstrName, "1 Main St", "Springfield", "IL", "01", "000042")
    End Function

    ''' An item record (type IB), warehouse 01, in category 10.
    Private Shared Function ItemLine(ByVal pstrItem As String, ByVal pstrName As String) As String
        Return Fixed(strIDTColumnLengths, "IB", "01", pstrItem, pstrName, "EA", "CS", "", "", "1", "1", "", "", "1", "12", "", "",
                     "", "", "", "", "", "N", "", "10", "1", "", "", "A", "1", "", "10", "100", "1000", "ACME", "20")
    End Function

    ''' The host's DEVICES folder holds this device's file once the distributor has set it up.
    Private Shared Function WriteDeviceFile(ByVal pstrDAC As String) As String
        Dim strFile As String = Path.Combine(pstrDAC, "DEVICES", "C123456A.DAT")
        File.WriteAllText(strFile, "Device Code Data File" & vbCrLf)
        Return strFile
    End Function

    Private Shared Function Count(ByVal pstrSQL As String) As Long
        Return CLng(DbScalar(pstrSQL))
    End Function

    Private Shared Function NewMain() As frmDEPmain
        Dim frm As New frmDEPmain
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

#Region "Start screen"

    ''' Connect on the start screen is a licence check: with the FTP component refusing its code,
    ''' the refusal is shown and the screen stays as it was.
    <Fact>
    Public Sub ConnectIsRefusedByTheLicenceCheck()
        Dim blnUnlocked As Boolean = Chilkat.Ftp2.TestUnlocked
        Dim strKey As String = objSettings.strLicenseKey
        Try
            Chilkat.Ftp2.TestUnlocked = False
            objSettings.strCustNo = "000000"
            Using frm As New frmLANTAZOInitialSettings
                frm.Show()
                Application.DoEvents()
                frm.txtAuthAccount.Text = "1234567"
                frm.txtAuthPassword.Text = "secret"
                Using ans As New ModalAnswerer(DialogResult.OK)
                    frm.btnAuthorize.PerformClick()
                    Assert.Single(ans.Texts)
                    Assert.Contains("invalid license key", ans.Texts(0))
                End Using
                Assert.False(frm.grpHost.Enabled)
                Assert.False(frm.grpMode.Enabled)
                Assert.Equal(strKey, objSettings.strLicenseKey)
            End Using
        Finally
            Chilkat.Ftp2.TestUnlocked = blnUnlocked
        End Try
    End Sub

    ''' Behind the licence (as after Connect): Test reaches the host, Activate writes the activation
    ''' note into the host's device file, Initialize reads Customer.INI from DEVICES, and Save keeps
    ''' the settings and opens the main screen.
    <Fact>
    Public Sub StartScreenTestsActivatesInitializesAndSaves()
        Dim strDAC As String = UseCustomerHost()
        Dim strDevice As String = WriteDeviceFile(strDAC)
        File.WriteAllLines(Path.Combine(strDAC, "DEVICES", "Customer.INI"), {"[Mode Settings]", "ShowPricing^True"})
        objSettings.strCustNo = "000000"
        Dim blnMainOpened As Boolean = False
        Using frm As New frmLANTAZOInitialSettings
            frm.Show()
            Application.DoEvents()
            frm.grpHost.Enabled = True
            frm.txtFTPSite.Text = "127.0.0.1"
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnTest.PerformClick()
                Assert.Contains("Host Connection Successful", ans.Texts.Last)
                frm.txtCustNo.Text = "123456"
                frm.btnActivate.PerformClick()
                Assert.Contains("Activation Successful", ans.Texts.Last)
                Assert.Contains("Activated on", File.ReadAllText(strDevice))
                frm.btnInitialize.PerformClick()
                Assert.Contains("Initialization Successful", ans.Texts.Last)
                Assert.True(objSettings.blnShowPricing)
            End Using
            Using ans As New ModalAnswerer(Function(f)
                                               If TypeOf f IsNot frmDEPmain Then Return False
                                               blnMainOpened = True
                                               f.Close()
                                               Return True
                                           End Function, DialogResult.OK)
                frm.OK_Button.PerformClick()
            End Using
        End Using
        Assert.True(blnMainOpened)
        objSettings.strCustNo = ""
        objSettings.strHostFTPSite = ""
        Assert.True(objSettings.LoadModeSettings())
        Assert.True(objSettings.LoadHostSettings())
        Assert.Equal("123456", objSettings.strCustNo)
        Assert.Equal("127.0.0.1", objSettings.strHostFTPSite)
    End Sub

#End Region

#Region "Main screen"

    ''' Verify Connection shows the host as online.
    <Fact>
    Public Sub VerifyConnectionShowsTheHostOnline()
        UseCustomerHost()
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnTestCnn.PerformClick()
                Assert.Empty(ans.Texts)
            End Using
            Assert.True(frm.picCnnOnline.Visible)
            Assert.False(frm.picCnnOffline.Visible)
        End Using
    End Sub

    ''' A refused login shows the host server's reason and the offline picture.
    <Fact>
    Public Sub VerifyConnectionShowsWhyTheHostRefused()
        UseCustomerHost()
        objSettings.strHostPassword = "wrong"
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnTestCnn.PerformClick()
                Assert.NotEmpty(ans.Texts)
                Assert.Contains("Connection failed", ans.Texts(0))
            End Using
            Assert.True(frm.picCnnOffline.Visible)
        End Using
    End Sub

    ''' Update Customers downloads CUSTS.DAT from OUT, imports this customer's record and shows the
    ''' file's date.
    <Fact>
    Public Sub UpdateCustomersImportsTheCustomerFile()
        Dim strDAC As String = UseCustomerHost()
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "CUSTS.DAT"), {CustomerLine("654321", "Other Store"), CustomerLine("123456", "Corner Store")})
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnCustUpdate.PerformClick()
                Assert.Empty(ans.Texts)
            End Using
            Assert.Equal("Corner Store", CStr(DbScalar("SELECT Customer FROM CUSTS WHERE Num = '123456'")))
            Assert.Equal(1L, Count("SELECT count(*) FROM CUSTS"))
            Assert.NotEqual("Never", frm.lblCustDate.Text)
        End Using
    End Sub

    ''' A file missing on the host shows the download's reason, not an empty message.
    <Fact>
    Public Sub UpdateCustomersShowsWhyTheDownloadFailed()
        Dim strDAC As String = UseCustomerHost()
        File.Delete(Path.Combine(strDAC, "OUT", "CUSTS.DAT"))
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnCustUpdate.PerformClick()
                Assert.Single(ans.Texts)
                Assert.Contains("GetFile", ans.Texts(0))
            End Using
        End Using
    End Sub

    ''' Update UPCs downloads SCANS.DAT and imports its scan codes.
    <Fact>
    Public Sub UpdateUPCsImportsTheScanFile()
        Dim strDAC As String = UseCustomerHost()
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "SCANS.DAT"), {Fixed(strSDTColumnLengths, "012345678905", "123456", "1", "20250101", "001", "A"),
                                                                     Fixed(strSDTColumnLengths, "012345678912", "123457", "2", "20250101", "001", "A")})
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnScanUpdate.PerformClick()
                Assert.Empty(ans.Texts)
            End Using
            Assert.Equal(2L, Count("SELECT count(*) FROM SCANS"))
            Assert.Equal("123456", CStr(DbScalar("SELECT ItemNum FROM SCANS WHERE trim(UPC) = '012345678905'")))
            Assert.Equal("2", frm.lblScanCnt.Text)
        End Using
    End Sub

    ''' Update Products downloads CLASSES.DAT (classes on) and ITEMS.DAT and imports both, brand
    ''' names included, leaving out only the categories listed to exclude.
    <Fact>
    Public Sub UpdateProductsImportsClassesAndItems()
        Dim strDAC As String = UseCustomerHost()
        objSettings.blnDACClasses = True
        objSettings.strCatsToExclude = "101,205"
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "CLASSES.DAT"), {Fixed(strCatDTColumnLengths, "", "IC", "", "10", "Hardware"),
                                                                       Fixed(strCatDTColumnLengths, "", "IC", "", "205", "Paint"),
                                                                       Fixed(strBrandDTColumnLengths, "", "BR", "", "ACME", "Acme Tools")})
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "ITEMS.DAT"), {ItemLine("123456", "Snow Shovel"), ItemLine("123457", "Ice Scraper")})
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnItemUpdate.PerformClick()
                Assert.Empty(ans.Texts)
            End Using
            Assert.Equal("Hardware", CStr(DbScalar("SELECT ClsName FROM CLASSES WHERE ClassType = 'IC' AND ClsNum = '10'")))
            Assert.Equal(0L, Count("SELECT count(*) FROM CLASSES WHERE ClsNum = '205'"))
            Assert.Equal("Acme Tools", CStr(DbScalar("SELECT ClsName FROM CLASSES WHERE ClassType = 'BR' AND ClsNum = 'ACME'")))
            Assert.Equal(2L, Count("SELECT count(*) FROM ITEMS"))
            Assert.Equal("Snow Shovel", CStr(DbScalar("SELECT Item FROM ITEMS WHERE ItemNum = '123456'")))
            Assert.Equal("2", frm.lblItemCnt.Text)
        End Using
    End Sub

    ''' Update Pricing for a sales rep takes the zipped price file and the alternate rep's plain one.
    <Fact>
    Public Sub UpdatePricingImportsTheZippedAndAlternatePriceFiles()
        Dim strDAC As String = UseCustomerHost()
        objSettings.strSlsmnNo = "42"
        objSettings.strAltSRNos = "43"
        objSettings.intModeIndex = 0
        objSettings.blnShowPricing = True
        objSettings.blnZipDACFiles = True
        Dim strZip As String = Path.Combine(strDAC, "OUT", "S42.ZIP")
        File.Delete(strZip)
        Using zip = IO.Compression.ZipFile.Open(strZip, IO.Compression.ZipArchiveMode.Create)
            Using sw As New StreamWriter(zip.CreateEntry("S42.PRC").Open())
                sw.WriteLine("123456,123456,1,12.50,0,0,0,19.99")
                sw.WriteLine("123456,123457,1,3.25,0,0,0,4.99")
            End Using
        End Using
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "S43.PRC"), {"654321,123456,1,11.75,0,0,0,19.99"})
        ' Other tests load prices without recording a price file, which the update would clear.
        Assert.True(objSettings.objDatabase.ClearPrices())
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnPriceUpdate.PerformClick()
                Assert.Empty(ans.Texts)
            End Using
            Assert.Equal(3L, Count("SELECT count(*) FROM PRICE"))
            Assert.Equal(11.75, CDbl(DbScalar("SELECT U1Price FROM PRICE WHERE CustNum = '654321'")))
            Assert.Equal("2/1", frm.lblPriceCnt.Text)
        End Using
    End Sub

    ''' Update All loads every DAT file in turn and then shows what each import did.
    <Fact>
    Public Sub UpdateAllLoadsEveryFileAndShowsTheLog()
        Dim strDAC As String = UseCustomerHost()
        objSettings.blnShowPricing = True
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "CUSTS.DAT"), {CustomerLine("123456", "Corner Store")})
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "SCANS.DAT"), {Fixed(strSDTColumnLengths, "012345678905", "123456", "1", "20250101", "001", "A")})
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "ITEMS.DAT"), {ItemLine("123456", "Snow Shovel")})
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "C123456.PRC"), {"123456,123456,1,12.50,0,0,0,19.99"})
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.chkExcludePricing.Checked = False
                frm.btnUpdateAll.PerformClick()
                Assert.Single(ans.Texts)
                Assert.Contains("Downloaded customer file.", ans.Texts(0))
                Assert.Contains("Downloaded Scan file.", ans.Texts(0))
                Assert.Contains("Downloaded Item file.", ans.Texts(0))
                Assert.Contains("Downloaded Price file.", ans.Texts(0))
            End Using
            Assert.Equal(1L, Count("SELECT count(*) FROM CUSTS"))
            Assert.Equal(1L, Count("SELECT count(*) FROM SCANS"))
            Assert.Equal(1L, Count("SELECT count(*) FROM ITEMS"))
            Assert.Equal(12.5, CDbl(DbScalar("SELECT U1Price FROM PRICE WHERE CustNum = '123456' AND ItemNum = '123456'")))
        End Using
    End Sub

    ''' The DO files of this customer on the host, under DACOFF.
    Private Shared Sub WriteDOFiles(ByVal pstrDAC As String)
        Dim strDO As String = Path.Combine(pstrDAC, "DACOFF")
        Directory.CreateDirectory(Path.Combine(strDO, "C123456"))
        File.WriteAllText(Path.Combine(strDO, "DOOG.PDF"), "%PDF-1.4" & vbLf & "order guide" & vbLf)
        File.WriteAllLines(Path.Combine(strDO, "HOTLST.CSV"), {"ID,HotList", "7001,Winter Best"})
        File.WriteAllLines(Path.Combine(strDO, "HL7001.CSV"), {"WHSE,CATNO,SCNO,PCNO,BRAND,PHNO,ITEMNO,ITEM", "01,10,100,1000,ACME,20,123456,Snow Shovel"})
        File.WriteAllLines(Path.Combine(strDO, "VOIDS.CSV"), {"MFG,PROGRAM,NUM,QUAL,PRODUCT,UPC,SKU,CHAIN,STORE,NAME,ADDRESS,CITY,ST,ZIP,REP",
                                                             "ACME,Winter,7,Any,Shovel,012345678905,123456,9,12,Corner Store,1 Main St,Springfield,IL,62701,000042"})
        File.WriteAllLines(Path.Combine(strDO, "C123456", "C000777.OSH"), {"WHSE,CAT,SC,PC,BRAND,PH,ITEMNO,ITEM,SSU,UNIT,SELL,YTD,TOTINV,MIN,MAX,AVG",
                                                                          "01,10,100,1000,ACME,20,123456,Snow Shovel,1,1,Y,12,3,1,4,2"})
        File.WriteAllLines(Path.Combine(strDO, "C123456", "C123456.DOR"), {"000777 Corner Store", "000778 Other Store"})
    End Sub

    ''' Update DO downloads the order guide, the hot lists, this customer's history and the voids
    ''' from DACOFF and imports them.
    <Fact>
    Public Sub UpdateDOLoadsTheOfficeFiles()
        Dim strDAC As String = UseCustomerHost()
        File.WriteAllLines(Path.Combine(strDAC, "OUT", "ITEMS.DAT"), {ItemLine("123456", "Snow Shovel")})
        WriteDOFiles(strDAC)
        objSettings.blnDACOffice = True
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnItemUpdate.PerformClick()
                frm.btnDOUpdate.PerformClick()
                Assert.Empty(ans.Texts)
            End Using
            Assert.True(File.Exists(objSettings.strDOOGPathFile))
            Assert.Equal(1L, Count("SELECT count(*) FROM HotListItems WHERE ID = '7001' AND ItemNo = '123456'"))
            Assert.Equal(1L, Count("SELECT count(*) FROM CustHist WHERE CustNum = '000777' AND ItemNo = '123456'"))
            Assert.Equal(1L, Count("SELECT count(*) FROM Voids WHERE SKU = '123456'"))
            Assert.Equal("2", frm.lblDOCnt.Text)
        End Using
    End Sub

    ''' With no DACOFF folder on the host, Update DO shows the download log with the reason.
    <Fact>
    Public Sub UpdateDOShowsTheDownloadLogOnFailure()
        Dim strDAC As String = UseCustomerHost()
        objSettings.blnDACOffice = True
        Directory.Delete(Path.Combine(strDAC, "DACOFF"), True)
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnDOUpdate.PerformClick()
                Assert.Single(ans.Texts)
                Assert.Contains("Couldn't Change to Remote Directory", ans.Texts(0))
            End Using
        End Using
    End Sub

    ''' Send All Checked writes the ready orders into the RCV file, uploads it to IN and moves the
    ''' orders to history.
    <Fact>
    Public Sub SendAllCheckedUploadsTheOrdersAndMovesThemToHistory()
        Dim strDAC As String = UseCustomerHost()
        WriteDeviceFile(strDAC)
        Dim strRCV As String = Path.Combine(strDAC, "IN", "C123456A.100")
        File.Delete(strRCV)
        objSettings.objSelOrder = New clsSQLOrder
        objSettings.objSelOrder.strCustNum = "123456"
        Assert.True(objSettings.objSelOrder.SaveOrder())
        Dim intOrderID As Integer = objSettings.objSelOrder.intOrderID
        Assert.True(objSettings.objSelOrder.objLines.AddItem("123456", 3, "1"))
        Assert.True(New clsSQLOrders().ReadyToSend(intOrderID))
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnExport.PerformClick()
                Assert.Contains("Orders send successfully", ans.Texts.Last)
            End Using
        End Using
        Dim arrLines() As String = File.ReadAllLines(strRCV)
        Assert.StartsWith("H", arrLines(0))
        Assert.Contains("123456", arrLines(0))
        Assert.StartsWith("I123456", arrLines(1))
        Assert.Contains("003+", arrLines(1))
        Assert.Equal(2L, Count("SELECT status FROM ORDERS WHERE OrderID = " & intOrderID))
        Assert.Equal("101", objSettings.strRCVCode)
    End Sub

    ''' A send the host refuses, or with no IN folder on the host, shows the host's reason and leaves
    ''' the order among the current ones.
    <Fact>
    Public Sub SendAllCheckedShowsWhyTheHostRefused()
        Dim strDAC As String = UseCustomerHost()
        WriteDeviceFile(strDAC)
        objSettings.objSelOrder = New clsSQLOrder
        objSettings.objSelOrder.strCustNum = "123456"
        Assert.True(objSettings.objSelOrder.SaveOrder())
        Dim intOrderID As Integer = objSettings.objSelOrder.intOrderID
        Assert.True(objSettings.objSelOrder.objLines.AddItem("123456", 1, "1"))
        Assert.True(New clsSQLOrders().ReadyToSend(intOrderID))
        ' A folder where the order file should go makes the host refuse the upload.
        Dim strBlock As String = Path.Combine(strDAC, "IN", objSettings.strRCVFilename)
        Directory.CreateDirectory(strBlock)
        Try
            Using frm As frmDEPmain = NewMain()
                Using ans As New ModalAnswerer(DialogResult.OK)
                    frm.btnExport.PerformClick()
                    Assert.Contains("Could not send file. Could not send file : PutFile", ans.Texts.Last)
                End Using
            End Using
            Assert.NotEqual(2L, Count("SELECT status FROM ORDERS WHERE OrderID = " & intOrderID))
        Finally
            Directory.Delete(strBlock)
        End Try
        Directory.Delete(Path.Combine(strDAC, "IN"), True)
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnExport.PerformClick()
                Assert.Contains("Could not send file.", ans.Texts.Last)
            End Using
        End Using
        Assert.NotEqual(2L, Count("SELECT status FROM ORDERS WHERE OrderID = " & intOrderID))
        Assert.False(File.Exists(Path.Combine(strDAC, objSettings.strRCVFilename)))
    End Sub

#End Region

#Region "Mode Settings and Host Connection screens"

    ''' Mode Settings opens read-only, with each distribution type listed; Edit asks for the
    ''' administrator login, Cancel puts back the saved settings, and Save keeps the change (a
    ''' customer install stays in customer mode) and returns to view.
    <Fact>
    Public Sub ModeSettingsEditsThroughTheLoginCancelsAndSaves()
        UseCustomerHost()
        objSettings.strAuthUser = "admin"
        objSettings.strAuthPass = "pw"
        objSettings.SaveModeSettings()
        Using frm As New frmLANTAZOMode
            frm.Show()
            Application.DoEvents()
            Assert.Equal("123456", frm.txtCustNo.Text)
            Assert.Equal({"CALRODOR-CALRODOR User", "SL-SupplyLogic User"}, frm.cboDistType.Items.Cast(Of String))
            Assert.False(frm.btnSave.Enabled)
            Using ans As New ModalAnswerer(Function(f)
                                               Dim fLogin = TryCast(f, frmLANTAZOLogin)
                                               If fLogin Is Nothing Then Return False
                                               fLogin.txtUser.Text = "admin"
                                               fLogin.txtPass.Text = "pw"
                                               fLogin.btnOK.PerformClick()
                                               Return True
                                           End Function, DialogResult.OK)
                frm.btnEdit.PerformClick()
                frm.txtCustNo.Text = "654321"
                frm.cboDevice.SelectedIndex = 2
                frm.btnCancel.PerformClick()
                Assert.Equal({"123456", "123456"}, {objSettings.strCustNo, frm.txtCustNo.Text})
                Assert.Equal(1, objSettings.intDeviceIndex)
                frm.btnEdit.PerformClick()
                Assert.True(frm.btnSave.Enabled)
                frm.nudSeq.Value = 250
                frm.btnSave.PerformClick()
                Assert.Empty(ans.Texts)
            End Using
            Assert.False(frm.btnSave.Enabled)
        End Using
        objSettings.strRCVCode = "100"
        Assert.True(objSettings.LoadModeSettings())
        Assert.Equal("250", objSettings.strRCVCode)
        Assert.Equal(1, objSettings.intModeIndex)
    End Sub

    ''' Test sends a note in the host's device file; Activate activates, initializes from the host
    ''' and reloads the screen, and the reloaded Functionality checkboxes reach their handlers.
    <Fact>
    Public Sub ModeSettingsTestsAndActivates()
        Dim strDAC As String = UseCustomerHost()
        Dim strDevice As String = WriteDeviceFile(strDAC)
        File.WriteAllLines(Path.Combine(strDAC, "DEVICES", "Customer.INI"), {"[Mode Settings]", "Credits^True"})
        objSettings.blnAllowCR = False
        objSettings.SaveModeSettings()
        Using frm As New frmLANTAZOMode
            frm.Show()
            Application.DoEvents()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnTest.PerformClick()
                Assert.Contains("Test file sent.", ans.Texts.Last)
                Assert.Contains("Test file sent on", File.ReadAllText(strDevice))
                objSettings.blnOrderTypesChanged = False
                frm.btnActivate.PerformClick()
                Assert.Contains("Account activated and settings initialized.", ans.Texts.Last)
            End Using
            Assert.Contains("Activated on", File.ReadAllText(strDevice))
            Assert.True(frm.chkAllowedCR.Checked)
            Assert.True(objSettings.blnOrderTypesChanged)
        End Using
    End Sub

    ''' Maintenance > Host Connect opens the host settings, and Save keeps them.
    <Fact>
    Public Sub HostConnectEditsAndSavesTheHostSettings()
        UseCustomerHost()
        Dim blnOpened As Boolean = False
        Using frm As frmDEPmain = NewMain()
            Using ans As New ModalAnswerer(Function(f)
                                               Dim fHost = TryCast(f, frmLANTAZOHost)
                                               If fHost Is Nothing Then Return False
                                               blnOpened = True
                                               Assert.Equal("127.0.0.1", fHost.txtFTPSite.Text)
                                               Assert.Equal("dac", fHost.txtUser.Text)
                                               fHost.txtTimeout.Text = "15000"
                                               fHost.btnSave.PerformClick()
                                               Return True
                                           End Function, DialogResult.OK)
                frm.HostConnectToolStripMenuItem.PerformClick()
            End Using
        End Using
        Assert.True(blnOpened)
        objSettings.strHostCnnTimeout = "10000"
        Assert.True(objSettings.LoadHostSettings())
        Assert.Equal("15000", objSettings.strHostCnnTimeout)
    End Sub

    ''' The Host Connection screen's test buttons run the host server's tests on the host.
    <Fact>
    Public Sub HostConnectRunsTheHostTests()
        Dim strDAC As String = UseCustomerHost()
        WriteDeviceFile(strDAC)
        File.Delete(objSettings.strRCVDataPathFile)
        File.Delete(Path.Combine(strDAC, "COPY", "Test.DAT"))
        File.Delete(Path.Combine(strDAC, "COPY", "C123456A.DAT"))
        Using frm As New frmLANTAZOHost
            frm.Show()
            Application.DoEvents()
            Using ans As New ModalAnswerer(DialogResult.OK)
                frm.btnTestCnn.PerformClick()
                Assert.Contains("Connection success", ans.Texts.Last)
                frm.btnTestUpload.PerformClick()
                Assert.Contains("Test file was sent.", ans.Texts.Last)
                frm.btnTestDownload.PerformClick()
                Assert.Contains("Test file was downloaded.", ans.Texts.Last)
                frm.btnTestRCV.PerformClick()
                Assert.Contains("Device Code test successful", ans.Texts.Last)
                ' A failed download shows the FTP reason before the step that failed.
                File.Delete(Path.Combine(strDAC, "DEVICES", objSettings.strRCVDataFilename))
                frm.btnTestDownload.PerformClick()
                Assert.Matches("550.*Could not download test file", ans.Texts.Last.Replace(vbCr, "").Replace(vbLf, " "))
            End Using
        End Using
        Assert.True(File.Exists(Path.Combine(strDAC, "COPY", "Test.DAT")))
        Assert.True(File.Exists(Path.Combine(strDAC, "COPY", "C123456A.DAT")))
    End Sub

#End Region
End Class
