' Draws labels and reports into a C1PdfDocument. Page geometry is kept in inches and exposed in
' points at 72 per inch, and the drawing methods place text, boxes, lines, images, headers,
' footers and 1D barcodes at point coordinates. The document is created lazily by objDoc and
' shared by all PDF drawing, so PrintDocmentInfo, which clears it, belongs before any content and
' NewPage between pages. Most public methods return True on success; on failure they store the
' exception message in strError and return False rather than throwing. PrintBarcodeGraphic chooses
' a symbology from a type name or from the data's length and content, pads the data and adds check
' digits, then hands it to a per-symbology routine that draws one vertical line for each dark
' module. getQtyBarcodeFile draws 3 of 9 bars onto a GIF bitmap instead of the PDF.
Imports System.Drawing.Printing

Public Class clsPDFReport2
    ''' <summary>
    ''' Symbologies PrintBarcodeGraphic can dispatch to: inteEAN8, inteEAN13, inteUPCA and inteMSI
    ''' go to their own routines, and any other value, inte3of9 included, goes to PrintBarcode3of9.
    ''' </summary>
    Public Enum enumBarcodeType
        inteEAN8
        inteEAN13
        inteUPCA
        inte3of9
        inteMSI
        inteCount
    End Enum
    ''' The same codes as clsPDFDataItem2's line types.
    Public Enum enumLineType
        inteText = 0
        inteLogo = 1
        inteLine = 2
        inteBox = 3
    End Enum
    ''' <summary>
    ''' Message of the most recent failure. Successful calls do not clear it, so read it only after
    ''' a False or empty result. PrintBarcodeMSIPlessey also writes a fit warning here while still
    ''' returning True.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Created on the first read of objDoc. Every PDF drawing method goes through that property, so
    ''' one document collects all pages.
    ''' </summary>
    Private mobjDoc As C1.C1Pdf.C1PdfDocument
    ''' <summary>
    ''' Defaults for the first PrintText overload. The second overload replaces the brush through
    ''' objBrush, so the colour it picks carries over to later calls.
    ''' </summary>
    Private mobjFont As System.Drawing.Font
    Private mobjBrush As System.Drawing.Brush
    ''' <summary>
    ''' When False, SetPageBackgroundColor draws nothing.
    ''' </summary>
    Private mblnPrintColoredPages As Boolean = False
    'label sheet attributes
    Private mobjSheet As clsPDFLabelSheet2
    'Page attributes
    Private msngPWinches As Single = 8.5
    ''' <summary>
    ''' Page width and height in inches. SetOrientation, SetPageSize and the pageSize property
    ''' overwrite them, and every point-valued page property multiplies them by msngDPI.
    ''' </summary>
    Private msngPHinches As Single = 11.0
    ''' <summary>
    ''' Margins in inches for each side; the 0.25 inch default is 18 points.
    ''' </summary>
    Private msngLMinches As Single = 0.25
    Private msngRMinches As Single = 0.25
    Private msngTMinches As Single = 0.25
    Private msngBMinches As Single = 0.25
    Private mblnPrintPageMargin As Boolean = False

    ''' <summary>
    ''' Index column stops in whole inches, set together by SetIndexColumns. The sngIndexColN
    ''' properties turn them into points.
    ''' </summary>
    Private mintIndexCol1 As Integer
    Private mintIndexCol2 As Integer
    Private mintIndexCol3 As Integer
    Private mintIndexCol4 As Integer
    Private mintIndexCol5 As Integer

    ''' <summary>
    ''' Points per inch. PDF coordinates are in points, so every inch value is scaled by this.
    ''' </summary>
    Private msngDPI As Single = 72

    ''' <summary>
    ''' Declared without a type, so the field is held as Object and converted to Font when passed to
    ''' RenderParagraph. PrintHeader and both 1Up header methods draw with it.
    ''' </summary>
    Private mobjFontHeader = New Font("Arial", 8, FontStyle.Bold)
    Private mblnHeaderCompany As Boolean = False
    Private mstrHeaderCompany As String = "Company Name"

    ''' <summary>
    ''' Held as Object like the header font; both PrintFooter overloads render with it.
    ''' </summary>
    Private mobjFontFooter = New Font("Arial", 8, FontStyle.Bold)
    Private mblnFooterPageOf As Boolean = False
    ''' <summary>
    ''' Composite format: PrintFooter fills {0} with the current page number and {1} with the page
    ''' count.
    ''' </summary>
    Private mstrFooterPageOf As String = "Page {0} of {1}"


    'Logo Properties
    Private mblnPrintLogo As Boolean = False
    Private mblnExcludeRtlZero As Boolean = False
    Private mblnRtAlignRetails As Boolean = False

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''Declarations for Logo
    Private mstrLogoFile As String = "c:\DACOffice\Logo.jpg"
    'Percentage
    Private msngLogoX As Single = 10.0
    ''' <summary>
    ''' PrintLogo and PrintGraphicFromFile add the X and Y offsets to the caller's position and take
    ''' the width and height as the box size, all as point values.
    ''' </summary>
    Private msngLogoY As Single = 90.0
    Private msngLogoW As Single = 20.0
    Private msngLogoH As Single = 20.0
    'Barcode attributes
    Private mintBarcodeType As enumBarcodeType = enumBarcodeType.inteEAN8


    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    ''' <summary>
    ''' Recreates the document whenever the field is Nothing. After a caller assigns Nothing, the
    ''' next read yields a fresh, empty document.
    ''' </summary>
    Public Property objDoc() As C1.C1Pdf.C1PdfDocument
        Get
            If mobjDoc Is Nothing Then
                mobjDoc = New C1.C1Pdf.C1PdfDocument()
            End If
            objDoc = mobjDoc
        End Get
        Set(ByVal Value As C1.C1Pdf.C1PdfDocument)
            mobjDoc = Value
        End Set
    End Property
    ''' <summary>
    ''' Falls back to 10-point Arial while no font has been assigned.
    ''' </summary>
    Public Property objFont() As System.Drawing.Font
        Get
            If mobjFont Is Nothing Then
                mobjFont = New Font("Arial", 10)
            End If
            objFont = mobjFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            mobjFont = Value
        End Set
    End Property

    ''' <summary>
    ''' Falls back to the shared black system brush while none has been assigned.
    ''' </summary>
    Public Property objBrush() As System.Drawing.Brush
        Get
            If mobjBrush Is Nothing Then
                mobjBrush = Brushes.Black
            End If
            objBrush = mobjBrush
        End Get
        Set(ByVal Value As System.Drawing.Brush)
            mobjBrush = Value
        End Set
    End Property

    Public Property blnPrintColoredPages() As Boolean
        Get
            Return mblnPrintColoredPages
        End Get
        Set(value As Boolean)
            mblnPrintColoredPages = value
        End Set
    End Property
    ''' <summary>
    ''' The label sheet's flags and label sizes drive PrintMarginBorder and PrintLabelBorders. While
    ''' no sheet is assigned, those methods throw inside their Try and return False.
    ''' </summary>
    Public Property objSheet() As clsPDFLabelSheet2
        Get
            objSheet = mobjSheet
            'set the page attributes
            SetSheetProperties()
        End Get
        Set(ByVal Value As clsPDFLabelSheet2)
            mobjSheet = Value
        End Set
    End Property

    Private Function SetSheetProperties() As Boolean
        Try
            SetSheetProperties = True
        Catch ex As Exception
            mstrError = ex.Message
            SetSheetProperties = False
        End Try
    End Function

    Public Function SetOrientation(ByVal pstr As String) As Boolean
        Try
            ' Only the value "Landscape" selects landscape. Anything else, an empty string
            ' included, gives portrait.
            Select Case pstr
                Case "Landscape"
                    ' PaperKind is not set here; only the Landscape flag and the inch fields
                    ' change, swapping 8.5 and 11 inches.
                    Me.objDoc.Landscape = True
                    msngPWinches = 11
                    msngPHinches = 8.5
                Case Else
                    Me.objDoc.Landscape = False
                    msngPWinches = 8.5
                    msngPHinches = 11
            End Select

            SetOrientation = True
        Catch ex As Exception
            mstrError = ex.Message
            SetOrientation = False
        End Try
    End Function

    ''' <summary>
    ''' Page size 1 is Legal and any other value is Letter; orientation 1 is landscape and any other
    ''' value is portrait. For example, (1, 1) sets Legal landscape at 14 by 8.5 inches, so
    ''' sngPageWidth becomes 14 x 72 = 1008 points.
    ''' </summary>
    Public Function SetOrientation(ByVal pintPageSize As Integer, ByVal pintPageOrientation As Integer) As Boolean
        Try
            Select Case pintPageSize
                Case 1 'Legal
                    Me.objDoc.PaperKind = System.Drawing.Printing.PaperKind.Legal
                    If pintPageOrientation = 1 Then 'landscape
                        Me.objDoc.Landscape = True
                        msngPWinches = 14
                        msngPHinches = 8.5
                    Else
                        Me.objDoc.Landscape = False
                        msngPWinches = 8.5
                        msngPHinches = 14
                    End If
                Case Else 'letter
                    Me.objDoc.PaperKind = System.Drawing.Printing.PaperKind.Letter
                    If pintPageOrientation = 1 Then 'landscape
                        Me.objDoc.Landscape = True
                        msngPWinches = 11
                        msngPHinches = 8.5
                    Else
                        Me.objDoc.Landscape = False
                        msngPWinches = 8.5
                        msngPHinches = 11
                    End If
            End Select
            SetOrientation = True
        Catch ex As Exception
            mstrError = ex.Message
            SetOrientation = False
        End Try
    End Function

    Public Function SetPageSize(ByVal psngWidth As Single, ByVal psngHeight As Single) As Boolean
        'Sets the pagesize properties
        'page size values should be given in inches
        Try
            ' The landscape flag follows the shape of the size. A wider-than-tall size sets it,
            ' and a square or tall size clears it.
            If psngWidth > psngHeight Then
                Me.objDoc.Landscape = True
            Else
                Me.objDoc.Landscape = False
            End If

            ' PaperKind is left as it was. Reading the pageSize property is what switches it to
            ' Custom.
            msngPWinches = psngWidth
            msngPHinches = psngHeight
            SetPageSize = True
        Catch ex As Exception
            mstrError = ex.Message
            SetPageSize = False
        End Try
    End Function

    ''' <summary>
    ''' Parameters arrive as right, left, top, bottom, which differs from the field order. Values
    ''' are inches. Nothing is range-checked, so margins wider than the page make the adjusted sizes
    ''' negative.
    ''' </summary>
    Public Function SetMargin(ByVal psngRight As Single, ByVal psngLeft As Single, ByVal psngTop As Single, ByVal psngBottom As Single, ByVal pblnPrint As Boolean) As Boolean
        'set both printer page margin as well as label margin using this function
        Try
            msngLMinches = psngLeft
            msngRMinches = psngRight
            msngTMinches = psngTop
            msngBMinches = psngBottom
            mblnPrintPageMargin = pblnPrint
            SetMargin = True
        Catch ex As Exception
            mstrError = ex.Message
            SetMargin = False
        End Try
    End Function

    Public Function SetIndexColumns(ByVal pintCol1 As Integer, ByVal pintCol2 As Integer, ByVal pintCol3 As Integer, ByVal pintCol4 As Integer, ByVal pintCol5 As Integer) As Boolean
        Try
            ' All five stops are stored at once and their order is not checked here.
            mintIndexCol1 = pintCol1
            mintIndexCol2 = pintCol2
            mintIndexCol3 = pintCol3
            mintIndexCol4 = pintCol4
            mintIndexCol5 = pintCol5
            SetIndexColumns = True
        Catch ex As Exception
            mstrError = ex.Message
            SetIndexColumns = False
        End Try
    End Function

    Public ReadOnly Property sngPageWidth() As Single
        Get
            ' Points from inches: Letter portrait gives 8.5 x 72 = 612.
            sngPageWidth = Me.msngPWinches * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngPageHeight() As Single
        Get
            ' Letter portrait gives 11 x 72 = 792.
            sngPageHeight = Me.msngPHinches * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngPageWidthAdj() As Single
        Get
            ' Printable width between the side margins: with the defaults, (8.5 - 0.25 - 0.25) x
            ' 72 = 576 points.
            sngPageWidthAdj = (Me.msngPWinches - Me.msngLMinches - Me.msngRMinches) * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngPageHeightAdj() As Single
        Get
            ' With the defaults, (11 - 0.25 - 0.25) x 72 = 756 points.
            sngPageHeightAdj = (Me.msngPHinches - Me.msngTMinches - Me.msngBMinches) * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngPageLeftMargin() As Single
        Get
            ' The default 0.25 inch gives 18 points. PrintMarginBorder and PrintLabelBorders start
            ' drawing here.
            sngPageLeftMargin = Me.msngLMinches * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngPageRightMargin() As Single
        Get
            sngPageRightMargin = Me.msngRMinches * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngPageTopMargin() As Single
        Get
            sngPageTopMargin = Me.msngTMinches * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngPageBotMargin() As Single
        Get
            sngPageBotMargin = Me.msngBMinches * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngIndexCol1() As Single
        Get
            ' An unset stop is 0, which gives 0 points.
            sngIndexCol1 = Me.mintIndexCol1 * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth1() As Single
        Get
            ' Difference of consecutive stops: stops 1 and 3 give 144 points, and a lower second
            ' stop gives a negative width.
            sngIndexColWidth1 = (Me.mintIndexCol2 - Me.mintIndexCol1) * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngIndexCol2() As Single
        Get
            sngIndexCol2 = Me.mintIndexCol2 * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth2() As Single
        Get
            ' Column stops 1 to 5 are whole inches converted to points. Widths are differences of
            ' consecutive stops, so the stops must increase: col2 = 2 and col3 = 4 give 144
            ' points.
            sngIndexColWidth2 = (Me.mintIndexCol3 - Me.mintIndexCol2) * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngIndexCol3() As Single
        Get
            sngIndexCol3 = Me.mintIndexCol3 * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth3() As Single
        Get
            sngIndexColWidth3 = (Me.mintIndexCol4 - Me.mintIndexCol3) * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngIndexCol4() As Single
        Get
            sngIndexCol4 = Me.mintIndexCol4 * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth4() As Single
        Get
            sngIndexColWidth4 = (Me.mintIndexCol5 - Me.mintIndexCol4) * msngDPI
        End Get
    End Property

    Public ReadOnly Property sngIndexCol5() As Single
        Get
            sngIndexCol5 = Me.mintIndexCol5 * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth5() As Single
        Get
            ' The last column runs to the printable width rather than to another stop, and the
            ' left margin is not taken off the stop. With default Letter portrait margins and stop
            ' 5 at 6 inches, the width is 576 - 432 = 144 points.
            sngIndexColWidth5 = (Me.sngPageWidthAdj - (Me.mintIndexCol5 * msngDPI))
        End Get
    End Property

    ''' <summary>
    ''' Must run before any page content, because it clears the document first. It then fills the
    ''' metadata fields with fixed strings.
    ''' </summary>
    Public Function PrintDocmentInfo() As Boolean
        ' sets the document information
        Try
            ' Removes all pages and content already in the shared document.
            Me.objDoc.Clear()
            Me.objDoc.DocumentInfo.Title = "DACOffice"
            Me.objDoc.DocumentInfo.Author = "Example Labs"
            Me.objDoc.DocumentInfo.Creator = "DACOffice"
            Me.objDoc.DocumentInfo.Producer = "www.vendor.example"
            PrintDocmentInfo = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintDocmentInfo = False
        End Try
    End Function

    ''' <summary>
    ''' Default indexed property with side effects: reading it sets PaperKind to Custom and stores
    ''' the arguments, height first then width, as the page size in inches. Reading it with (11,
    ''' 8.5) returns 612 by 792 points, and every later margin and column property is computed on
    ''' that size. The Landscape flag is left untouched.
    ''' </summary>
    Default Public ReadOnly Property pageSize(ByVal psngPHinches As Single, ByVal psngPWinches As Single) As SizeF
        'returns the page size in PDF (point) coordinates
        Get
            Me.objDoc.PaperKind = System.Drawing.Printing.PaperKind.Custom
            Me.msngPHinches = psngPHinches
            Me.msngPWinches = psngPWinches
            pageSize = New SizeF(Me.sngPageWidth, Me.sngPageHeight)
        End Get
    End Property

    Public Function NewPage() As Boolean
        'Starts a new page
        Try
            ' Later drawing calls go to the new page, since they all draw on the document's
            ' current page.
            Me.objDoc.NewPage()
            NewPage = True
        Catch ex As Exception
            mstrError = ex.Message
            NewPage = False
        End Try
    End Function

    Public Function PrintMarginBorder() As Boolean
        'Prints a border line around the page to represent the page margin (the page area that is printable)
        'PDF coordinates are in points (1/72 of an inch)
        Try
            ' Depends on the sheet's flag. Without an assigned sheet the property access throws
            ' and the method returns False.
            If objSheet.blnPrintPageMargin Then
                ' Red outline of the printable area, using the margins as origin and the adjusted
                ' sizes as extent.
                Me.objDoc.DrawRectangle(Pens.Red, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj, sngPageHeightAdj)
            End If
            PrintMarginBorder = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintMarginBorder = False
        End Try
    End Function

    Public Function PrintLabelBorders() As Boolean
        'uses the sheet's col, rows, and spacing to get each label position
        'prints lines to represent the label border, to show alignment
        Dim sngX As Single
        Dim sngY As Single
        Dim intRows As Integer
        Dim intLabel As Integer
        Try
            ' Labels are laid out row by row from the top-left margin corner.
            sngX = sngPageLeftMargin
            sngY = sngPageTopMargin
            If objSheet.blnPrintLabelMargin Then
                For intRows = 1 To objSheet.intRows 'increment y
                    For intLabel = 1 To objSheet.intCols 'increment X
                        ' Each label is outlined at its own size. With an 18-point margin,
                        ' 180-point labels and 9-point column spacing, three columns start at x =
                        ' 18, 207 and 396.
                        Me.objDoc.DrawRectangle(Pens.Yellow, sngX, sngY, objSheet.sngLabWidthPixels, objSheet.sngLabHeightPixels)
                        'move to the next column
                        sngX = sngX + objSheet.sngLabWidthPixels + objSheet.sngColSpacePixels
                    Next
                    'start a new row
                    sngX = sngPageLeftMargin
                    ' Rows advance by label height plus row spacing, and the reset just above
                    ' restarts each row at the left margin.
                    sngY = sngY + objSheet.sngLabHeightPixels + objSheet.sngRowSpacePixels
                Next
            End If
            PrintLabelBorders = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintLabelBorders = False
        End Try
    End Function

    Public Property blnHeaderCompany() As Boolean
        Get
            blnHeaderCompany = Me.mblnHeaderCompany
        End Get
        Set(ByVal Value As Boolean)
            Me.mblnHeaderCompany = Value
        End Set
    End Property

    Public Property strHeaderCompany() As String
        Get
            ' An empty value reads back as the default text, and the getter stores that default as
            ' well.
            If Me.mstrHeaderCompany.Length = 0 Then Me.mstrHeaderCompany = "Company Name"
            strHeaderCompany = Me.mstrHeaderCompany
        End Get
        Set(ByVal Value As String)
            Me.mstrHeaderCompany = Value
        End Set
    End Property

    Public Function PrintHeader(ByVal pstr As String) As Boolean
        Try
            Dim rc As RectangleF
            Dim rcPage As RectangleF
            rcPage = objDoc.PageRectangle
            rcPage.Inflate(0, 0)
            ' The box starts 10 points from the top-left corner. The 20-point height is only a
            ' starting value, since RenderParagraph replaces it with the measured height of the
            ' wrapped text.
            rc = New RectangleF(10, 10, rcPage.Width - 10, 20)
            Me.RenderParagraph(pstr, mobjFontHeader, rc, rcPage)
            PrintHeader = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintHeader = False
        End Try
    End Function

    Public Function PrintRetailHeader1Up(ByVal pstrRetailFilter As String, ByVal pdr As DataRowView) As Boolean
        Try
            Dim rc As RectangleF
            Dim rcPage As RectangleF
            Dim strHeader As String
            rcPage = objDoc.PageRectangle
            rcPage.Inflate(0, 0)

            strHeader = ""
            ' The filter name picks the leading field, and every case ends with the current date
            ' and time in the current culture's format. An unknown name throws, and the outer
            ' Catch turns that into False with the message in strError.
            Select Case pstrRetailFilter
                Case "Customer, Batches"
                    ' The leading field is read outside an inner Try, so a row lacking that column
                    ' aborts the whole header. The Salesrep and Customer lines each have an empty
                    ' Catch and are simply left out when they cannot be read.
                    strHeader += "Batch: " & pdr("Batch") & vbCrLf
                    Try : strHeader += "Salesrep#: " & pdr("SRNum") & vbCrLf : Catch ex As Exception : End Try
                    Try : strHeader += "Customer#: " & pdr("CustNum") & vbCrLf : Catch ex As Exception : End Try
                    strHeader += "Date: " & Now.ToString & vbCrLf
                Case "Salesrep, Customer, Batches"
                    strHeader += "Batch: " & pdr("Batch") & vbCrLf
                    Try : strHeader += "Salesrep#: " & pdr("SRNum") & vbCrLf : Catch ex As Exception : End Try
                    Try : strHeader += "Customer#: " & pdr("CustNum") & vbCrLf : Catch ex As Exception : End Try
                    strHeader += "Date: " & Now.ToString & vbCrLf
                Case "Account Type, Customer, Batches"
                    strHeader += "Batch: " & pdr("Batch") & vbCrLf
                    Try : strHeader += "Account: " & pdr("AcctType") & vbCrLf : Catch ex As Exception : End Try
                    Try : strHeader += "Customer#: " & pdr("CustNum") & vbCrLf : Catch ex As Exception : End Try
                    strHeader += "Date: " & Now.ToString & vbCrLf
                Case "Categories"
                    strHeader += "Category: " & pdr("CatNum") & vbCrLf
                    Try : strHeader += "Salesrep#: " & pdr("SRNum") & vbCrLf : Catch ex As Exception : End Try
                    Try : strHeader += "Customer#: " & pdr("CustNum") & vbCrLf : Catch ex As Exception : End Try
                    strHeader += "Date: " & Now.ToString & vbCrLf
                Case "Sales Classes"
                    strHeader += "Sales Class: " & pdr("SCNum") & vbCrLf
                    Try : strHeader += "Salesrep#: " & pdr("SRNum") & vbCrLf : Catch ex As Exception : End Try
                    Try : strHeader += "Customer#: " & pdr("CustNum") & vbCrLf : Catch ex As Exception : End Try
                    strHeader += "Date: " & Now.ToString & vbCrLf
                Case "Vendors"
                    strHeader += "Vendor: " & pdr("Vendor") & vbCrLf
                    Try : strHeader += "Salesrep#: " & pdr("SRNum") & vbCrLf : Catch ex As Exception : End Try
                    Try : strHeader += "Customer#: " & pdr("CustNum") & vbCrLf : Catch ex As Exception : End Try
                    strHeader += "Date: " & Now.ToString & vbCrLf
                ' Items has no leading field, so only the optional numbers and the date appear.
                Case "Items"
                    Try : strHeader += "Salesrep#: " & pdr("SRNum") & vbCrLf : Catch ex As Exception : End Try
                    Try : strHeader += "Customer#: " & pdr("CustNum") & vbCrLf : Catch ex As Exception : End Try
                    strHeader += "Date: " & Now.ToString & vbCrLf
                Case Else
                    Throw New Exception("not a valid filter: " & pstrRetailFilter)
            End Select
            ' The height starts as the page height less 20, but RenderParagraph resizes it to the
            ' measured text. If the text would run past the page bottom, a new page is started
            ' first.
            rc = New RectangleF(10, 10, rcPage.Width - 10, rcPage.Height - 20)
            Me.RenderParagraph(strHeader, mobjFontHeader, rc, rcPage)
            PrintRetailHeader1Up = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintRetailHeader1Up = False
        End Try
    End Function

    Public Function PrintWarehouseHeader1Up(ByVal pstrWhseFilter As String, ByVal pdr As DataRowView) As Boolean
        Try
            Dim rc As RectangleF
            Dim rcPage As RectangleF
            Dim strHeader As String
            rcPage = objDoc.PageRectangle
            rcPage.Inflate(0, 0)

            strHeader = ""
            ' Same layout as the retail "Customer, Batches" filter: Batch is required and aborts
            ' the header when missing, while the two numbers are optional.
            strHeader += "Batch: " & pdr("Batch") & vbCrLf
            Try : strHeader += "Salesrep#: " & pdr("SRNum") & vbCrLf : Catch ex As Exception : End Try
            Try : strHeader += "Customer#: " & pdr("CustNum") & vbCrLf : Catch ex As Exception : End Try
            strHeader += "Date: " & Now.ToString & vbCrLf
            rc = New RectangleF(10, 10, rcPage.Width - 10, rcPage.Height - 20)
            Me.RenderParagraph(strHeader, mobjFontHeader, rc, rcPage)
            PrintWarehouseHeader1Up = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintWarehouseHeader1Up = False
        End Try
    End Function

    Public Property blnFooterPageOf() As Boolean
        Get
            blnFooterPageOf = mblnFooterPageOf
        End Get
        Set(ByVal Value As Boolean)
            mblnFooterPageOf = Value
        End Set
    End Property

    Public Property strFooterPageOf() As String
        Get
            ' An empty format reads back as the default "Page {0} of {1}", which is also stored.
            If Me.mstrFooterPageOf.Length = 0 Then Me.mstrFooterPageOf = "Page {0} of {1}"
            strFooterPageOf = Me.mstrFooterPageOf
        End Get
        Set(ByVal Value As String)
            Me.mstrFooterPageOf = Value
        End Set
    End Property

    Public Function PrintFooter() As Boolean
        Try
            Dim rc As RectangleF
            rc = objDoc.PageRectangle
            ' Moves the top edge to 10 points above the page height and keeps the full height.
            ' Because the same rectangle also serves as the page bounds, RenderParagraph's bottom
            ' check passes and the text stays on this page.
            rc.Y = rc.Height - 10
            ' CurrentPage is treated as zero-based, hence the + 1. The total is the number of
            ' pages existing at the time of the call: the third of five pages prints "Page 3 of 5"
            ' only once all five exist.
            If blnFooterPageOf Then Me.RenderParagraph(String.Format(strFooterPageOf, objDoc.CurrentPage + 1, objDoc.Pages.Count), mobjFontFooter, rc, rc)
            PrintFooter = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintFooter = False
        End Try
    End Function

    Public Function PrintFooter(ByVal pintPage As Integer) As Boolean
        Try
            Dim rc As RectangleF
            rc = objDoc.PageRectangle
            rc.Y = rc.Height - 10
            ' Draws just the given number without the format string, and only when blnFooterPageOf
            ' is set.
            If blnFooterPageOf Then Me.RenderParagraph(pintPage.ToString, mobjFontFooter, rc, rc)
            PrintFooter = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintFooter = False
        End Try
    End Function

    '********************************************************
    '***************** Logo Properties ***********************
    '********************************************************
    Public Property blnPrintLogo() As Boolean
        Get
            Return Me.mblnPrintLogo
        End Get
        Set(ByVal Value As Boolean)
            Me.mblnPrintLogo = Value
        End Set
    End Property

    'Logo Filename, location, and size
    Public Property strLogoFile() As String
        Get
            Return Me.mstrLogoFile
        End Get
        Set(ByVal Value As String)
            Me.mstrLogoFile = Value
        End Set
    End Property

    Public Property sngLogoX() As Single
        Get
            Return Me.msngLogoX
        End Get
        Set(ByVal Value As Single)
            Me.msngLogoX = Value
        End Set
    End Property

    Public Property sngLogoY() As Single
        Get
            Return Me.msngLogoY
        End Get
        Set(ByVal Value As Single)
            Me.msngLogoY = Value
        End Set
    End Property

    Public Property sngLogoW() As Single
        Get
            Return Me.msngLogoW
        End Get
        Set(ByVal Value As Single)
            Me.msngLogoW = Value
        End Set
    End Property

    Public Property sngLogoH() As Single
        Get
            Return Me.msngLogoH
        End Get
        Set(ByVal Value As Single)
            Me.msngLogoH = Value
        End Set
    End Property

    Public Function PrintLabelLogo() As Boolean
        Dim sngX As Single
        Dim sngY As Single
        Dim labelCt As Integer
        Try
            sngX = sngPageLeftMargin
            sngY = sngPageTopMargin
            labelCt = 0
            PrintLabelLogo = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintLabelLogo = False
        End Try
    End Function

    Public Function PrintLabelLogo(ByVal pintPage As Integer, ByVal pintCount As Integer) As Boolean
        Dim sngX As Single
        Dim sngY As Single
        Dim intRows As Integer
        Dim labelCt As Integer
        Try
            sngX = sngPageLeftMargin
            sngY = sngPageTopMargin
            labelCt = 0
            intRows = 0
            PrintLabelLogo = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintLabelLogo = False
        End Try
    End Function

    Private Function PrintLogo(ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Object
        Try
            ' The box is the given position plus the logo offsets, sized by the logo width and
            ' height. With the defaults, a call at (0, 0) draws into a 20 by 20 box at (10, 90).
            Dim rcW As New RectangleF(psngX + msngLogoX, psngY + msngLogoY, msngLogoW, msngLogoH)
            ' The file is read on every call and released by Using once drawn. A missing or
            ' unreadable file ends in the Catch with a logo-prefixed message.
            Using objImage = Image.FromFile(mstrLogoFile)

                Me.objDoc.DrawImage(objImage, rcW, ContentAlignment.MiddleCenter, C1.C1Pdf.ImageSizeModeEnum.Scale)
            End Using
            PrintLogo = True
        Catch ex As Exception
            mstrError = "problem with logo: " & ex.Message
            PrintLogo = False
        End Try
    End Function

    Public Function PrintGraphicFromFile(ByVal pstrFile As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Object
        Try
            ' Sized like PrintLogo: the logo offsets are added to the given position, and the box
            ' takes the logo width and height.
            Dim rcW As New RectangleF(psngX + msngLogoX, psngY + msngLogoY, msngLogoW, msngLogoH)
            Using objImage = Image.FromFile(pstrFile)

                Me.objDoc.DrawImage(objImage, rcW, ContentAlignment.MiddleCenter, C1.C1Pdf.ImageSizeModeEnum.Scale)
            End Using
            PrintGraphicFromFile = True
        Catch ex As Exception
            mstrError = "PrintGraphic: " & ex.Message
            PrintGraphicFromFile = False
        End Try
    End Function

    Public Function PrintGraphicFromFileNew(ByVal pstrFile As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Object
        Try
            ' The box is exactly the given position and size in points. Scale fits the image
            ' inside it, centred.
            Dim rcW As New RectangleF(psngX, psngY, psngW, psngH)
            Using objImage = Image.FromFile(pstrFile)

                Me.objDoc.DrawImage(objImage, rcW, ContentAlignment.MiddleCenter, C1.C1Pdf.ImageSizeModeEnum.Scale)
            End Using
            PrintGraphicFromFileNew = True
        Catch ex As Exception
            mstrError = "PrintGraphicFromFileNew: " & ex.Message
            PrintGraphicFromFileNew = False
        End Try
    End Function

    ''' <summary>
    ''' The image is drawn but not disposed here, so it remains the caller's to release.
    ''' </summary>
    Public Function PrintGraphicFromImage(ByVal pimage As Image, ByVal psngX As Single, ByVal psngY As Single) As Object
        Try
            Dim rcW As New RectangleF(psngX, psngY, pimage.Width, pimage.Height)
            ' The image is always fitted into a fixed 100 by 62.5 point box at the given point,
            ' whatever its pixel size.
            rcW = New RectangleF(psngX, psngY, 100, 62.5)
            Me.objDoc.DrawImage(pimage, rcW, ContentAlignment.MiddleCenter, C1.C1Pdf.ImageSizeModeEnum.Scale)
            PrintGraphicFromImage = True
        Catch ex As Exception
            mstrError = "PrintGraphic: " & ex.Message
            PrintGraphicFromImage = False
        End Try
    End Function

    Public Function PrintGraphicFromImage(ByVal pimage As Image, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Object
        Try
            Dim rcW As New RectangleF(psngX, psngY, psngW, psngH)
            ' Fits the image into the given box aligned to the middle of its left edge rather than
            ' centred.
            Me.objDoc.DrawImage(pimage, rcW, ContentAlignment.MiddleLeft, C1.C1Pdf.ImageSizeModeEnum.Scale)
            PrintGraphicFromImage = True
        Catch ex As Exception
            mstrError = "PrintGraphic: " & ex.Message
            PrintGraphicFromImage = False
        End Try
    End Function

    ''' <summary>
    ''' Works in two stages: first normalise the data and choose a symbology, then draw. The choice
    ''' is kept in mintBarcodeType, so it persists between calls. A failure in the first stage is
    ''' recorded and falls back to 3 of 9, so the data is still drawn when that symbology accepts
    ''' it.
    ''' </summary>
    Public Function PrintBarcodeGraphic(ByVal pstrBCType As String, ByVal pstr As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Object
        Dim strNum As String = ""
        Dim strSourceCharacters As String
        Dim intPos As Integer
        Try
            strSourceCharacters = "0123456789"

            strNum = pstr.Trim
            ' A non-blank type name wins. Names are upper-cased but not trimmed before matching,
            ' and an unrecognised name keeps the type chosen by the previous call.
            If pstrBCType.Trim.Length > 0 Then
                Select Case pstrBCType.ToUpper
                    Case "3OF9"
                        Me.mintBarcodeType = enumBarcodeType.inte3of9
                    Case "CDREAN8"
                        Me.mintBarcodeType = enumBarcodeType.inteEAN8
                    Case "EAN13"
                        Me.mintBarcodeType = enumBarcodeType.inteEAN13
                    Case "UPCA"
                        Me.mintBarcodeType = enumBarcodeType.inteUPCA
                    Case "MSI"
                        Me.mintBarcodeType = enumBarcodeType.inteMSI
                End Select

            Else
                ' Without a name, the length decides: up to 6 characters gives EAN8, 7 to 12 gives
                ' UPCA, exactly 13 gives EAN13, and longer data gives 3 of 9. Lengths 7 to 9
                ' select UPCA but get no padding below, so PrintBarcodeUPCA returns False for
                ' them.
                If strNum.Length <= 6 Then
                    Me.mintBarcodeType = enumBarcodeType.inteEAN8
                ElseIf strNum.Length <= 12 Then 'UPCA 11 digit number and the 12th digit is a check digit automatically calulated by this routine
                    Me.mintBarcodeType = enumBarcodeType.inteUPCA
                ElseIf strNum.Length = 13 Then
                    Me.mintBarcodeType = enumBarcodeType.inteEAN13
                Else
                    Me.mintBarcodeType = enumBarcodeType.inte3of9
                End If
            End If

            ' Any non-digit forces 3 of 9, whether the type came from a name or from the length.
            If mintBarcodeType <> enumBarcodeType.inte3of9 Then
                'check if digits
                For intPos = 1 To strNum.Length
                    If InStr(1, strSourceCharacters, Mid(strNum, intPos, 1)) = 0 Then
                        Me.mintBarcodeType = enumBarcodeType.inte3of9
                        Exit For
                    End If
                Next
            End If

            If mintBarcodeType = clsPDFReport2.enumBarcodeType.inteEAN8 Then
                ' Short EAN8 data is left-padded to six digits, then a 0 and a check digit are
                ' appended. "123" becomes "000123", then "0001230"; the sum (0+0+2+0) x 3 +
                ' (0+1+3) = 10 gives check digit 0, so "00012300" is drawn. Longer data passes
                ' unchanged, and PrintBarcodeEAN8 returns False unless it is exactly 8 long.
                If strNum.Length < 6 Then
                    'pad 6 digits with zero then calculate and add the check digit
                    strNum = strNum.PadLeft(6, "0")
                    strNum += "0" 'add the country code
                    strNum += CalculateCheckDigit(strNum)
                ElseIf strNum.Length = 6 Then
                    strNum += "0" 'add the country code
                    strNum += CalculateCheckDigit(strNum)
                End If
            ElseIf mintBarcodeType = clsPDFReport2.enumBarcodeType.inteUPCA Then
                ' Ten digits get one leading zero and then the check digit, eleven digits get only
                ' the check digit, and twelve are drawn as given. For "12345678901", (1+3+5+7+9+1)
                ' x 3 + (2+4+6+8+0) = 98, so 2 is appended.
                If strNum.Length = 10 Then
                    strNum = strNum.PadLeft(11, "0")
                    'pad 11 digits with zero then calculate and add the check digit
                    strNum += CalculateCheckDigit(strNum)
                ElseIf strNum.Length = 11 Then
                    'calculate and add the check digit
                    strNum += CalculateCheckDigit(strNum)
                ElseIf strNum.Length = 12 Then
                    'Leave as is
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            ' Nothing data lands here: strNum stays empty, 3 of 9 is chosen, and PrintBarcode3of9
            ' then throws on the empty string. The second Try turns that into False with a
            ' "PrintBarcodeGraphic:" message.
            Me.mintBarcodeType = enumBarcodeType.inte3of9
        End Try

        Try
            'print the barcode symbol
            Select Case Me.mintBarcodeType
                Case enumBarcodeType.inteEAN8
                    If Not PrintBarcodeEAN8(strNum, psngX, psngY, psngW, psngH) Then Return False
                Case enumBarcodeType.inteEAN13
                    If Not PrintBarCodeEAN13(strNum, psngX, psngY, psngW, psngH) Then Return False
                Case enumBarcodeType.inteUPCA
                    If Not PrintBarcodeUPCA(strNum, psngX, psngY, psngW, psngH) Then Return False
                Case enumBarcodeType.inteMSI
                    If Not PrintBarcodeMSIPlessey(strNum, psngX, psngY, psngW, psngH) Then Return False
                Case Else '3 of 9
                    If Not PrintBarcode3of9(strNum, psngX, psngY, psngW, psngH) Then Return False
            End Select
            PrintBarcodeGraphic = True
        Catch ex As Exception
            mstrError = "PrintBarcodeGraphic: " & ex.Message
            PrintBarcodeGraphic = False
        End Try

    End Function

    ''' <summary>
    ''' Same EAN8 layout as PrintBarcodeEAN8, but the guard lines sit 2.5 points apart. From x, the
    ''' guards fall at x and x+2.5, the left digits cover x+5 to x+32, the centre guards sit at x+34
    ''' and x+36.5, the right digits cover x+39 to x+66, and the end guards sit at x+67 and x+69.5.
    ''' </summary>
    Public Function PrintBarcodeEAN8forOB(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        'prints one barcode EAN8 symbol in the psngX and psngY position
        'pstrBC is the data to be barcoded, 8 digits only
        'symbol: guard bars, 4 digits, center guard bars, 4 digits, guard bars
        'char width is 7 modules
        Try
            If pstrBC.Length <> 8 Then
                Return False
            End If
            Dim intCT As Integer
            Dim objPen As Pen
            Dim lngBCX1 As Integer
            Dim lngBCY1 As Integer
            Dim lngBCX2 As Integer
            Dim lngBCY2 As Integer

            Dim intBCW As Integer
            Dim intBCH As Integer

            Dim intBCX1 As Integer
            Dim intBCY1 As Integer
            Dim intBCW1 As Integer
            Dim intBCH1 As Integer

            Dim intModWidth As Integer

            Dim sngX As Single

            Dim intModW As Short
            Dim strBK As String
            Dim strCodeLetter As String
            Dim sngIncrement As Single
            Dim sngHeight As Single
            Dim strSourceCharacters As String
            Dim strBars As String
            strSourceCharacters = "0123456789"
            strBars = "0001101" & "0011001" & _
                     "0010011" & "0111101" & _
                     "0100011" & "0110001" & _
                     "0101111" & "0111011" & _
                     "0110111" & "0001011"
            intCT = 0

            ' Assigning to Integer rounds the coordinates to whole points. The symbol's width
            ' comes from the fixed steps, not from psngW.
            intBCX1 = psngX
            intBCY1 = psngY
            intBCW = psngW
            intBCH = psngH

            objPen = New Pen(Color.Black, 1)

            lngBCX1 = intBCX1
            lngBCY1 = intBCY1
            intBCW1 = intBCW
            intBCH1 = intBCH
            lngBCX2 = lngBCX1 + intBCW1
            lngBCY2 = lngBCY1 + intBCH1
            intModWidth = 3

            sngIncrement = 1
            sngHeight = 2
            sngX = lngBCX1
            strBK = ""
            sngIncrement = 1
            sngHeight = 2.5

            'start guard bars
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngHeight
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngHeight

            'left hand side
            For intCT = 1 To 4 Step 1
                ' Looks the digit up among ten seven-module patterns: digit d starts at d x 7 + 1,
                ' so "5" reads characters 36 to 42. For a non-digit, InStr returns 0, the start
                ' becomes -6, Mid throws, and the method returns False.
                strCodeLetter = Mid(strBars, (InStr(1, strSourceCharacters, Mid(pstrBC, intCT, 1)) - 1) * 7 + 1, 7)
                For intModW = 1 To 7
                    ' Left-half digits draw a line for each "1" module, 3 points shorter than the
                    ' guards so the guards reach lower.
                    If Mid(strCodeLetter, intModW, 1) = "1" Then
                        'draw a line
                        objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1 - intModWidth)
                    End If
                    sngX = sngX + sngIncrement
                Next
            Next
            'center guard bars
            sngX = sngX + sngIncrement
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngHeight
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngHeight

            'right hand side
            For intCT = 5 To 8 Step 1
                strCodeLetter = Mid(strBars, (InStr(1, strSourceCharacters, Mid(pstrBC, intCT, 1)) - 1) * 7 + 1, 7)
                For intModW = 1 To 7
                    ' Right-half digits draw on "0" modules, inverting the left-hand pattern to
                    ' give the right-hand encoding.
                    If Mid(strCodeLetter, intModW, 1) = "0" Then
                        'draw a line
                        objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1 - intModWidth)
                    End If
                    sngX = sngX + sngIncrement
                Next
            Next
            'end guard bars
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngHeight
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngHeight

            PrintBarcodeEAN8forOB = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintBarcodeEAN8forOB = False
        End Try

    End Function

    Public Function PrintBarcodeEAN8(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        'prints one barcode EAN8 symbol in the psngX and psngY position
        'pstrBC is the data to be barcoded, 8 digits only
        'symbol: guard bars, 4 digits, center guard bars, 4 digits, guard bars
        'char width is 7 modules
        Try
            ' Expects exactly eight digits with the check digit already included. Any other length
            ' returns False without touching strError.
            If pstrBC.Length <> 8 Then
                Return False
            End If
            Dim intCT As Integer
            Dim objPen As Pen
            Dim lngBCX1 As Integer
            Dim lngBCY1 As Integer
            Dim lngBCX2 As Integer
            Dim lngBCY2 As Integer

            Dim intBCW As Integer
            Dim intBCH As Integer

            Dim intBCX1 As Integer
            Dim intBCY1 As Integer
            Dim intBCW1 As Integer
            Dim intBCH1 As Integer

            Dim intModWidth As Integer

            Dim sngX As Single

            Dim intModW As Short
            Dim strBK As String
            Dim strCodeLetter As String
            Dim sngIncrement As Single
            Dim sngHeight As Single
            Dim strSourceCharacters As String
            Dim strBars As String
            strSourceCharacters = "0123456789"
            strBars = "0001101" & "0011001" & _
                     "0010011" & "0111101" & _
                     "0100011" & "0110001" & _
                     "0101111" & "0111011" & _
                     "0110111" & "0001011"
            intCT = 0

            intBCX1 = psngX
            intBCY1 = psngY
            intBCW = psngW
            intBCH = psngH

            'start with left label edge and quiet zone (100% white band) on both sides of the barcode
            objPen = New Pen(Color.Black, 1)

            lngBCX1 = intBCX1
            lngBCY1 = intBCY1
            intBCW1 = intBCW
            intBCH1 = intBCH
            lngBCX2 = lngBCX1 + intBCW1
            lngBCY2 = lngBCY1 + intBCH1
            intModWidth = 3

            sngIncrement = 1
            sngHeight = 2
            sngX = lngBCX1
            strBK = ""

            ' Every step is one point, so the symbol is about 67 points wide whatever psngW is.
            ' The start guards sit at x and x+2, the left digits cover x+3 to x+30, the centre
            ' guards sit at x+32 and x+34, the right digits cover x+36 to x+63, and the end guards
            ' sit at x+64 and x+66.
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngIncrement
            sngX = sngX + sngIncrement
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngIncrement

            'left hand side
            strCodeLetter = ""
            intModW = 0
            For intCT = 1 To 4 Step 1
                ' Same digit lookup as PrintBarcodeEAN8forOB, and a non-digit fails the same way,
                ' returning False.
                strCodeLetter = Mid(strBars, (InStr(1, strSourceCharacters, Mid(pstrBC, intCT, 1)) - 1) * 7 + 1, 7)
                For intModW = 1 To 7
                    If Mid(strCodeLetter, intModW, 1) = "1" Then
                        'draw a line
                        objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1 - intModWidth)
                    End If
                    sngX = sngX + sngIncrement
                Next
            Next

            'center guard bars
            sngX = sngX + sngIncrement
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngIncrement
            sngX = sngX + sngIncrement
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngIncrement
            sngX = sngX + sngIncrement

            'right hand side
            For intCT = 5 To 8 Step 1
                strCodeLetter = Mid(strBars, (InStr(1, strSourceCharacters, Mid(pstrBC, intCT, 1)) - 1) * 7 + 1, 7)
                For intModW = 1 To 7
                    ' Drawing on "0" inverts the left-hand pattern for the right half.
                    If Mid(strCodeLetter, intModW, 1) = "0" Then
                        'draw a line
                        objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1 - intModWidth)
                    End If
                    sngX = sngX + sngIncrement
                Next
            Next
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngIncrement
            sngX = sngX + sngIncrement
            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intBCH1)
            sngX = sngX + sngIncrement

            PrintBarcodeEAN8 = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintBarcodeEAN8 = False
        End Try

    End Function

    Public Function PrintBarcodeUPCA(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        'method for printing a 1D barcode symbol
        'prints one UPCA symbol in the psngX and psngY position 
        'pstrBC is the data to be barcoded
        Dim intPos As Integer
        Dim blnOK As Boolean
        Dim strCode As String
        Dim strQZ As String
        Dim strQZEnd As String
        Dim strSpaces() As String
        Dim strCenterBars As String
        Dim strQuietSpaces() As String
        Dim strBars As String
        Dim strSourceCharacters As String = "0123456789"
        strBars = "0001101" & "0011001" & _
                 "0010011" & "0111101" & _
                 "0100011" & "0110001" & _
                 "0101111" & "0111011" & _
                 "0110111" & "0001011"

        strQZ = "101" 'start guard bars

        Dim intMod As Short
        Dim strCodeLetter As String
        Dim intBarY2 As Integer
        Dim MyPen As Pen
        Dim lngBCH1 As Integer
        Dim lngGuardH As Integer
        Dim lngBarH As Integer
        Dim lngBCX1 As Integer
        Dim lngBCY1 As Integer
        Dim lngBCX2 As Integer
        Dim lngBCY2 As Integer
        Dim lngBCW1 As Integer
        Dim intModW As Integer
        Dim intCT As Integer
        Dim intBCH As Integer
        Dim intBCX As Integer
        Dim intBCY As Integer
        Dim intBCW As Integer
        Dim sngX As Single
        Dim sngW As Single
        Dim sngI As Single
        Dim sngQZ As Single
        Dim strBK As String
        Dim strDigit As String

        'left hand codes
        strSpaces = New String() {"0001101", "0011001", "0010011", "0111101", "0100011", _
                                  "0110001", "0101111", "0111011", "0110111", "0001011"}

        strCenterBars = "01010"

        'right hand codes
        strQuietSpaces = New String() {"1110010", "1100110", "1101100", "1000010", "1011100", _
                                       "1001110", "1010000", "1000100", "1001000", "1110100"}

        strQZEnd = "101" 'end guard bars

        intPos = 0
        strCode = pstrBC
        ' Only the length is checked up front. A non-digit later makes the pattern lookup throw,
        ' and both failures return False with a "BarCodeUPCA:" message.
        Try
            'do some validation on the data to be converted to a 1D barcode symbol
            If strCode.Length <> 12 Then Throw New Exception("UPC needs to be 12 digits: " & strCode & ".")

            MyPen = New Pen(Color.Black, 1)
            intBCX = psngX
            intBCY = psngY
            intBCW = psngW
            intBCH = psngH

            lngBCX1 = intBCX
            lngBCY1 = intBCY
            lngBCW1 = intBCW
            lngBCH1 = intBCH
            lngBCX2 = lngBCX1 + lngBCW1
            lngBCY2 = lngBCY1 + lngBCH1
            ' Digit bars stop 5 points short of the guard height. Each module is 1 point, and a
            ' 3-point quiet zone precedes the start guard.
            intModW = 5
            sngW = 1
            sngI = 2
            sngQZ = 3
            sngX = lngBCX1
            strBK = ""
            strCodeLetter = ""
            intBarY2 = 0
            intMod = 0
            intCT = 0
            strDigit = ""
            'guard bars are full height, the other bars are shorter
            lngGuardH = lngBCH1
            lngBarH = lngBCH1 - intModW

            'quiet zone
            lngBCX1 = lngBCX1 + sngQZ

            'QZ 
            For intPos = 1 To strQZ.Length
                ' Start guard "101": with the symbol at x, its bars fall at x+3 and x+5 at full
                ' height.
                If Mid(strQZ, intPos, 1) = "1" Then
                    'draw a line
                    objDoc.DrawLine(MyPen, lngBCX1, lngBCY1, lngBCX1, lngBCY1 + lngGuardH)
                End If
                lngBCX1 = lngBCX1 + sngW
            Next

            'left hand side
            For intPos = 1 To 6
                strDigit = Mid(strCode, intPos, 1)
                strCodeLetter = Mid(strBars, (InStr(1, strSourceCharacters, strDigit) - 1) * 7 + 1, 7)
                intBarY2 = lngBCY1 + lngBarH
                ' The first digit's bars reach full guard height, as do the twelfth digit's
                ' further on. All other digit bars use the shorter height.
                If intPos = 1 Then
                    intBarY2 = lngBCY1 + lngGuardH
                End If

                For intMod = 1 To 7
                    If Mid(strCodeLetter, intMod, 1) = "1" Then
                        'draw a line
                        objDoc.DrawLine(MyPen, lngBCX1, lngBCY1, lngBCX1, intBarY2)
                    End If
                    lngBCX1 = lngBCX1 + sngW
                Next
            Next

            'center
            '01010
            For intPos = 1 To strCenterBars.Length
                ' Centre "01010" draws full-height bars at x+49 and x+51, after the 42 left-half
                ' modules ending at x+47.
                If Mid(strCenterBars, intPos, 1) = "1" Then
                    'draw a line
                    objDoc.DrawLine(MyPen, lngBCX1, lngBCY1, lngBCX1, lngBCY1 + lngGuardH)
                End If
                lngBCX1 = lngBCX1 + sngW
            Next

            'right hand side
            For intPos = 7 To 12
                strCodeLetter = Mid(strBars, (InStr(1, strSourceCharacters, Mid(strCode, intPos, 1)) - 1) * 7 + 1, 7)
                intBarY2 = lngBCY1 + lngBarH
                If intPos = 12 Then
                    intBarY2 = lngBCY1 + lngGuardH
                End If

                For intMod = 1 To 7
                    ' Right-half digits draw on "0" modules, the inverse of the left-hand pattern.
                    If Mid(strCodeLetter, intMod, 1) = "0" Then
                        'draw a line
                        objDoc.DrawLine(MyPen, lngBCX1, lngBCY1, lngBCX1, intBarY2)
                    End If
                    lngBCX1 = lngBCX1 + sngW
                Next
            Next

            'QZ
            '101
            For intPos = 1 To strQZEnd.Length
                ' End guard bars land at x+95 and x+97, so with both quiet zones the symbol spans
                ' about 101 points whatever psngW is.
                If Mid(strQZEnd, intPos, 1) = "1" Then
                    'draw a line
                    objDoc.DrawLine(MyPen, lngBCX1, lngBCY1, lngBCX1, lngBCY1 + lngGuardH)
                End If
                lngBCX1 = lngBCX1 + sngW
            Next

            ' The trailing quiet zone only moves the cursor; nothing is drawn.
            lngBCX1 = lngBCX1 + sngQZ

            blnOK = True
        Catch ex As Exception
            mstrError = "BarCodeUPCA: " & ex.Message
            blnOK = False
        End Try

        Return blnOK


    End Function

    ''' <summary>
    ''' Turns the 13 digits into a 101-character module string and fills one black rectangle per
    ''' "1". Every module is psngW / 101 wide, so the symbol fills the requested width; psngW = 202
    ''' gives 2 points per module.
    ''' </summary>
    Private Function PrintBarCodeEAN13(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Dim i As Single
        Dim sti As String = ""
        'barcode start
        Dim X As Single
        Dim Y As Single
        Dim W As Single
        Try
            sti = Me.EANtoBinary(pstrBC)
            ' EANtoBinary returns an empty string for any length other than 13, which here becomes
            ' a thrown and caught error and a False result.
            If sti.Length = 0 Then Throw New Exception("EAN13 needs to be 13 digits: " & pstrBC & ".")

            X = psngX

            Y = psngY
            W = psngW / sti.Length
            Dim H1 As Single
            Dim H2 As Single
            H1 = psngH
            ' Data bars are 3 points shorter than the guard modules.
            H2 = psngH - 3

            For i = 1 To Len(sti)
                ' Module ranges: 1-6 are three blank quiet modules and the start guard, 7-48 the
                ' six left digits, 49-53 the centre guard, 54-95 the six right digits, and 96-101
                ' the end guard with trailing blanks. The guard ranges get full height.
                If i <= 6 Then
                    If Mid(sti, i, 1) = "1" Then objDoc.FillRectangle(New SolidBrush(Color.Black), X, psngY, W, H1)
                ElseIf i <= 48 Then
                    If Mid(sti, i, 1) = "1" Then objDoc.FillRectangle(New SolidBrush(Color.Black), X, psngY, W, H2)
                ElseIf i <= 53 Then
                    If Mid(sti, i, 1) = "1" Then objDoc.FillRectangle(New SolidBrush(Color.Black), X, psngY, W, H1)
                ElseIf i <= 95 Then
                    If Mid(sti, i, 1) = "1" Then objDoc.FillRectangle(New SolidBrush(Color.Black), X, psngY, W, H2)
                ElseIf i <= 101 Then
                    If Mid(sti, i, 1) = "1" Then objDoc.FillRectangle(New SolidBrush(Color.Black), X, psngY, W, H1)
                Else
                    If Mid(sti, i, 1) = "1" Then objDoc.FillRectangle(New SolidBrush(Color.Black), X, psngY, W, H2)
                End If
                ' The position is recomputed from the start at each step rather than accumulated,
                ' so module i+1 begins at psngX + i x W.
                X = psngX + (i * W)
            Next i
            PrintBarCodeEAN13 = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintBarCodeEAN13 = False
        End Try

    End Function

    Private Function EANtoBinary(ByVal pstrEANCode As String) As String
        Dim i As Integer
        Dim sIn As String
        Dim Parity As String = ""
        Dim sTemp As String

        ' Any length but 13 gives an empty string. A non-digit makes the Integer conversion throw,
        ' and the exception reaches the caller.
        If pstrEANCode.Length <> 13 Then Return ""
        sIn = pstrEANCode

        If sIn.Length = 13 Then
            ' The first digit is not drawn as bars. Through Parity it selects which of two
            ' seven-module sets each of the next six digits uses.
            sIn = Mid(sIn, 2)
            ' A leading 0 keeps all six left digits in the first set. A leading 5 gives "011001",
            ' so the second, third and sixth left digits take the second set.
            Select Case CType(Left(pstrEANCode, 1), Integer)
                Case 0 : Parity = "000000"
                Case 1 : Parity = "001011"
                Case 2 : Parity = "001101"
                Case 3 : Parity = "001110"
                Case 4 : Parity = "010011"
                Case 5 : Parity = "011001"
                Case 6 : Parity = "011100"
                Case 7 : Parity = "010101"
                Case 8 : Parity = "010110"
                Case 9 : Parity = "011010"
            End Select
        Else
            Parity = "0000"
        End If
        ' Opens with three blank quiet modules and the 101 start guard.
        sTemp = "000101"
        ' Len(sIn) \ 2 is 6, so the first six remaining digits form the left half.
        For i = 1 To Len(sIn) \ 2
            Select Case CType(Mid(sIn, i, 1), Integer)
                Case 0 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0001101", "0100111")
                Case 1 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0011001", "0110011")
                Case 2 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0010011", "0011011")
                Case 3 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0111101", "0100001")
                Case 4 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0100011", "0011101")
                Case 5 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0110001", "0111001")
                Case 6 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0101111", "0000101")
                Case 7 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0111011", "0010001")
                Case 8 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0110111", "0001001")
                Case 9 : sTemp = sTemp & IIf(Mid(Parity, i, 1) = "0", "0001011", "0010111")
            End Select
        Next i
        ' Centre guard, five modules.
        sTemp = sTemp & "01010"
        ' The last six digits use a single right-hand set with no parity.
        For i = Len(sIn) \ 2 + 1 To Len(sIn)
            Select Case CType(Mid(sIn, i, 1), Integer)
                Case 0 : sTemp = sTemp & "1110010"
                Case 1 : sTemp = sTemp & "1100110"
                Case 2 : sTemp = sTemp & "1101100"
                Case 3 : sTemp = sTemp & "1000010"
                Case 4 : sTemp = sTemp & "1011100"
                Case 5 : sTemp = sTemp & "1001110"
                Case 6 : sTemp = sTemp & "1010000"
                Case 7 : sTemp = sTemp & "1000100"
                Case 8 : sTemp = sTemp & "1001000"
                Case 9 : sTemp = sTemp & "1110100"
            End Select
        Next i
        ' The end guard and three blank modules bring the string to 6 + 42 + 5 + 42 + 6 = 101
        ' characters.
        sTemp = sTemp & "101000"
        Return sTemp
    End Function

    ''' <summary>
    ''' Weights odd positions (from the left, starting at 1) by 3 and even positions by 1, then
    ''' returns whatever lifts the sum to a multiple of 10. Val counts non-digits as 0, and an
    ''' exception returns a single space.
    ''' </summary>
    Private Function CalculateCheckDigit(ByVal pstrnum As String) As String
        'method for calculating a check digit for UPC-A and EAN8
        'number is passed as a string, the check digit is returned as a string
        Try
            Dim intSum As Integer
            Dim i As Integer
            For i = 1 To pstrnum.Length Step 2

                intSum = intSum + Val(Mid(pstrnum, i, 1)) * 3
            Next
            For i = 2 To pstrnum.Length Step 2

                intSum = intSum + Val(Mid(pstrnum, i, 1))
            Next
            intSum = intSum Mod 10
            ' A sum already divisible by 10 gives 0; otherwise the result is 10 minus the
            ' remainder. A sum of 98 leaves 8, so the check digit is 2.
            If intSum > 0 Then intSum = 10 - intSum
            Return intSum.ToString
        Catch ex As Exception
            Return " "
        End Try
    End Function

    ''' <summary>
    ''' Each character becomes 16 one-point modules, so "*ABC*" is 80 points wide regardless of
    ''' psngW. Bars run the full psngH height.
    ''' </summary>
    Public Function PrintBarcode3of9(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Const pstrSourceCharacters As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
        Const pstrCode3of9 As String = _
        "4191459566472786097041902596264733841710595784729059950476626106644590602984801043246599624767444602600464775861090446866032248034439186013047842447705803036526582823575858090365863556658042365383495434978353624150635770"
        Dim i As Integer
        'method for printing 3 of 9 barcode symbol
        'prints one 3 of 9 symbol in the psngX and psngY position 
        'pstrBC is the data to be barcoded
        Dim strBC As String = pstrBC

        ' An empty string throws before the Try, so the exception reaches the caller instead of
        ' becoming a False result.
        If strBC.Length = 0 Then
            Throw New Exception("Invalid length for barcode.")
        End If

        Dim j As Integer
        Dim objPen As Pen
        Dim lngBCX1 As Integer
        Dim lngBCY1 As Integer
        Dim lngBCX2 As Integer
        Dim lngBCY2 As Integer
        Dim lngBCW1 As Integer
        Dim lngBCH1 As Integer
        Dim intModW As Integer
        Dim sngI As Single
        Dim sngW As Single
        Dim sngX As Single
        Dim strCodeLetter As String

        Try
            ' Validation runs before upper-casing, so a lowercase letter fails here, and the
            ' method returns False with that character in strError.
            For i = 1 To strBC.Length
                If InStr(1, pstrSourceCharacters, Mid(strBC, i, 1)) = 0 Then
                    mstrError = "Invalid digits in barcode: " & Mid(strBC, i, 1)
                    Return False
                End If
            Next i
            'add stars
            strBC = UCase(IIf(Left(strBC, 1) = "*", "", "*") & strBC & IIf(Right(strBC, 1) = "*", "", "*"))

            ' The asterisks added just above were added only where missing, so "ABC" and "*ABC*"
            ' both draw "*ABC*".
            objPen = New Pen(Color.Black, 1)
            lngBCX1 = psngX
            lngBCY1 = psngY
            lngBCW1 = psngW
            lngBCH1 = psngH
            lngBCX2 = lngBCX1 + lngBCW1
            lngBCY2 = lngBCY1 + lngBCH1
            intModW = 10
            sngW = 1
            sngI = 2
            sngX = lngBCX1
            strCodeLetter = ""

            For i = 1 To strBC.Length
                ' A failure inside one character is swallowed, and drawing continues with the next
                ' character from wherever the cursor stopped.
                Try
                    ' The character's position in pstrSourceCharacters selects a five-character
                    ' slice of pstrCode3of9, read as a number. Bits 15 down to 0 of that number
                    ' are drawn left to right, one line per set bit. A slice reading as 0 is
                    ' replaced by a fixed value first.
                    j = CInt(Val(Mid(pstrCode3of9, (InStr(1, pstrSourceCharacters, Mid(strBC, i, 1)) - 1) * 5 + 1, 5)))
                    j = CInt(IIf(j = 0, 36538, j))
                    For i2 As Short = 15 To 0 Step -1
                        If j >= 2 ^ i2 Then
                            'draw a line
                            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + lngBCH1)
                            j = j - 2 ^ i2
                        End If
                        ' The cursor advances one point per bit whether or not a line was drawn.
                        sngX = sngX + 1
                    Next
                Catch
                End Try
            Next

            PrintBarcode3of9 = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintBarcode3of9 = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed digits followed by one check digit: "1234" becomes "12344". Input
    ''' containing a non-digit returns an empty string with the message in strError, and an empty
    ''' input returns "0".
    ''' </summary>
    Public Function ConvertToMSIBarcode(ByVal pstrNumToBarcode As String) As String
        'Barcodes must contain only numeric characters (0 to 9); alpha characters cannot be encoded.
        'Barcodes have a minimum length of one character and no maximum length. 
        Dim intPos As Integer
        Dim strNum As String
        Dim intLength As Integer
        Dim strSourceCharacters As String
        Dim strCheckLetter As String

        strSourceCharacters = "0123456789"

        strNum = pstrNumToBarcode.Trim
        intLength = strNum.Length
        strCheckLetter = ""
        intPos = 0

        Try
            'check if digits
            For intPos = 1 To strNum.Length
                If InStr(1, strSourceCharacters, Mid(strNum, intPos, 1)) = 0 Then
                    mstrError = "Barcode must contain only digits 0-9. (" & strNum & ")."
                    Throw New Exception(mstrError)
                End If
            Next

            ' PrintBarcodeMSIPlessey adds no check digit itself, so a caller that wants one passes
            ' it the result of this method.
            strCheckLetter = strNum & Me.CalculateMod10CheckDigit(strNum)

            ConvertToMSIBarcode = strCheckLetter
        Catch ex As Exception
            mstrError = ex.Message
            ConvertToMSIBarcode = strCheckLetter
        End Try
    End Function

    ''' <summary>
    ''' Works from the rightmost digit leftwards, doubling that digit and every second one after it
    ''' and reducing doubled values above 9 to their digit sum. It then multiplies the total by 9
    ''' and takes mod 10. For "1234": 4 becomes 8, 3 stays, 2 becomes 4, 1 stays, giving 16; 16 x 9
    ''' = 144, so the check digit is 4.
    ''' </summary>
    Private Function CalculateMod10CheckDigit(ByVal pstrNum As String) As String
        'calculates the check digit for the MSI Plessey barcode
        Dim intNum As Integer
        Dim intDigit As Integer
        Dim intDigit2 As Integer
        Dim intRunTotal As Integer
        Dim intPos As Integer
        Dim blnDouble As Boolean
        Dim strCheckLetter As String
        strCheckLetter = ""
        blnDouble = True
        intNum = 0
        intDigit = 0
        intDigit2 = 0
        intRunTotal = 0
        Try
            For intPos = pstrNum.Length To 1 Step -1
                intDigit = CInt(Val(pstrNum.Substring(intPos - 1, 1)))
                If blnDouble Then
                    intDigit = intDigit * 2
                    If intDigit > 9 Then
                        intDigit = ReduceDigit(intDigit)
                    End If
                Else
                    'Don't change intDigit
                End If
                blnDouble = Not (blnDouble) 'every other digit is doubled

                intRunTotal = intRunTotal + intDigit
            Next intPos
            'Now multiply run total by nine
            intRunTotal = intRunTotal * 9
            'Now mod the total with 10
            intRunTotal = intRunTotal Mod 10
            'the last digit of the result is the check digit
            strCheckLetter = intRunTotal.ToString
            intNum = CInt(strCheckLetter.Substring(strCheckLetter.Length - 1, 1))
            CalculateMod10CheckDigit = CStr(intNum)
        Catch ex As Exception
            CalculateMod10CheckDigit = ""
        End Try

    End Function

    ''' <summary>
    ''' Sums the decimal digits of its argument. A doubled digit is at most 18, so one pass yields 1
    ''' to 9: 16 gives 7 and 10 gives 1.
    ''' </summary>
    Private Function ReduceDigit(ByVal pintDigit As Integer) As Integer
        'When a digit calculation will result in a number over ten, the digits are reduced 
        'i.e.) 5 * 2 = 10 = 1 + 0 = 1    12 = 1 + 2 = 3
        Dim strNum As String
        Dim intDigit As Integer
        Dim intTotal As Integer
        Dim intPos As Integer
        Try
            strNum = ""
            intDigit = 0
            intTotal = 0
            strNum = pintDigit.ToString
            For intPos = 1 To strNum.Length
                intDigit = CInt(Val(strNum.Substring(intPos - 1, 1)))
                intTotal = intTotal + intDigit
            Next intPos
            ReduceDigit = intTotal
        Catch ex As Exception
            ReduceDigit = 0
        End Try

    End Function

    ''' <summary>
    ''' Draws the trimmed digits as the start pattern "110", one twelve-module group per digit, and
    ''' the stop pattern "1001". Each module is one point, with a full-height line for each "1". The
    ''' data may be any length, and no check digit is added.
    ''' </summary>
    Public Function PrintBarcodeMSIPlessey(ByVal pstr8DigitBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Dim intPos As Integer
        Dim objPen As Pen
        Dim strPassBC As String 'The code to be bar coded
        Dim strFinishedCode As String
        'Plessey
        Dim strBits() As String
        Dim strWork As String
        Dim strStartPattern As String
        Dim strStopPattern As String
        Dim strDigitBitList() As String
        Dim strDigitBits As String
        Dim strSourceCharacters As String

        Dim lngBCH1 As Integer
        Dim lngBCX1 As Integer
        Dim lngBCY1 As Integer
        Dim lngBCX2 As Integer
        Dim lngBCY2 As Integer
        Dim lngBCW1 As Integer

        Dim sngX As Single
        Dim strDigit As String
        Dim strBit As String
        Try
            strPassBC = pstr8DigitBC.Trim
            strSourceCharacters = "0123456789"
            strStartPattern = "110"
            strStopPattern = "1001"
            strDigitBits = "0000,0001,0010,0011,0100,0101,0110,0111,1000,1001"
            strDigitBitList = strDigitBits.Split(",")

            ' Each twelve-module group spells the digit's four bits from strDigitBits, writing a 0
            ' bit as "100" and a 1 bit as "110". Digit 2, with bits 0010, becomes "100100110100".
            strWork = "100100100100,100100100110,100100110100,100100110110,100110100100,100110100110,100110110100,100110110110,110100100100,110100100110"
            strBits = strWork.Split(",")
            'bar
            objPen = New Pen(Color.Black, 1)
            strFinishedCode = ""
            intPos = 0

            Try
                'get each digit then make the bit substring
                strFinishedCode = strStartPattern

                For intPos = 1 To strPassBC.Length
                    strDigit = strPassBC.Substring(intPos - 1, 1)
                    'bits to use for digit
                    If InStr(1, strSourceCharacters, strPassBC.Substring(intPos - 1, 1), CompareMethod.Binary) = 0 Then
                        Throw New Exception("MSI barcode can only contain digits: 0-9")
                    End If
                    ' The check just above ensures a digit, so CInt yields an index from 0 to 9.
                    strFinishedCode &= strBits(CInt(strPassBC.Substring(intPos - 1, 1)))
                Next
                strFinishedCode &= strStopPattern
                lngBCX1 = psngX
                lngBCY1 = psngY
                lngBCW1 = psngW
                lngBCH1 = psngH

                lngBCX2 = lngBCX1 + lngBCW1
                lngBCY2 = lngBCY1 + lngBCH1

                'start with an edge
                sngX = lngBCX1

                Try
                    strBit = ""
                    ' Width is 3 + 12n + 4 points for n digits, so "1234" takes 55. Running past
                    ' psngW only records a warning in strError; drawing continues and the method
                    ' still returns True.
                    For intPos = 1 To strFinishedCode.Length
                        strBit = strFinishedCode.Substring(intPos - 1, 1)
                        If strBit = "1" Then
                            objDoc.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + lngBCH1)
                        End If
                        sngX = sngX + 1
                        If sngX - lngBCX1 > lngBCW1 Then
                            Me.mstrError = "Barcode may not fit on the label"
                        End If
                    Next
                Catch ex As Exception
                    ' Drawing errors are recorded but do not change the True result set below.
                    mstrError = ex.Message
                End Try

                PrintBarcodeMSIPlessey = True
            Catch ex As Exception
                mstrError = ex.Message
                PrintBarcodeMSIPlessey = False
            End Try
        Catch ex As Exception
            mstrError = ex.Message
            PrintBarcodeMSIPlessey = False
        End Try
    End Function

    ''' <summary>
    ''' Draws with the shared objFont and objBrush, so a colour last chosen by the second overload
    ''' persists here.
    ''' </summary>
    Public Function PrintText(ByVal text As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngWidth As Single, ByVal psngHeight As Single, ByVal pstrAlign As String) As Boolean
        'text can hold a string with/without fields to be formatted, or just a string literal
        Dim rc As RectangleF
        Dim frmat As StringFormat

        Try
            rc = New RectangleF(psngX, psngY, psngWidth, psngHeight)
            'align the text in the box
            frmat = New StringFormat
            'note this may not be usable with the labels. if graphic text strings used by themselves the follwing settings will be needed
            'to center the text horizonally on the page/label.
            'To wrap the line, use a shorter width than the page. If you request cenetered Alignment then set the NoWrap flag, 
            'then specify the maximum line length (i.e. the width of your rectangle) to make it wrap at the length you want.
            Select Case pstrAlign
                ' The codes are "C", "R" and "L", and each turns wrapping off. "C" also centres
                ' the text vertically and "R" aligns it to the bottom of the box. Any other code
                ' keeps the default StringFormat: top-left, with wrapping.
                Case "C"
                    frmat.Alignment = StringAlignment.Center
                    frmat.LineAlignment = StringAlignment.Center
                    frmat.FormatFlags = StringFormatFlags.NoWrap
                Case "R"
                    frmat.Alignment = StringAlignment.Far
                    frmat.LineAlignment = StringAlignment.Far
                    frmat.FormatFlags = StringFormatFlags.NoWrap
                Case "L"
                    frmat.Alignment = StringAlignment.Near
                    frmat.LineAlignment = StringAlignment.Near
                    frmat.FormatFlags = StringFormatFlags.NoWrap
            End Select
            Me.objDoc.DrawString(text, objFont, Me.objBrush, rc, frmat)
            PrintText = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintText = False
        End Try
    End Function

    Public Function PrintText(ByVal text As String, ByVal pobjFont As Font, ByVal pstrFontColor As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngWidth As Single, ByVal psngHeight As Single, ByVal pstrAlign As String) As Boolean
        Dim rc As RectangleF
        Dim frmat As StringFormat
        Try
            ' Only "Red" gives red, and every other name gives black. The brush is stored in
            ' objBrush, so later calls of the first overload also draw in this colour.
            Select Case pstrFontColor
                Case "Red"
                    objBrush = New SolidBrush(Color.Red)
                Case Else 'black
                    objBrush = New SolidBrush(Color.Black)
            End Select
            rc = New RectangleF(psngX, psngY, psngWidth, psngHeight)
            'align the text in the box
            frmat = New StringFormat
            Select Case pstrAlign
                Case "C"
                    frmat.Alignment = StringAlignment.Center
                    frmat.LineAlignment = StringAlignment.Center
                    frmat.FormatFlags = StringFormatFlags.NoWrap
                Case "R"
                    frmat.Alignment = StringAlignment.Far
                    frmat.LineAlignment = StringAlignment.Far
                    frmat.FormatFlags = StringFormatFlags.NoWrap
                Case "L"
                    frmat.Alignment = StringAlignment.Near
                    frmat.LineAlignment = StringAlignment.Near
                    frmat.FormatFlags = StringFormatFlags.NoWrap
            End Select
            ' The font argument applies to this call only and does not replace objFont.
            Me.objDoc.DrawString(text, pobjFont, Me.objBrush, rc, frmat)
            PrintText = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintText = False
        End Try
    End Function

    Public Function PrintLine(ByVal psngX1 As Single, ByVal psngY1 As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            ' The height is forced to 0 so the end point shares the start's y, giving a horizontal
            ' line from x1 to x1 + width. (10, 50, 100, 30) draws from (10, 50) to (110, 50).
            psngH = 0
            psngW = psngX1 + psngW
            psngH = psngY1 + psngH
            'horizontal line only, the height is ignored
            Me.objDoc.DrawLine(Pens.Black, psngX1, psngY1, psngW, psngH)
            PrintLine = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintLine = False
        End Try
    End Function

    Public Function SetPageBackgroundColor(ByVal pintPage As Integer, ByVal psngX1 As Single, ByVal psngY1 As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            ' Pages are coloured in groups of four: page 6 falls in 5 to 8 and gets light pink,
            ' and pages outside 1 to 36 get no band. The band is always 10 points tall, whatever
            ' psngH is.
            If blnPrintColoredPages Then
                Select Case pintPage
                    Case 1, 2, 3, 4
                        Me.objDoc.FillRectangle(Brushes.White, psngX1, psngY1, psngW, 10)
                    Case 5, 6, 7, 8
                        Me.objDoc.FillRectangle(Brushes.LightPink, psngX1, psngY1, psngW, 10)
                    Case 9, 10, 11, 12
                        Me.objDoc.FillRectangle(Brushes.Yellow, psngX1, psngY1, psngW, 10)
                    Case 13, 14, 15, 16
                        Me.objDoc.FillRectangle(Brushes.LightGreen, psngX1, psngY1, psngW, 10)
                    Case 17, 18, 19, 20
                        Me.objDoc.FillRectangle(Brushes.Wheat, psngX1, psngY1, psngW, 10)
                    Case 21, 22, 23, 24
                        Me.objDoc.FillRectangle(Brushes.LightBlue, psngX1, psngY1, psngW, 10)
                    Case 25, 26, 27, 28
                        Me.objDoc.FillRectangle(Brushes.LightGray, psngX1, psngY1, psngW, 10)
                    Case 29, 30, 31, 32
                        Me.objDoc.FillRectangle(Brushes.Orange, psngX1, psngY1, psngW, 10)
                    Case 33, 34, 35, 36
                        Me.objDoc.FillRectangle(Brushes.Purple, psngX1, psngY1, psngW, 10)
                End Select
            End If
            SetPageBackgroundColor = True
        Catch ex As Exception
            mstrError = ex.Message
            SetPageBackgroundColor = False
        End Try
    End Function

    Public Function PrintBox(ByVal psngX1 As Single, ByVal psngY1 As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        'draws a rectangle from point given
        Try
            ' Black outline only, no fill, with the top-left corner at the given point.
            Me.objDoc.DrawRectangle(Pens.Black, psngX1, psngY1, psngW, psngH)
            PrintBox = True
        Catch ex As Exception
            mstrError = ex.Message
            PrintBox = False
        End Try
    End Function

    ''' <summary>
    ''' Measures the text wrapped to the rectangle's width and sets the height to fit. If the text
    ''' would end below rcPage's bottom, a new page is started and the text moves to rcPage's top.
    ''' It returns the rectangle moved down by its own height: Y 10 with 30 points of text gives Y
    ''' 40, ready for the next paragraph.
    ''' </summary>
    Private Function RenderParagraph(ByVal text As String, ByVal font As Font, ByVal rc As RectangleF, ByVal rcPage As RectangleF) As RectangleF
        Dim sz As SizeF
        sz = objDoc.MeasureString(text, font, rc.Width)
        rc.Height = sz.Height
        If rc.Bottom > rcPage.Bottom Then
            objDoc.NewPage()
            rc.Y = rcPage.Top
        End If
        ' Always drawn in black, whatever objBrush holds.
        objDoc.DrawString(text, font, Brushes.Black, rc)
        rc.Offset(0, rc.Height)

        Return rc
    End Function

    '************ /3OF9 creation methods ***********************
    Public Function getQtyBarcodeFile(ByVal pstrQty As String, ByVal pstrFilename As String) As String
        'returns the filename 
        Dim objBMP As Bitmap
        Dim objGraphics As Graphics
        Dim objPen As Pen
        Dim intBCW As Integer
        Dim intBCH As Integer
        Dim lngBCX1 As Integer
        Dim lngBCY1 As Integer
        Dim sngBCW1 As Single
        Dim sngBCH1 As Single
        Dim strTimestamp As String

        Try
            ' An existing file is returned without redrawing, so an earlier image saved under that
            ' name is reused.
            If System.IO.File.Exists(pstrFilename) Then
                Return pstrFilename
            End If

            sngBCW1 = 2 '2 inches
            sngBCH1 = 1 '1 inch
            Const sngDPI As Integer = 72
            lngBCX1 = 0
            lngBCY1 = 0
            ' The bitmap is 2 x 72 = 144 by 72 pixels and is filled white before the bars are
            ' drawn.
            intBCW = sngBCW1 * sngDPI  '2 inches
            intBCH = intBCW / 2 '1 inch

            objBMP = New Bitmap(intBCW, intBCH)
            objGraphics = Graphics.FromImage(objBMP)
            objGraphics.FillRectangle(New SolidBrush(Color.White), lngBCX1, lngBCY1, intBCW, intBCH)
            objPen = New Pen(Color.Black, 1)
            ' Only bars are drawn. On unsupported input the bitmap stays white and is still saved.
            Call Create3of9barcode(pstrQty, objGraphics, intBCW, intBCH)

            'make the filename unique and save
            strTimestamp = Now.TimeOfDay.ToString
            ' The time of day with separators removed, so 13:45:07.1234567 gives "1345071234567".
            ' It is used only if the first save fails.
            strTimestamp = strTimestamp.Replace(".", "")
            strTimestamp = strTimestamp.Replace(":", "")
            Try : objBMP.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                ' The stamp goes in front of ".gif", so "qty.gif" becomes "qty1345071234567.gif".
                ' If this second save also fails, the outer Catch returns an empty string.
                pstrFilename = pstrFilename.Replace(".gif", strTimestamp & ".gif")
                objBMP.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            End Try
            objGraphics.Dispose()
            objBMP.Dispose()
            Return pstrFilename
        Catch ex As Exception
            ' On failure an empty string is returned and mstrError holds the message.
            If objGraphics IsNot Nothing Then objGraphics.Dispose()
            If objBMP IsNot Nothing Then objBMP.Dispose()
            mstrError = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Uses the same character encoding as PrintBarcode3of9 but draws onto a GDI+ Graphics from (0,
    ''' 0), one pixel per module, with bars a fixed 20 pixels tall. The width and height arguments
    ''' do not size the bars.
    ''' </summary>
    Sub Create3of9barcode(ByVal pstrQty As String, ByRef g As Graphics, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer)
        Const strCharset As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
        Const strCode3of9 As String = _
        "4191459566472786097041902596264733841710595784729059950476626106644590602984801043246599624767444602600464775861090446866032248034439186013047842447705803036526582823575858090365863556658042365383495434978353624150635770"

        Dim strQty As String
        Dim i As Integer
        Dim j As Integer
        Dim objPen As Pen
        Dim lngBCX1 As Integer
        Dim lngBCY1 As Integer
        Dim lngBCX2 As Integer
        Dim lngBCY2 As Integer
        Dim lngBCW1 As Integer
        Dim lngBCH1 As Integer
        Dim sngI As Single
        Dim sngW As Single
        Dim sngX As Single
        Dim strCodeLetter As String
        Dim intModW As Integer
        Dim intModH As Integer

        Try
            strQty = pstrQty
            For i = 1 To strQty.Length
                ' An unsupported character, including any lowercase letter because the check comes
                ' before upper-casing, ends the routine without drawing and without setting
                ' strError.
                If InStr(1, strCharset, Mid(strQty, i, 1)) = 0 Then
                    Exit Sub
                End If
            Next i
            'add stars
            strQty = UCase(IIf(Left(strQty, 1) = "*", "", "*") & strQty & IIf(Right(strQty, 1) = "*", "", "*"))

            objPen = New Pen(Color.Black, 1)

            lngBCX1 = 0
            lngBCY1 = 0
            lngBCW1 = pintBCWidth '2 inches
            lngBCH1 = pintBCHeight '1 inch
            lngBCX2 = lngBCX1 + lngBCW1
            lngBCY2 = lngBCY1 + lngBCH1

            intModW = 10 ' Individual bar size (in pixels)
            sngW = 1
            sngI = 2

            'Draws the bars
            sngX = lngBCX1
            intModH = 20 'bar height
            strCodeLetter = ""

            Dim X1 As Short

            For i = 1 To strQty.Length
                Try
                    ' Each character adds 16 pixels, so "*12*" spans 64 of the 144-pixel bitmap
                    ' width.
                    j = CInt(Val(Mid(strCode3of9, (InStr(1, strCharset, Mid(strQty, i, 1)) - 1) * 5 + 1, 5)))
                    j = CInt(IIf(j = 0, 36538, j))
                    For X1 = 15 To 0 Step -1
                        If j >= 2 ^ X1 Then
                            'draw a line
                            g.DrawLine(objPen, sngX, lngBCY1, sngX, lngBCY1 + intModH)
                            j = j - 2 ^ X1
                        End If
                        sngX = sngX + 1
                    Next
                Catch
                End Try
            Next i
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub

End Class
