Public Class LabelTests
    ''' Loads the customers 204308 and 100200, the items 001003 and 001004 of sales class 10010,
    ''' their prices and a scan for 001003 through the program's import code, and saves an order
    ''' of both items for 204308 as the selected order. Returns the order's ID.
    Private Shared Function LoadLabelData() As Integer
        Dim db = objSettings.objDatabase
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        File.WriteAllLines(objSettings.strItemPathFile, {
            Fixed(strIDTColumnLength, "IB", "1", "001003", "SNOW SHOVEL", "EA", "CS", "", "", "1", "1", "", "", "1", "6", "", "",
                  "036000291452", "012345678905", "", "", "EACH 24IN", "Y", "", "5", "1", "", "", "A", "2", "1", "10", "10010", "10000", "ACME", "20"),
            Fixed(strIDTColumnLength, "IB", "1", "001004", "ICE SCRAPER", "EA", "BX", "", "", "1", "1", "", "", "1", "12", "", "",
                  "", "", "", "", "EACH", "N", "", "9", "1", "", "", "A", "1", "9", "10", "10010", "10000", "ACME", "20")})
        File.WriteAllLines(objSettings.strCustomerPathFile, {
            Fixed(strCDTColumnLength, "CU", "204308", "CORNER HARDWARE", "1 MAIN ST", "SPRINGFIELD", "IL", "", "7"),
            Fixed(strCDTColumnLength, "CU", "100200", "ABBOTT FEED", "9 MILL RD", "SPRINGFIELD", "IL", "", "7")})
        File.WriteAllLines(objSettings.strClassPathFile, {Fixed(strSCDTColumnLength, "", "SC", "", "10010", "SNOW TOOLS")})
        File.WriteAllLines(objSettings.strScanPathFile, {Fixed(strSDTColumnLength, "036000291452", "001003", "1", "20240101", "001", "A")})
        File.WriteAllLines(objSettings.strPricePathFile, {"204308,001003,2,1.25,29.50,0,0,2.49", "204308,001004,1,0.40,4.50,0,0,0.79", "100200,001004,1,0.40,4.50,0,0,0.79"})
        Assert.True(db.ClearItems() AndAlso db.LoadItemsFromFile(objSettings.strItemPathFile))
        Dim intMode = objSettings.intModeIndex
        objSettings.intModeIndex = 0 ' every customer of the file, as in salesman mode
        Try
            Assert.True(db.ClearCustomers() AndAlso db.LoadCustomersFromFile(objSettings.strCustomerPathFile))
        Finally
            objSettings.intModeIndex = intMode
        End Try
        Assert.True(db.ClearClasses() AndAlso db.LoadClassesFromFile(objSettings.strClassPathFile))
        Assert.True(db.ClearScans() AndAlso db.LoadScansFromFile(objSettings.strScanPathFile))
        Assert.True(db.ClearPrices() AndAlso db.LoadPricesFromFile(objSettings.strPricePathFile))
        objSettings.objSelOrder = New clsSQLOrder
        objSettings.objSelOrder.strCustNum = "204308"
        Assert.True(objSettings.objSelOrder.SaveOrder())
        Assert.True(objSettings.objSelOrder.objLines.AddItem("001003", 2, "1"))
        Assert.True(objSettings.objSelOrder.objLines.AddItem("001004", 1, "2"))
        Return objSettings.objSelOrder.intOrderID
    End Function

    Private Shared Function Fixed(ByVal pstrWidths() As String, ByVal ParamArray pstrValues() As String) As String
        Return String.Concat(pstrValues.Select(Function(v, i) v.PadRight(CInt(pstrWidths(i)))))
    End Function

    ''' The output of a poppler tool for a PDF: pdftotext (to standard output), pdfinfo or
    ''' pdfimages (its list).
    Private Shared Function Poppler(ByVal pstrTool As String, ByVal pstrFile As String) As String
        Dim psi As New ProcessStartInfo(pstrTool, If(pstrTool = "pdfimages", "-list ", "") & """" & pstrFile & """" & If(pstrTool = "pdftotext", " -", "")) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim s = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function

    Private Shared Function PdfPages(ByVal pstrFile As String) As Integer
        Return CInt(Text.RegularExpressions.Regex.Match(Poppler("pdfinfo", pstrFile), "Pages:\s+(\d+)").Groups(1).Value)
    End Function

    ''' Maintenance > Labels opens at its designed size: the seeded versions fill the list, the
    ''' first customer's orders and the lines of the first are listed, the chosen version and its
    ''' sheet are previewed, the customer's order is chosen and OK writes the labels of its lines.
    <Fact>
    Public Sub LabelsDialogWritesTheOrderLabelsPdf()
        Dim intOrder = LoadLabelData()
        objSettings.objSelOrder = New clsSQLOrder With {.strCustNum = "100200"}
        Assert.True(objSettings.objSelOrder.SaveOrder() AndAlso objSettings.objSelOrder.objLines.AddItem("001004", 3, "1"))
        Dim intFirst = objSettings.objSelOrder.intOrderID
        ' A later order of the customer comes first in its list.
        objSettings.objSelOrder = New clsSQLOrder With {.strCustNum = "204308"}
        Assert.True(objSettings.objSelOrder.SaveOrder() AndAlso objSettings.objSelOrder.objLines.AddItem("001004", 5, "1"))
        Dim strPdf = Path.Combine(objSettings.strRetailLabelsPath, "clsPDFRetailLabels.pdf")
        If File.Exists(strPdf) Then File.Delete(strPdf)
        ' The dialog opens with its default settings.
        File.Delete(Path.Combine(objSettings.strRetailLabelsPath, "xLANTAZOLabels.xml"))
        Using frm As New diaLANTAZOLabels
            frm.Show()
            Application.DoEvents()
            Assert.Equal("", frm.lblMessage.Text)
            ' The designed client size, 962x552, scaled to the font as every screen is.
            Dim szFont = frm.CurrentAutoScaleDimensions
            Assert.Equal(New Drawing.Size(CInt(962 * szFont.Width / 6), CInt(552 * szFont.Height / 13)), frm.ClientSize)
            Assert.Equal({"100200:ABBOTT FEED", intFirst.ToString}, {frm.cboCusts.Text, frm.cboSalesOrder.Text})
            Assert.EndsWith("Lines: 1", frm.lblSOdesc.Text)
            Assert.True(frm.cboVersions.Items.Count > 10)
            Assert.Equal(CLng(frm.cboVersions.Items.Count), CLng(DbScalar("SELECT count(*) FROM LabelVersions WHERE Type = 'RSL'")))
            frm.cboVersions.SelectedIndex = frm.cboVersions.FindStringExact(frm.cboVersions.Items.Cast(Of DataRowView).First(Function(r) CStr(r("IDName")).EndsWith(":RSL Version 1"))("IDName"))
            Assert.Equal("Version: RSL Version 1", frm.lblVersion.Text)
            Assert.True(File.Exists(Path.Combine(objSettings.strRetailLabelsPath, "Page.gif")))
            Assert.True(File.Exists(Path.Combine(objSettings.strRetailLabelsPath, "RSLVersion.gif")))
            Assert.NotNull(frm.picVersion.Image)
            frm.cboCusts.SelectedIndex = frm.cboCusts.FindString("204308:")
            frm.cboSalesOrder.SelectedIndex = frm.cboSalesOrder.FindStringExact(intOrder.ToString)
            Assert.EndsWith("Lines: 2", frm.lblSOdesc.Text)
            frm.OK_Button.PerformClick()
        End Using
        Assert.Equal(1, PdfPages(strPdf))
        Dim strText = Poppler("pdftotext", strPdf)
        Assert.Contains("SNOW SHOVEL", strText)
        Assert.Contains("ICE SCRAPER", strText)
    End Sub

    ''' Presses a key in a control as the user does.
    Private Shared Sub PressKey(ByVal ctl As Control, ByVal pKey As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {New KeyEventArgs(pKey)})
    End Sub

    ''' Scan-and-print: an item number typed and entered prints that item's label alone, and the
    ''' dialog's settings are kept for the next time it opens.
    <Fact>
    Public Sub LabelsDialogPrintsATypedItemAndKeepsItsSettings()
        LoadLabelData()
        Dim strPdf = Path.Combine(objSettings.strRetailLabelsPath, "clsPDFRetailLabels.pdf")
        Dim strXml = Path.Combine(objSettings.strRetailLabelsPath, "xLANTAZOLabels.xml")
        If File.Exists(strPdf) Then File.Delete(strPdf)
        If File.Exists(strXml) Then File.Delete(strXml)
        Using frm As New diaLANTAZOLabels
            frm.Show()
            Application.DoEvents()
            frm.cboCusts.SelectedIndex = frm.cboCusts.FindString("204308:")
            frm.chkScanPrint.Checked = True
            frm.txtItem.Text = "001003"
            PressKey(frm.txtItem, Keys.Enter)
            Assert.Equal("SNOW SHOVEL", frm.lblItemDescription.Text)
            Assert.Equal("", frm.txtItem.Text)
        End Using
        Assert.Equal(1, PdfPages(strPdf))
        Dim strText = Poppler("pdftotext", strPdf)
        Assert.Contains("SNOW SHOVEL", strText)
        Assert.DoesNotContain("ICE SCRAPER", strText)
        Assert.True(File.Exists(strXml))
        Using frm As New diaLANTAZOLabels
            frm.Show()
            Application.DoEvents()
            Assert.True(frm.chkScanPrint.Checked)
        End Using
    End Sub

    ''' A typed code that is not an item number is found through its scan, and that item's label
    ''' is printed; a code found nowhere prints nothing and says so.
    <Fact>
    Public Sub LabelsDialogPrintsAScannedUpcAndRefusesAnUnknownCode()
        LoadLabelData()
        Dim strPdf = Path.Combine(objSettings.strRetailLabelsPath, "clsPDFRetailLabels.pdf")
        Using frm As New diaLANTAZOLabels
            frm.Show()
            Application.DoEvents()
            frm.chkScanPrint.Checked = True
            If File.Exists(strPdf) Then File.Delete(strPdf)
            frm.txtItem.Text = "999999"
            PressKey(frm.txtItem, Keys.Enter)
            Assert.Equal("Item not found- nothing to print", frm.lblMessage.Text)
            Assert.False(File.Exists(strPdf))
            frm.txtItem.Text = "036000291452"
            PressKey(frm.txtItem, Keys.Enter)
            Assert.Equal("SNOW SHOVEL", frm.lblItemDescription.Text)
        End Using
        Assert.Contains("SNOW SHOVEL", Poppler("pdftotext", strPdf))
    End Sub

    ''' The preview draws the UPC of the chosen unit: the standard selling unit (2 for 001003)
    ''' draws as unit 2 does, unit 1 draws another UPC.
    <Fact>
    Public Sub LabelsPreviewShowsTheChosenUpcUnit()
        LoadLabelData()
        Using frm As New diaLANTAZOLabels
            frm.Show()
            Application.DoEvents()
            frm.chkScanPrint.Checked = False
            frm.cboVersions.SelectedIndex = frm.cboVersions.FindString(frm.cboVersions.Items.Cast(Of DataRowView).First(Function(r) CStr(r("IDName")).EndsWith(":Avery 5160- 3x10- UPCA v1"))("IDName"))
            Dim Preview = Function(intUnit As Integer)
                              frm.cboUPCUnit.SelectedIndex = intUnit
                              frm.txtItem.Text = "001003"
                              PressKey(frm.txtItem, Keys.Enter)
                              Using ms As New MemoryStream
                                  frm.picVersion.Image.Save(ms, Drawing.Imaging.ImageFormat.Png)
                                  Return ms.ToArray()
                              End Using
                          End Function
            Dim bytSSU = Preview(0)
            Assert.Equal(bytSSU, Preview(2))
            Assert.NotEqual(bytSSU, Preview(1))
        End Using
    End Sub

    ''' The retail labels with the label data loaded and the named version's layout read.
    Private Shared Function LoadVersion(ByVal pstrName As String) As clsPDFRetailLabels2
        LoadLabelData()
        Dim cls As New clsPDFRetailLabels2
        Assert.True(cls.objLabelVersions.InitLabelSheetsAndVersions())
        Dim intVersion = CInt(DbScalar("SELECT VersionID FROM LabelVersions WHERE Name = '" & pstrName & "'"))
        Assert.True(cls.objLabelVersions.LoadVersionFromDB(intVersion) AndAlso cls.objLabelVersions.LoadVersionDataFromDB(intVersion))
        Return cls
    End Function

    ''' The standard selling unit's UPC row draws the stdsell unit's UPC when no unit is chosen, also
    ''' after a unit 1 UPC row.
    <Fact>
    Public Sub LabelsPreviewDrawsTheStandardSellingUnitsUpc()
        Dim cls = LoadVersion("Avery 5160- 3x10- UPCA v1")
        Dim dt = cls.objLabelVersions.dtVersionData
        Dim drUPCA = dt.NewRow
        drUPCA.ItemArray = dt.Select("Field = 'UPC#-SSU-UPCA'").Single.ItemArray
        drUPCA("Field") = "UPC#-UPCA"
        dt.Rows.InsertAt(drUPCA, 0)
        Assert.True(cls.objLabelVersions.ImportRetailItemsFromDB("204308", "001003", True))
        Dim drItem = cls.objLabelVersions.dtRetailData.Rows(0)
        Directory.CreateDirectory(objSettings.strRetailLabelsPath)
        Dim Render = Function(intUnit As Integer)
                         cls.objLabelVersions.objLabelVersion.intUPCUnitIndex = intUnit
                         Return File.ReadAllBytes(cls.objLabelVersions.objLabelVersion.ShowRetailLabel(cls.objLabelVersions.objLabelSheet, dt, drItem))
                     End Function
        Assert.Equal(Render(2), Render(0))
    End Sub

    ''' The fields of the standard selling unit and the calculated fields print from the item's
    ''' retail data.
    <Fact>
    Public Sub LabelsPrintStandardSellingUnitAndCalculatedFields()
        Dim cls = LoadVersion("RSL Version 1")
        Dim dt = cls.objLabelVersions.dtVersionData
        Dim drField = dt.Rows(0).ItemArray
        dt.Rows.Clear()
        For Each strField In {"UM-SSU", "Calc:[Width][Depth]#[ItemNum]"}
            Dim dr = dt.Rows.Add(drField)
            dr("Field") = strField
            dr("YPos") = 5 + 20 * dt.Rows.Count
        Next
        Assert.True(cls.objLabelVersions.ImportRetailItemsFromDB("204308", "001003", True))
        Dim strText = Poppler("pdftotext", cls.CreatePDFFile())
        Assert.Contains("CS", strText)
        Assert.Contains("#001003", strText)
    End Sub

    ''' Maintenance > Passthrough: Print writes the quantity scan sheet, one page of Code 39
    ''' quantity codes, at the settings' scan-sheet file.
    <Fact>
    Public Sub PassthroughPrintsTheQuantityScanSheet()
        Dim strPdf = objSettings.strPDFFilename
        If File.Exists(strPdf) Then File.Delete(strPdf)
        Using ans As New ModalAnswerer(DialogResult.OK)
            Using frm As New frmLANTAZOPassthrough
                frm.Show()
                Application.DoEvents()
                frm.chkPrefixQ.Checked = True
                frm.btnPrint.PerformClick()
            End Using
        End Using
        Assert.Equal(1, PdfPages(strPdf))
        Dim strText = Poppler("pdftotext", strPdf)
        Assert.Contains("Quantity Scan Codes", strText)
        Assert.Contains("Q900", strText)
        ' The 27 quantity codes are images: one line each after the list's two header lines.
        Assert.Equal(27, Poppler("pdfimages", strPdf).Trim.Split(CChar(vbLf)).Length - 2)
    End Sub
    ''' A labels PDF that cannot be written is reported as such on the labels dialog, once
    ''' however often OK is pressed.
    <Fact>
    Public Sub LabelsDialogReportsALabelsPdfThatCannotBeWritten()
        Dim strPdf = Path.Combine(objSettings.strRetailLabelsPath, "clsPDFRetailLabels.pdf")
        For Each strFile In {strPdf, strPdf.Replace(".pdf", "2.pdf")}
            If File.Exists(strFile) Then File.Delete(strFile)
            Directory.CreateDirectory(strFile)
        Next
        Try
            Using ans As New ModalAnswerer(DialogResult.OK)
                Using frm As New diaLANTAZOLabels
                    frm.Show()
                    Application.DoEvents()
                    frm.OK_Button.PerformClick()
                    Assert.StartsWith("Could not export the labels.", frm.lblMessage.Text)
                    frm.OK_Button.PerformClick()
                    Assert.Equal(1, Text.RegularExpressions.Regex.Matches(frm.lblMessage.Text, "Could not export the labels\.").Count)
                End Using
            End Using
        Finally
            Directory.Delete(strPdf)
            Directory.Delete(strPdf.Replace(".pdf", "2.pdf"))
        End Try
    End Sub

    ''' A scan sheet that cannot be written is reported as such on the passthrough screen.
    <Fact>
    Public Sub PassthroughReportsAScanSheetThatCannotBeWritten()
        Dim strPdf = objSettings.strPDFFilename
        If File.Exists(strPdf) Then File.Delete(strPdf)
        Directory.CreateDirectory(strPdf)
        Try
            Using ans As New ModalAnswerer(DialogResult.OK)
                Using frm As New frmLANTAZOPassthrough
                    frm.Show()
                    Application.DoEvents()
                    frm.btnPrint.PerformClick()
                End Using
                Assert.StartsWith("OK Could not export the scan sheet.", ans.Texts.Last)
            End Using
        Finally
            Directory.Delete(strPdf)
        End Try
    End Sub

    ''' Reload drops the label sheets and versions of the program's database and seeds them again.
    <Fact>
    Public Sub LabelsReloadSeedsTheVersionsAgain()
        Using frm As New diaLANTAZOLabels
            frm.Show()
            Application.DoEvents()
            Dim intCount = frm.cboVersions.Items.Count
            Dim objVersions As New clsPDFDOLabelVersions2
            Dim intVersion = CInt(DbScalar("SELECT min(VersionID) FROM LabelVersions"))
            Assert.True(objVersions.LoadVersionFromDB(intVersion))
            objVersions.objLabelVersion.strName = "Renamed"
            Assert.True(objVersions.SaveVersionToDB(intVersion))
            frm.btnReload.PerformClick()
            Assert.Equal(0L, CLng(DbScalar("SELECT count(*) FROM LabelVersions WHERE Name = 'Renamed'")))
            Assert.Equal(intCount, frm.cboVersions.Items.Count)
        End Using
    End Sub
End Class
