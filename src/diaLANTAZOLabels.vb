' Previews retail label layouts and turns them into a PDF export or a scan-triggered print. On
' load it clears the log and deletes leftover preview images. It then builds a clsPDFRetailLabels2
' that fills the version, customer, display-retail and UPC-unit combos, and restores the last
' control values from an XML file in the retail labels folder. Choosing a version loads it and
' draws a label preview and a sheet preview; the customer and exclusion controls redraw the label
' preview. Choosing a sales order loads its lines into dtRetailData, which the grid shows and
' OK_Button exports. Entering an item number looks the item up into mobjItem2, redraws, saves the
' settings and, when scan-print is checked, prints a generated PDF.
Imports C1.C1Pdf
Imports C1.C1Pdf.Document


Public Class diaLANTAZOLabels

#Region " Private Variables "
    ''' <summary>
    ''' mstrDialog is both the text written to the Dialog element and the base of the settings file
    ''' name, so when LoadFromXML overwrites it from a file, SaveToXML writes to the file that value
    ''' names.
    ''' </summary>
    Private mstrDialog As String = "LANTAZOLabels"
    Private mstrMessage As String = ""
    Private mstrError As String = ""
    Private mstrLog As String = ""
    ''' <summary>
    ''' The label engine behind every combo, preview and export in this dialog; InitClass replaces
    ''' it, and the handlers that read mcls rely on InitClass having run during load.
    ''' </summary>
    Private WithEvents mcls As clsPDFRetailLabels2
    ''' <summary>
    ''' The m-prefixed settings fields mirror the controls: LoadFromXML or LoadSettings fill them,
    ''' RefreshUI pushes them into the controls, and SaveToXML reads the controls back into them
    ''' before writing. A -1 index that no settings file replaces clears that combo's selection in
    ''' RefreshUI.
    ''' </summary>
    Private mintVersionIndex As Integer = -1
    Private mstrVersionIDName As String = ""
    Private mblnSortCustNum As Boolean = False
    Private mintCustIndex As Integer = -1
    Private mblnExcLogo As Boolean = False
    Private mblnExcRetail As Boolean = False
    Private mblnScanPrint As Boolean = False
    Private mstrItemNum As String = ""
    Private mstrPrinter As String = "\\ComputerName\PrinterName"
    ''' <summary>
    ''' Kept as text because it round-trips through txtPrinterOffset; the print paths convert it
    ''' with Val, so "12" becomes 12 and non-numeric text becomes 0.
    ''' </summary>
    Private mstrPrinterOffset As String = "0"
    Private mblnPrintHeader As Boolean = False
    Private mblnPDFLetter As Boolean = False
    Private mintDisplayRetailIndex As Integer = -1
    Private mintUPCUnitIndex As Integer = -1
    ''' <summary>
    ''' The item found by the last lookup, Nothing until one has been made; ShowVersion previews
    ''' with its item number, and the print paths refuse to print when Val of that number is 0.
    ''' </summary>
    Public mobjItem2 As clsSQLItem

#End Region

#Region " Control Routines "

    ''' <summary>
    ''' The order matters: logging starts first so later steps can call AddToLog, stale images are
    ''' removed before any preview is written, and InitClass fills the combos before RefreshUI
    ''' selects entries in them. The False results of these functions are not checked here; only an
    ''' exception escaping them reaches this catch.
    ''' </summary>
    Private Sub diaLANTAZOLabels_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            InitLogging()
            CleanUpFiles()
            LoadSecurity()

            InitClass()

            LoadSettings()
            RefreshUI()


        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the error text, status label and log box, so every later AddToLog appends to an empty
    ''' rtbLog.
    ''' </summary>
    Private Function InitLogging() As Boolean
        Try
            mstrError = ""
            lblMessage.Text = ""
            rtbLog.Text = ""
            AddToLog("Initialize Logging")
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            AddToLog("*** Error: " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Enables OK_Button; the button is disabled only if this body throws.
    ''' </summary>
    Private Function LoadSecurity() As Boolean
        Try
            'Check User Security
            AddToLog("Security Check")

            OK_Button.Enabled = True

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            AddToLog("*** Error: " & mstrError)
            OK_Button.Enabled = False
            Return False
        End Try
    End Function

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Try
            ClearLog()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Function ClearLog() As Boolean
        Try
            rtbLog.Text = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one line to rtbLog, so entries accumulate until ClearLog or InitLogging empties the
    ''' box. A failure is reported in lblMessage and the False result, never thrown.
    ''' </summary>
    Private Function AddToLog(ByVal pstrMessage As String) As Boolean
        Try
            rtbLog.Text += pstrMessage & vbNewLine
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes Pag*.gif and RSL*.gif preview images from objSettings.strRetailLabelsPath through
    ''' RecursiveDelete. A failed delete only appends a line to mstrError and the function still
    ''' returns True; only an exception gives False, with its message added to mstrLog.
    ''' </summary>
    Private Function CleanUpFiles() As Boolean
        Try
            Dim strPattern As String
            strPattern = "Pag*.gif"
            If Not RecursiveDelete(objSettings.strRetailLabelsPath, strPattern) Then
                mstrError &= "Could not delete existing files." & vbNewLine
            End If
            strPattern = "RSL*.gif"
            If Not RecursiveDelete(objSettings.strRetailLabelsPath, strPattern) Then
                mstrError &= "Could not delete existing files." & vbNewLine
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            mstrLog &= mstrError & vbNewLine
            Return False
        End Try
    End Function

#End Region

#Region " Class Routines "

    ''' <summary>
    ''' Builds a fresh clsPDFRetailLabels2 and fills the four combos from it. A fill that fails
    ''' throws and ends the method with False, so the combos after it stay unfilled; a failed sheet
    ''' and version setup is only logged, and the method continues with an empty version list.
    ''' </summary>
    Private Function InitClass() As Boolean
        Try
            ' Drops the reference to any earlier instance before the new one is created.
            If mcls Is Nothing = True Then
            Else
                mcls = Nothing
            End If

            mcls = New clsPDFRetailLabels2
            If Not mcls.InitFolderStructure Then
                Throw New Exception(mcls.strError)
            End If
            If Not mcls.FillLabelVersionsCBO(cboVersions) Then
                Throw New Exception(mcls.strError)
            End If
            AddToLog("Versions: " & mcls.objLabelVersions.intLabelVersionsCount)
            ' With zero versions, the sheets and versions are initialized and cboVersions is
            ' filled a second time, after which the new count is logged.
            If mcls.objLabelVersions.intLabelVersionsCount = 0 Then
                'Init Proc to load sheets and versions
                If Not mcls.objLabelVersions.InitLabelSheetsAndVersions Then
                    AddToLog("Couldn't load sheets and versions: " & mcls.objLabelVersions.strError)
                Else
                    If Not mcls.FillLabelVersionsCBO(cboVersions) Then
                        Throw New Exception(mcls.strError)
                    End If
                    AddToLog("Versions: " & mcls.objLabelVersions.intLabelVersionsCount)
                End If
            End If


            ' The checkbox decides the customer ordering; at this point it still holds its state
            ' from before the settings are restored, and RefreshUI changing it later makes its
            ' handler refill the list.
            If Not mcls.FillCustomersCBO(cboCusts, chkSortCustNum.Checked) Then
                Throw New Exception(mcls.strError)
            End If
            AddToLog("Customers: " & mcls.intCustomerCount)

            If Not mcls.FillDisplayRetailCBO(cboDisplayRetail) Then
                Throw New Exception(mcls.strError)
            End If

            If Not mcls.FillUPCUnitCBO(cboUPCUnit) Then
                Throw New Exception(mcls.strError)
            End If
            ' Assigning index 0 to an empty combo throws ArgumentOutOfRangeException, which ends
            ' InitClass with False.
            cboUPCUnit.SelectedIndex = 0
            AddToLog("UPC Unit: " & cboUPCUnit.Items.Count)

            Return True
        Catch ex As Exception
            mstrError = "***" & ex.Message
            lblMessage.Text = mstrError
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops and recreates the sheets and versions, then refills cboVersions. If recreation fails
    ''' after the drop, the handler exits before refilling, so the combo still lists the versions
    ''' from before the drop.
    ''' </summary>
    Private Sub btnReload_Click(sender As Object, e As EventArgs) Handles btnReload.Click
        Try
            If mcls.objLabelVersions.DropLabelSheetsAndVersions Then
                If Not mcls.objLabelVersions.InitLabelSheetsAndVersions Then
                    AddToLog("Couldn't load sheets and versions: " & mcls.objLabelVersions.strError)

                    Exit Sub
                End If

                If Not mcls.FillLabelVersionsCBO(cboVersions) Then
                    Throw New Exception(mcls.strError)
                End If
                AddToLog("Versions: " & mcls.objLabelVersions.intLabelVersionsCount)

            Else
                MsgBox("Could not reload data, try again later.")
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("Couldn't reload: " & mstrError)
        End Try
    End Sub

#End Region

#Region " Save/Load "

    ''' <summary>
    ''' Falls back to fixed defaults whenever LoadFromXML returns False, which covers a missing file
    ''' and any element that fails to convert; the defaults replace every field, including those
    ''' LoadFromXML had already set. The controls are left alone here; RefreshUI updates them.
    ''' </summary>
    Private Function LoadSettings() As Boolean
        Try
            If Not LoadFromXML() Then
                mintVersionIndex = 0
                mblnSortCustNum = False
                mintCustIndex = 0
                mblnExcLogo = True
                mblnExcRetail = False
                mblnScanPrint = False
                mstrItemNum = ""
                mstrPrinter = "\\ComputerName\PrinterName"
                ' The Integer 0 is converted implicitly to the string "0".
                mstrPrinterOffset = 0
                mblnPrintHeader = True
                mblnPDFLetter = True
                mintDisplayRetailIndex = 0
                mintUPCUnitIndex = 0
            End If
            Return True
        Catch ex As Exception
            mstrError = "***" & ex.Message
            lblMessage.Text = mstrError
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads back the settings that SaveToXML writes, using the same element names in the empty
    ''' namespace.
    ''' </summary>
    Private Function LoadFromXML() As Boolean
        Dim xmlS As Xml.Linq.XNamespace = ""
        Dim strFileName As String
        Dim xmld As Xml.Linq.XDocument
        Dim xRoot As Xml.Linq.XName = xmlS.GetName("root")
        Dim xDialog As Xml.Linq.XName = xmlS.GetName("Dialog")
        Dim xVersionIndex As Xml.Linq.XName = xmlS.GetName("VersionIndex")
        Dim xSortCustNum As Xml.Linq.XName = xmlS.GetName("SortCustNum")
        Dim xCustIndex As Xml.Linq.XName = xmlS.GetName("CustIndex")
        Dim xExcLogo As Xml.Linq.XName = xmlS.GetName("ExcLogo")
        Dim xExcRetail As Xml.Linq.XName = xmlS.GetName("ExcRetail")
        Dim xScanPrint As Xml.Linq.XName = xmlS.GetName("ScanPrint")
        Dim xItemNum As Xml.Linq.XName = xmlS.GetName("ItemNum")
        Dim xPrinter As Xml.Linq.XName = xmlS.GetName("Printer")
        Dim xPrinterOffset As Xml.Linq.XName = xmlS.GetName("PrinterOffset")
        Dim xPrintHeader As Xml.Linq.XName = xmlS.GetName("PrintHeader")
        Dim xPDFLetter As Xml.Linq.XName = xmlS.GetName("PDFLetter")
        Dim xDisplayRetailIndex As Xml.Linq.XName = xmlS.GetName("DisplayRetailIndex")
        Dim xUPCUnitIndex As Xml.Linq.XName = xmlS.GetName("UPCUnitIndex")

        Try
            strFileName = mstrDialog
            ' The settings file is the retail labels folder plus "\x" plus the dialog name; a
            ' folder C:\Labels gives C:\Labels\xLANTAZOLabels.xml.
            strFileName = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "x" & strFileName & ".xml"
            xmld = New Xml.Linq.XDocument
            ' A missing or unreadable file is reported as "No file to load." and gives False,
            ' which sends LoadSettings to its defaults.
            Try
                xmld = Xml.Linq.XDocument.Load(strFileName)
            Catch ex As Exception
                mstrError = "No file to load."
                Return False
            End Try
            ' Each element's text is converted implicitly to its field's type, e.g.
            ' <CustIndex>3</CustIndex> gives 3 and <ExcLogo>true</ExcLogo> gives True; text that
            ' does not convert throws and the outer catch returns False. With no element named
            ' root the loop never runs, the fields keep their initial values, and the result is
            ' still True.
            For Each xFrom As Xml.Linq.XElement In xmld.Descendants(xRoot)
                mstrDialog = xFrom.Elements(xDialog).Value
                mintVersionIndex = xFrom.Elements(xVersionIndex).Value
                mblnSortCustNum = xFrom.Elements(xSortCustNum).Value
                mintCustIndex = xFrom.Elements(xCustIndex).Value
                mblnExcLogo = xFrom.Elements(xExcLogo).Value
                mblnExcRetail = xFrom.Elements(xExcRetail).Value
                mblnScanPrint = xFrom.Elements(xScanPrint).Value
                mstrItemNum = xFrom.Elements(xItemNum).Value
                mstrPrinter = xFrom.Elements(xPrinter).Value
                mstrPrinterOffset = xFrom.Elements(xPrinterOffset).Value
                mblnPrintHeader = xFrom.Elements(xPrintHeader).Value
                mblnPDFLetter = xFrom.Elements(xPDFLetter).Value
                mintDisplayRetailIndex = xFrom.Elements(xDisplayRetailIndex).Value
                mintUPCUnitIndex = xFrom.Elements(xUPCUnitIndex).Value
            Next
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the current control states into the settings fields and writes them as one root
    ''' element. PrintToPrinter calls this, so the settings are saved on each scan.
    ''' </summary>
    Private Function SaveToXML() As Boolean
        Dim xmlS As Xml.Linq.XNamespace = ""
        Dim strFileName As String
        Dim xmld As Xml.Linq.XDocument
        Dim xRoot As Xml.Linq.XName = xmlS.GetName("root")
        Dim xDialog As Xml.Linq.XName = xmlS.GetName("Dialog")
        Dim xVersionIndex As Xml.Linq.XName = xmlS.GetName("VersionIndex")
        Dim xSortCustNum As Xml.Linq.XName = xmlS.GetName("SortCustNum")
        Dim xCustIndex As Xml.Linq.XName = xmlS.GetName("CustIndex")
        Dim xExcLogo As Xml.Linq.XName = xmlS.GetName("ExcLogo")
        Dim xExcRetail As Xml.Linq.XName = xmlS.GetName("ExcRetail")
        Dim xScanPrint As Xml.Linq.XName = xmlS.GetName("ScanPrint")
        Dim xItemNum As Xml.Linq.XName = xmlS.GetName("ItemNum")
        Dim xPrinter As Xml.Linq.XName = xmlS.GetName("Printer")
        Dim xPrinterOffset As Xml.Linq.XName = xmlS.GetName("PrinterOffset")
        Dim xPrintHeader As Xml.Linq.XName = xmlS.GetName("PrintHeader")
        Dim xPDFLetter As Xml.Linq.XName = xmlS.GetName("PDFLetter")
        Dim xDisplayRetailIndex As Xml.Linq.XName = xmlS.GetName("DisplayRetailIndex")
        Dim xUPCUnitIndex As Xml.Linq.XName = xmlS.GetName("UPCUnitIndex")

        Try
            mintVersionIndex = cboVersions.SelectedIndex
            mblnSortCustNum = chkSortCustNum.Checked
            mintCustIndex = cboCusts.SelectedIndex
            mblnExcLogo = chkExcLogo.Checked
            mblnExcRetail = chkExcRetail.Checked
            mblnScanPrint = chkScanPrint.Checked
            ' The item number is always written empty, so a scanned item is not restored on the
            ' next load.
            mstrItemNum = ""

            mstrPrinter = txtPrinter.Text.Trim
            mstrPrinterOffset = txtPrinterOffset.Text.Trim

            mblnPrintHeader = chkPrintHeader.Checked
            mblnPDFLetter = chkPrint8511Sheet.Checked
            mintDisplayRetailIndex = cboDisplayRetail.SelectedIndex
            mintUPCUnitIndex = cboUPCUnit.SelectedIndex

            ' Booleans are written as true/false text and integers as decimal text, which
            ' LoadFromXML converts back.
            xmld = New Xml.Linq.XDocument(New Xml.Linq.XDeclaration("1.0", Nothing, Nothing))
            With xmld
                .Add(New Xml.Linq.XElement(xRoot, _
                                           New Xml.Linq.XElement(xDialog, mstrDialog), _
                                           New Xml.Linq.XElement(xVersionIndex, mintVersionIndex), _
                                           New Xml.Linq.XElement(xSortCustNum, mblnSortCustNum), _
                                           New Xml.Linq.XElement(xCustIndex, mintCustIndex), _
                                           New Xml.Linq.XElement(xExcLogo, mblnExcLogo), _
                                           New Xml.Linq.XElement(xExcRetail, mblnExcRetail), _
                                           New Xml.Linq.XElement(xScanPrint, mblnScanPrint), _
                                           New Xml.Linq.XElement(xItemNum, mstrItemNum), _
                                           New Xml.Linq.XElement(xPrinter, mstrPrinter), _
                                           New Xml.Linq.XElement(xPrinterOffset, mstrPrinterOffset), _
                                           New Xml.Linq.XElement(xPrintHeader, mblnPrintHeader), _
                                           New Xml.Linq.XElement(xPDFLetter, mblnPDFLetter), _
                                           New Xml.Linq.XElement(xDisplayRetailIndex, mintDisplayRetailIndex), _
                                           New Xml.Linq.XElement(xUPCUnitIndex, mintUPCUnitIndex)))

            End With
            strFileName = mstrDialog
            strFileName = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "x" & strFileName & ".xml"
            ' The False argument means the file is overwritten, not appended to.
            My.Computer.FileSystem.WriteAllText(strFileName, xmld.ToString, False)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pushes the settings fields into the controls. An index a combo does not have throws and
    ''' stops the remaining assignments, so the controls after it keep their previous state.
    ''' Assigning cboVersions.SelectedIndex and the checkboxes can raise their change handlers,
    ''' which load the version and redraw the previews.
    ''' </summary>
    Private Sub RefreshUI()
        Try
            cboVersions.SelectedIndex = mintVersionIndex
            ' The sort flag is set before the customer index, so when its handler refills cboCusts
            ' in the other order, the saved index applies to the refilled list.
            chkSortCustNum.Checked = mblnSortCustNum
            cboCusts.SelectedIndex = mintCustIndex
            chkExcLogo.Checked = mblnExcLogo
            chkExcRetail.Checked = mblnExcRetail
            chkScanPrint.Checked = mblnScanPrint
            txtPrinter.Text = mstrPrinter
            txtPrinterOffset.Text = mstrPrinterOffset

            chkPrintHeader.Checked = mblnPrintHeader
            chkPrint8511Sheet.Checked = mblnPDFLetter

            cboDisplayRetail.SelectedIndex = mintDisplayRetailIndex
            cboUPCUnit.SelectedIndex = mintUPCUnitIndex

        Catch ex As Exception
            mstrError = "***" & ex.Message
            AddToLog(mstrError)
            lblMessage.Text = mstrError
        End Try

    End Sub

#End Region

#Region " Custom Functions "

    ''' <summary>
    ''' Loads the chosen version and its data, updates the sheet and version captions, then redraws
    ''' both previews. Val takes the leading number of the IDName text, e.g. "12" gives 12, and text
    ''' without a leading number gives 0.
    ''' </summary>
    Private Sub cboVersions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboVersions.SelectedIndexChanged
        Try
            ' Skips the event raised while the combo has no selection, such as when RefreshUI
            ' assigns index -1.
            If cboVersions.SelectedItem Is Nothing = True Then Exit Sub
            mstrVersionIDName = CType(cboVersions.SelectedItem, DataRowView)("IDName")

            If Not mcls.objLabelVersions.LoadVersionFromDB(Val(mstrVersionIDName)) Then
                Throw New Exception("Couldn't load version.")
            End If
            ' If the version data does not load, the captions fall back to their bare prefixes,
            ' but both previews are still redrawn.
            If Not mcls.objLabelVersions.LoadVersionDataFromDB(mcls.objLabelVersions.objLabelVersion.intVersionID) Then
                lblSheet.Text = "Sheet: "
                lblVersion.Text = "Version: "
            Else
                lblSheet.Text = "Sheet: " & mcls.objLabelVersions.objLabelSheet.strDescription
                lblVersion.Text = "Version: " & mcls.objLabelVersions.objLabelVersion.strName
            End If

            ShowVersion()
            ShowSheet()

        Catch ex As Exception
            mstrError = "***" & ex.Message
            AddToLog(mstrError)
            lblMessage.Text = mstrError
        End Try

    End Sub

    ''' <summary>
    ''' Renders a one-label preview of the selected version and shows it at its natural size in
    ''' picVersion. Without dtVersionData it returns False without drawing.
    ''' </summary>
    Private Function ShowVersion() As Boolean
        Try
            Dim objVerImage As Image
            Dim strImagePathFile As String
            Dim dt As DataTable
            Dim drItem As DataRow
            dt = mcls.objLabelVersions.dtVersionData
            If dt Is Nothing Then Return False
            Dim strCustNum As String = ""

            strImagePathFile = ""
            Dim strCustSort, strItemNum, strItemNumLast, strCustNumLast, strCustNumSort As String
            strCustSort = ""
            strItemNum = ""
            strItemNumLast = ""
            strCustNumLast = ""
            strCustNumSort = "1"
            ' Picks sample keys. The customer number is the text before the first colon in
            ' cboCusts, e.g. "1234: Name" gives "1234", with a fixed number when the box is empty.
            ' The item number comes from mobjItem2, with a fixed number when no item is loaded. An
            ' exception here is swallowed, leaving whichever values were already set.
            Try
                If cboCusts.Text.Trim.Length > 0 Then
                    strCustNum = cboCusts.Text.Split(":")(0)
                Else
                    strCustNum = "204308"
                End If
                If mobjItem2 Is Nothing Then
                    strItemNum = "001003"
                Else
                    If mobjItem2.strItemNum.Trim.Length > 0 Then
                        strItemNum = mobjItem2.strItemNum.Trim
                    Else
                        strItemNum = "001003"
                    End If
                End If

            Catch ex As Exception

            End Try
            ' strItemNumLast is a local set to empty above, so the first test always holds and the
            ' import runs on every call that has a non-empty item number.
            If (strItemNumLast.Trim.Length = 0 Or Not (strItemNumLast = strItemNum)) AndAlso strItemNum.Length > 0 Then
                If Not mcls.objLabelVersions.ImportRetailItemsFromDB(strCustNum, strItemNum, True) Then
                    AddToLog("***Couldn't load item: " & strItemNum)
                End If
                strItemNumLast = strItemNum
            End If

            ' The first retail row, if any, supplies the preview data; an empty or missing table
            ' gives Nothing, which ShowRetailLabel then receives.
            Try
                drItem = mcls.objLabelVersions.dtRetailData.Rows(0)
            Catch ex As Exception
                drItem = Nothing
            End Try

            ' The exclusion checkboxes and the UPC unit are copied onto the version before
            ' rendering so the preview reflects them.
            mcls.objLabelVersions.objLabelVersion.blnExcludeLogo = chkExcLogo.Checked
            mcls.objLabelVersions.objLabelVersion.blnExcludeRetail = chkExcRetail.Checked
            mcls.objLabelVersions.objLabelVersion.intUPCUnitIndex = cboUPCUnit.SelectedIndex

            ' ShowRetailLabel returns the path of the image it wrote, which is then loaded;
            ' Image.FromFile keeps that file open while the Image lives.
            strImagePathFile = mcls.objLabelVersions.objLabelVersion.ShowRetailLabel(mcls.objLabelVersions.objLabelSheet, mcls.objLabelVersions.dtVersionData, drItem)
            objVerImage = Image.FromFile(strImagePathFile)
            picVersion.Image = objVerImage
            picVersion.Width = objVerImage.Width
            picVersion.Height = objVerImage.Height

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the current sheet's page image, at the path ShowPage returns, and sizes picSheet to
    ''' it.
    ''' </summary>
    Private Function ShowSheet() As Boolean
        Try
            Dim objPageImage As Image
            Dim strImagePathFile As String
            strImagePathFile = mcls.objLabelVersions.objLabelSheet.ShowPage
            objPageImage = Image.FromFile(strImagePathFile)
            picSheet.Image = objPageImage
            picSheet.Width = objPageImage.Width
            picSheet.Height = objPageImage.Height

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Refills the customer list in the order the checkbox selects, then redraws the label preview
    ''' for the customer now shown.
    ''' </summary>
    Private Sub chkSortCustNum_CheckedChanged(sender As Object, e As EventArgs) Handles chkSortCustNum.CheckedChanged
        Try
            If Not mcls.FillCustomersCBO(cboCusts, chkSortCustNum.Checked) Then
                Throw New Exception(mcls.strError)
            End If
            AddToLog("Customers: " & mcls.intCustomerCount)
            ShowVersion()
        Catch ex As Exception
            AddToLog(ex.Message)
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the preview for the new customer before loading that customer's sales orders. When
    ''' Val of the text before the colon is 0, the empty-message exception leaves lblMessage blank
    ''' and cboSalesOrder unchanged.
    ''' </summary>
    Private Sub cboCusts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCusts.SelectedIndexChanged
        Dim strCust As String
        Try
            ShowVersion()
            strCust = cboCusts.Text.Split(":")(0)
            If Val(strCust) = 0 Then Throw New Exception("")
            If Not mcls.FillCustSOsCBO(cboSalesOrder, strCust) Then
                Throw New Exception(mcls.strError)
            End If
            AddToLog("Sales Orders: " & mcls.intCustSOCount)

        Catch ex As Exception
            AddToLog(ex.Message)
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' ShowVersion reads the exclusion checkboxes itself, so redrawing is all that applies the
    ''' change.
    ''' </summary>
    Private Sub chkExcLogo_CheckedChanged(sender As Object, e As EventArgs) Handles chkExcLogo.CheckedChanged

        Try
            ShowVersion()
        Catch ex As Exception
            AddToLog(ex.Message)
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' As with the logo box, the redraw picks up the new state.
    ''' </summary>
    Private Sub chkExcRetail_CheckedChanged(sender As Object, e As EventArgs) Handles chkExcRetail.CheckedChanged

        Try
            ShowVersion()
        Catch ex As Exception
            AddToLog(ex.Message)
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Loads the chosen sales order's lines into dtRetailData and binds the grid to that table. The
    ''' same table also feeds ShowVersion's first row and OK_Button's row-count check.
    ''' </summary>
    Private Sub cboSalesOrder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSalesOrder.SelectedIndexChanged
        Try
            Dim intSO As Integer
            Dim strCustnum As String
            intSO = Val(cboSalesOrder.Text)

            ' Val of an empty or non-numeric selection is 0, so nothing is loaded.
            If intSO = 0 Then Exit Sub
            ' Rows.Find looks the order up by the table's primary key. An unknown number returns
            ' Nothing, so the Item call throws and the catch shows the message in lblSOdesc.
            strCustnum = mcls.dtCustSOs.Rows.Find(intSO.ToString).Item("CustNum").ToString
            If Not mcls.objLabelVersions.ImportSOLinesFromDB(strCustnum, intSO) Then
                AddToLog("***Couldn't load order: " & intSO)
            End If
            lblSOdesc.Text = mcls.dtCustSOs.Rows.Find(intSO.ToString).Item("EntryDt").ToString & " Lines: " & mcls.objLabelVersions.dtRetailData.Rows.Count
            dgLabels.DataSource = mcls.objLabelVersions.dtRetailData


        Catch ex As Exception
            lblSOdesc.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Only Enter acts: the item is looked up, the preview redrawn, and PrintToPrinter run, which
    ''' saves the settings and, with scan-print checked, prints.
    ''' </summary>
    Private Sub txtItem_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItem.KeyDown
        Dim strItem As String
        Try
            strItem = txtItem.Text.Trim
            Select Case e.KeyCode
                Case Keys.Enter
                    If ValidateItem2() Then
                        ShowVersion()
                        PrintToPrinter()
                    End If

            End Select
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same sequence when focus leaves txtItem. After an Enter, ValidateItem2 has already
    ''' emptied the box, so unless new text was typed this call returns False and no second print
    ''' happens.
    ''' </summary>
    Private Sub txtItemNo_Validated(sender As Object, e As EventArgs) Handles txtItem.Validated
        If ValidateItem2() Then
            ShowVersion()
            PrintToPrinter()
        End If
    End Sub

    ''' <summary>
    ''' Clears txtItem and keeps focus there after each lookup, so the next scan starts in an empty
    ''' box. Only an empty box or an exception gives False; when GetItemDetails returns False, the
    ''' code falls through to the final Return True.
    ''' </summary>
    Public Function ValidateItem2() As Boolean
        Dim strItem As String
        Try
            strItem = txtItem.Text.Trim
            If strItem.Length > 0 Then
                If GetItemDetails() Then
                    txtItem.Focus()
                    txtItem.Text = ""
                    txtItem.Select(0, strItem.Length)
                    Return True
                Else
                    txtItem.Focus()
                    txtItem.Text = ""
                    txtItem.Select(0, strItem.Length)
                End If
            Else
                Throw New Exception("Enter item number before pressing Enter")
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Replaces mobjItem2 with a lookup of the txtItem text and shows the item's description and
    ''' retail pack. When LoadItem is skipped or fails, FindViaDACLogic is tried with "None".
    ''' </summary>
    Private Function GetItemDetails() As Boolean
        Dim blnResult As Boolean = False
        Try
            ' Cleanup runs on the previous item before its reference is dropped.
            If mobjItem2 Is Nothing = False Then
                mobjItem2.Cleanup()
                mobjItem2 = Nothing
            End If
            mobjItem2 = New clsSQLItem
            ' Only input of 8 characters or fewer is tried as a direct item number; longer input
            ' goes straight to FindViaCALRODORLogic.
            If txtItem.Text.Trim.Length <= 8 Then
                If mobjItem2.LoadItem(txtItem.Text) Then
                    lblItemDescription.Text = mobjItem2.strItem.Trim
                    lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    blnResult = True
                End If
            End If

            If blnResult = False Then
                Dim strItem As String
                strItem = mobjItem2.FindViaDACLogic(txtItem.Text, "None")
                ' An empty strItem after FindViaDACLogic gives False. "Not in File" throws, so the
                ' method returns False with the not-found text shown.
                If mobjItem2.strItem.Trim.Length > 0 Then
                    If mobjItem2.strItem = "Not in File" Then
                        lblItemDescription.Text = "Item not found"
                        lblRtlPakDesc.Text = ""
                        Throw New Exception("Item not found.")
                    Else
                        ' An item number of "000000" is replaced by the typed text; any other
                        ' number is written into txtItem, which ValidateItem2 then clears.
                        If mobjItem2.strItemNum = "000000" Then
                            mobjItem2.strItemNum = txtItem.Text
                        Else
                            txtItem.Text = mobjItem2.strItemNum
                        End If
                        txtItem.Text = mobjItem2.strItemNum
                        lblItemDescription.Text = mobjItem2.strItem.Trim
                        lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                        blnResult = True
                    End If
                Else
                    lblItemDescription.Text = mobjItem2.strItem.Trim
                    lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    blnResult = False
                End If
            End If
            Return blnResult
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Copies the output options from the controls onto mcls and runs ExportToPDF. With one row or
    ''' none in dtRetailData, it warns and still exports.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Try
            If mcls.objLabelVersions.dtRetailData.Rows.Count <= 1 Then
                MsgBox("Select the items to export on the items tab, sample data will be used.")
            End If

            mcls.blnPrintHeader = chkPrintHeader.Checked
            mcls.blnPDFView8511 = chkPrint8511Sheet.Checked
            mcls.intDisplayRetailIndex = cboDisplayRetail.SelectedIndex
            mcls.intUPCUnitIndex = cboUPCUnit.SelectedIndex
            mcls.intPrinterOffset = Val(txtPrinterOffset.Text)
            mcls.blnExcludeLogo = chkExcLogo.Checked
            mcls.blnExcludeRetail = chkExcRetail.Checked
            If Not mcls.ExportToPDF() Then
                mstrMessage = "Could not export the labels.  " & mcls.strError
                Throw New Exception(mstrMessage)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try

    End Sub

    ''' <summary>
    ''' Saves the settings first on every scan, even when scan-print is off. It then copies the same
    ''' options as OK_Button onto mcls, creates a PDF file and starts it with the shell Print verb.
    ''' If mobjItem2 is Nothing, the Val line throws and the message goes to lblMessage.
    ''' </summary>
    Private Sub PrintToPrinter()

        Try
            SaveToXML()

            If Not chkScanPrint.Checked Then Exit Sub

            ' Val gives 0 for an empty or non-numeric item number, so such an item is not printed.
            If Val(mobjItem2.strItemNum) = 0 Then
                Throw New Exception("Item not found- nothing to print")
            End If
            mcls.blnPrintHeader = chkPrintHeader.Checked
            mcls.blnPDFView8511 = chkPrint8511Sheet.Checked
            mcls.intDisplayRetailIndex = cboDisplayRetail.SelectedIndex
            mcls.intUPCUnitIndex = cboUPCUnit.SelectedIndex
            mcls.intPrinterOffset = Val(txtPrinterOffset.Text)
            mcls.blnExcludeLogo = chkExcLogo.Checked
            mcls.blnExcludeRetail = chkExcRetail.Checked
            Dim pdf As String = mcls.CreatePDFFile()
            Dim p As New System.Diagnostics.Process()
            p.StartInfo.FileName = pdf
            p.StartInfo.Verb = "Print"
            p.StartInfo.CreateNoWindow = True
            p.Start()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError

        End Try
    End Sub

    ''' <summary>
    ''' Prints one page of TextToBePrinted to the printer named in txtPrinter. The handler is
    ''' attached only around Print, which raises PrintPage before it returns.
    ''' </summary>
    Private Function printText() As Boolean
        Try
            ' Create the PrintDocument.
            Dim pd As New System.Drawing.Printing.PrintDocument()

            Using pd

                pd.PrinterSettings.PrinterName = txtPrinter.Text
                AddHandler pd.PrintPage, AddressOf PrintPageHandler
                pd.Print()


                RemoveHandler pd.PrintPage, AddressOf PrintPageHandler

            End Using


            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Draws the text at 50,50 in Courier New 9; HasMorePages stays False, so one page is printed.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As System.Object, ByVal args As System.Drawing.Printing.PrintPageEventArgs)
        Dim printFont As New System.Drawing.Font("Courier New", 9)
        args.Graphics.DrawString(TextToBePrinted, New System.Drawing.Font(printFont, FontStyle.Regular), Brushes.Black, 50, 50)
    End Sub
    Private TextToBePrinted As String = "test"


#End Region


    Private streamToPrint As System.IO.StreamReader
    Private printFont As Font
    Private PrintDocument1 As New System.Drawing.Printing.PrintDocument()
    ''' <summary>
    ''' Prints the current label preview through PrintDocument1, whose printer settings keep their
    ''' defaults. It applies the same scan-print and item-number checks as PrintToPrinter.
    ''' </summary>
    Public Sub PrintImage()
        Try
            If Not chkScanPrint.Checked Then Exit Sub

            If Val(mobjItem2.strItemNum) = 0 Then
                Throw New Exception("Item not found- nothing to print")
            End If

            AddHandler PrintDocument1.PrintPage, AddressOf PrintDocument1_PrintPage
            PrintDocument1.Print()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError

        End Try

    End Sub


    ''' <summary>
    ''' Draws the preview image at a horizontal offset taken from txtPrinterOffset, e.g. "25" places
    ''' it 25 units right of the origin in the print Graphics' units. RotateFlip changes the Image
    ''' that picVersion shows, so the preview turns too, and each print with the box checked turns
    ''' it another 180 degrees.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            Dim img As Image = picVersion.Image
            Dim intOffset As Integer
            intOffset = Val(txtPrinterOffset.Text)
            If chkRotate180.Checked Then
                img.RotateFlip(RotateFlipType.Rotate180FlipNone)
            End If
            e.Graphics.DrawImage(img, intOffset, 0)
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' Shows either the log or the labels grid, never both.
    ''' </summary>
    Private Sub chkShowLog_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowLog.CheckedChanged
        Try
            rtbLog.Visible = chkShowLog.Checked
            dgLabels.Visible = Not chkShowLog.Checked
        Catch ex As Exception

        End Try

    End Sub

End Class
