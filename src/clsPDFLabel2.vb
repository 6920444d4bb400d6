' Holds one label-sheet layout in inches (page size, grid of rows and columns, label size, gaps
' between labels, four page margins) plus a name, description, path and two print flags. The
' layout is filled in one of three ways: through the property setters, from an XML file via Load
' and LoadLabelFromXML, or by one of the fixed preset methods, each of which overwrites every
' layout field. Save writes the same element names the loader reads, so a saved file loads back
' into the same fields. ShowPage draws the current layout as a GIF preview at 25 pixels per inch,
' while the *Pixels properties scale the same inch values by mintDotsPerInch instead. Failures
' inside Load, Save, ShowPage and the presets are caught, their message is stored in strError, and
' the caller sees False or a path rather than an exception.
Imports System.Math
Imports System.Windows.Forms

Public Class clsPDFLabel2

    ''' <summary>
    ''' Message of the most recent caught failure. Nothing in this class clears it after a later
    ''' success, so callers must reset it through strError before an operation if they want to test
    ''' it afterwards.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Read and written only through the strMessage property; no method in this class sets it.
    ''' </summary>
    Private mstrMessage As String = ""

    ''' <summary>
    ''' Kept only in memory: neither Save nor Load touches it, and the presets leave it unchanged.
    ''' </summary>
    Private mintSheetID As Integer = 0
    ''' <summary>
    ''' Filled from the PathFile element on Load and set to "Database" by every preset. Save does
    ''' not write this field; it writes the resolved path it was given.
    ''' </summary>
    Private mstrPathFile As String = ""
    Private mstrName As String = ""
    Private mstrDescription As String = ""
    ''' <summary>
    ''' All sizes below are inches. The defaults describe 13 rows by 4 columns of 0.75 by 1.8125
    ''' labels on an 8.5 by 11 page: 4 × 1.8125 + 3 × 0.0625 + 0.25 + 0.25 = 7.9375 inches across.
    ''' </summary>
    Private msngPgHeight As Single = 11.0F
    Private msngPgWidth As Single = 8.5F
    Private mintRows As Integer = 13
    Private mintCols As Integer = 4
    Private msngRowSpace As Single = 0
    Private msngColSpace As Single = 0.0625
    Private msngLabHeight As Single = 0.75
    Private msngLabWidth As Single = 1.8125
    Private msngMarRight As Single = 0.25
    Private msngMarLeft As Single = 0.25
    Private msngMarTop As Single = 0.25
    Private msngMarBottom As Single = 0.25

    ''' <summary>
    ''' Both flags are stored, saved and loaded, but ShowPage draws the margin and label outlines
    ''' without consulting them.
    ''' </summary>
    Private mblnPrintPageMargin As Boolean = False
    Private mblnPrintLabelMargin As Boolean = False

    ''' <summary>
    ''' Scale used by ConvertToPixels and so by every *Pixels property; no method changes it.
    ''' ShowPage uses its own factor of 25 instead.
    ''' </summary>
    Private mintDotsPerInch As Integer = 72

    ''' <summary>
    ''' Methods set this on failure; callers read it after a False return, or after ShowPage, to
    ''' find out why.
    ''' </summary>
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Not part of the XML written by Save or read by Load; the element named through
    ''' captureSheetID there is PathFile.
    ''' </summary>
    Public Property intSheetID() As Integer
        Get
            Return mintSheetID
        End Get
        Set(ByVal value As Integer)
            mintSheetID = value
        End Set
    End Property

    Public Property strName() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property strDescription() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal value As String)
            mstrDescription = value
        End Set
    End Property

    ''' <summary>
    ''' After Load this holds whatever the PathFile element contained, which Save sets to the full
    ''' path it wrote to.
    ''' </summary>
    Public Property strPathFile() As String
        Get
            Return mstrPathFile
        End Get
        Set(ByVal value As String)
            mstrPathFile = value
        End Set
    End Property

    Public Property sngPgHeight() As Single
        Get
            Return msngPgHeight
        End Get
        Set(ByVal value As Single)
            msngPgHeight = value
        End Set
    End Property

    Public Property sngPgWidth() As Single
        Get
            Return msngPgWidth
        End Get
        Set(ByVal value As Single)
            msngPgWidth = value
        End Set
    End Property

    Public Property intRows() As Integer
        Get
            Return mintRows
        End Get
        Set(ByVal value As Integer)
            mintRows = value
        End Set
    End Property

    Public Property intCols() As Integer
        Get
            Return mintCols
        End Get
        Set(ByVal value As Integer)
            mintCols = value
        End Set
    End Property

    Public Property sngRowSpace() As Single
        Get
            Return msngRowSpace
        End Get
        Set(ByVal value As Single)
            msngRowSpace = value
        End Set
    End Property

    ''' <summary>
    ''' Each *Pixels property scales its inch value by mintDotsPerInch and reports 0 instead of
    ''' throwing. Row space is 0 by default, so this gives 0.
    ''' </summary>
    Public ReadOnly Property sngRowSpacePixels() As Single
        Get
            Try
                Return ConvertToPixels(sngRowSpace)
            Catch ex As Exception
                Return 0.0F
            End Try
        End Get
    End Property

    Public Property sngColSpace() As Single
        Get
            Return msngColSpace
        End Get
        Set(ByVal value As Single)
            msngColSpace = value
        End Set
    End Property

    ''' <summary>
    ''' Default 0.0625 inch × 72 = 4.5; the result is a Single, so fractional pixels are kept.
    ''' </summary>
    Public ReadOnly Property sngColSpacePixels() As Single
        Get
            Try
                Return ConvertToPixels(sngColSpace)
            Catch ex As Exception
                Return 0.0F
            End Try
        End Get
    End Property

    Public Property sngLabHeight() As Single
        Get
            Return msngLabHeight
        End Get
        Set(ByVal value As Single)
            msngLabHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Default 0.75 inch × 72 = 54.
    ''' </summary>
    Public ReadOnly Property sngLabHeightPixels() As Single
        Get
            Try
                Return ConvertToPixels(sngLabHeight)
            Catch ex As Exception
                Return 0.0F
            End Try
        End Get
    End Property

    Public Property sngLabWidth() As Single
        Get
            Return msngLabWidth
        End Get
        Set(ByVal value As Single)
            msngLabWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Default 1.8125 inch × 72 = 130.5.
    ''' </summary>
    Public ReadOnly Property sngLabWidthPixels() As Single
        Get
            Try
                Return ConvertToPixels(sngLabWidth)
            Catch ex As Exception
                Return 0.0F
            End Try
        End Get
    End Property

    Public Property sngMarTop() As Single
        Get
            Return msngMarTop
        End Get
        Set(ByVal value As Single)
            msngMarTop = value
        End Set
    End Property

    ''' <summary>
    ''' Each default margin is 0.25 inch, so each margin property returns 18.
    ''' </summary>
    Public ReadOnly Property sngMarTopPixels() As Single
        Get
            Try
                Return ConvertToPixels(sngMarTop)
            Catch ex As Exception
                Return 0.0F
            End Try
        End Get
    End Property

    Public Property sngMarBottom() As Single
        Get
            Return msngMarBottom
        End Get
        Set(ByVal value As Single)
            msngMarBottom = value
        End Set
    End Property

    Public ReadOnly Property sngMarBottomPixels() As Single
        Get
            Try
                Return ConvertToPixels(sngMarBottom)
            Catch ex As Exception
                Return 0.0F
            End Try
        End Get
    End Property

    Public Property sngMarLeft() As Single
        Get
            Return msngMarLeft
        End Get
        Set(ByVal value As Single)
            msngMarLeft = value
        End Set
    End Property

    Public ReadOnly Property sngMarLeftPixels() As Single
        Get
            Try
                Return ConvertToPixels(sngMarLeft)
            Catch ex As Exception
                Return 0.0F
            End Try
        End Get
    End Property


    Public Property sngMarRight() As Single
        Get
            Return msngMarRight
        End Get
        Set(ByVal value As Single)
            msngMarRight = value
        End Set
    End Property

    Public ReadOnly Property sngMarRightPixels() As Single
        Get
            Try
                Return ConvertToPixels(sngMarRight)
            Catch ex As Exception
                Return 0.0F
            End Try
        End Get
    End Property


    Public Property blnPrintPageMargin() As Boolean
        Get
            Return mblnPrintPageMargin
        End Get
        Set(ByVal value As Boolean)
            mblnPrintPageMargin = value
        End Set
    End Property

    Public Property blnPrintLabelMargin() As Boolean
        Get
            Return mblnPrintLabelMargin
        End Get
        Set(ByVal value As Boolean)
            mblnPrintLabelMargin = value
        End Set
    End Property


    ''' <summary>
    ''' Multiplies by mintDotsPerInch with no rounding. Single arithmetic gives Infinity or NaN
    ''' rather than an exception, so the catch does not fire for large values.
    ''' </summary>
    Public Function ConvertToPixels(ByVal psng As Single) As Single
        Try
            Return psng * mintDotsPerInch
        Catch ex As Exception
            Return 0.0F
        End Try
    End Function

    ''' <summary>
    ''' Draws the page as a white bitmap at 25 pixels per inch, outlines the area inside the
    ''' margins, then outlines each label cell row by row, and saves it as Page.gif in the retail
    ''' labels folder. It returns the path it attempted; on failure the file may be missing, so
    ''' callers should check strError.
    ''' </summary>
    Public Function ShowPage() As String
        ' Built before the Try so both the retry and the outer catch can return it.
        Dim strPathPage As String = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "Page.gif"
        Try
            Dim intX As Integer = 0
            Dim intY As Integer = 0
            Dim intWdth As Integer
            Dim intHt As Integer

            ' Single × 25 is stored into an Integer with VB rounding, where halves go to the even
            ' number: 8.5 × 25 = 212.5 becomes 212, and 11 × 25 = 275, so the default bitmap is
            ' 212 by 275.
            Dim intPgWidth As Integer = Me.sngPgWidth * 25
            Dim intPgHeight As Integer = Me.sngPgHeight * 25

            intWdth = intPgWidth
            intHt = intPgHeight

            ' A width or height of zero or less makes the Bitmap constructor throw, which lands in
            ' the outer catch and returns the unwritten path.
            Dim myGraphic As New Bitmap(intWdth, intHt)
            Dim bmpPageRect As Graphics = Graphics.FromImage(myGraphic)

            ' A new Bitmap starts fully transparent, so the page is painted white before any
            ' outlines are drawn.
            bmpPageRect.FillRectangle(New SolidBrush(Color.White), intX, intY, intWdth, intHt)


            Dim myPen As New Pen(Drawing.Color.Black, 1)

            ' Margins are rounded the same way. With the defaults, 0.25 × 25 = 6.25 gives a left
            ' and top of 6, the width 212 − 6.25 − 6.25 = 199.5 rounds to 200, and the height 275
            ' − 12.5 = 262.5 rounds to 262.
            Dim intMarLeft As Integer = intX + (Me.sngMarLeft * 25)
            Dim intMarTop As Integer = intY + (Me.sngMarTop * 25)
            Dim intMarWidth As Integer = intPgWidth - (Me.sngMarRight * 25) - (Me.sngMarLeft * 25)
            Dim intMarHeight As Integer = intPgHeight - (Me.sngMarBottom * 25) - (Me.sngMarTop * 25)

            ' Outlines the printable area; it is drawn whether or not blnPrintPageMargin is set.
            bmpPageRect.DrawRectangle(myPen, intMarLeft, intMarTop, intMarWidth, intMarHeight)

            ' The first label's top-left corner sits at the top-left margin corner.
            Dim intLabX As Integer = intMarLeft
            Dim intLabY As Integer = intMarTop

            ' Default label cells become 0.75 × 25 = 18.75, which rounds to 19 pixels high, and
            ' 1.8125 × 25 = 45.3125, which rounds to 45 pixels wide.
            Dim intLabHt As Integer = Me.sngLabHeight * 25
            Dim intLabWdth As Integer = Me.sngLabWidth * 25


            Dim intWidth As Integer = intLabWdth
            Dim intHeight As Integer = intLabHt

            ' Rows run outer and columns inner. Cells that fall past the bitmap edge are simply
            ' clipped, not reported. With zero or negative rows or columns the loops draw nothing.
            For intRow As Integer = 1 To Me.intRows
                For intCol As Integer = 1 To Me.intCols
                    bmpPageRect.DrawRectangle(myPen, intLabX, intLabY, intWidth, intHeight)
                    ' The step adds the label width and the column gap, then rounds the total into
                    ' the Integer. Rounding happens at every step, not once per cell: with the
                    ' defaults 6 + 45 + 1.5625 = 52.5625 gives 53, and then 53 + 46.5625 = 99.5625
                    ' gives 100.
                    intLabX = intLabX + (intLabWdth + (Me.sngColSpace * 25))
                    intWidth = intLabWdth
                Next
                ' Each new row starts back at the left margin.
                intLabX = intMarLeft
                intWidth = intLabWdth
                ' Moves down one label height plus the row gap. The default gap is 0, so rows step
                ' by 19 pixels.
                intLabY = intLabY + (intLabHt + (Me.sngRowSpace * 25))
                intHeight = intLabHt
            Next

            ' Time of day with the dots and colons removed, for example 14:05:09.1234567 becomes
            ' 1405091234567. It is used only to build a second file name if the first save throws.
            Dim strNow As String = Now.TimeOfDay.ToString
            strNow = strNow.Replace(".", "")
            strNow = strNow.Replace(":", "")

            ' The first attempt writes the fixed Page.gif name. If that throws, the error is
            ' recorded and the image is written to a name carrying the time stamp; if that second
            ' save also throws, the outer catch returns the stamped path.
            Try
                myGraphic.Save(strPathPage, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                Me.strError = ex.Message
                strPathPage = strPathPage.Replace(".gif", strNow & ".gif")
                myGraphic.Save(strPathPage, System.Drawing.Imaging.ImageFormat.Gif)
            End Try

            bmpPageRect.Dispose()
            myGraphic.Dispose()

            ' Returns the path of the file actually written, which differs from Page.gif when the
            ' retry was used.
            Return strPathPage
        Catch ex1 As Exception
            Me.strError = ex1.Message
            Return strPathPage
        End Try
    End Function

    ''' <summary>
    ''' Delegates to LoadLabelFromXML. True means a file was parsed and every root element found was
    ''' copied into the fields.
    ''' </summary>
    Public Function Load(ByVal pstrPathFile As String) As Boolean
        Try
            Return LoadLabelFromXML(pstrPathFile)
        Catch ex As Exception
            strError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A name starting with DO is treated as a file in the retail labels folder; any other value is
    ''' used as the path. Each root element found anywhere in the document is read in turn, so with
    ''' several roots the last one's values remain. With none, nothing changes and True is still
    ''' returned.
    ''' </summary>
    Private Function LoadLabelFromXML(ByVal pstrPathFilename As String) As Boolean
        Dim docXML As XDocument
        Dim blnLoaded As Boolean = False

        ' These names must match, one for one, those that SaveLabelToXML writes.
        Dim ns As XNamespace = ""
        Dim captureRoot As XName = ns.GetName("root")
        Dim captureDialog As XName = ns.GetName("Dialog")
        ' Despite the variable name, this selects the PathFile element, which fills mstrPathFile.
        Dim captureSheetID As XName = ns.GetName("PathFile")
        Dim captureDescription As XName = ns.GetName("Description")
        Dim capturePgHeight As XName = ns.GetName("PgHeight")
        Dim capturePgWidth As XName = ns.GetName("PgWidth")
        Dim captureRows As XName = ns.GetName("Rows")
        Dim captureCols As XName = ns.GetName("Cols")
        Dim captureRowSpace As XName = ns.GetName("RowSpace")
        Dim captureColSpace As XName = ns.GetName("ColSpace")
        Dim captureLabHeight As XName = ns.GetName("LabHeight")
        Dim captureLabWidth As XName = ns.GetName("LabWidth")
        Dim captureMarTop As XName = ns.GetName("MarTop")
        Dim captureMarBottom As XName = ns.GetName("MarBottom")
        Dim captureMarLeft As XName = ns.GetName("MarLeft")
        Dim captureMarRight As XName = ns.GetName("MarRight")
        Dim captureBlnPrintLabelMargin As XName = ns.GetName("PrintLabelMargin")
        Dim captureBlnPrintPageMargin As XName = ns.GetName("PrintPageMargin")

        Try
            ' A path shorter than two characters makes Substring throw; the outer catch then
            ' returns False with that message.
            If pstrPathFilename.Substring(0, 2) = "DO" Then
                pstrPathFilename = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & pstrPathFilename
            End If

            docXML = New XDocument()
            Try
                ' Any failure here, such as a missing file or malformed XML, is replaced by one
                ' fixed message, so the underlying reason is not kept.
                docXML = XDocument.Load(pstrPathFilename)
            Catch ex As Exception
                mstrError = "No file to load."
                Return False
            End Try

            ' Descendants on the document includes the document's root element itself, so a file
            ' as written by Save yields exactly one match.
            Dim captureDocs = From descendents In docXML.Descendants(captureRoot) _
                                Select descendents

            For Each tagInfo As XElement In captureDocs
                ' Value on the sequence returned by Elements gives the first matching child's
                ' text, or Nothing when there is no such child; the three strings then become
                ' Nothing.
                mstrName = tagInfo.Elements(captureDialog).Value
                mstrPathFile = tagInfo.Elements(captureSheetID).Value
                mstrDescription = tagInfo.Elements(captureDescription).Value

                ' If the text is not numeric, this throws and Load returns False. Fields assigned
                ' earlier in this pass keep their new values, so the object can be left half
                ' loaded. Save writes numbers in XML form such as 0.0625, so the sizes are read in
                ' that same form, whatever the current culture.
                msngPgHeight = Xml.XmlConvert.ToSingle(tagInfo.Elements(capturePgHeight).Value)
                msngPgWidth = Xml.XmlConvert.ToSingle(tagInfo.Elements(capturePgWidth).Value)
                ' Rows, Cols and the two flags go through VB's implicit string conversion rather
                ' than XmlConvert. It accepts the "true"/"false" text that XElement writes for
                ' Booleans.
                mintRows = tagInfo.Elements(captureRows).Value
                mintCols = tagInfo.Elements(captureCols).Value
                msngRowSpace = Xml.XmlConvert.ToSingle(tagInfo.Elements(captureRowSpace).Value)
                msngColSpace = Xml.XmlConvert.ToSingle(tagInfo.Elements(captureColSpace).Value)
                msngLabHeight = Xml.XmlConvert.ToSingle(tagInfo.Elements(captureLabHeight).Value)
                msngLabWidth = Xml.XmlConvert.ToSingle(tagInfo.Elements(captureLabWidth).Value)
                msngMarTop = Xml.XmlConvert.ToSingle(tagInfo.Elements(captureMarTop).Value)
                msngMarBottom = Xml.XmlConvert.ToSingle(tagInfo.Elements(captureMarBottom).Value)
                msngMarLeft = Xml.XmlConvert.ToSingle(tagInfo.Elements(captureMarLeft).Value)
                msngMarRight = Xml.XmlConvert.ToSingle(tagInfo.Elements(captureMarRight).Value)
                mblnPrintLabelMargin = tagInfo.Elements(captureBlnPrintLabelMargin).Value
                mblnPrintPageMargin = tagInfo.Elements(captureBlnPrintPageMargin).Value

            Next
            ' True is returned even when no root element was found.
            Return True
        Catch ex1 As Exception
            mstrError = ex1.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Delegates to SaveLabelToXML and returns its result; failures end up in strError.
    ''' </summary>
    Public Function Save(ByVal pstrPathFile As String) As Boolean
        Try
            Return SaveLabelToXML(pstrPathFile)
        Catch ex As Exception
            strError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a single root element holding one child per layout field, in the same names the
    ''' loader uses, and writes it to the resolved path, replacing any existing file.
    ''' </summary>
    Private Function SaveLabelToXML(ByVal pstrPathFile As String) As Boolean
        Dim docXML As XDocument

        Dim ns As XNamespace = ""
        Dim captureRoot As XName = ns.GetName("root")
        Dim captureDialog As XName = ns.GetName("Dialog")
        Dim captureSheetID As XName = ns.GetName("PathFile")
        Dim captureDescription As XName = ns.GetName("Description")
        Dim capturePgHeight As XName = ns.GetName("PgHeight")
        Dim capturePgWidth As XName = ns.GetName("PgWidth")
        Dim captureRows As XName = ns.GetName("Rows")
        Dim captureCols As XName = ns.GetName("Cols")
        Dim captureRowSpace As XName = ns.GetName("RowSpace")
        Dim captureColSpace As XName = ns.GetName("ColSpace")
        Dim captureLabHeight As XName = ns.GetName("LabHeight")
        Dim captureLabWidth As XName = ns.GetName("LabWidth")
        Dim captureMarTop As XName = ns.GetName("MarTop")
        Dim captureMarBottom As XName = ns.GetName("MarBottom")
        Dim captureMarLeft As XName = ns.GetName("MarLeft")
        Dim captureMarRight As XName = ns.GetName("MarRight")
        Dim captureBlnPrintLabelMargin As XName = ns.GetName("PrintLabelMargin")
        Dim captureBlnPrintPageMargin As XName = ns.GetName("PrintPageMargin")
        ' A path shorter than two characters makes the Substring check below throw, so Save
        ' returns False with that message.
        Try
            'Save to the regular location if not specified
            If pstrPathFile.Substring(0, 2) = "DO" Then
                pstrPathFile = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & pstrPathFile
            End If
            ' XDocument.ToString leaves out the declaration, so the written text starts at the
            ' root element; the loader does not need the declaration.
            docXML = New XDocument(New XDeclaration("1.0", Nothing, Nothing), Nothing)

            ' PathFile receives the resolved argument, not mstrPathFile, so each file records
            ' where it was written. Singles and Booleans are written in XML form, for example
            ' 0.0625 and false.
            docXML.Add(
                New XElement(captureRoot, _
                              New XElement(captureDialog, mstrName) _
                             , New XElement(captureSheetID, pstrPathFile) _
                             , New XElement(captureDescription, mstrDescription) _
                             , New XElement(capturePgHeight, msngPgHeight) _
                             , New XElement(capturePgWidth, msngPgWidth) _
                             , New XElement(captureRows, mintRows) _
                             , New XElement(captureCols, mintCols) _
                             , New XElement(captureRowSpace, msngRowSpace) _
                             , New XElement(captureColSpace, msngColSpace) _
                             , New XElement(captureLabHeight, msngLabHeight) _
                             , New XElement(captureLabWidth, msngLabWidth) _
                             , New XElement(captureMarTop, msngMarTop) _
                             , New XElement(captureMarBottom, msngMarBottom) _
                             , New XElement(captureMarLeft, msngMarLeft) _
                             , New XElement(captureMarRight, msngMarRight) _
                             , New XElement(captureBlnPrintLabelMargin, mblnPrintLabelMargin) _
                             , New XElement(captureBlnPrintPageMargin, mblnPrintPageMargin) _
                             ))

            ' The False argument means any existing file is overwritten rather than appended to. A
            ' missing folder or a denied write throws here and makes Save return False.
            My.Computer.FileSystem.WriteAllText(pstrPathFile, docXML.ToString, False)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Every preset follows this pattern. It assigns each layout field, name, description and both
    ''' flags, sets the path to "Database", and leaves mintSheetID and mstrError as they were. Here,
    ''' ten 1-inch rows plus half-inch top and bottom margins fill the 11-inch height exactly.
    ''' </summary>
    Public Function LoadLetterAvery5160() As Boolean
        Try
            mstrName = "Avery 5160-1x2.625"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 30 Labels: 3 x 10: 1x2 5/8"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 10
            mintCols = 3
            msngRowSpace = 0
            ' In VB, / always divides as floating point, so 1 / 8 gives 0.125; the integer
            ' operator \ would give 0.
            msngColSpace = 1 / 8
            msngLabHeight = 1
            ' Division binds tighter than addition, so this is 2 + 0.625 = 2.625.
            msngLabWidth = 2 + 5 / 8
            msngMarTop = 1 / 2
            msngMarBottom = 1 / 2
            msngMarLeft = 1 / 4
            msngMarRight = 1 / 4
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' In the 1-up presets the page equals the label and the margins are zero, so the single cell
    ''' fills the page. ShowPage renders this one at 3.875 × 25 = 96.875, which rounds to 97 pixels,
    ''' by 75.
    ''' </summary>
    Public Function Load1upDACCALFormat1() As Boolean
        Try
            mstrName = "1-UP:3x3.875"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 3 by 3.875: CAL 1"
            msngPgHeight = 3
            msngPgWidth = 3.875
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3
            msngLabWidth = 3.875
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function Load1upDACCALFormat24() As Boolean
        Try
            mstrName = "1-UP:1x3.5"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1 by 3.5: CAL 2and4"
            msngPgHeight = 1
            msngPgWidth = 3.5
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 3.5
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function Load1upDACCALFormat3() As Boolean
        Try
            mstrName = "1-UP:1x5"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1 by 5: CAL 3"
            msngPgHeight = 1
            msngPgWidth = 5
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 5
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The page width of 7 + 7/8 = 7.875 is exactly three 2.625-inch labels with no gaps or
    ''' margins.
    ''' </summary>
    Public Function Load3upDACCALFormat56() As Boolean
        Try
            mstrName = "3-UP:1x2.625"
            mstrPathFile = "Database"
            mstrDescription = "3-UP: 1 by 2.625: CAL 5and6"
            msngPgHeight = 1
            msngPgWidth = 7 + 7 / 8
            mintRows = 1
            mintCols = 3
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 2 + 5 / 8
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same dimensions as Load1UP_1by2; only the name and description differ.
    ''' </summary>
    Public Function LoadDAC1UP1by2() As Boolean
        Try
            mstrName = "DAC 1-UP 1x2"
            mstrPathFile = "Database"
            mstrDescription = "1-UP Label: 1 by 2"
            msngPgHeight = 1
            msngPgWidth = 2
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 2
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function LoadDAC1UP118by178() As Boolean
        Try
            mstrName = "DAC 1-UP 1 7/8 x 1 1/8"
            mstrPathFile = "Database"
            mstrDescription = "1-UP Label: 1 7/8 x 1 1/8"
            ' 1 + 1 / 8 evaluates as 1.125, and 1 + 7 / 8 as 1.875, for both the page and the
            ' label.
            msngPgHeight = 1 + 1 / 8
            msngPgWidth = 1 + 7 / 8
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1 + 1 / 8
            msngLabWidth = 1 + 7 / 8
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Height check: 13 × 0.75 = 9.75 inches of labels plus 0.375 top and 0.75 bottom margins gives
    ''' 10.875 of the 11 inches.
    ''' </summary>
    Public Function LoadDAC4x13Sheet() As Boolean
        Try
            mstrName = "DAC 4x13 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 52 Labels: 4 x 13: 3/4 by 1 15/16"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 13
            mintCols = 4
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3 / 4
            msngLabWidth = 1 + 15 / 16
            msngMarTop = 3 / 8
            msngMarBottom = 3 / 4
            msngMarLeft = 0.3755
            msngMarRight = 3 / 8
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both directions are filled exactly: 4 × 2 + 9/32 + 7/32 = 8.5 inches across, and 10 × 1 +
    ''' 0.5 + 0.5 = 11 inches down.
    ''' </summary>
    Public Function LoadDAC4x10Sheet() As Boolean
        Try
            mstrName = "DAC 4x10 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 40 Labels: 4 x 10: 1 by 2"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 10
            mintCols = 4
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 2
            msngMarTop = 1 / 2
            msngMarBottom = 1 / 2
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Across: 4 × 1.9375 + 3 × 0.125 + 2 × 0.1875 = 8.5. Down: 8 × 1.1875 + 7 × 0.03125 + 0.5625 +
    ''' 0.6875 = 10.96875 of 11.
    ''' </summary>
    Public Function LoadDAC4x8Sheet() As Boolean
        Try
            mstrName = "DAC 4x8 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 32 Labels: 4 x 8: 1 3/16 by 1 15/16"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 8
            mintCols = 4
            msngRowSpace = 1 / 32
            msngColSpace = 1 / 8
            msngLabHeight = 1 + 3 / 16
            msngLabWidth = 1 + 15 / 16
            msngMarTop = 9 / 16
            msngMarBottom = 11 / 16
            msngMarLeft = 3 / 16
            msngMarRight = 3 / 16
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Across: 2 × 4 + 9/32 + 7/32 = 8.5. Down: 5 × 2 + 0.5 + 0.5 = 11.
    ''' </summary>
    Public Function LoadDAC2x5Sheet() As Boolean
        Try
            mstrName = "DAC 2x5 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 10 Labels: 2 x 5: 2 by 4 inch"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 5
            mintCols = 2
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 2
            msngLabWidth = 4
            msngMarTop = 1 / 2
            msngMarBottom = 1 / 2
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Across: 3 × 2.625 + 0.5 = 8.375 of the 8.5 inches. Down: ten 1-inch rows plus 1 inch of
    ''' margins = 11.
    ''' </summary>
    Public Function LoadDAC3x10Sheet() As Boolean
        Try
            mstrName = "DAC 3x10 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 30 Labels: 3 x 10: 1 by 2.625 inch"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 10
            mintCols = 3
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.00
            msngLabWidth = 2.625
            msngMarTop = 1 / 2
            msngMarBottom = 1 / 2
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Down: 3 × 3.33 + 1 = 10.99 inches of the 11.
    ''' </summary>
    Public Function LoadDAC2x3Sheet() As Boolean
        Try
            mstrName = "DAC 2x3 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 6 Labels: 2 x 3: 3.33 by 4 inch"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 3
            mintCols = 2
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3.33
            msngLabWidth = 4
            msngMarTop = 1 / 2
            msngMarBottom = 1 / 2
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One 3.5 by 6 label fills the page; ShowPage draws it as 150 by 88 pixels, since 3.5 × 25 =
    ''' 87.5 rounds to the even 88.
    ''' </summary>
    Public Function Load1UP_3pt5by6() As Boolean
        Try
            mstrName = "1-UP-3.5 by 6"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 3.5 by 6"
            msngPgHeight = 3.5
            msngPgWidth = 6
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3.5
            msngLabWidth = 6
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same shape as Load1UP_3pt5by6 with an 8-inch width, so ShowPage draws it 200 pixels wide.
    ''' </summary>
    Public Function Load1UP_3pt5by8() As Boolean
        Try
            mstrName = "1-UP-3.5 by 8"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 3.5 by 8"
            msngPgHeight = 3.5
            msngPgWidth = 8
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3.5
            msngLabWidth = 8
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One 2 by 4 label fills the page, drawn by ShowPage as 100 by 50 pixels.
    ''' </summary>
    Public Function Load1UP_2by4() As Boolean
        Try
            mstrName = "1-UP-2 by 4"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 2 by 4"
            msngPgHeight = 2
            msngPgWidth = 4
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 2
            msngLabWidth = 4
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 1.375 × 25 = 34.375, so ShowPage rounds the height to 34 pixels and the width to 75.
    ''' </summary>
    Public Function Load1UP_1pt375by3() As Boolean
        Try
            mstrName = "1-UP-1.375 by 3"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1.375 by 3"
            msngPgHeight = 1.375
            msngPgWidth = 3
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.375
            msngLabWidth = 3
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One 3 by 4 label fills the page, 100 by 75 pixels in ShowPage.
    ''' </summary>
    Public Function Load1UP_3by4() As Boolean
        Try
            mstrName = "1-UP-3 by 4"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 3 by 4"
            msngPgHeight = 3
            msngPgWidth = 4
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3
            msngLabWidth = 4
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The 16-inch page width is exactly four 4-inch labels side by side with no gaps or margins.
    ''' </summary>
    Public Function Load4UP_4by4() As Boolean
        Try
            mstrName = "4-UP-4 by 4"
            mstrPathFile = "Database"
            mstrDescription = "4-UP: 4 by 4"
            msngPgHeight = 4
            msngPgWidth = 16
            mintRows = 1
            mintCols = 4
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 4
            msngLabWidth = 4
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The 14-inch page width is exactly four 3.5-inch labels side by side.
    ''' </summary>
    Public Function Load4UP_1by3pt5() As Boolean
        Try
            mstrName = "4-UP-1 by 3.5"
            mstrPathFile = "Database"
            mstrDescription = "4-UP: 1 by 3.5"
            msngPgHeight = 1
            msngPgWidth = 14
            mintRows = 1
            mintCols = 4
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 3.5
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Here the page is stored landscape, with a height of 8.5 and a width of 11. Ten 0.75-inch
    ''' rows plus 0.4-inch top and bottom margins take 8.3 of the 8.5 inches.
    ''' </summary>
    Public Function LoadLetter6x10_3_4_by1_9375() As Boolean
        Try
            mstrName = "Letter-6x10-0.75 by 1.9375"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 60 Labels: 6 x 10: 3/4 by 1.9375"
            msngPgHeight = 8.5
            msngPgWidth = 11
            mintRows = 10
            mintCols = 6
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3 / 4
            msngLabWidth = 1.775
            ' 2 / 5 evaluates as 0.4 because / divides as floating point.
            msngMarTop = 2 / 5
            msngMarBottom = 2 / 5
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same dimensions as LoadDAC1UP1by2; only the name and description differ.
    ''' </summary>
    Public Function Load1UP_1by2() As Boolean
        Try
            mstrName = "1-UP-1 by 2"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1 by 2"
            msngPgHeight = 1
            msngPgWidth = 2
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 2
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same dimensions as Load1upDACCALFormat24; only the name and description differ.
    ''' </summary>
    Public Function Load1UP_1by3pt5() As Boolean
        Try
            mstrName = "1-UP-1 by 3.5"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1 by 3.5"
            msngPgHeight = 1
            msngPgWidth = 3.5
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 3.5
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 1.75 × 25 = 43.75, so ShowPage draws this label 44 pixels high and 75 wide.
    ''' </summary>
    Public Function Load1UP_1pt75by3() As Boolean
        Try
            mstrName = "1-UP-1.75 by 3"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1.75 by 3"
            msngPgHeight = 1.75
            msngPgWidth = 3
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.75
            msngLabWidth = 3
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One 2-inch square label fills the page, 50 by 50 pixels in ShowPage.
    ''' </summary>
    Public Function Load1UP_2by2() As Boolean
        Try
            mstrName = "1-UP-2 by 2"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 2 by 2"
            msngPgHeight = 2
            msngPgWidth = 2
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 2
            msngLabWidth = 2
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One 4-inch square label fills the page, 100 by 100 pixels in ShowPage; Load4UP_4by4 puts
    ''' four of these in a row.
    ''' </summary>
    Public Function Load1UP_4by4() As Boolean
        Try
            mstrName = "1-UP-4 by 4"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 4 by 4"
            msngPgHeight = 4
            msngPgWidth = 4
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 4
            msngLabWidth = 4
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


End Class
