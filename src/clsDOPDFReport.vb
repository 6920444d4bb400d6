' Lays out sheets of retail price labels as a PDF in a C1PdfDocument. Sheet geometry is held in
' inches, each value mirrored in a point field at 72 per inch, and every grid walk starts at the
' top-left margin corner and steps by cell size plus gap. For each cell, an item record's values
' are written into the shared label-data table, and clsDOBarcodeRetail draws that table into the
' cell rectangle. Reading objSheet copies the sheet's rows, columns, margins, gaps and label size
' into this object, so later point calculations use them. The running label index mintItems is
' shared by the label-data and logo methods, and each public drawing method reports failure
' through strError and a False result.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports C1.C1Pdf
Imports System.Drawing.Printing

''' <summary>
''' The public drawing methods each add one layer to the document's current page: margin box, label
''' boxes, label contents, logos, header or footers. The caller builds a page by calling them in
''' turn against the same document and sheet.
''' </summary>
Public Class clsDOPDFReport
    ''' <summary>
    ''' Holds the message of the last caught exception. No method clears it on success, so it is
    ''' only meaningful right after a method returns False.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Created on first read of objDoc and replaced with an empty document by the intItems setter.
    ''' Several methods draw through this field directly instead of the property, so it must already
    ''' exist when they run.
    ''' </summary>
    Private mobjDoc As C1PdfDocument
    Private mobjDT As DataTable
    ''' <summary>
    ''' Sheet definition. Its geometry is copied into the inch and point fields below each time the
    ''' objSheet property is read.
    ''' </summary>
    Private mobjSheet As clsDOLabel
    ''' <summary>
    ''' Layout table handed to the label renderer. LoadLabelData overwrites the Example column of
    ''' its rows for each item, so it only ever holds the most recent item's values.
    ''' </summary>
    Private mobjLabelData As clsDOLabelData
    Private mobjFont As Drawing.Font
    ''' <summary>
    ''' Declared without As, so with Option Strict Off the header and footer fonts are typed Object.
    ''' They reach the Font parameter of RenderParagraph through late-bound conversion.
    ''' </summary>
    Private mobjFontHeader = New Drawing.Font("Arial", 8, FontStyle.Bold)
    Private mobjFontFooter = New Drawing.Font("Arial", 8, FontStyle.Bold)
    Private mobjFont9 As New Drawing.Font("Arial", 9)
    Private mobjFont10 As New Drawing.Font("Arial", 10)
    Private mobjFont12 As New Drawing.Font("Arial", 12)
    Public Enum enumRtlUIColumns
        inteBCItemNum
        inteBCItem1st
        inteBCItem2nd
        inteBCItemAll
        inteBCUPCNum
        inteBCUPC1st
        inteBCUPC2nd
        inteBCUPCAll
        inteMSRP
        inteRetail
        inteItemNum
        inteItem
        inteDatePrint
        inteU1UM
        inteU1QM
        inteU2UM
        inteU2QM
        inteU3UM
        inteU3QM
        inteU4UM
        inteU4QM
        inteSize
        inteRtlPak
        inteUser1
        inteUser2
        inteUser3
        ''' <summary>
        ''' As the last member, its value, 26, equals the number of members declared before it.
        ''' </summary>
        inteCount
    End Enum


    ''' <summary>
    ''' PrintHeader draws strHeaderCompany only when mblnHeaderCompany is set, and both PrintFooter
    ''' overloads draw only when mblnFooterPageOf is set.
    ''' </summary>
    Private mblnHeaderCompany As Boolean = False
    Private mstrHeaderCompany As String = "Company Name"
    Private mblnFooterPageOf As Boolean = False
    ''' <summary>
    ''' Composite format for PrintFooter(): {0} receives the current page plus one and {1} receives
    ''' the page count.
    ''' </summary>
    Private mstrFooterPageOf As String = "Page {0} of {1}"
    ''' <summary>
    ''' Grid size read by the PrintLabelLogo loops. SetSheetProperties overwrites both from the
    ''' sheet, while the other grid walks read the sheet's own values.
    ''' </summary>
    Private mintRows As Integer = 8
    Private mintCols As Integer = 4

    Private mblnPrintPageMargin As Boolean = False
    Private mblnPrintLabelMargin As Boolean = False
    Private mblnPrintLogo As Boolean = False
    Private mblnExcludeRtlZero As Boolean = False
    Private mblnRtAlignRetails As Boolean = False
    Private mstrLogoFile As String = "c:\DACOffice\Logo.jpg"
    ''' <summary>
    ''' Logo offset in points from each cell's top-left corner, followed by the box the image is
    ''' scaled into. PrintGraphic uses the same offsets and box.
    ''' </summary>
    Private msngLogoX As Single = 10
    Private msngLogoY As Single = 90
    Private msngLogoW As Single = 20
    Private msngLogoH As Single = 20
    Private mblnPrintInfo As Boolean = False
    Private mstrFooterInfo As String = "Page: [PageNo]  Customer: [CustNo] SR: [Employee]"
    ''' <summary>
    ''' X shifts the info footer right from the page rectangle's left edge. Y and H place its top at
    ''' page height minus H minus Y.
    ''' </summary>
    Private msngFooterInfoX As Single = 10
    Private msngFooterInfoY As Single = 20
    Private msngFooterInfoW As Single = 200
    Private msngFooterInfoH As Single = 25

    ' sheet properties 
    Private msngPWinches As Single = 8.5
    Private msngPHinches As Single = 11
    Private msngLMinches As Single = 1 / 8
    Private msngRMinches As Single = 1 / 8
    Private msngTMinches As Single = 1 / 4
    Private msngBMinches As Single = 3 / 16
    Private msngLWinches As Single = 1.9375
    Private msngLHinches As Single = 1.125
    Private msngCSinches As Single = 0.1563
    Private msngRSinches As Single = 0.2188
    ''' <summary>
    ''' Points per inch. Each point field below is its inch twin times this value. Field
    ''' initializers run in declaration order, so each point default is computed from the inch
    ''' defaults declared above it.
    ''' </summary>
    Private msngDPI As Single = 72
    ''' <summary>
    ''' Default sheet in points: 8.5 × 72 = 612 wide and 11 × 72 = 792 high.
    ''' </summary>
    Private msngPW As Single = msngPWinches * msngDPI
    Private msngPH As Single = msngPHinches * msngDPI
    ''' <summary>
    ''' Default margins in points: 1/8 in = 9 left and right, 1/4 in = 18 top, 3/16 in = 13.5
    ''' bottom.
    ''' </summary>
    Private msngLM As Single = msngLMinches * msngDPI
    Private msngRM As Single = msngRMinches * msngDPI
    Private msngTM As Single = msngTMinches * msngDPI
    Private msngBM As Single = msngBMinches * msngDPI
    ''' <summary>
    ''' Usable area inside the margins: 612 − 9 − 9 = 594 wide and 792 − 18 − 13.5 = 760.5 high.
    ''' PrintMarginBorder outlines exactly this box.
    ''' </summary>
    Private msngPWadj As Single = msngPW - msngRM - msngLM
    Private msngPHadj As Single = msngPH - msngTM - msngBM
    ''' <summary>
    ''' Default label cell: 1.9375 × 72 = 139.5 points wide by 1.125 × 72 = 81 points high.
    ''' </summary>
    Private msngLW As Single = msngLWinches * msngDPI
    Private msngLH As Single = msngLHinches * msngDPI
    ''' <summary>
    ''' Size of each box PrintLabelBorders draws. The label setters keep it equal to the cell size.
    ''' </summary>
    Private msngLWadj As Single = msngLW
    Private msngLHadj As Single = msngLH
    ''' <summary>
    ''' Default gaps: about 11.25 points between columns and 15.75 between rows. With the defaults,
    ''' four columns end near 9 + 4×139.5 + 3×11.25 ≈ 600.8 and eight rows near 18 + 8×81 + 7×15.75
    ''' ≈ 776.3, both inside the 612 × 792 page.
    ''' </summary>
    Private msngCS As Single = msngCSinches * msngDPI
    Private msngRS As Single = msngRSinches * msngDPI

    ''' <summary>
    ''' Zero-based index of the next data row or label. The page-based PrintLabelData overloads
    ''' reset it from the page number and add one per cell, and the first PrintLabelLogo overload
    ''' uses it as its limit.
    ''' </summary>
    Private mintItems As Integer = 0
    Private mintCustomers As Integer = 0

    ' Properties
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    ''' <summary>
    ''' Creates a document on first read, and again after the setter has stored Nothing, so reads
    ''' through this property always get an instance.
    ''' </summary>
    Public Property objDoc() As C1PdfDocument
        Get
            If mobjDoc Is Nothing Then
                mobjDoc = New C1PdfDocument
            End If
            objDoc = mobjDoc
        End Get
        Set(ByVal Value As C1PdfDocument)
            mobjDoc = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation as objDoc. A new table has no rows or columns until the caller fills it.
    ''' </summary>
    Public Property objDT() As DataTable
        Get
            If mobjDT Is Nothing Then
                mobjDT = New DataTable
            End If
            objDT = mobjDT
        End Get
        Set(ByVal Value As DataTable)
            mobjDT = Value
        End Set
    End Property

    ''' <summary>
    ''' When no font is set, this returns the shared 10-point instance itself rather than a new
    ''' font. Disposing the returned font therefore also disposes mobjFont10.
    ''' </summary>
    Public Property objFont() As Drawing.Font
        Get
            If mobjFont Is Nothing Then
                mobjFont = mobjFont10
            End If
            objFont = mobjFont
        End Get
        Set(ByVal value As Drawing.Font)
            mobjFont = value
        End Set
    End Property

    ''' <summary>
    ''' Every read also runs SetSheetProperties, pushing the sheet's geometry through the property
    ''' setters. Drawing methods read objSheet.intRows and similar values, so each such access
    ''' reapplies the sheet. With no sheet assigned, SetSheetProperties records the null-reference
    ''' message and this getter returns Nothing.
    ''' </summary>
    Public Property objSheet() As clsDOLabel
        Get
            objSheet = mobjSheet
            ' Runs after the return value is assigned. Its Boolean result is discarded, so a
            ' failure here is visible only in strError.
            SetSheetProperties()
        End Get
        Set(ByVal Value As clsDOLabel)
            mobjSheet = Value
        End Set
    End Property

    Public Property objLabelData() As clsDOLabelData
        Get
            objLabelData = mobjLabelData
        End Get
        Set(ByVal Value As clsDOLabelData)
            mobjLabelData = Value
        End Set
    End Property

    ''' <summary>
    ''' Label width and height are assigned last, after the page margins hold the sheet's values.
    ''' Page width and height may come before
    ''' the margins, since each margin setter recomputes the usable area.
    ''' </summary>
    Private Function SetSheetProperties() As Boolean
        Try
            intRows = mobjSheet.intRows
            intCols = mobjSheet.intCols
            sngPageWidth = mobjSheet.sngPgWidth
            sngPageHeight = mobjSheet.sngPgHeight
            sngPageLeftMargin = mobjSheet.sngMarLeft
            sngPageRightMargin = mobjSheet.sngMarRight
            sngPageTopMargin = mobjSheet.sngMarTop
            sngPageBotMargin = mobjSheet.sngMarBottom
            sngPageColSpace = mobjSheet.sngColSpace
            sngPageRowSpace = mobjSheet.sngRowSpace
            blnPrintPageMargin = mobjSheet.blnPrintPageMargin
            blnPrintLabelMargin = mobjSheet.blnPrintLabelMargin
            sngLabelWidth = mobjSheet.sngLabWidth
            sngLabelHeight = mobjSheet.sngLabHeight

            Return True

        Catch excpt As Exception
            ' A failure partway leaves the values assigned before it in place and the rest as they
            ' were.
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    Public Property blnHeaderCompany() As Boolean
        Get
            Return mblnHeaderCompany
        End Get
        Set(ByVal value As Boolean)
            mblnHeaderCompany = value
        End Set
    End Property

    Public Property strHeaderCompany() As String
        Get
            ' An empty string is replaced by the default on read, so the header never prints
            ' blank.
            If mstrHeaderCompany.Length = 0 Then
                mstrHeaderCompany = "Company Name"
            End If
            Return mstrHeaderCompany
        End Get
        Set(ByVal value As String)
            mstrHeaderCompany = value
        End Set
    End Property

    Public Property blnFooterPageOf() As Boolean
        Get
            Return mblnFooterPageOf
        End Get
        Set(ByVal value As Boolean)
            mblnFooterPageOf = value
        End Set
    End Property

    Public Property strFooterPageOf() As String
        Get
            ' An empty format falls back to the default, so the footer always has both
            ' placeholders available.
            If mstrFooterPageOf.Length = 0 Then
                mstrFooterPageOf = "Page {0} of {1}"
            End If
            Return mstrFooterPageOf
        End Get
        Set(ByVal value As String)
            mstrFooterPageOf = value
        End Set
    End Property

    Public Property intRows() As Integer
        Get
            Return mintRows
        End Get
        Set(ByVal Value As Integer)
            mintRows = Value
        End Set
    End Property

    Public Property intCols() As Integer
        Get
            Return mintCols
        End Get
        Set(ByVal Value As Integer)
            mintCols = Value
        End Set
    End Property

    ' Physical page size
    Public Property sngPageWidth() As Single
        Get
            Return msngPWinches
        End Get
        Set(ByVal Value As Single)
            ' Each page-size and margin setter converts inches to points and recomputes the usable
            ' width or height. They can therefore be set in any order and the usable area stays
            ' consistent.
            msngPWinches = Value
            msngPW = msngPWinches * msngDPI
            msngPWadj = msngPW - msngRM - msngLM
        End Set
    End Property

    Public Property sngPageHeight() As Single
        Get
            Return msngPHinches
        End Get
        Set(ByVal Value As Single)
            msngPHinches = Value
            msngPH = msngPHinches * msngDPI
            msngPHadj = msngPH - msngTM - msngBM
        End Set
    End Property

    Public Property sngPageLeftMargin() As Single
        Get
            Return msngLMinches
        End Get
        Set(ByVal Value As Single)
            ' Example: 0.25 in gives 18 points. With the default 612-point page and 9-point right
            ' margin, the usable width becomes 612 − 9 − 18 = 585.
            msngLMinches = Value
            msngLM = msngLMinches * msngDPI
            msngPWadj = msngPW - msngRM - msngLM
        End Set
    End Property

    Public Property sngPageRightMargin() As Single
        Get
            Return msngRMinches
        End Get
        Set(ByVal Value As Single)
            msngRMinches = Value
            msngRM = msngRMinches * msngDPI
            msngPWadj = msngPW - msngRM - msngLM
        End Set
    End Property

    Public Property sngPageTopMargin() As Single
        Get
            Return msngTMinches
        End Get
        Set(ByVal Value As Single)
            msngTMinches = Value
            msngTM = msngTMinches * msngDPI
            msngPHadj = msngPH - msngTM - msngBM
        End Set
    End Property

    Public Property sngPageBotMargin() As Single
        Get
            Return msngBMinches
        End Get
        Set(ByVal Value As Single)
            msngBMinches = Value
            msngBM = msngBMinches * msngDPI
            msngPHadj = msngPH - msngTM - msngBM
        End Set
    End Property

    ' Label dimensions
    Public Property sngLabelWidth() As Single
        Get
            Return msngLWinches
        End Get
        Set(ByVal Value As Single)
            ' Stores inches, converts them to points and keeps the border width equal to the cell,
            ' e.g. 2 in becomes 144 points.
            msngLWinches = Value
            msngLW = msngLWinches * msngDPI
            msngLWadj = msngLW
        End Set
    End Property

    Public Property sngLabelHeight() As Single
        Get
            Return msngLHinches
        End Get
        Set(ByVal Value As Single)
            msngLHinches = Value
            msngLH = msngLHinches * msngDPI
            msngLHadj = msngLH
        End Set
    End Property

    Public Property sngPageColSpace() As Single
        Get
            Return msngCSinches
        End Get
        Set(ByVal Value As Single)
            ' The gaps only shift where the next cell starts. They do not change the usable area.
            msngCSinches = Value
            msngCS = msngCSinches * msngDPI
        End Set
    End Property

    Public Property sngPageRowSpace() As Single
        Get
            Return msngRSinches
        End Get
        Set(ByVal Value As Single)
            msngRSinches = Value
            msngRS = msngRSinches * msngDPI
        End Set
    End Property

    Public Property blnPrintPageMargin() As Boolean
        Get
            Return mblnPrintPageMargin
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintPageMargin = Value
        End Set
    End Property

    Public Property blnPrintLabelMargin() As Boolean
        Get
            Return mblnPrintLabelMargin
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintLabelMargin = Value
        End Set
    End Property

    Public Property blnExcludeRtlZero() As Boolean
        Get
            Return mblnExcludeRtlZero
        End Get
        Set(ByVal Value As Boolean)
            mblnExcludeRtlZero = Value
        End Set
    End Property
    
    Public Property blnRtAlignRetails() As Boolean
        Get
            Return mblnRtAlignRetails
        End Get
        Set(ByVal Value As Boolean)
            mblnRtAlignRetails = Value
        End Set
    End Property
    
    Public Property blnPrintLogo() As Boolean
        Get
            Return mblnPrintLogo
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintLogo = Value
        End Set
    End Property

    Public Property strLogoFile() As String
        Get
            Return mstrLogoFile
        End Get
        Set(ByVal Value As String)
            mstrLogoFile = Value
        End Set
    End Property

    Public Property sngLogoX() As Single
        Get
            Return msngLogoX
        End Get
        Set(ByVal Value As Single)
            msngLogoX = Value
        End Set
    End Property

    Public Property sngLogoY() As Single
        Get
            Return msngLogoY
        End Get
        Set(ByVal Value As Single)
            msngLogoY = Value
        End Set
    End Property

    Public Property sngLogoW() As Single
        Get
            Return msngLogoW
        End Get
        Set(ByVal Value As Single)
            msngLogoW = Value
        End Set
    End Property

    Public Property sngLogoH() As Single
        Get
            Return msngLogoH
        End Get
        Set(ByVal Value As Single)
            msngLogoH = Value
        End Set
    End Property

    Public Property blnPrintInfo() As Boolean
        Get
            Return mblnPrintInfo
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintInfo = Value
        End Set
    End Property

    Public Property strFooterInfo() As String
        Get
            Return mstrFooterInfo
        End Get
        Set(ByVal Value As String)
            mstrFooterInfo = Value
        End Set
    End Property

    Public Property sngFooterInfoX() As Single
        Get
            Return msngFooterInfoX
        End Get
        Set(ByVal Value As Single)
            msngFooterInfoX = Value
        End Set
    End Property

    Public Property sngFooterInfoY() As Single
        Get
            Return msngFooterInfoY
        End Get
        Set(ByVal Value As Single)
            msngFooterInfoY = Value
        End Set
    End Property

    Public Property sngFooterInfoW() As Single
        Get
            Return msngFooterInfoW
        End Get
        Set(ByVal Value As Single)
            msngFooterInfoW = Value
        End Set
    End Property

    Public Property sngFooterInfoH() As Single
        Get
            Return msngFooterInfoH
        End Get
        Set(ByVal Value As Single)
            msngFooterInfoH = Value
        End Set
    End Property

    Public Property intItems() As Integer
        Get
            Return mintItems
        End Get
        Set(ByVal Value As Integer)
            ' Setting the count discards the current document and starts an empty one, losing
            ' anything already drawn, so it has to be set before drawing begins.
            mintItems = Value

            If Not mobjDoc Is Nothing Then
                mobjDoc = Nothing
            End If
            mobjDoc = New C1PdfDocument
        End Set
    End Property

    Public Property intCustomers() As Integer
        Get
            Return mintCustomers
        End Get
        Set(ByVal Value As Integer)
            mintCustomers = Value
        End Set
    End Property

    Public Function Clear() As Boolean
        Try
            ' Goes through objDoc, so a document is created first if none exists yet.
            objDoc.Clear()

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    Public Function PrintDocmentInfo() As Boolean
        Try
            ' Writes fixed title, author, creator and producer strings into the document's info
            ' block.
            objDoc.DocumentInfo.Title = "Labels"
            objDoc.DocumentInfo.Author = "Sample Label Company"
            objDoc.DocumentInfo.Creator = "DACOffice"
            objDoc.DocumentInfo.Producer = "www.labelvendor.example"

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sizes one page to a single label. The label setters convert inches to points, and the added
    ''' page takes that size, e.g. 2 × 1 in gives a 144 × 72-point page. The label size stays set
    ''' for any later cell layout.
    ''' </summary>
    Public Function AddCustomPage(ByVal psngLabW As Single, ByVal psngLabH As Single, ByVal pintDotsPerInch As Integer) As Boolean
        Try
            objDoc.PaperKind = Drawing.Printing.PaperKind.Custom
            sngLabelHeight = psngLabH
            sngLabelWidth = psngLabW
            Dim lobjPageSize = New System.Drawing.SizeF(msngLW, msngLH)
            objDoc.Pages.Add(lobjPageSize)

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    ' prints the document header.
    Public Function PrintHeader() As Boolean
        Try
            ' The header is placed at the top of the page rectangle and drawn in the bold header
            ' font through RenderParagraph.
            Dim rc As Drawing.RectangleF = objDoc.PageRectangle
            rc.Inflate(0, 0)

            ' display the page header:
            If blnHeaderCompany Then
                rc.Y = rc.Top
                RenderParagraph(strHeaderCompany, mobjFontHeader, rc, rc)
            End If

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    Public Function PrintMarginBorder() As Boolean
        Try
            ' Reading objSheet here reapplies the sheet's geometry before the red box is drawn.
            ' With the defaults the box starts at (9, 18) and measures 594 × 760.5.
            If objSheet.blnPrintPageMargin Then
                objDoc.DrawRectangle(Drawing.Pens.Red, msngLM, msngTM, msngPWadj, msngPHadj)
            End If

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    Public Function PrintLabelBorders() As Boolean
        Dim lsngX As Single
        Dim lsngY As Single
        Dim lintRow As Integer
        Dim lintCol As Integer

        Try
            ' Walks the grid row by row from the top-left margin corner. x advances by cell width
            ' plus column gap and returns to the left margin after each row, while y advances by
            ' cell height plus row gap. With the defaults, row two, column two starts near (9 +
            ' 150.75, 18 + 96.75).
            lsngX = msngLM
            lsngY = msngTM
            ' Rows and columns come from the sheet. Reading objSheet also refreshes mintRows and
            ' mintCols to match.
            If objSheet.blnPrintLabelMargin Then
                For lintRow = 1 To objSheet.intRows
                    For lintCol = 1 To objSheet.intCols
                        objDoc.DrawRectangle(Drawing.Pens.Black, lsngX, lsngY, msngLWadj, msngLHadj)
                        lsngX += msngLW + msngCS
                    Next
                    lsngX = msngLM
                    lsngY += msngLH + msngRS
                Next
            End If

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills one sheet page from pDT. The page number sets the starting row, and each cell loads
    ''' that row's item with customer pricing, writes the item into the label fields and hands the
    ''' cell rectangle to the retail label renderer. pstrBCUnit picks which unit's UPC feeds the
    ''' barcode fields, with 0 meaning the item's standard selling unit.
    ''' </summary>
    Public Function PrintLabelData(ByVal pintPage As Integer, ByRef pDT As DataTable, ByVal pstrBCUnit As Integer) As Boolean
        Dim lsngX As Single
        Dim lsngY As Single
        Dim lintRow As Integer
        Dim lintCol As Integer
        Dim lobjDR As DataRow
        Dim lintItem As Integer
        Dim lobjBC As clsDOBarcodeRetail
        Dim lrecF As RectangleF

        Dim lstrItemNum As String
        Dim lstrPrice As String
        Dim lintLoop As Integer

        Dim lobjLDData As clsDOLabelData
        Dim lobjItem As clsSQLItem

        Try
            lobjBC = New clsDOBarcodeRetail
            lsngX = msngLM
            lsngY = msngTM
            lintLoop = 0
            lobjLDData = New clsDOLabelData
            lstrItemNum = ""
            lintItem = 0
            lstrPrice = ""
            ' Starting row is (page − 1) × rows × cols. On an 8 × 4 sheet, page 3 starts at row
            ' 64; page 1 gives 0 either way.
            Select Case pintPage
                Case 1
                    mintItems = 0
                Case Else
                    mintItems = ((pintPage - 1) * objSheet.intRows * objSheet.intCols)
            End Select

            For lintRow = 1 To objSheet.intRows
                For lintCol = 1 To objSheet.intCols
                    ' The cell rectangle covers the label only. The gaps fall outside it.
                    lrecF = New RectangleF(lsngX, lsngY, msngLW, msngLH)

                    ' Reading past the end of pDT raises an exception. On a short last page the
                    ' method returns True once the table runs out, after drawing the labels
                    ' before that point.
                    If mintItems >= pDT.Rows.Count Then Return True
                    lobjDR = pDT.Rows(mintItems)
                    ' ItemNum must convert to Integer. A non-numeric value raises, which ends the
                    ' whole page with False.
                    lintItem = CInt(lobjDR("ItemNum"))
                    lobjItem = New clsSQLItem
                    ' Pricing is loaded for the customer number of the globally selected order.
                    ' That number must also convert to Integer, or the page fails.
                    If lobjItem.LoadItemWithPricing(CInt(modLANTAZOGlobals.objSettings.objSelOrder.strCustNum), lintItem) = False Then
                        'skip to next item
                        GoTo NextItem
                    End If

                    ' Overwrites the shared label data with this item's values. The renderer then
                    ' receives mobjLabelData itself, not a copy.
                    LoadLabelData(lobjItem, CStr(pstrBCUnit))
                    ' Draws into mobjDoc directly, so the document must already exist through
                    ' objDoc or intItems.
                    lobjBC.PrintRetailLabel(mobjDoc, lrecF, mobjSheet, mobjLabelData, True)
' An item that fails to load lands here. Its cell stays empty, but both the position and the row
' index still advance, so the next row goes into the next cell.
NextItem:
                    lsngX += msngLW + msngCS
                    mintItems += 1

                Next
                lsngX = msngLM
                lsngY += msngLH + msngRS
            Next

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Places a logo in each cell from the first, stopping once the cell index exceeds mintItems.
    ''' At most mintItems + 1 logos print, e.g. six when mintItems is 5. The grid size is mintRows
    ''' and mintCols as last set; this overload does not read objSheet.
    ''' </summary>
    Public Function PrintLabelLogo() As Boolean

        ' prints the logo into the first blank label

        Dim lsngX As Single
        Dim lsngY As Single
        Dim lintLabel As Integer
        Dim lintRow As Integer
        Dim lintCol As Integer

        Try
            lsngX = msngLM
            lsngY = msngTM
            lintLabel = 0
            If blnPrintLogo Then
                For lintRow = 1 To mintRows
                    For lintCol = 1 To mintCols
                        If lintLabel > mintItems Then
                            ' Exit For leaves only the column loop. Later rows still run but stop
                            ' at their first cell, since the count no longer changes.
                            Exit For
                        Else
                            Try
                                ' Any logo failure is replaced by a generic message and rethrown,
                                ' so the outer handler returns False. The detail recorded by
                                ' PrintLogo is overwritten.
                                If PrintLogo(lsngX, lsngY, msngLW, msngLH) = False Then Throw New Exception(mstrError)
                            Catch excp As Exception
                                mstrError = "problem with logo"
                                Throw New Exception(mstrError)
                            End Try

                            lsngX += msngLW + msngCS
                            lintLabel += 1
                        End If
                    Next
                    lsngX = msngLM
                    lsngY += msngLH + msngRS
                Next
            End If

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Places logos in the cells this page's items occupy. The count is pintCount minus the labels
    ''' on earlier pages: 70 items on an 8 × 4 sheet give 70 − 64 = 6 logos on page 3. A count at or
    ''' below the earlier pages' total draws none.
    ''' </summary>
    Public Function PrintLabelLogo(ByVal pintPage As Integer, ByVal pintCount As Integer) As Boolean

        ' print the logo into the first blank label
        Dim lsngX As Single
        Dim lsngY As Single
        Dim lintLabel As Integer
        Dim lintMax As Integer
        Dim lintRow As Integer
        Dim lintCol As Integer

        Try
            lsngX = msngLM
            lsngY = msngTM
            lintLabel = 0
            lintMax = 0
            If blnPrintLogo Then
                ' calc actual label number
                lintMax = pintCount - ((pintPage - 1) * objSheet.intRows * objSheet.intCols)
                ' The loops use mintRows and mintCols, which the objSheet read just above
                ' refreshed from the sheet.
                For lintRow = 1 To mintRows
                    For lintCol = 1 To mintCols
                        ' Using >= fills exactly lintMax cells. As in the other overload, Exit For
                        ' ends only the current row.
                        If lintLabel >= lintMax Then
                            Exit For
                        Else
                            Try
                                ' PrintLogo catches its own errors and returns False, and that
                                ' result raises the error here, so the method returns False.
                                If PrintLogo(lsngX, lsngY, msngLW, msngLH) = False Then Throw New Exception(mstrError)
                            Catch excp As Exception
                                mstrError = "problem with logo"
                                Throw New Exception(mstrError)
                            End Try

                            lsngX += msngLW + msngCS
                            lintLabel += 1
                        End If
                    Next
                    lsngX = msngLM
                    lsngY += msngLH + msngRS
                Next
            End If

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Draws one text row of a layout table at an offset inside a cell. Row pint of dtData supplies
    ''' the position, text, font name, size and colour. The row's position is added to the cell
    ''' origin, and psngW by psngH sizes the text box from there. With no return type declared, the
    ''' True or False comes back as Object.
    ''' </summary>
    Public Function PrintLabelData(ByVal pint As Integer, ByVal pobjLD As clsDOLabelData, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            Dim lsngX As Single = pobjLD.dtData.Rows(pint)("colPosX")
            Dim lsngY As Single = pobjLD.dtData.Rows(pint)("colPosY")
            Dim lstrText As String = pobjLD.dtData.Rows(pint)("colExample")
            Dim lstrFont As String = pobjLD.dtData.Rows(pint)("colFont")
            Dim lsngFontSize As Single = pobjLD.dtData.Rows(pint)("colFontSize")

            ' A font built from the row's name and size. Under Option Strict Off, the column
            ' values are converted late-bound on assignment above.
            Dim lobjFont As New Drawing.Font(lstrFont, lsngFontSize)

            Dim lrecF As New RectangleF(psngX + lsngX, psngY + lsngY, psngW, psngH)

            Dim lobjSF As New Drawing.StringFormat
            ' Only the exact string "Red" selects the red brush. Any other value draws black.
            If pobjLD.dtData.Rows(pint)("colFontColor") = "Red" Then
                objDoc.DrawString(lstrText, lobjFont, Drawing.Brushes.Red, lrecF, lobjSF)
            Else
                objDoc.DrawString(lstrText, lobjFont, Drawing.Brushes.Black, lrecF, lobjSF)
            End If
            ' Both objects are created for each call and released here after drawing.
            lobjFont.Dispose()
            lobjSF.Dispose()

            Return True

        Catch excpt As Exception
            mstrError = "PrintLabelData: " & excpt.Message
            Return False
        End Try
    End Function

    Public Function PrintFooter() As Boolean

        Try
            Dim rc As Drawing.RectangleF = objDoc.PageRectangle

            ' display the page footer:
            If blnFooterPageOf Then
                ' Example: with CurrentPage 1 and three pages, the default format gives "Page 2 of
                ' 3".
                Dim lstrFooter As String = String.Format(strFooterPageOf, objDoc.CurrentPage + 1, objDoc.Pages.Count)
                ' Raises the rectangle so the measured text ends at the page rectangle's bottom.
                ' Its height stays the full page height, and the same rectangle is passed as both
                ' text box and page box, so RenderParagraph starts a new page only when the text
                ' is taller than the page rectangle.
                rc.Y = rc.Bottom - objDoc.MeasureString(lstrFooter, mobjFontFooter, rc.Width).Height
                RenderParagraph(lstrFooter, mobjFontFooter, rc, rc)
            End If

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prints just the page number, placed 10 points above the page rectangle's height value, and
    ''' only when blnFooterPageOf is set.
    ''' </summary>
    Public Function PrintFooter(ByVal pintPage As Integer) As Boolean
        Try
            Dim rc As Drawing.RectangleF = objDoc.PageRectangle
            rc.Y = rc.Height - 10

            ' display the page footer:
            If blnFooterPageOf Then
                RenderParagraph(pintPage.ToString, mobjFontFooter, rc, rc)
            End If

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    Public Function PrintFooterInfo(ByVal pintPage As Integer) As Boolean
        Try
            Dim rc As Drawing.RectangleF = objDoc.PageRectangle
            rc.X += sngFooterInfoX
            ' With the defaults on a 792-high page rectangle, the box is shifted 10 right and its
            ' top lands at 792 − 25 − 20 = 747.
            rc.Y = rc.Height - sngFooterInfoH - sngFooterInfoY

            ' display the page footer:
            If blnPrintInfo Then
                ' Only the [PageNo] token is replaced here. Other bracketed tokens print as
                ' written.
                RenderParagraph(strFooterInfo.Replace("[PageNo]", pintPage.ToString), mobjFontFooter, rc, rc)
            End If

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    Public Function NewPage() As Boolean
        Try
            ' Adds a page to the document, and later drawing calls target that page.
            objDoc.NewPage()

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets landscape when the width exceeds the height, e.g. 11 × 8.5. The inch fields are written
    ''' directly, so the point size and usable area keep their earlier values until a page-size
    ''' setter runs.
    ''' </summary>
    Public Function SetPageSize(ByVal psngWidth As Single, ByVal psngHeight As Single) As Boolean

        Try
            If psngWidth > psngHeight Then
                objDoc.Landscape = True
            Else
                objDoc.Landscape = False
            End If
            msngPWinches = psngWidth
            msngPHinches = psngHeight

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The logo box is the cell origin plus the logo offsets, sized by the logo width and height.
    ''' The image is scaled into it and centred. The file is opened on every call and the image
    ''' released after drawing. With no return type declared, the result comes back as Object.
    ''' </summary>
    Private Function PrintLogo(ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            Dim lrecF As New RectangleF(psngX + msngLogoX, psngY + msngLogoY, msngLogoW, msngLogoH)

            Dim lobjImg As Drawing.Image
            lobjImg = Drawing.Image.FromFile(mstrLogoFile)

            objDoc.DrawImage(lobjImg, lrecF, Drawing.ContentAlignment.MiddleCenter, ImageSizeModeEnum.Scale)
            lobjImg.Dispose()

            Return True

        Catch excpt As Exception
            mstrError = "problem with logo: " & excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same placement and scaling as PrintLogo, but with a caller-chosen file and its own
    ''' error prefix.
    ''' </summary>
    Private Function PrintGraphic(ByVal pstrFile As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            Dim lrecF As New RectangleF(psngX + msngLogoX, psngY + msngLogoY, msngLogoW, msngLogoH)

            Dim lobjImg As Drawing.Image
            lobjImg = Drawing.Image.FromFile(pstrFile)

            objDoc.DrawImage(lobjImg, lrecF, Drawing.ContentAlignment.MiddleCenter, ImageSizeModeEnum.Scale)
            lobjImg.Dispose()

            Return True

        Catch excpt As Exception
            mstrError = "PrintGraphic: " & excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes this item's values into the Example column of every layout row whose DataName it
    ''' recognises, matched without regard to case. Unrecognised names are left as they were. Each
    ''' row runs in its own Try, so a bad row records its message in strError and the loop goes on.
    ''' </summary>
    Private Function LoadLabelData(ByVal pobjItem As clsSQLItem, ByVal pstrBCUnit As String)
        Dim lstrItemNum As String
        Dim lintRow As Integer

        Try
            lstrItemNum = pobjItem.strItemNum
            ' A unit of 0, or any text Val reads as 0, falls back to the item's standard selling
            ' unit.
            If Val(pstrBCUnit) = 0 Then
                pstrBCUnit = pobjItem.strStdSell
            End If

            For lintRow = 0 To (mobjLabelData.dt.Rows.Count - 1)
                Try

                    Select Case mobjLabelData.dt.Rows(lintRow)("DataName").ToString.ToUpper
                        Case "BC-ITEM#"
                            ' Item numbers are zero-padded to six characters, e.g. "123" becomes
                            ' "000123".
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strItemNum.PadLeft(6, "0"c)
                        Case "BC-ITEM#-1ST"
                            ' Mid is 1-based. For "123456" the first part is "1234", and the
                            ' second part below is "56".
                            mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strItemNum, 1, 4)
                        Case "BC-ITEM#-2ND"
                            mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strItemNum, 5, 2)
                        Case "BC-ITEM#-ALL"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strItemNum.PadLeft(6, "0"c)
                        Case "BC-UPC#"
                            ' Units 1 to 4 select that unit's UPC. Any other unit leaves the row's
                            ' Example unchanged.
                            Select Case Val(pstrBCUnit)
                                Case 1
                                    mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUPC1
                                Case 2
                                    mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUPC2
                                Case 3
                                    mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUPC3
                                Case 4
                                    mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUPC4
                            End Select
                        Case "BC-UPC#-1ST"
                            ' The UPC is split into characters 1–5 and 6–10, e.g. "012345678905"
                            ' gives "01234" and "56789".
                            Select Case Val(pstrBCUnit)
                                Case 1
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strUPC1, 1, 5)
                                Case 2
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strUPC2, 1, 5)
                                Case 3
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strUPC3, 1, 5)
                                Case 4
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strUPC4, 1, 5)
                            End Select
                        Case "BC-UPC#-2ND"
                            Select Case Val(pstrBCUnit)
                                Case 1
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strUPC1, 6, 5)
                                Case 2
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strUPC2, 6, 5)
                                Case 3
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strUPC3, 6, 5)
                                Case 4
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Mid(pobjItem.strUPC4, 6, 5)
                            End Select
                        Case "BC-UPC#-ALL"
                            Select Case Val(pstrBCUnit)
                                Case 1
                                    mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUPC1
                                Case 2
                                    mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUPC2
                                Case 3
                                    mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUPC3
                                Case 4
                                    mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUPC4
                            End Select
                        Case "U1PRICE"
                            ' 6/17/2011 add check for preference of printing whatever price is available or only NEM's
                            Try
                                If pobjItem.dt.Rows(0)("U1Price").ToString = "Y" Then
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U1Price").ToString), "0.00")
                                Else
                                    mobjLabelData.dt.Rows(lintRow)("Example") = " "
                                End If
                            Catch excpt As Exception
                                mobjLabelData.dt.Rows(lintRow)("Example") = " "
                            End Try
                        Case "U2PRICE"
                            Try
                                If pobjItem.dt.Rows(0)("U2Price").ToString = "Y" Then
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U2Price").ToString), "0.00")
                                Else
                                    mobjLabelData.dt.Rows(lintRow)("Example") = " "
                                End If
                            Catch excpt As Exception
                                mobjLabelData.dt.Rows(lintRow)("Example") = " "
                            End Try
                        Case "U3PRICE"
                            Try
                                If pobjItem.dt.Rows(0)("U3Price").ToString = "Y" Then
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U3Price").ToString), "0.00")
                                Else
                                    mobjLabelData.dt.Rows(lintRow)("Example") = " "
                                End If
                            Catch excpt As Exception
                                mobjLabelData.dt.Rows(lintRow)("Example") = " "
                            End Try
                        Case "U4PRICE"
                            Try
                                If pobjItem.dt.Rows(0)("U4Price").ToString = "Y" Then
                                    mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U4Price").ToString), "0.00")
                                Else
                                    mobjLabelData.dt.Rows(lintRow)("Example") = " "
                                End If
                            Catch excpt As Exception
                                mobjLabelData.dt.Rows(lintRow)("Example") = " "
                            End Try
                        Case "PRICE"
                            Try
                                ' The item's StdSell value 1 to 4 picks that unit's price with two
                                ' decimals, e.g. 12.5 becomes "12.50", and non-numeric text
                                ' becomes "0.00" through Val. Any other StdSell gives an empty
                                ' string. A missing pricing row or column gives a single space.
                                Select Case pobjItem.dt.Rows(0)("StdSell").ToString
                                    Case "1"
                                        mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U1Price").ToString), "0.00")
                                    Case "2"
                                        mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U2Price").ToString), "0.00")
                                    Case "3"
                                        mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U3Price").ToString), "0.00")
                                    Case "4"
                                        mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U4Price").ToString), "0.00")
                                    Case Else
                                        mobjLabelData.dt.Rows(lintRow)("Example") = ""
                                End Select
                            Catch excpt As Exception
                                mobjLabelData.dt.Rows(lintRow)("Example") = " "
                            End Try

                        Case "MSRP"
                            Try
                                ' MSRP and RETAIL both read U1Retail, so they show the same
                                ' figure.
                                mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U1Retail").ToString), "0.00")
                            Catch excpt As Exception
                                mobjLabelData.dt.Rows(lintRow)("Example") = " "
                            End Try
                        Case "RETAIL"
                            Try
                                mobjLabelData.dt.Rows(lintRow)("Example") = Format(Val(pobjItem.dt.Rows(0)("U1Retail").ToString), "0.00")
                            Catch excpt As Exception
                                mobjLabelData.dt.Rows(lintRow)("Example") = " "
                            End Try
                        Case "ITEM#", "ITEM#ZF"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strItemNum.PadLeft(6, "0"c)
                        Case "ITEM"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strItem
                        Case "DATE PRINT"
                            ' Today's date in MM/dd/yyyy, so each label carries the print date.
                            mobjLabelData.dt.Rows(lintRow)("Example") = Format(Today, "MM/dd/yyyy")
                        Case "UNIT1-UM"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUM1
                        Case "UNIT2-UM"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUM2
                        Case "UNIT3-UM"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUM3
                        Case "UNIT4-UM"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strUM4
                        Case "UNIT1-QMULT"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strQM1
                        Case "UNIT2-QMULT"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strQM2
                        Case "UNIT3-QMULT"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strQM3
                        Case "UNIT4-QMULT"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strQM4
                        Case "PRODUCT SIZE"
                            ' Size, user, graphic and MOQ fields get a space or an empty string,
                            ' which clears any earlier item's value.
                            mobjLabelData.dt.Rows(lintRow)("Example") = " "
                        Case "RETAIL PAK"
                            ' An empty retail pack becomes a single space.
                            If pobjItem.strRtlPak.Length = 0 Then
                                mobjLabelData.dt.Rows(lintRow)("Example") = " "
                            Else
                                mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strRtlPak
                            End If
                        Case "USER1"
                            mobjLabelData.dt.Rows(lintRow)("Example") = ""
                        Case "USER2"
                            mobjLabelData.dt.Rows(lintRow)("Example") = ""
                        Case "GRAPHIC"
                            mobjLabelData.dt.Rows(lintRow)("Example") = ""
                        Case "G.RETURN"
                            mobjLabelData.dt.Rows(lintRow)("Example") = pobjItem.strGuReturn
                        Case "UNIT1-MOQ"
                            mobjLabelData.dt.Rows(lintRow)("Example") = ""
                        Case "UNIT2-MOQ"
                            mobjLabelData.dt.Rows(lintRow)("Example") = ""
                        Case "UNIT3-MOQ"
                            mobjLabelData.dt.Rows(lintRow)("Example") = ""
                        Case "UNIT4-MOQ"
                            mobjLabelData.dt.Rows(lintRow)("Example") = ""
                    End Select

                Catch excpt As Exception
                    mstrError = excpt.Message
                End Try
            Next

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws the current label data into every cell of the sheet without loading any item, so every
    ''' cell shows the same values. mintItems is advanced from the page's starting index by rows ×
    ''' cols. The document is created first if needed.
    ''' </summary>
    Public Function PrintLabelData(ByVal pintPage As Integer) As Boolean
        Dim lsngX As Single
        Dim lsngY As Single
        Dim lintRow As Integer
        Dim lintCol As Integer
        Dim lintItem As Integer
        Dim lintLoop As Integer
        Dim lstrItemNum As String
        Dim lobjBC As clsDOBarcodeRetail
        Dim lrecF As RectangleF

        Try
            lobjBC = New clsDOBarcodeRetail
            lsngX = msngLM
            lsngY = msngTM
            lintLoop = 0
            lstrItemNum = ""
            lintItem = 0

            Select Case pintPage
                Case 1
                    mintItems = 0
                Case Else
                    mintItems = ((pintPage - 1) * objSheet.intRows * objSheet.intCols)
            End Select

            For lintRow = 1 To objSheet.intRows
                For lintCol = 1 To objSheet.intCols
                    lrecF = New RectangleF(lsngX, lsngY, msngLW, msngLH)

                    If mobjDoc Is Nothing Then
                        mobjDoc = New C1PdfDocument
                    End If

                    lobjBC.PrintRetailLabel(mobjDoc, lrecF, mobjSheet, mobjLabelData, True)

                    lsngX += msngLW + msngCS
                    mintItems += 1
                Next
                lsngX = msngLM
                lsngY += msngLH + msngRS
            Next

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Draws one label for a caller-supplied item in the top-left cell only. The page number still
    ''' resets mintItems, but no cell advance follows.
    ''' </summary>
    Public Function PrintLabelData(ByVal pintPage As Integer, ByRef pobjItem As clsSQLItem, ByVal pstrBCUnit As Integer, ByVal pstrPrice As String) As Boolean
        Dim lrecF As RectangleF
        Dim lobjBC As clsDOBarcodeRetail
        Dim lintItem As Integer
        Dim lobjItem As clsSQLItem
        Dim lsngX As Single
        Dim lsngY As Single
        Dim lobjLDData As clsDOLabelData
        Dim lstrItemNum As String
        Dim lintLoop As Integer


        Try
            lobjBC = New clsDOBarcodeRetail
            lsngX = msngLM
            lsngY = msngTM
            lintLoop = 0
            lobjLDData = New clsDOLabelData
            lstrItemNum = ""
            lintItem = 0
            Select Case pintPage
                Case 1
                    mintItems = 0
                Case Else
                    mintItems = ((pintPage - 1) * objSheet.intRows * objSheet.intCols)
            End Select

            lrecF = New RectangleF(lsngX, lsngY, msngLW, msngLH)

            lobjItem = pobjItem
            Try
                ' A non-numeric item number falls back to 999999 instead of failing the call.
                lintItem = CInt(lobjItem.strItemNum)
            Catch excpt As Exception
                lintItem = 999999
            End Try

            LoadLabelData(lobjItem, CStr(pstrBCUnit))

            ' Draws into mobjDoc directly, so the document must already exist.
            lobjBC.PrintRetailLabel(mobjDoc, lrecF, mobjSheet, mobjLabelData, True)

            Return True

        Catch excpt As Exception
            mstrError = excpt.Message
            Return False
        End Try

    End Function


    ' utility function to show the paragraphs:
    Private Function RenderParagraph(ByVal text As String, ByVal font As System.Drawing.Font, ByVal rc As RectangleF, ByVal rcPage As RectangleF) As RectangleF

        ' modify rectangle height to fit the text:
        Dim sz As Drawing.SizeF
        ' Height comes from measuring the text wrapped at the rectangle's width. Both rectangles
        ' arrive ByVal, so every change here stays local to this call.
        sz = objDoc.MeasureString(text, font, rc.Width)
        rc.Height = sz.Height

        ' if the paragraph does not fit the page, restart at top of the next page:
        If rc.Bottom > rcPage.Bottom Then
            objDoc.NewPage()
            rc.Y = rcPage.Top
        End If

        ' render the paragraph:
        objDoc.DrawString(text, font, Drawing.Brushes.Black, rc)

        ' return the rectangle at the bottom of the rendered area
        ' so the user can render the following content
        rc.Offset(0, rc.Height)
        Return rc

    End Function


End Class
