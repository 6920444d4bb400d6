' Loads a retail label batch's settings from an XML file in the temp folder, lays out the selected
' order's items in a table, and draws them onto label sheets through a clsDOPDFReport, then saves
' and opens the PDF. Export needs strLabelSheet and strLabelVersion set first, which load the
' sheet and label layout from the database, and it needs LoadByBatchNum (or the properties) to
' have filled the text settings that ExportToPDF converts. Item rows come from the shared
' objSettings.objSelOrder.objLines, which PopulateDT walks by moving its selected line. Every
' public method reports failure by returning False and leaving a message in strError, which is
' only ever assigned and never cleared.
Imports C1.C1Pdf
Imports System.Drawing.Printing

Public Class clsDORSLBatch
    ''' <summary>
    ''' Prefix of the batch XML file name. LoadFromXML overwrites it with the file's Dialog element,
    ''' so a later LoadByBatchNum on the same instance builds its file name from that loaded value.
    ''' </summary>
    Dim mstrDialog As String = "RetailLabels"
    Dim mstrPath As String = objSettings.strTempPath
    ''' <summary>
    ''' Base path of the exported PDF, fixed from objSettings.strTempPath when the instance is
    ''' created; ExportToPDF inserts the batch number before the extension.
    ''' </summary>
    Dim mstrPDFFileName As String = objSettings.strTempPath & IO.Path.DirectorySeparatorChar & "DACLabelsRetail.pdf"
    Dim mobjPDF As New clsDOPDFReport
    Dim mobjLabel As clsDOLabel
    Dim mobjLabelData As clsDOLabelData
    Dim mXMLSettings As XDocument
    ''' <summary>
    ''' Holds the last failure message. Because nothing resets it, it keeps an old message through
    ''' later successful calls.
    ''' </summary>
    Dim mstrError As String = ""
    Dim mstrFilename As String = ""
    Dim mstrBatch As String = ""
    Dim mstrBatchNum As String = ""
    Dim mstrBatchDesc As String = ""
    Dim mstrCustNum As String = ""
    Dim mstrCustomer As String = ""
    Dim mstrCorpCust As String = ""
    Dim mstrUser As String = ""
    Dim mstrDateEntered As String = ""
    Dim mstrWarehouse As String = ""
    Dim mstrSource As String = ""
    Dim mstrBatchStatus As String = ""
    Dim mstrEmployee As String = ""
    Dim mstrPrintRetail As String = ""
    Dim mstrStatus1 As String = ""
    Dim mstrStatus2 As String = ""
    Dim mstrStatus3 As String = ""
    Dim mstrBarcodeUM As String = ""
    Dim mstrClear As String = ""
    Dim mstrActive As String = ""
    Dim mstrPurchased As String = ""
    Dim mstrPurchSince As String = ""
    Dim mstrAuthorized As String = ""
    Dim mstrAuthNP As String = ""
    Dim mstrNewSince As String = ""
    Dim mstrNewSinceDate As String = ""
    Dim mstrPriceChgSince As String = ""
    Dim mstrPriceChgSinceDate As String = ""
    Dim mstrBkExclusions As String = ""
    ''' <summary>
    ''' Columns per sheet as text; LoadFromXML updates it only when the file's value is above zero.
    ''' </summary>
    Dim mstrColsPerPg As String = ""
    Dim mstrLDBCType As String = ""
    ''' <summary>
    ''' Item names for the four label columns, filled from C1 to C4 elements whose text is "true".
    ''' They are appended to and never emptied in this class.
    ''' </summary>
    Dim mstrCol1Items As New List(Of String)
    Dim mstrCol2Items As New List(Of String)
    Dim mstrCol3Items As New List(Of String)
    Dim mstrCol4Items As New List(Of String)
    Dim mstrPrintLogo As String = ""
    Dim mstrLogoFilename As String = ""
    Dim mstrLogoH As String = ""
    Dim mstrLogoY As String = ""
    Dim mstrLogoSpace As String = ""
    Dim mstrLogoW As String = ""
    Dim mstrLogoX As String = ""
    Dim mstrExcludeRtlZero As String = ""
    Dim mstrPrintInfo As String = ""
    Dim mstrFooterInfo As String = ""
    Dim mstrInfoH As String = ""
    Dim mstrInfoY As String = ""
    Dim mstrInfoW As String = ""
    Dim mstrInfoX As String = ""
    Dim mstrRtAlignRetails As String = ""
    Dim mstrLabelSheet As String = ""
    Dim mstrLabelVersion As String = ""
    ''' <summary>
    ''' Per-item layout table built by PopulateDT and handed to the PDF report's PrintLabelData on
    ''' each page; its columns are Index, Page, Col, Row, ItemNum and Printed.
    ''' </summary>
    Dim mdtPDF As New DataTable

    Public ReadOnly Property strError() As String
        Get
            strError = mstrError
        End Get
    End Property
    ''' <summary>
    ''' Setting a new value loads that sheet through clsDOLabel.LoadFromDB and keeps the value only
    ''' if the load succeeds; a failed load leaves the old value and records no error. Setting the
    ''' current value again does not reload. ExportToPDF reads rows and columns from this object, so
    ''' a sheet must be loaded before Export or it fails.
    ''' </summary>
    Public Property strLabelSheet() As String
        Get
            strLabelSheet = mstrLabelSheet
        End Get
        Set(ByVal value As String)
            If mstrLabelSheet <> value Then
                If mobjLabel Is Nothing Then
                    mobjLabel = New clsDOLabel
                End If
                If mobjLabel.LoadFromDB(value) Then
                    mstrLabelSheet = value
                Else
                    Exit Property
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as strLabelSheet, for the label layout held in mobjLabelData, which ExportToPDF
    ''' passes to the PDF report.
    ''' </summary>
    Public Property strLabelVersion() As String
        Get
            strLabelVersion = mstrLabelVersion
        End Get
        Set(ByVal value As String)
            If mstrLabelVersion <> value Then
                If mobjLabelData Is Nothing Then
                    mobjLabelData = New clsDOLabelData
                End If
                If mobjLabelData.LoadFromDB(value) Then
                    mstrLabelVersion = value
                Else
                    Exit Property
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' The logo properties here and the info properties below only store text; ExportToPDF converts
    ''' the flag, size and position values with CBool and CSng, so they need text such as "True" or
    ''' "1.25", and an empty value makes the export fail.
    ''' </summary>
    Public Property strPrintLogo() As String
        Get
            strPrintLogo = mstrPrintLogo
        End Get
        Set(ByVal value As String)
            mstrPrintLogo = value
        End Set
    End Property
    Public Property strLogoFilename() As String
        Get
            strLogoFilename = mstrLogoFilename
        End Get
        Set(ByVal value As String)
            mstrLogoFilename = value
        End Set
    End Property
    Public Property strLogoH() As String
        Get
            strLogoH = mstrLogoH
        End Get
        Set(ByVal value As String)
            mstrLogoH = value
        End Set
    End Property
    Public Property strLogoW() As String
        Get
            strLogoW = mstrLogoW
        End Get
        Set(ByVal value As String)
            mstrLogoW = value
        End Set
    End Property
    Public Property strLogoX() As String
        Get
            strLogoX = mstrLogoX
        End Get
        Set(ByVal value As String)
            mstrLogoX = value
        End Set
    End Property
    Public Property strLogoY() As String
        Get
            strLogoY = mstrLogoY
        End Get
        Set(ByVal value As String)
            mstrLogoY = value
        End Set
    End Property
    Public Property strLogoSpace() As String
        Get
            strLogoSpace = mstrLogoSpace
        End Get
        Set(ByVal value As String)
            mstrLogoSpace = value
        End Set
    End Property
    Public Property strPrintInfo() As String
        Get
            strPrintInfo = mstrPrintInfo
        End Get
        Set(ByVal value As String)
            mstrPrintInfo = value
        End Set
    End Property
    Public Property strFooterInfo() As String
        Get
            strFooterInfo = mstrFooterInfo
        End Get
        Set(ByVal value As String)
            mstrFooterInfo = value
        End Set
    End Property
    Public Property strInfoH() As String
        Get
            strInfoH = mstrInfoH
        End Get
        Set(ByVal value As String)
            mstrInfoH = value
        End Set
    End Property
    Public Property strInfoW() As String
        Get
            strInfoW = mstrInfoW
        End Get
        Set(ByVal value As String)
            mstrInfoW = value
        End Set
    End Property
    Public Property strInfoX() As String
        Get
            strInfoX = mstrInfoX
        End Get
        Set(ByVal value As String)
            mstrInfoX = value
        End Set
    End Property
    Public Property strInfoY() As String
        Get
            strInfoY = mstrInfoY
        End Get
        Set(ByVal value As String)
            mstrInfoY = value
        End Set
    End Property
    ''' <summary>
    ''' ExportToPDF converts this and strExcludeRtlZero with CBool on every page, so each needs text
    ''' such as "True", "False" or a number.
    ''' </summary>
    Public Property strRtAlignRetails() As String
        Get
            strRtAlignRetails = mstrRtAlignRetails
        End Get
        Set(ByVal value As String)
            mstrRtAlignRetails = value
        End Set
    End Property
    Public Property strExcludeRtlZero() As String
        Get
            strExcludeRtlZero = mstrExcludeRtlZero
        End Get
        Set(ByVal value As String)
            mstrExcludeRtlZero = value
        End Set
    End Property
    ''' <summary>
    ''' Only the exact texts "Unit-1" to "Unit-4" select unit 1 to 4 when printing label data;
    ''' anything else, including empty, selects 0.
    ''' </summary>
    Public Property strBarcodeUM() As String
        Get
            strBarcodeUM = mstrBarcodeUM
        End Get
        Set(ByVal value As String)
            mstrBarcodeUM = value
        End Set
    End Property
    ''' <summary>
    ''' A False from LoadFromXML is turned into an exception here, so the message stored is "problem
    ''' loading file.", replacing the more specific one LoadFromXML recorded.
    ''' </summary>
    Public Function LoadByBatchNum(ByVal pstrBatchNum As String) As Boolean
        Try
            ' A missing or unreadable file is recorded in strError by BatchFileExists, and
            ' this function returns False. It also returns False when the file was read
            ' but its contents failed to load.
            If (BatchFileExists(pstrBatchNum)) Then
                If (LoadFromXML()) Then

                Else
                    Throw New Exception("problem loading file.")
                End If
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the name from the dialog prefix, "B" and the batch number, strips backslashes, dots
    ''' and spaces, and loads it from the temp folder with an "x" prefix. For batch "12 3.4" the
    ''' file is "xRetailLabelsB1234.xml" under mstrPath.
    ''' </summary>
    Private Function BatchFileExists(ByVal pstrBatchNum As String) As Boolean
        Try
            'look for XML file
            Dim strFilename As String = mstrDialog & "B" & pstrBatchNum
            strFilename = strFilename.Replace("\", "")
            strFilename = strFilename.Replace(".", "")
            strFilename = strFilename.Replace(" ", "")
            strFilename = mstrPath & IO.Path.DirectorySeparatorChar & "x" & strFilename & ".xml"
            ' On a failed load the settings document is replaced by an empty one, so any later
            ' read of mXMLSettings finds no root elements instead of an earlier batch's data; the
            ' rethrown message lands in strError.
            Try
                mXMLSettings = XDocument.Load(strFilename)
                Return True
            Catch ex As Exception
                mXMLSettings = New XDocument
                Throw New Exception(ex.Message)
            End Try
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Copies each setting from every "root" element with no namespace into the matching field,
    ''' then rebuilds the item table with PopulateDT. If several root elements exist, later ones
    ''' overwrite earlier ones.
    ''' </summary>
    Private Function LoadFromXML() As Boolean
        Dim RootEl As XElement

        Const cstrRoot As String = "root"
        Dim ns As XNamespace = XNamespace.Get("")

        Dim name = ns.GetName(cstrRoot)

        Dim strDialog = ns.GetName("Dialog")
        Dim strFilename = ns.GetName("Filename")
        Dim strBatchNum = ns.GetName("BatchNum")
        Dim strBatch = ns.GetName("Batch")
        Dim strCustNum = ns.GetName("CustNum")
        Dim strCustomer = ns.GetName("Customer")
        Dim strCorpCustNum = ns.GetName("CorpCustNum")
        Dim strUser = ns.GetName("User")
        Dim strDateEntered = ns.GetName("DateEntered")
        Dim strWarehouse = ns.GetName("Warehouse")
        Dim strSource = ns.GetName("Source")
        Dim strBatchStatus = ns.GetName("BatchStatus")
        Dim strEmployee = ns.GetName("Employee")
        Dim strPrintRetail = ns.GetName("PrintRetail")
        Dim strStatus1 = ns.GetName("Status1")
        Dim strStatus2 = ns.GetName("Status2")
        Dim strStatus3 = ns.GetName("Status3")
        Dim strBarcodeUM = ns.GetName("BarcodeUM")
        Dim strClear = ns.GetName("BatchDtlClear")
        Dim strActive = ns.GetName("BatchDtlActive")
        Dim strPurchased = ns.GetName("BatchDtlPurchased")
        Dim strPurchSince = ns.GetName("BatchDtlPurchSince")
        Dim strAuthorized = ns.GetName("BatchDtlAuthorized")
        Dim strAuthNP = ns.GetName("BatchDtlAuthNP")
        Dim strNewSince = ns.GetName("BatchDtlNewSince")
        Dim strNewSinceDate = ns.GetName("BatchDtlNewSinceDate")
        Dim strPriceChgSince = ns.GetName("BatchDtlPriceChg")
        Dim strPriceChgSinceDate = ns.GetName("BatchDtlPriceChgSince")
        Dim strBkExclusions = ns.GetName("BatchDtlBkExclusions")
        Dim strColsPerPg = ns.GetName("ColsPerSheet")
        Dim strBarcodeType = ns.GetName("BarcodeType")
        Dim strC1Item = ns.GetName("C1")
        Dim strC2Item = ns.GetName("C2")
        Dim strC3Item = ns.GetName("C3")
        Dim strC4Item = ns.GetName("C4")

        Dim strPrintLogo = ns.GetName("BatchLogoPrint")
        Dim strLogoFilename = ns.GetName("BatchLogoFilename")
        Dim strLogoH = ns.GetName("BatchLogoHeight")
        Dim strLogoY = ns.GetName("BatchLogoPosY")
        Dim strLogoSpace = ns.GetName("BatchLogoSpace")
        Dim strLogoW = ns.GetName("BatchLogoWidth")
        Dim strLogoX = ns.GetName("BatchLogoPosX")
        Dim strExcludeRtlZero = ns.GetName("ExcludeRtlZero")
        Dim strPrintInfo = ns.GetName("PrintInfo")
        Dim strFooterInfo = ns.GetName("FooterInfo")
        Dim strInfoH = ns.GetName("InfoH")
        Dim strInfoY = ns.GetName("InfoY")
        Dim strInfoW = ns.GetName("InfoW")
        Dim strInfoX = ns.GetName("InfoX")
        Dim strRtAlignRetails = ns.GetName("RtAlignRetails")

        Try
            ' The Value of an element sequence is the first match's text, or Nothing when the
            ' element is absent, so a missing element resets the field instead of throwing.
            For Each RootEl In mXMLSettings.Descendants(name)
                mstrDialog = (RootEl.Elements(strDialog).Value)
                mstrFilename = (RootEl.Elements(strFilename).Value)
                mstrBatchNum = (RootEl.Elements(strBatchNum).Value)
                mstrBatch = (RootEl.Elements(strBatch).Value)
                mstrCustNum = (RootEl.Elements(strCustNum).Value)
                mstrCustomer = (RootEl.Elements(strCustomer).Value)
                mstrCorpCust = (RootEl.Elements(strCorpCustNum).Value)
                mstrUser = (RootEl.Elements(strUser).Value)
                mstrDateEntered = (RootEl.Elements(strDateEntered).Value)
                mstrWarehouse = (RootEl.Elements(strWarehouse).Value)
                mstrSource = (RootEl.Elements(strSource).Value)
                mstrBatchStatus = (RootEl.Elements(strBatchStatus).Value)
                mstrEmployee = (RootEl.Elements(strEmployee).Value)
                mstrPrintRetail = (RootEl.Elements(strPrintRetail).Value)
                mstrStatus1 = (RootEl.Elements(strStatus1).Value)
                mstrStatus2 = (RootEl.Elements(strStatus2).Value)
                mstrStatus3 = (RootEl.Elements(strStatus3).Value)
                mstrBarcodeUM = (RootEl.Elements(strBarcodeUM).Value)
                mstrClear = (RootEl.Elements(strClear).Value)
                mstrActive = (RootEl.Elements(strActive).Value)
                mstrPurchased = (RootEl.Elements(strPurchased).Value)
                mstrPurchSince = (RootEl.Elements(strPurchSince).Value)
                mstrAuthorized = (RootEl.Elements(strAuthorized).Value)
                mstrAuthNP = (RootEl.Elements(strAuthNP).Value)
                mstrNewSince = (RootEl.Elements(strNewSince).Value)
                mstrNewSinceDate = (RootEl.Elements(strNewSinceDate).Value)
                mstrPriceChgSince = (RootEl.Elements(strPriceChgSince).Value)
                mstrPriceChgSinceDate = (RootEl.Elements(strPriceChgSinceDate).Value)
                mstrBkExclusions = (RootEl.Elements(strBkExclusions).Value)
                ' A missing ColsPerSheet converts to 0 and is skipped; non-numeric text throws and
                ' fails the whole load through the outer Catch.
                If CDbl((RootEl.Elements(strColsPerPg).Value)) > 0 Then
                    'Ok, some label sheets such as 5162 do have a zero for cols, so exclude those
                    mstrColsPerPg = (RootEl.Elements(strColsPerPg).Value)
                End If
                mstrLDBCType = (RootEl.Elements(strBarcodeType).Value)
                ' These searches cover the whole document, not only the current root element. Text
                ' must be exactly lowercase "true", and each match contributes its first
                ' attribute's value; a matching element with no attributes throws and fails the
                ' load.
                For Each el In mXMLSettings.Descendants(strC1Item)
                    If el.Value = "true" Then
                        mstrCol1Items.Add(el.FirstAttribute.Value)
                    End If
                Next
                For Each el In mXMLSettings.Descendants(strC2Item)
                    If el.Value = "true" Then
                        mstrCol2Items.Add(el.FirstAttribute.Value)
                    End If
                Next
                For Each el In mXMLSettings.Descendants(strC3Item)
                    If el.Value = "true" Then
                        mstrCol3Items.Add(el.FirstAttribute.Value)
                    End If
                Next
                For Each el In mXMLSettings.Descendants(strC4Item)
                    If el.Value = "true" Then
                        mstrCol4Items.Add(el.FirstAttribute.Value)
                    End If
                Next
                ' Logo, info and alignment settings sit in their own Try blocks, so an error there
                ' is recorded in strError while the load continues and still returns True.
                Try
                    mstrPrintLogo = (RootEl.Elements(strPrintLogo).Value)
                    mstrLogoFilename = (RootEl.Elements(strLogoFilename).Value)
                    mstrLogoH = (RootEl.Elements(strLogoH).Value)
                    mstrLogoY = (RootEl.Elements(strLogoY).Value)
                    mstrLogoSpace = (RootEl.Elements(strLogoSpace).Value)
                    mstrLogoW = (RootEl.Elements(strLogoW).Value)
                    mstrLogoX = (RootEl.Elements(strLogoX).Value)
                Catch ex As Exception
                    mstrError = ex.Message
                End Try
                Try
                    mstrExcludeRtlZero = (RootEl.Elements(strExcludeRtlZero).Value)
                Catch ex As Exception
                    mstrError = ex.Message
                End Try
                Try
                    mstrPrintInfo = (RootEl.Elements(strPrintInfo).Value)
                    mstrFooterInfo = (RootEl.Elements(strFooterInfo).Value)
                    mstrInfoH = (RootEl.Elements(strInfoH).Value)
                    mstrInfoY = (RootEl.Elements(strInfoY).Value)
                    mstrInfoW = (RootEl.Elements(strInfoW).Value)
                    mstrInfoX = (RootEl.Elements(strInfoX).Value)
                Catch ex As Exception
                    mstrError = ex.Message
                End Try
                Try
                    mstrRtAlignRetails = (RootEl.Elements(strRtAlignRetails).Value)
                Catch ex As Exception
                    mstrError = ex.Message
                End Try
            Next
            ' Runs once after all root elements; the item table it builds comes from the current
            ' order lines, not from anything in the file.
            PopulateDT()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Label data table exposed by dtLabelData; ExportToPDF replaces it with the order lines'
    ''' table.
    ''' </summary>
    Dim mdt As DataTable = New DataTable
    ''' <summary>
    ''' When the table has no rows, ImportDACData is called, which only adds the 25 column
    ''' definitions, so before an export this returns an empty table with those columns. After
    ''' ExportToPDF it returns the order lines' own table.
    ''' </summary>
    Public ReadOnly Property dtLabelData As DataTable
        Get
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            If mdt.Rows.Count = 0 Then
                ImportDACData()
            End If
            dtLabelData = mdt
        End Get
    End Property
    ''' <summary>
    ''' Landscape is still chosen when the sheet size calls for it. On failure ExportToPDF's message
    ''' is overwritten here, so strError reads "could not export".
    ''' </summary>
    Public Function Export() As Boolean
        Try
            If ExportToPDF(False) = False Then
                Throw New Exception("could not export")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the same table instance PopulateDT fills, so its contents change whenever a load or
    ''' export rebuilds it.
    ''' </summary>
    Public ReadOnly Property dtItems As DataTable
        Get
            dtItems = mdtPDF
        End Get
    End Property

    Dim mstrSQL As String = ""
    ''' <summary>
    ''' Adds one row per order line, walking objSettings.objSelOrder.objLines from 0 to intCount
    ''' inclusive, so intCount + 1 rows. Index and Col both count up from 1 and never wrap, while
    ''' Page and Row are always 1. For intCount = 2 the rows are (Index, Page, Col, Row) =
    ''' (1,1,1,1), (2,1,2,1), (3,1,3,1).
    ''' </summary>
    Public Function PopulateDT() As Boolean
        Try
            If IsNothing(mdtPDF) Then mdtPDF = New DataTable
            ' Columns are created only once and take the default String type, so numbers and True
            ' are stored as text.
            If mdtPDF.Columns.Count = 0 Then
                mdtPDF.NewRow()

                mdtPDF.Columns.Add("Index")
                mdtPDF.Columns.Add("Page")
                mdtPDF.Columns.Add("Col")
                mdtPDF.Columns.Add("Row")
                mdtPDF.Columns.Add("ItemNum")
                mdtPDF.Columns.Add("Printed")

            End If
            If mdtPDF.Rows.Count > 0 Then
                'If it exists already then clear before sending over...
                mdtPDF.Rows.Clear()
            End If

            Dim pdrTmp As DataRow
            Dim pintLine As Integer = 1
            Dim pintPage As Integer = 1
            Dim pintCol As Integer = 1
            Dim pintLineNum As Integer
            For pintLineNum = 0 To objSettings.objSelOrder.objLines.intCount
                pdrTmp = mdtPDF.NewRow
                pdrTmp.Item(0) = pintLine
                pdrTmp.Item(1) = pintPage
                pdrTmp.Item(3) = 1
                pdrTmp.Item(2) = pintCol
                Try
                    ' Selecting the line changes the shared selection, which stays on the last
                    ' index after the loop. If reading the item fails, the row is still added with
                    ' ItemNum and Printed left empty.
                    objSettings.objSelOrder.objLines.intSelLineNum = pintLineNum
                    pdrTmp.Item(4) = objSettings.objSelOrder.objLines.objSelLine.strItem.ToString
                    pdrTmp.Item(5) = True
                Catch ex As Exception

                End Try
                mdtPDF.Rows.Add(pdrTmp)
                pintLine = pintLine + 1
                pintCol = pintCol + 1
            Next
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Works out the page count from the order lines and labels per page, rebuilds the item table,
    ''' then draws each page in turn (header, borders, label data, logo, footer), saves the PDF
    ''' under the temp path and opens it. Any exception, including converting an empty setting,
    ''' makes it return False with the message in strError.
    ''' </summary>
    Private Function ExportToPDF(Optional ByVal pblnLandscape As Boolean = False) As Boolean
        Dim pintCols As Integer
        Dim pintRows As Integer
        Dim pintCount As Integer
        Dim pintNumPages As Integer
        Dim psngPages As Single
        Dim pintPage As Integer

        Try
            pintRows = mobjLabel.intRows
            pintNumPages = 0
            pintCount = 0
            pintCount = objSettings.objSelOrder.objLines.intCount
            ' Labels per page, not columns: a 3 column by 10 row sheet gives 30. Zero makes the
            ' division give a value CInt cannot convert, so the export fails.
            pintCols = mobjLabel.intCols * mobjLabel.intRows
            pintNumPages = CInt(pintCount / pintCols)
            psngPages = pintCount / pintCols
            ' CInt rounds halves to even, so the first estimate can be low; rounding x + 0.5 gives
            ' the ceiling. With 10 items and 4 per page, 2.5 becomes 2, differs from 2.5, and
            ' CInt(3.0) gives 3 pages; 11 items give CInt(3.25) = 3.
            If pintNumPages = psngPages Then
                'If pages comes out even then....
                'Do nothing
            Else
                'If it does not, then we don't want round down, but round up
                'but if you simply "round" up, then you get these numbers:
                '     8 items in 1 col x 4 row to = 3 pages
                '     here is what it should equal = 2 pages
                '       1.666 should round up
                pintNumPages = CInt(pintCount / pintCols + 0.5)
            End If
            ' Keeps at least one page whenever there are items.
            If pintCount > 0 And pintNumPages = 0 Then
                pintNumPages = 1
            End If
            mobjPDF.PrintDocmentInfo()
            ' From here mdt, and so dtLabelData, is the order lines' table; the report reads it
            ' through objDT, while PrintLabelData receives mdtPDF.
            mdt = objSettings.objSelOrder.objLines.dt
            mobjPDF.objDT = mdt
            PopulateDT()
            mobjPDF.objSheet = mobjLabel
            mobjPDF.objLabelData = mobjLabelData
            If pblnLandscape Then
                mobjPDF.objDoc.Landscape = True
            ElseIf mobjPDF.sngPageHeight = 8.5 Then
                'or Landscape if you need everything (extra bottom border)
                'Change doc orientation if sheet size warrents
                mobjPDF.objDoc.Landscape = True
            ElseIf mobjPDF.sngPageWidth = 11 Then
                'or Landscape if you need everything (extra bottom border)
                'Change doc orientation if sheet size warrents
                mobjPDF.objDoc.Landscape = True
            Else
                mobjPDF.objDoc.Landscape = False
            End If
            mobjPDF.intItems = 0


            Dim blnFooterCanFit As Boolean = False

            ' Taken only when info printing is on and a page holds a single label. The test is a
            ' case-insensitive match on "TRUE", whereas the per-page check uses CBool, so a value
            ' like "1" skips this path but still prints info on each page.
            If mstrPrintInfo.ToUpper = "TRUE" AndAlso pintCols = 1 Then
                'The check to see if it will fit with the last item
                blnFooterCanFit = True
                Dim pstrFooterArr() As String = mstrFooterInfo.Split("^"c)
                Dim pstrTemp As String = mstrFooterInfo
                ' A footer with no carets is split at each "] ", so "[Customer] [Date]" becomes
                ' "[Customer]^[Date]" before the tokens are replaced. The size and position fields
                ' are overwritten with 10, 1, 1, 1 and keep those values for later exports on this
                ' instance.
                If pstrFooterArr.Count = 1 Then
                    'If it is a single "[xxx] BLAH, then, put carat after the field name...
                    'if it is a single row of footer info, then see if you can fit it in the last ** Label **
                    pstrTemp = pstrTemp.Replace("] ", "]^")
                    mstrInfoH = 10
                    mstrInfoW = 1
                    mstrInfoX = 1
                    mstrInfoY = 1
                End If
                pstrTemp = pstrTemp.Replace("[Cust#]", mstrCustNum)
                pstrTemp = pstrTemp.Replace("[Customer]", mstrCustomer)
                pstrTemp = pstrTemp.Replace("[Employee]", mstrEmployee)
                pstrTemp = pstrTemp.Replace("[Batch#]", mstrBatchNum)
                ' [Batch] becomes the batch name loaded from the XML. [Batch#] is a different
                ' tag and is not touched by this replace.
                pstrTemp = pstrTemp.Replace("[Batch]", mstrBatch)
                pstrTemp = pstrTemp.Replace("[Date]", Now.ToString)
                ' Only [Page] is filled here, always with 1; [Page#] is left as written.
                pstrTemp = pstrTemp.Replace("[Page]", "1")

                mobjPDF.strFooterInfo = pstrTemp
                mobjPDF.sngFooterInfoX = CSng(mstrInfoX)
                mobjPDF.sngFooterInfoY = CSng(mstrInfoY)
                mobjPDF.sngFooterInfoW = CSng(mstrInfoW)
                mobjPDF.sngFooterInfoH = CSng(mstrInfoH)
                ' The footer is set before the page loop, and because blnFooterCanFit is True the
                ' loop then calls PrintFooter instead of PrintFooterInfo.
                mobjPDF.NewPage()
            End If

            ' Page 1 draws on the document's current page; each later page first calls NewPage.
            For pintPage = 1 To pintNumPages
                If pintPage > 1 Then
                    mobjPDF.NewPage()
                End If
                mobjPDF.blnHeaderCompany = False
                mobjPDF.PrintHeader()
                mobjPDF.PrintMarginBorder()
                mobjPDF.PrintLabelBorders()
                mobjPDF.objLabelData = mobjLabelData
                ' Converted on every page; empty text makes CBool throw and ends the export.
                mobjPDF.blnExcludeRtlZero = CBool(mstrExcludeRtlZero)
                mobjPDF.blnRtAlignRetails = CBool(mstrRtAlignRetails)
                Select Case mstrBarcodeUM
                    Case "Unit-1"
                        mobjPDF.PrintLabelData(pintPage, mdtPDF, 1)
                    Case "Unit-2"
                        mobjPDF.PrintLabelData(pintPage, mdtPDF, 2)
                    Case "Unit-3"
                        mobjPDF.PrintLabelData(pintPage, mdtPDF, 3)
                    Case "Unit-4"
                        mobjPDF.PrintLabelData(pintPage, mdtPDF, 4)
                    Case Else
                        mobjPDF.PrintLabelData(pintPage, mdtPDF, 0)
                End Select
                ' Logo settings are reapplied for each page, and PrintLabelLogo receives the
                ' current page and the report's intItems, which was reset to 0 before the loop.
                mobjPDF.strLogoFile = mstrLogoFilename
                mobjPDF.blnPrintLogo = CBool(mstrPrintLogo)
                mobjPDF.sngLogoX = CSng(mstrLogoX)
                mobjPDF.sngLogoY = CSng(mstrLogoY)
                mobjPDF.sngLogoW = CSng(mstrLogoW)
                mobjPDF.sngLogoH = CSng(mstrLogoH)
                mobjPDF.PrintLabelLogo(pintPage, mobjPDF.intItems)
                mobjPDF.blnFooterPageOf = True
                mobjPDF.blnPrintInfo = CBool(mstrPrintInfo)
                ' Per-page footer: tokens are filled fresh for each page, so [Date] is read again
                ' each time and both [Page#] and [Page] give the current page number; each caret
                ' becomes two spaces.
                If mobjPDF.blnPrintInfo = True And blnFooterCanFit = False Then
                    Dim pstrTempX As String = mstrFooterInfo
                    pstrTempX = pstrTempX.Replace("[Cust#]", mstrCustNum)
                    pstrTempX = pstrTempX.Replace("[Customer]", mstrCustomer)
                    pstrTempX = pstrTempX.Replace("[Employee]", mstrEmployee)
                    pstrTempX = pstrTempX.Replace("[Batch#]", mstrBatchNum)
                    pstrTempX = pstrTempX.Replace("[Batch]", mstrBatch)
                    pstrTempX = pstrTempX.Replace("[Date]", Now.ToString)
                    pstrTempX = pstrTempX.Replace("[Page#]", pintPage.ToString)
                    pstrTempX = pstrTempX.Replace("[Page]", pintPage.ToString)
                    pstrTempX = pstrTempX.Replace("^", "  ")
                    mobjPDF.strFooterInfo = pstrTempX
                    mobjPDF.sngFooterInfoX = CSng(mstrInfoX)
                    mobjPDF.sngFooterInfoY = CSng(mstrInfoY)
                    mobjPDF.sngFooterInfoW = CSng(mstrInfoW)
                    mobjPDF.sngFooterInfoH = CSng(mstrInfoH)
                    mobjPDF.PrintFooterInfo(pintPage)
                Else
                    mobjPDF.PrintFooter(pintPage)
                End If

            Next

            ' This builds a copy, not the member field. "...\DACLabelsRetail.pdf" with batch
            ' 42 gives "...\DACLabelsRetail42.pdf", and a second export on the same instance
            ' gives the same name. Every ".pdf" in the path is replaced.
            Dim pstrPDFFileName As String = mstrPDFFileName.Replace(".pdf", mstrBatchNum & ".pdf")
            mobjPDF.objDoc.Save(pstrPDFFileName)
            ' The saved file path goes to Process.Start so the PDF opens after saving; if that
            ' call throws, the function returns False even though the file was written.
            System.Diagnostics.Process.Start(pstrPDFFileName)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only defines the 25 text columns on mdt when it has none; no rows are read, and it returns
    ''' True whether or not the columns already existed.
    ''' </summary>
    Private Function ImportDACData() As Boolean
        Dim pstrFilename As String = ""
        Try
            'CatNum,SCNum,Vendor,ItemNum,Item,Created,Status,PHNum,QM1,QM2,QM3,QM4,UM1,UM2,UM3,UM4,MSRP,Price,PKSize,RtlPak,GRet,U1MOQ,U2MOQ,U3MOQ,U4MOQ
            If mdt.Columns.Count = 0 Then
                mdt.Columns.Add("CatNum")
                mdt.Columns.Add("SCNum")
                mdt.Columns.Add("Vendor")
                mdt.Columns.Add("ItemNum")
                mdt.Columns.Add("Item")
                mdt.Columns.Add("Created")
                mdt.Columns.Add("Status")
                mdt.Columns.Add("PHNum")
                mdt.Columns.Add("QM1")
                mdt.Columns.Add("QM2")
                mdt.Columns.Add("QM3")
                mdt.Columns.Add("QM4")
                mdt.Columns.Add("UM1")
                mdt.Columns.Add("UM2")
                mdt.Columns.Add("UM3")
                mdt.Columns.Add("UM4")
                mdt.Columns.Add("MSRP")
                mdt.Columns.Add("Price")
                mdt.Columns.Add("PKSize")
                mdt.Columns.Add("RtlPak")
                mdt.Columns.Add("GRet")
                mdt.Columns.Add("U1MOQ")
                mdt.Columns.Add("U2MOQ")
                mdt.Columns.Add("U3MOQ")
                mdt.Columns.Add("U4MOQ")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
End Class
