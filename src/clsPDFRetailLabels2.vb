' Builds a PDF of retail labels from data loaded through clsPDFDOLabelVersions2. The Fill methods
' populate form combo boxes with templates, label versions, customers, sales orders and fixed
' option lists, and the properties hold the user's choices. CreatePDFFile sorts the retail rows by
' the chosen filter and walks them across the label sheet's grid, left to right and top to bottom.
' It prints a header at the top of each page and draws every field of the selected version for
' each row through clsPDFReport2. Failures are caught, not thrown: methods return False or a
' fallback value, leave the message in strError and add progress text to strLog. The label
' versions object, with its sheet, version, version data and retail data, must be loaded before
' printing, because the print path reads it without creating it.
Imports C1.C1Pdf

Public Class clsPDFRetailLabels2
    ''' <summary>
    ''' Holds the message of the most recent caught exception. The class only ever assigns it, so a
    ''' stale message stays until the next failure replaces it.
    ''' </summary>
    Private mstrError As String = ""
    Public ReadOnly Property strError() As String
        Get
            Return mstrError
        End Get
    End Property
    ''' <summary>
    ''' Status text for the user, overwritten by each Fill method with a short "n found." style
    ''' result.
    ''' </summary>
    Private mstrMessage As String = ""
    Public ReadOnly Property strMessage() As String
        Get
            Return mstrMessage
        End Get
    End Property
    ''' <summary>
    ''' Accumulated progress and error lines. AddToLog appends to it, and callers may read, replace
    ''' or clear it.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property
    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' The parameter has no declared type, so any value is concatenated as text, followed by a line
    ''' break.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

#Region "Templates"
    ''' <summary>
    ''' Base name shared by the default template file and the generated PDF file.
    ''' </summary>
    Private mstrDialog As String = "clsPDFRetailLabels"
    ''' <summary>
    ''' Field initializers run in declaration order when the object is constructed, so the settings
    ''' path is read once here. The following fields build on it, so they must stay below it.
    ''' </summary>
    Private mstrDefaultPath As String = objSettings.strRetailLabelsPath
    Private mstrDefaultTemplateFile As String = IO.Path.DirectorySeparatorChar & mstrDialog & ".xml"
    Private mstrFileName As String = mstrDefaultPath & mstrDefaultTemplateFile

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Creates the retail labels folder if it is missing. FillTemplatesCBO lists that folder and
    ''' fails with False when the folder does not exist, so this call should come first.
    ''' </summary>
    Public Function InitFolderStructure() As Boolean
        Try
            If (Not System.IO.Directory.Exists(mstrDefaultPath)) Then
                System.IO.Directory.CreateDirectory(mstrDefaultPath)
                AddToLog("Created directory: " & mstrDefaultPath)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the combo box items with the bare file names, without paths, of every .xml file
    ''' directly in the default folder.
    ''' </summary>
    Public Function FillTemplatesCBO(ByRef pcbx As ComboBox) As Boolean
        Try
            'load the label rendition sheets
            mstrMessage = "Loading Templates "
            Dim lstrDi As String = mstrDefaultPath
            mstrMessage += "from '" & lstrDi & "'. "
            AddToLog(mstrMessage)

            pcbx.Items.Clear()
            Dim diPlp As New System.IO.DirectoryInfo(lstrDi)
            ' GetFiles throws when the folder is missing. The outer Catch then records the error
            ' and returns False, leaving the already-cleared combo empty.
            Dim aryFi As System.IO.FileInfo() = diPlp.GetFiles("*.xml")
            For Each fi As System.IO.FileInfo In aryFi
                If (fi.Name.Length > 0) Then
                    pcbx.Items.Add(fi.Name)
                End If
            Next
            'set the value for the end user 
            mstrMessage = "...Found: " & pcbx.Items.Count
            AddToLog(mstrMessage)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("***Error: FillTemplatesCBO-" & mstrError)
            Return (False)
        End Try
    End Function
#End Region

#Region "Label Versions"
    ''' <summary>
    ''' Created lazily by the property and by each Fill method. CreatePDFFile reads it directly and
    ''' never creates it.
    ''' </summary>
    Private mobjLabelVersions As clsPDFDOLabelVersions2
    ''' <summary>
    ''' Label type code passed to the database loader to select which label versions are listed.
    ''' </summary>
    Private mstrType As String = "RSL"
    Public Property objLabelVersions() As clsPDFDOLabelVersions2
        Get
            If (mobjLabelVersions Is Nothing) Then
                mobjLabelVersions = New clsPDFDOLabelVersions2
            End If
            Return (mobjLabelVersions)
        End Get
        Set(ByVal value As clsPDFDOLabelVersions2)
            mobjLabelVersions = value
        End Set
    End Property

    ''' <summary>
    ''' Binds the loaded version table to the combo box, using IDName both as the shown text and as
    ''' the value. When the load reports failure the binding is skipped, but the count message is
    ''' still built from the table.
    ''' </summary>
    Public Function FillLabelVersionsCBO(ByRef pcbx As ComboBox) As Boolean
        Try
            mstrMessage = "Loading Label Versions..."
            If (mobjLabelVersions Is Nothing) Then
                mobjLabelVersions = New clsPDFDOLabelVersions2
            End If

            If (mobjLabelVersions.LoadLabelVersionsFromDB(mstrType)) Then
                pcbx.DataSource = mobjLabelVersions.dtLabelVersions
                pcbx.DisplayMember = "IDName"
                pcbx.ValueMember = "IDName"
            End If

            'set the value for the end user 
            mstrMessage = mobjLabelVersions.dtLabelVersions.Rows.Count & " found."
            AddToLog(mstrMessage)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("***Error: FillLabelVersionsCBO-" & mstrError)
            Return (False)
        End Try
    End Function
#End Region

#Region "Customers"
    ''' <summary>
    ''' Backing table for the customer list, created empty on first read so the count property never
    ''' sees Nothing.
    ''' </summary>
    Private mdtCustomers As DataTable
    Private mstrDefaultCustNum As String = ""
    Public Property dtCustomers() As DataTable
        Get
            If (mdtCustomers Is Nothing) Then
                mdtCustomers = New DataTable
            End If
            Return (mdtCustomers)
        End Get
        Set(ByVal value As DataTable)
            mdtCustomers = value
        End Set
    End Property
    Public ReadOnly Property intCustomerCount() As Integer
        Get
            Return (dtCustomers.Rows.Count())
        End Get
    End Property

    ''' <summary>
    ''' Hands the lazily created customer table to the loader and then binds that same table. The
    ''' sort flag is forwarded to the loader unchanged.
    ''' </summary>
    Public Function FillCustomersCBO(ByRef pcbx As ComboBox, ByVal pblnSortByNum As Boolean) As Boolean
        Try
            mstrMessage = "Loading customers..."
            If (mobjLabelVersions Is Nothing) Then
                mobjLabelVersions = New clsPDFDOLabelVersions2
            End If

            If (mobjLabelVersions.LoadCustomersDTFromDB(dtCustomers, pblnSortByNum)) Then
                ' The members go first, so the selection that binding raises already reads the text.
                pcbx.DisplayMember = "IDName"
                pcbx.ValueMember = "IDName"
                pcbx.DataSource = dtCustomers
            End If

            'set the value for the end user 
            mstrMessage = intCustomerCount & " found."
            AddToLog(mstrMessage)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("***Error: FillCustomersCBO-" & mstrError)
            Return (False)
        End Try
    End Function
#End Region

#Region "CustSOs"
    ''' <summary>
    ''' Backing table for the selected customer's sales orders, created empty on first read.
    ''' </summary>
    Private mdtCustSOs As DataTable
    Private mstrDefaultSO As String = ""
    Public Property dtCustSOs() As DataTable
        Get
            If (mdtCustSOs Is Nothing) Then
                mdtCustSOs = New DataTable
            End If
            Return (mdtCustSOs)
        End Get
        Set(ByVal value As DataTable)
            mdtCustSOs = value
        End Set
    End Property
    Public ReadOnly Property intCustSOCount() As Integer
        Get
            Return (dtCustSOs.Rows.Count())
        End Get
    End Property

    ''' <summary>
    ''' Loads the sales orders for the given customer number into dtCustSOs and binds them by
    ''' OrderID. Calling it again for another customer reuses the same table object.
    ''' </summary>
    Public Function FillCustSOsCBO(ByRef pcbx As ComboBox, ByVal pstrCustNum As String) As Boolean
        Try
            mstrMessage = "Loading customer sales orders..."
            If (mobjLabelVersions Is Nothing) Then
                mobjLabelVersions = New clsPDFDOLabelVersions2
            End If

            If (mobjLabelVersions.LoadCustSOsDTFromDB(dtCustSOs, pstrCustNum)) Then
                ' The members go first, so the selection that binding raises already reads the text.
                pcbx.DisplayMember = "OrderID"
                pcbx.ValueMember = "OrderID"
                pcbx.DataSource = dtCustSOs
            End If

            'set the value for the end user 
            mstrMessage = intCustSOCount & " found."
            AddToLog(mstrMessage)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("***Error: FillCustSOsCBO-" & mstrError)
            Return (False)
        End Try
    End Function
#End Region

#Region "Warehouses"
    ''' <summary>
    ''' Warehouse table with the same lazy-create pattern. This class never fills it, so its
    ''' contents come from outside.
    ''' </summary>
    Private mdtWarehouse As DataTable
    Private mstrDefaultWhse As String = ""
    Public Property dtWarehouse() As DataTable
        Get
            If (mdtWarehouse Is Nothing) Then
                mdtWarehouse = New DataTable
            End If
            Return (mdtWarehouse)
        End Get
        Set(ByVal value As DataTable)
            mdtWarehouse = value
        End Set
    End Property
    Public ReadOnly Property intWarehouseCount() As Integer
        Get
            Return (dtWarehouse.Rows.Count())
        End Get
    End Property
#End Region

#Region "Test Data"
    ''' <summary>
    ''' Test data table, lazily created like the others and never filled inside this class.
    ''' </summary>
    Private mdtTestData As DataTable
    Private mblnExcludeLocWoItems As Boolean = True
    Public Property dtTestData() As DataTable
        Get
            If (mdtTestData Is Nothing) Then
                mdtTestData = New DataTable
            End If
            Return (mdtTestData)
        End Get
        Set(ByVal value As DataTable)
            mdtTestData = value
        End Set
    End Property
    Public ReadOnly Property intTestDataCount() As Integer
        Get
            Return (dtTestData.Rows.Count())
        End Get
    End Property
#End Region

#Region "Retail Filters"
    ''' <summary>
    ''' Holds the "Select By" text. It must match one of the FillSelectByCBO items exactly, because
    ''' SortDatatable and PrintHeader compare it literally and throw "not a valid filter" for
    ''' anything else.
    ''' </summary>
    Private mstrRetailFilter As String = ""
    Private mstrSRNum As String = ""
    Private mstrSRName As String = ""
    Private mstrCustNum As String = ""
    Private mstrCustName As String = ""
    Public Property strRetailFilter() As String
        Get
            Return (mstrRetailFilter)
        End Get
        Set(ByVal value As String)
            mstrRetailFilter = value
        End Set
    End Property
    ''' <summary>
    ''' Fixed customer-type choices. Callers identify the choice by its position in the list.
    ''' </summary>
    Public Function FillCustTypeCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            mstrMessage = "Loading Customer Type..."

            'set the list of customer types for the end user to choose from 
            pcbo.Items.Clear()

            pcbo.Items.Add("Non-Customer Specific")
            pcbo.Items.Add("Use Customer on Batch")
            pcbo.Items.Add("Select Customer from List")

            mstrMessage = pcbo.Items.Count & " found."
            AddToLog(mstrMessage)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("***Error: FillCustTypeCBO: " & mstrError)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' These seven strings are the only values SortDatatable and PrintHeader accept for
    ''' strRetailFilter, so renaming one here requires renaming its Case label in both methods.
    ''' </summary>
    Public Function FillSelectByCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            mstrMessage = "Loading Select By..."

            'set the list of categories for the end user to choose from 
            pcbo.Items.Clear()

            pcbo.Items.Add("Customer, Batches")
            pcbo.Items.Add("Salesrep, Customer, Batches")
            pcbo.Items.Add("Account Type, Customer, Batches")
            pcbo.Items.Add("Categories")
            pcbo.Items.Add("Sales Classes")
            pcbo.Items.Add("Vendors")
            pcbo.Items.Add("Items")

            mstrMessage = pcbo.Items.Count & " found."
            AddToLog(mstrMessage)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("***Error: FillSelectByCBO: " & mstrError)
            Return (False)
        End Try
    End Function
#End Region

#Region "PDF Settings"
    ''' <summary>
    ''' PDF writer shared by every print step, from headers and borders to fields and saving.
    ''' CreatePDFFile recreates it only when it is Nothing.
    ''' </summary>
    Private mobjPDF As New clsPDFReport2
    ''' <summary>
    ''' Uses mstrDefaultPath and mstrDialog, which are initialized earlier. CreatePDFFile may change
    ''' it to a "2.pdf" name when the first save fails.
    ''' </summary>
    Private mstrPDFFileName As String = mstrDefaultPath & IO.Path.DirectorySeparatorChar & mstrDialog & ".pdf"
    ''' <summary>
    ''' Last grouping value that produced a one-up header page. CreatePDFFile resets it to empty so
    ''' the first row of a run always differs.
    ''' </summary>
    Private mstrPrevBatch As String = ""
    Private mblnPDFView8511 As Boolean = True
    Private mblnPrintHeader As Boolean = True
    Private mblnExcludeLogo As Boolean = False
    Private mblnExcludeRetail As Boolean = False
    Private mintDisplayRetailIndex As Integer = 0
    Private mintUPCUnitIndex As Integer = 0
    Private mintPrinterOffset As Integer = 0

    ''' <summary>
    ''' The item order defines mintDisplayRetailIndex: 0 prints the price as given, 1 hides every
    ''' retail price, and 2 hides zero prices. DisplayRetailPrice depends on this order.
    ''' </summary>
    Public Function FillDisplayRetailCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            mstrMessage = "Loading Display Retail..."

            pcbo.Items.Clear()

            pcbo.Items.Add("According to Label Data")
            pcbo.Items.Add("Hide All Retail Prices")
            pcbo.Items.Add("Hide Retail if Zero")

            mstrMessage = pcbo.Items.Count & " found."
            AddToLog(mstrMessage)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("***Error: FillDisplayRetailCBO: " & mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' The position chosen here becomes mintUPCUnitIndex and is passed to the UPC lookups. Index 0
    ''' is the entry PrintLabelData falls back to when the chosen unit has no UPC.
    ''' </summary>
    Public Function FillUPCUnitCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            mstrMessage = "Loading UPC Unit..."

            pcbo.Items.Clear()

            pcbo.Items.Add("Standard Selling Unit")
            pcbo.Items.Add("Unit 1")
            pcbo.Items.Add("Unit 2")
            pcbo.Items.Add("Unit 3")
            pcbo.Items.Add("Unit 4")

            mstrMessage = pcbo.Items.Count & " found."
            AddToLog(mstrMessage)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("***Error: FillDisplayRetailCBO: " & mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' When True, CreatePDFFile uses a Letter page and ignores the sheet's page size and the
    ''' printer offset in the width.
    ''' </summary>
    Public Property blnPDFView8511() As Boolean
        Get
            Return mblnPDFView8511
        End Get
        Set(ByVal value As Boolean)
            mblnPDFView8511 = value
        End Set
    End Property

    Public Property blnPrintHeader() As Boolean
        Get
            Return mblnPrintHeader
        End Get
        Set(ByVal value As Boolean)
            mblnPrintHeader = value
        End Set
    End Property

    Public Property blnExcludeLogo() As Boolean
        Get
            Return mblnExcludeLogo
        End Get
        Set(ByVal value As Boolean)
            mblnExcludeLogo = value
        End Set
    End Property

    Public Property blnExcludeRetail() As Boolean
        Get
            Return mblnExcludeRetail
        End Get
        Set(ByVal value As Boolean)
            mblnExcludeRetail = value
        End Set
    End Property
    Public Property intUPCUnitIndex() As Integer
        Get
            Return mintUPCUnitIndex
        End Get
        Set(ByVal value As Integer)
            mintUPCUnitIndex = value
        End Set
    End Property
    Public Property intDisplayRetailIndex() As Integer
        Get
            Return mintDisplayRetailIndex
        End Get
        Set(ByVal value As Integer)
            mintDisplayRetailIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Used twice: added directly to the left margin in pixels when it is greater than zero, and,
    ''' divided by 72, added to the custom page width.
    ''' </summary>
    Public Property intPrinterOffset() As Integer
        Get
            Return mintPrinterOffset
        End Get
        Set(ByVal value As Integer)
            mintPrinterOffset = value
        End Set
    End Property
#End Region

#Region "Print"
    ''' <summary>
    ''' Builds the file and then opens it with the shell's associated application. CreatePDFFile
    ''' returns a name even when it failed, so Process.Start may throw for a missing file, which is
    ''' reported here as False.
    ''' </summary>
    Public Function ExportToPDF() As Boolean
        Try
            mstrPDFFileName = CreatePDFFile()
            System.Diagnostics.Process.Start(mstrPDFFileName)

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Sets the sort on the retail data's DefaultView, which CreatePDFFile iterates. The underlying
    ''' rows are not reordered. The Salesrep and Account Type filters use the same key order.
    ''' </summary>
    Private Function SortDatatable() As Boolean
        Try
            Select Case mstrRetailFilter
                Case "Customer, Batches"
                    mobjLabelVersions.dtRetailData.DefaultView.Sort = "Batch ASC, BatchLn ASC, BatchCol ASC"
                Case "Salesrep, Customer, Batches"
                    mobjLabelVersions.dtRetailData.DefaultView.Sort = "CustNum ASC, Batch ASC, BatchLn ASC, BatchCol ASC"
                Case "Account Type, Customer, Batches"
                    mobjLabelVersions.dtRetailData.DefaultView.Sort = "CustNum ASC, Batch ASC, BatchLn ASC, BatchCol ASC"
                Case "Categories"
                    mobjLabelVersions.dtRetailData.DefaultView.Sort = "CatNum ASC, Item ASC"
                Case "Sales Classes"
                    mobjLabelVersions.dtRetailData.DefaultView.Sort = "SCNum ASC, Item ASC"
                Case "Vendors"
                    mobjLabelVersions.dtRetailData.DefaultView.Sort = "VenCd ASC, Item ASC"
                Case "Items"
                    mobjLabelVersions.dtRetailData.DefaultView.Sort = "Item ASC"
                Case Else
                    ' An unrecognized filter is reported through strError. CreatePDFFile does not
                    ' check this result, so the view keeps whatever sort it had before.
                    Throw New Exception("not a valid filter: " & mstrRetailFilter)
            End Select

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Called for the first label slot of each page. When the sheet has a top margin, a text header
    ''' with the sheet description and version name is printed in that margin. Otherwise the grouped
    ''' filters emit a separate one-up header page each time the row's grouping column changes.
    ''' </summary>
    Private Function PrintHeader(ByVal pdr As DataRowView) As Boolean
        Try
            Select Case mstrRetailFilter
                Case "Customer, Batches"
                    If (mobjLabelVersions.objLabelSheet.sngMarTop > 0) Then
                        mobjPDF.PrintHeader(mobjLabelVersions.objLabelSheet.strDescription & vbTab & vbTab & "Version: " & mobjLabelVersions.objLabelVersion.strName)
                    Else
                        Try
                            ' Comparing with mstrPrevBatch emits the header page only on a group
                            ' change. For example, batches A, A, B produce header pages before A
                            ' and before B only. The empty inner Catch means a missing or
                            ' unreadable column just skips the header.
                            If (mstrPrevBatch <> pdr("Batch").ToString.Trim) Then
                                mobjPDF.PrintRetailHeader1Up(mstrRetailFilter, pdr)
                                mobjPDF.NewPage()
                                mstrPrevBatch = pdr("Batch").ToString.Trim
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                Case "Salesrep, Customer, Batches"
                    If (mobjLabelVersions.objLabelSheet.sngMarTop > 0) Then
                        mobjPDF.PrintHeader(mobjLabelVersions.objLabelSheet.strDescription & vbTab & vbTab & "Version: " & mobjLabelVersions.objLabelVersion.strName)
                    Else
                        Try
                            If (mstrPrevBatch <> pdr("Batch").ToString.Trim) Then
                                mobjPDF.PrintRetailHeader1Up(mstrRetailFilter, pdr)
                                mobjPDF.NewPage()
                                mstrPrevBatch = pdr("Batch").ToString.Trim
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                Case "Account Type, Customer, Batches"
                    If (mobjLabelVersions.objLabelSheet.sngMarTop > 0) Then
                        mobjPDF.PrintHeader(mobjLabelVersions.objLabelSheet.strDescription & vbTab & vbTab & "Version: " & mobjLabelVersions.objLabelVersion.strName)
                    Else
                        Try
                            If (mstrPrevBatch <> pdr("Batch").ToString.Trim) Then
                                mobjPDF.PrintRetailHeader1Up(mstrRetailFilter, pdr)
                                mobjPDF.NewPage()
                                mstrPrevBatch = pdr("Batch").ToString.Trim
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                Case "Categories"
                    If (mobjLabelVersions.objLabelSheet.sngMarTop > 0) Then
                        mobjPDF.PrintHeader(mobjLabelVersions.objLabelSheet.strDescription & vbTab & vbTab & "Version: " & mobjLabelVersions.objLabelVersion.strName)
                    Else
                        Try
                            ' The Categories, Sales Classes and Vendors filters follow the same
                            ' pattern, grouping on CatNum, SCNum and Vendor respectively.
                            If (mstrPrevBatch <> pdr("CatNum").ToString.Trim) Then
                                mobjPDF.PrintRetailHeader1Up(mstrRetailFilter, pdr)
                                mobjPDF.NewPage()
                                mstrPrevBatch = pdr("CatNum").ToString.Trim
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                Case "Sales Classes"
                    If (mobjLabelVersions.objLabelSheet.sngMarTop > 0) Then
                        mobjPDF.PrintHeader(mobjLabelVersions.objLabelSheet.strDescription & vbTab & vbTab & "Version: " & mobjLabelVersions.objLabelVersion.strName)
                    Else
                        Try
                            If (mstrPrevBatch <> pdr("SCNum").ToString.Trim) Then
                                mobjPDF.PrintRetailHeader1Up(mstrRetailFilter, pdr)
                                mobjPDF.NewPage()
                                mstrPrevBatch = pdr("SCNum").ToString.Trim
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                Case "Vendors"
                    If (mobjLabelVersions.objLabelSheet.sngMarTop > 0) Then
                        mobjPDF.PrintHeader(mobjLabelVersions.objLabelSheet.strDescription & vbTab & vbTab & "Version: " & mobjLabelVersions.objLabelVersion.strName)
                    Else
                        Try
                            If (mstrPrevBatch <> pdr("Vendor").ToString.Trim) Then
                                mobjPDF.PrintRetailHeader1Up(mstrRetailFilter, pdr)
                                mobjPDF.NewPage()
                                mstrPrevBatch = pdr("Vendor").ToString.Trim
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                ' With the Items filter, nothing is printed when the top margin is zero, because
                ' there is no grouping column.
                Case "Items"
                    If (mobjLabelVersions.objLabelSheet.sngMarTop > 0) Then
                        mobjPDF.PrintHeader(mobjLabelVersions.objLabelSheet.strDescription & vbTab & vbTab & "Version: " & mobjLabelVersions.objLabelVersion.strName)
                    End If

                Case Else
                    Throw New Exception("not a valid filter: " & mstrRetailFilter)
            End Select

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Draws one field, described by a row of the version data, onto one label. The field's XPos
    ''' and YPos are offsets from the label origin psngX and psngY. Barcode field types draw
    ''' directly; every other type computes text and prints it in the field's font, color and
    ''' alignment. Any exception makes only this field return False, and CreatePDFFile ignores the
    ''' result and goes on with the next field.
    ''' </summary>
    Private Function PrintLabelData(ByVal prow As DataRowView, ByVal psngX As Single, ByVal psngY As Single, ByVal prowLabData As DataRow) As Boolean
        Try
            Dim lstrFont As String
            Dim lstrColor As String
            Dim lsngSize As Single
            Dim lstrType As String = prowLabData("Field")
            ' These additions and assignments convert DataRow values implicitly. A DBNull or
            ' non-numeric value throws here, so the whole field is skipped.
            Dim lsngX As Single = psngX + prowLabData("XPos")
            Dim lsngY As Single = psngY + prowLabData("YPos")
            Dim lsngWidth As Single = prowLabData("Width")
            Dim lsngHeight As Single = prowLabData("Height")
            Dim lstrAlign As String = prowLabData("Align")
            Dim lstrText As String = ""
            Dim lstrBarCode As String = ""
            Dim lstrUPC As String = ""
            Dim lintIndex As Int16

            lstrFont = prowLabData("Font")
            lstrColor = prowLabData("FontColor")
            lsngSize = prowLabData("FontSize")

            Select Case lstrType
                Case "UPC#-UPCA"
                    lstrUPC = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                    mobjPDF.PrintBarcodeUPCA(lstrUPC, lsngX, lsngY, lsngWidth, lsngHeight)

                ' Fallback chain, for example with unit 2 chosen: use unit 2's UPC, and if it is
                ' blank use index 0's UPC. If that is also empty, print the item number as an
                ' EAN-8 barcode 5 units shorter than the field.
                Case "UPC#-SSU-UPCA"
                    'this section will try to get the desired UPC of the item.
                    'if there is no UPC on the record it will attempt the get the SSU UPC.  
                    'if there is no SSU UPC then it will finally print the ItemNum as a CD EAN-8 barcode
                    If (mintUPCUnitIndex > 0) Then
                        lstrUPC = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                    Else
                        lstrUPC = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(0, prow)
                    End If
                    If (lstrUPC.Trim.Length = 0) Then
                        lstrUPC = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(0, prow)
                    End If
                    If (lstrUPC.Length > 0) Then
                        mobjPDF.PrintBarcodeUPCA(lstrUPC, lsngX, lsngY, lsngWidth, lsngHeight)
                    Else
                        lstrText = prow("ItemNum").ToString.Trim
                        lstrBarCode = mobjLabelVersions.objLabelVersion.ConvertToCDREAN8Barcode(lstrText)
                        ' The EAN-8 branch subtracts 5 from the height in both places it is used,
                        ' here and in Item#-CDREAN8.
                        mobjPDF.PrintBarcodeEAN8(lstrBarCode, lsngX, lsngY, lsngWidth, lsngHeight - 5)
                    End If

                Case "UPC#-MSIPlessey"
                    lstrText = prow("UPC1").ToString.Trim
                    lstrBarCode = mobjPDF.ConvertToMSIBarcode(lstrText)
                    mobjPDF.PrintBarcodeMSIPlessey(lstrBarCode, lsngX, lsngY, lsngWidth, lsngHeight)

                Case "Item#-CDREAN8"
                    lstrText = prow("ItemNum").ToString.Trim
                    lstrBarCode = mobjLabelVersions.objLabelVersion.ConvertToCDREAN8Barcode(lstrText)
                    mobjPDF.PrintBarcodeEAN8(lstrBarCode, lsngX, lsngY, lsngWidth, lsngHeight - 5)

                Case "Item#-3OF9"
                    lstrText = prow("ItemNum").ToString.Trim
                    mobjPDF.PrintBarcode3of9(lstrText, lsngX, lsngY, lsngWidth, lsngHeight)

                Case "Item#-MSIPlessey"
                    lstrText = prow("ItemNum").ToString.Trim
                    lstrBarCode = mobjPDF.ConvertToMSIBarcode(lstrText)
                    mobjPDF.PrintBarcodeMSIPlessey(lstrBarCode, lsngX, lsngY, lsngWidth, lsngHeight)

                Case Else
                    Select Case lstrType
                        ' Keeps the text after the first dash. For example, "12-Hardware" becomes
                        ' "Hardware". A value without a dash gives IndexOf -1, so Substring(0,
                        ' length) keeps the whole string. The empty Catch leaves the text blank on
                        ' error.
                        Case "Class"
                            lstrText = ""
                            Try
                                lstrText = prow("Class").ToString.Trim
                                lintIndex = lstrText.IndexOf("-")
                                lstrText = lstrText.Substring(lintIndex + 1, lstrText.Length - lintIndex - 1)
                            Catch ex As Exception
                            End Try

                        Case "Item Number"
                            lstrText = prow("ItemNum").ToString.Trim

                        Case "Item Description"
                            lstrText = prow("Item").ToString.Trim

                        Case "Retail Pack Description", "RtlPak"
                            lstrText = prow("RtlPakDesc").ToString.Trim

                        ' lstrBarCode is always empty at this point, so the item number is
                        ' converted every time. Substring(0, 4) throws for a result shorter than
                        ' four characters, which skips the field.
                        Case "Item#-FirstFour"
                            lstrText = prow("ItemNum")
                            If (lstrBarCode.Trim.Length = 0) Then
                                lstrBarCode = mobjLabelVersions.objLabelVersion.ConvertToCDREAN8Barcode(lstrText)
                            End If
                            lstrText = lstrBarCode.Substring(0, 4)

                        Case "Item#-LastFour"
                            lstrText = prow("ItemNum")
                            If (lstrBarCode.Trim.Length = 0) Then
                                lstrBarCode = mobjLabelVersions.objLabelVersion.ConvertToCDREAN8Barcode(lstrText)
                            End If
                            ' Takes characters 5 to 8 of the converted code, so the field is
                            ' skipped unless the code has at least eight characters.
                            lstrText = lstrBarCode.Substring(4, 4)

                        Case "Item#-AllEight"
                            lstrText = prow("ItemNum")
                            If (lstrBarCode.Trim.Length = 0) Then
                                lstrBarCode = mobjLabelVersions.objLabelVersion.ConvertToCDREAN8Barcode(lstrText)
                            End If
                            lstrText = lstrBarCode

                        ' Splits a twelve-character UPC. For example, "012345678905" gives
                        ' "012345" here and "678905" for LastSix. A shorter or empty UPC makes
                        ' Substring throw and the field is skipped.
                        Case "UPC#-FirstSix"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                            lstrText = lstrText.Substring(0, 6)

                        Case "UPC#-LastSix"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                            lstrText = lstrText.Substring(6, 6)

                        Case "UPC#-AllTwelve"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)

                        Case "UPC#-SSU-AllTwelve"
                            'this section will try to get the desired UPC of the item.
                            'if there is no UPC on the record it will attempt the get the SSU UPC.  
                            'if there is no SSU UPC then it will finally print the ItemNum as a CD EAN-8 barcode
                            If (mintUPCUnitIndex > 0) Then
                                lstrText = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                            End If
                            If (lstrText.Trim.Length = 0) Then
                                lstrText = mobjLabelVersions.objLabelVersion.DetermineRetailUPCNumber(0, prow)
                            End If
                            If (lstrText.Length = 0) Then
                                lstrText = prow("ItemNum")
                                If (lstrBarCode.Trim.Length = 0) Then
                                    lstrBarCode = mobjLabelVersions.objLabelVersion.ConvertToCDREAN8Barcode(lstrText)
                                End If
                                lstrText = lstrBarCode
                            End If

                        Case "UPC-SSU"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUPC(0, prow)
                        Case "UPC-Unit1", "UPC1"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUPC(1, prow)
                        Case "UPC-Unit2", "UPC2"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUPC(2, prow)
                        Case "UPC-Unit3", "UPC3"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUPC(3, prow)
                        Case "UPC-Unit4", "UPC4"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUPC(4, prow)

                        Case "UM-SSU"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUM(0, prow)
                        Case "UM-Unit1", "UM1"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUM(1, prow)
                        Case "UM-Unit2", "UM2"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUM(2, prow)
                        Case "UM-Unit3", "UM3"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUM(3, prow)
                        Case "UM-Unit4", "UM4"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineUM(4, prow)

                        Case "QM-SSU"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineQM(0, prow)
                        Case "QM-Unit1"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineQM(1, prow)
                        Case "QM-Unit2"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineQM(2, prow)
                        Case "QM-Unit3"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineQM(3, prow)
                        Case "QM-Unit4"
                            lstrText = mobjLabelVersions.objLabelVersion.DetermineQM(4, prow)

                        ' Each retail price variant prints nothing when blnExcludeRetail is set.
                        ' Otherwise DisplayRetailPrice applies the Display Retail choice and the
                        ' two-decimal formatting.
                        Case "U2Price"
                            lstrText = ""
                            If (Not blnExcludeRetail) Then
                                lstrText = DisplayRetailPrice(prow("U2Price"), True)
                            End If
                        Case "Retail Price"
                            lstrText = ""
                            If (Not blnExcludeRetail) Then
                                lstrText = DisplayRetailPrice(prow("Retail"), True)
                            End If
                        Case "Retail Price-X0"
                            lstrText = ""
                            If (Not blnExcludeRetail) Then
                                lstrText = DisplayRetailPrice(prow("Retail"), False)
                            End If
                        Case "Retail Price-$"
                            lstrText = ""
                            If (Not blnExcludeRetail) Then
                                ' The dollar sign is prepended after formatting, so a hidden price
                                ' leaves only "$" as the text.
                                lstrText = "$" & DisplayRetailPrice(prow("Retail"), True)
                            End If

                        Case "MSRP"
                            ' FormatNumber throws on non-numeric text, including an empty MSRP,
                            ' and the field is then skipped.
                            lstrText = FormatNumber(prow("MSRP").ToString.Trim, 2)
                        Case "Guaranteed Return"
                            lstrText = prow("GRet").ToString.Trim

                        Case "Print Date"
                            ' Uses the local date of the machine at the moment of printing, not
                            ' any date from the data.
                            lstrText = Now.Date.ToString("MM/dd/yyyy")
                        Case "Print Date-MM/YY"
                            lstrText = Now.Date.ToString("MM/yy")

                        Case "Line"
                            lstrText = ""
                            ' The padded text is cleared again before printing, so only the line
                            ' drawn by PrintLine appears.
                            lstrText = lstrText.PadRight(lsngWidth, "_")
                            mobjPDF.PrintLine(lsngX, lsngY, lsngWidth, lsngHeight)
                            lstrText = ""

                        Case "Graphic-UPC1"
                            lstrText = prow("UPC1").ToString.Trim
                            ' Looks for an image named after the UPC1 value in the Images folder
                            ' under the DAC path. The text is cleared so no caption is printed
                            ' over the picture.
                            lstrText = objSettings.strDACPath & IO.Path.DirectorySeparatorChar & "Images" & IO.Path.DirectorySeparatorChar & lstrText & ".jpg"
                            mobjPDF.PrintGraphicFromFileNew(lstrText, lsngX, lsngY, lsngWidth, lsngHeight)
                            lstrText = ""

                        Case Else
                            'if it is not directly mapped to a value then see if it is a mapped or constant value
                            lstrText = lstrType
                            ' Prefix dispatch on the field type. "User:Fresh" prints the constant
                            ' "Fresh" after the five-character prefix. A type shorter than four
                            ' characters, or shorter than seven and not starting with "User",
                            ' makes Substring throw and skips the field.
                            If (lstrText.Substring(0, 4) = "User") Then
                                lstrText = lstrText.Substring(5, lstrText.Length - 5)
                            ElseIf (lstrText.Substring(0, 7) = "Graphic") Then
                                ' The logo graphic is omitted when blnExcludeLogo is set. Any
                                ' other "Graphic:name" is loaded from the retail labels folder by
                                ' the text after the eight-character prefix.
                                If (lstrText.ToUpper = "GRAPHIC:LOGO.PNG" AndAlso blnExcludeLogo) Then
                                Else
                                    lstrText = lstrText.Substring(8, lstrText.Length - 8)
                                    lstrText = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & lstrText
                                    mobjPDF.PrintGraphicFromFileNew(lstrText, lsngX, lsngY, lsngWidth, lsngHeight)
                                End If

                                lstrText = ""

                                'Below for CAS-24629-L4B8Y1 Calc(SSM+MSR2)
                            ElseIf (lstrText.Substring(0, 4) = "Calc") Then
                                ' The text after the five-character prefix is handed, with the
                                ' row, to the version's calculator, and its result is printed.
                                lstrText = mobjLabelVersions.objLabelVersion.CalculateRetailDataString(lstrText.Substring(5, lstrText.Length - 5), prow)

                            Else
                                ' Any unmapped field type is printed as its own name in red, which
                                ' makes misconfigured fields visible on the label.
                                lstrColor = "Red"
                            End If
                    End Select

                    ' The font is disposed after each field. Blank text is never drawn, which is
                    ' why graphic, line and hidden-price cases clear lstrText.
                    Using lobjFont As Font = New Font(lstrFont, lsngSize)
                        If (lstrText.Trim.Length > 0) Then
                            mobjPDF.PrintText(lstrText, lobjFont, lstrColor, lsngX, lsngY, lsngWidth, lsngHeight, lstrAlign)
                        End If
                    End Using
            End Select

            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Applies the Display Retail choice first and then formats with two decimals. Val reads
    ''' leading numeric text, so a non-numeric price counts as zero and is hidden under "Hide Retail
    ''' if Zero". FormatNumber then throws on it, and the method returns an empty string.
    ''' </summary>
    Private Function DisplayRetailPrice(ByVal pstrPrice As String, ByVal pblnShowZero As Boolean) As String
        Dim lstrText As String = ""
        Try
            'mintDisplayRetailIndex: Based on (Display Retail) combo box values = 0-According to Label Data, 1-Hide All Retail Prices, 2-Hide Retail if Zero  
            Select Case mintDisplayRetailIndex
                Case 0 'nothing Default 
                Case 1 'hide all retail prices
                    Return ("")
                Case 2 'hide retail if zero
                    If (Val(pstrPrice) = 0) Then
                        Return ("")
                    End If
            End Select

            lstrText = FormatNumber(pstrPrice.Trim, 2)
            ' Strips the leading zero of prices below 1 when pblnShowZero is False. For example,
            ' "0.99" becomes ".99", while "1.25" is unchanged.
            If (pblnShowZero = False) Then
                If (Val(lstrText) < 1) Then
                    lstrText = lstrText.Replace("0.", ".")
                End If
            End If
            Return (lstrText)
        Catch ex As Exception
            mstrError = ex.Message
            Return ("")
        End Try
    End Function

    ''' <summary>
    ''' Lays out every row of the sorted retail view on the label sheet's grid, one label per row,
    ''' and saves the PDF. It returns the file name both on success and after an error, so callers
    ''' need strError to tell the two apart.
    ''' </summary>
    Public Function CreatePDFFile() As String
        Dim lintPage As Integer
        Dim lintRow As Integer
        Dim lintCol As Integer
        Dim lintLabelCount As Integer
        Dim lintTotalRecords As Integer
        Dim lintTotalLabels As Integer
        Dim lintTotalPages As Integer
        Dim lsngPgX As Single
        Dim lsngPgY As Single
        Dim lsngPrinterOffset As Single
        Dim lrowLabel As DataRowView
        Dim lintRowCount As Integer
        Dim lintRowIndex As Integer
        Dim lstrText As String
        Dim lrowLabelData As DataRow

        Try
            If (mobjPDF Is Nothing) Then
                mobjPDF = New clsPDFReport2
            End If
            SortDatatable()

            lintCol = mobjLabelVersions.objLabelSheet.intRows
            lintLabelCount = 0
            lintTotalRecords = mobjLabelVersions.dtRetailData.Rows.Count
            lintTotalLabels = mobjLabelVersions.objLabelSheet.intCols * mobjLabelVersions.objLabelSheet.intRows
            ' VB's "/" divides as floating point and the Integer assignment rounds to the nearest
            ' integer. For example, 45 records on a 30-label sheet gives 1.5 + 0.4 = 1.9, which
            ' becomes 2. A sheet with zero rows or columns gives an infinite or NaN quotient that
            ' throws here, which ends in the outer Catch.
            lintLabelCount = lintTotalRecords / lintTotalLabels + 0.4

            mobjPDF.PrintDocmentInfo()
            If (mblnPDFView8511) Then
                mobjPDF.objDoc = New C1PdfDocument(Printing.PaperKind.Letter)
            Else
                ' For a custom page, the page size comes from mobjPDF given the sheet height and
                ' the sheet width plus the scaled printer offset.
                lsngPrinterOffset = intPrinterOffset / 72
                mobjPDF.objDoc = New C1PdfDocument(mobjPDF(mobjLabelVersions.objLabelSheet.sngPgHeight, mobjLabelVersions.objLabelSheet.sngPgWidth + lsngPrinterOffset))
            End If
            ' Hands the label sheet to the report object before any drawing happens.
            mobjPDF.objSheet = mobjLabelVersions.objLabelSheet

            lintLabelCount = lintTotalRecords / lintTotalLabels + 0.4
            ' With no records the quotient rounds to 0, so the count is raised to at least 1.
            If (lintLabelCount = 0) Then
                lintLabelCount = 1
            End If

            lintPage = 1
            lsngPgX = mobjLabelVersions.objLabelSheet.sngMarLeftPixels
            lsngPgY = mobjLabelVersions.objLabelSheet.sngMarTopPixels
            lintCol = 1
            lintRow = 1
            lintRowIndex = 0


            ' Only a positive offset shifts the labels right. Zero or negative values start at the
            ' plain left margin. The same rule is repeated at each page and row reset.
            If (intPrinterOffset > 0) Then
                lsngPgX = intPrinterOffset + mobjLabelVersions.objLabelSheet.sngMarLeftPixels
            Else
                lsngPgX = mobjLabelVersions.objLabelSheet.sngMarLeftPixels
            End If
            ' Clearing the previous group makes PrintHeader treat the first row as a new group.
            mstrPrevBatch = ""

            For Each lrowLabel In mobjLabelVersions.dtRetailData.DefaultView
                lintRowIndex += 1

                'reset at end of page
                If (lintRowIndex > lintTotalLabels) Then
                    mobjPDF.blnFooterPageOf = False
                    mobjPDF.PrintFooter(lintPage)
                    mobjPDF.NewPage()
                    lintPage += 1
                    lintCol = 1
                    lintRow = 1
                    If (intPrinterOffset > 0) Then
                        lsngPgX = intPrinterOffset + mobjLabelVersions.objLabelSheet.sngMarLeftPixels
                    Else
                        lsngPgX = mobjLabelVersions.objLabelSheet.sngMarLeftPixels
                    End If
                    lsngPgY = mobjLabelVersions.objLabelSheet.sngMarTopPixels
                    lintRowIndex = 1
                End If

                ' Column 1 and row 1 together mark the first slot of a page, so the header and the
                ' borders are drawn once per page before its first label.
                If (lintCol = 1 And lintRow = 1) Then
                    mobjPDF.blnHeaderCompany = False        'don't print the header because the header routine has its own company assinged so it will print the top level company value.
                    If (mblnPrintHeader) Then
                        PrintHeader(lrowLabel)
                    End If
                    mobjPDF.PrintMarginBorder()
                    mobjPDF.PrintLabelBorders()
                End If

                lstrText = ""

                Dim lintIndex As Integer = 0
                Dim lintRowsUsed As Integer = 0
                ' Every field row of the selected version is drawn at the current label origin, so
                ' all labels share one layout.
                For Each lrowLabelData In mobjLabelVersions.dtVersionData.Rows
                    PrintLabelData(lrowLabel, lsngPgX, lsngPgY, lrowLabelData)
                Next


                ' Advances the grid slot. After the last column, X returns to the left margin. Y
                ' then either moves down by the label height plus row spacing or, after the last
                ' row, returns to the top margin. This reset lines up with the page break at the
                ' next row, where col and row are both 1 again.
                If (lintCol >= mobjLabelVersions.objLabelSheet.intCols) Then  'finish the row and start a new one
                    lintCol = 1
                    If (intPrinterOffset > 0) Then
                        lsngPgX = intPrinterOffset + mobjLabelVersions.objLabelSheet.sngMarLeftPixels
                    Else
                        lsngPgX = mobjLabelVersions.objLabelSheet.sngMarLeftPixels
                    End If
                    If (lintRow >= mobjLabelVersions.objLabelSheet.intRows) Then 'finish page and start a new one
                        lintRow = 1
                        lsngPgY = mobjLabelVersions.objLabelSheet.sngMarTopPixels
                    Else
                        lintRow += 1
                        lsngPgY = lsngPgY + mobjLabelVersions.objLabelSheet.sngLabHeightPixels + mobjLabelVersions.objLabelSheet.sngRowSpacePixels
                    End If
                Else 'continue on the row
                    lintCol += 1
                    ' Within a row, X steps right by the label width plus column spacing. For
                    ' example, the third label starts two such steps from the left margin.
                    lsngPgX = lsngPgX + mobjLabelVersions.objLabelSheet.sngLabWidthPixels + mobjLabelVersions.objLabelSheet.sngColSpacePixels
                End If
            Next
            Try
                ' If the first save throws, the file is saved again with "2.pdf" in place of
                ' ".pdf". Replace changes every occurrence in the path, and a second failure falls
                ' through to the outer Catch.
                mobjPDF.objDoc.Save(mstrPDFFileName)
            Catch ex As Exception
                mstrPDFFileName = mstrPDFFileName.Replace(".pdf", "2.pdf")
                mobjPDF.objDoc.Save(mstrPDFFileName)
            End Try

            Return (mstrPDFFileName)
        Catch ex As Exception
            mstrError = ex.Message
            Return (mstrPDFFileName)
        End Try
    End Function
#End Region

End Class
