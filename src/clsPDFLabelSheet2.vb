' Holds the layout of one label sheet in inches (page size, margins, label size, rows, columns and
' spacing), loads it from the SQLite LabelSheets table, and draws a GIF preview of it. Each pixel
' property is worked out on every read by ConvertToPixels at 72 pixels per inch, so the inch
' fields are the only stored geometry. LoadSheetFromDB fills the fields from one row, and ShowPage
' then reads them to draw the page margin and the label grid. Failures in either method put the
' exception message in strError rather than throwing.
Option Strict Off

Imports System
Imports System.Linq
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.ComponentModel
Imports C1.C1Pdf

Partial Public Class clsPDFLabelSheet2
    Inherits clsSQLDatabase

    ''' <summary>
    ''' Sheet key. It stays 0 until LoadSheetFromDB copies the SheetID column into it.
    ''' </summary>
    Private mintSheetID As Integer = 0
    Public Property intSheetID() As Integer
        Get
            intSheetID = mintSheetID
        End Get
        Set(ByVal Value As Integer)
            mintSheetID = Value
        End Set
    End Property

    Private mstrName As String = ""
    Public Property strName() As String
        Get
            strName = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Private mstrDescription As String = ""
    Public Property strDescription() As String
        Get
            strDescription = mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' Page height in inches. With the 72 pixels per inch rate the default of 11 gives 792 pixels.
    ''' </summary>
    Private msngPgHeight As Single = 11.0
    Public Property sngPgHeight() As Single
        Get
            sngPgHeight = msngPgHeight
        End Get
        Set(ByVal Value As Single)
            msngPgHeight = Value
        End Set
    End Property
    ''' <summary>
    ''' Worked out again on each read from the inch value, so it always follows the latest page
    ''' height.
    ''' </summary>
    Public ReadOnly Property sngPgHeightPixels() As Single
        Get
            sngPgHeightPixels = ConvertToPixels(msngPgHeight)
        End Get
    End Property

    ''' <summary>
    ''' Page width in inches. The default of 8.5 gives 612 pixels, which becomes the preview bitmap
    ''' width.
    ''' </summary>
    Private msngPgWidth As Single = 8.5
    Public Property sngPgWidth() As Single
        Get
            sngPgWidth = msngPgWidth
        End Get
        Set(ByVal Value As Single)
            msngPgWidth = Value
        End Set
    End Property

    Public ReadOnly Property sngPgWidthPixels() As Single
        Get
            sngPgWidthPixels = ConvertToPixels(msngPgWidth)
        End Get
    End Property
    ''' <summary>
    ''' The defaults of 13 rows of 0.75 inch labels plus 0.25 inch top and bottom margins take 10.25
    ''' of the 11 inch page height.
    ''' </summary>
    Private mintRows As Integer = 13
    Public Property intRows() As Integer
        Get
            intRows = mintRows
        End Get
        Set(ByVal Value As Integer)
            mintRows = Value
        End Set
    End Property

    ''' <summary>
    ''' The defaults of 4 columns of 1.8125 inch labels, three 0.0625 inch gaps and two 0.25 inch
    ''' margins take 7.9375 of the 8.5 inch page width.
    ''' </summary>
    Private mintCols As Integer = 4
    Public Property intCols() As Integer
        Get
            intCols = mintCols
        End Get
        Set(ByVal Value As Integer)
            mintCols = Value
        End Set
    End Property

    ''' <summary>
    ''' Vertical gap between label rows, in inches. ShowPage adds it after each label height.
    ''' </summary>
    Private msngRowSpace As Single = 0.0
    Public Property sngRowSpace() As Single
        Get
            sngRowSpace = msngRowSpace
        End Get
        Set(ByVal Value As Single)
            msngRowSpace = Value
        End Set
    End Property

    Public ReadOnly Property sngRowSpacePixels() As Single
        Get
            Try
                sngRowSpacePixels = ConvertToPixels(sngRowSpace)
            Catch ex As Exception
                sngRowSpacePixels = 0.0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Horizontal gap between label columns, in inches. The default works out to 4.5 pixels.
    ''' </summary>
    Private msngColSpace As Single = 0.0625
    Public Property sngColSpace() As Single
        Get
            sngColSpace = msngColSpace
        End Get
        Set(ByVal Value As Single)
            msngColSpace = Value
        End Set
    End Property

    Public ReadOnly Property sngColSpacePixels() As Single
        Get
            Try
                sngColSpacePixels = ConvertToPixels(sngColSpace)
            Catch ex As Exception
                sngColSpacePixels = 0.0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Label height in inches. The default of 0.75 is 54 pixels.
    ''' </summary>
    Private msngLabHeight As Single = 0.75
    Public Property sngLabHeight() As Single
        Get
            sngLabHeight = msngLabHeight
        End Get
        Set(ByVal Value As Single)
            msngLabHeight = Value
        End Set
    End Property
    Public ReadOnly Property sngLabHeightPixels() As Single
        Get
            Try
                sngLabHeightPixels = ConvertToPixels(sngLabHeight)
            Catch ex As Exception
                sngLabHeightPixels = 0.0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Label width in inches. The default of 1.8125 is 130.5 pixels, which ShowPage rounds when it
    ''' stores it in an Integer.
    ''' </summary>
    Private msngLabWidth As Single = 1.8125
    Public Property sngLabWidth() As Single
        Get
            sngLabWidth = msngLabWidth
        End Get
        Set(ByVal Value As Single)
            msngLabWidth = Value
        End Set
    End Property
    Public ReadOnly Property sngLabWidthPixels() As Single
        Get
            Try
                sngLabWidthPixels = ConvertToPixels(sngLabWidth)
            Catch ex As Exception
                sngLabWidthPixels = 0.0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' All four margins default to 0.25 inch, which is 18 pixels.
    ''' </summary>
    Private msngMarTop As Single = 0.25
    Public Property sngMarTop() As Single
        Get
            sngMarTop = msngMarTop
        End Get
        Set(ByVal Value As Single)
            msngMarTop = Value
        End Set
    End Property
    Public ReadOnly Property sngMarTopPixels() As Single
        Get
            Try
                sngMarTopPixels = ConvertToPixels(sngMarTop)
            Catch ex As Exception
                sngMarTopPixels = 0.0
            End Try
        End Get
    End Property

    Private msngMarBottom As Single = 0.25
    Public Property sngMarBottom() As Single
        Get
            sngMarBottom = msngMarBottom
        End Get
        Set(ByVal Value As Single)
            msngMarBottom = Value
        End Set
    End Property
    Public ReadOnly Property sngMarBottomPixels() As Single
        Get
            Try
                sngMarBottomPixels = ConvertToPixels(sngMarBottom)
            Catch ex As Exception
                sngMarBottomPixels = 0.0
            End Try
        End Get
    End Property

    Private msngMarLeft As Single = 0.25
    Public Property sngMarLeft() As Single
        Get
            sngMarLeft = msngMarLeft
        End Get
        Set(ByVal Value As Single)
            msngMarLeft = Value
        End Set
    End Property

    Public ReadOnly Property sngMarLeftPixels() As Single
        Get
            Try
                sngMarLeftPixels = ConvertToPixels(sngMarLeft)
            Catch ex As Exception
                sngMarLeftPixels = 0.0
            End Try
        End Get
    End Property
    Private msngMarRight As Single = 0.25
    Public Property sngMarRight() As Single
        Get
            sngMarRight = msngMarRight
        End Get
        Set(ByVal Value As Single)
            msngMarRight = Value
        End Set
    End Property
    Public ReadOnly Property sngMarRightPixels() As Single
        Get
            Try
                sngMarRightPixels = ConvertToPixels(sngMarRight)
            Catch ex As Exception
                sngMarRightPixels = 0.0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Loaded from the ShowPageMargin column.
    ''' </summary>
    Private mblnPrintPageMargin As Boolean = False
    Public Property blnPrintPageMargin() As Boolean
        Get
            blnPrintPageMargin = mblnPrintPageMargin
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintPageMargin = Value
        End Set
    End Property

    ''' <summary>
    ''' Loaded from the ShowLabelMargins column.
    ''' </summary>
    Private mblnPrintLabelMargin As Boolean = False
    Public Property blnPrintLabelMargin() As Boolean
        Get
            blnPrintLabelMargin = mblnPrintLabelMargin
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintLabelMargin = Value
        End Set
    End Property
    ''' <summary>
    ''' Pixels per inch for every pixel property. Changing it rescales the whole preview.
    ''' </summary>
    Private mintDotsPerInch As Integer = 72
    ''' <summary>
    ''' Multiplies inches by the fixed rate, for example 0.25 * 72 = 18.
    ''' </summary>
    Public Function ConvertToPixels(ByVal psng As Single) As Single
        Try
            ConvertToPixels = psng * mintDotsPerInch
        Catch ex As Exception
            ConvertToPixels = 0.0
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when exactly one row matches pintSheetID and every field of that row
    ''' converts. Fields are overwritten as each row is read, so a failed or multi-row load can
    ''' still leave some or all fields changed.
    ''' </summary>
    Public Function LoadSheetFromDB(ByVal pintSheetID As Integer) As Boolean
        LoadSheetFromDB = False
        '################################################################
        ' Description:  This procedure loads a SQLlite row in to the current
        '               properties of this object.   
        '               NOTE: make sure that your column structure matches
        '               the properties of the table.
        '
        ' Parameters:   SheetID - the unique instance for this sheet
        ' Returns:      True - successful, false otherwise
        '################################################################


        Dim strSQL As String
        ' Counts the matched rows so the result can demand exactly one.
        Dim lngRecsReturned As Integer = 0
        ' Set when any row throws while its fields are copied.
        Dim blnRowFailed As Boolean = False
        Dim cnnDB As SQLiteConnection
        Dim rdoData As SQLiteDataReader


        strSQL = ""
        lngRecsReturned = 0

        Try
            ' Built from the inherited connection string. The inner Finally disposes it even when
            ' reading throws.
            cnnDB = New SQLiteConnection(Me.strConn)
            Try
                cnnDB.Open()

                Dim cmdDB As SQLiteCommand = cnnDB.CreateCommand
                strSQL = "SELECT * FROM LabelSheets WHERE SheetID = @SheetID "

                cmdDB.CommandText = strSQL
                ' The key is bound as its text form rather than put into the SQL string.
                cmdDB.Parameters.AddWithValue("@SheetID", CStr(pintSheetID))
                rdoData = cmdDB.ExecuteReader

                Do While rdoData.Read
                    'Load all of the properties of a sheet from the
                    '  database into the object

                    Try
                        ' The row is counted before its fields are read. A row that fails part
                        ' way makes the load return False.
                        lngRecsReturned = lngRecsReturned + 1

                        ' Load all properties
                        mintSheetID = rdoData.Item("SheetID")
                        mstrName = rdoData.Item("Name").ToString.Trim
                        mstrDescription = rdoData.Item("Description").ToString.Trim

                        ' Option Strict Off lets the column objects convert implicitly to Single,
                        ' Integer and Boolean. A DBNull or unconvertible value throws here and is
                        ' caught below, setting blnRowFailed.
                        msngPgHeight = rdoData.Item("PHInches")
                        msngPgWidth = rdoData.Item("PWInches")
                        msngMarTop = rdoData.Item("PMTopInches")
                        msngMarBottom = rdoData.Item("PMBotInches")
                        msngMarLeft = rdoData.Item("PMLeftInches")
                        msngMarRight = rdoData.Item("PMRightInches")
                        msngLabHeight = rdoData.Item("LabHInches")
                        msngLabWidth = rdoData.Item("LabWInches")
                        mintRows = rdoData.Item("PageRows")
                        mintCols = rdoData.Item("PageColumns")
                        msngRowSpace = rdoData.Item("RowSpacing")
                        msngColSpace = rdoData.Item("ColSpacing")
                        mblnPrintLabelMargin = rdoData.Item("ShowLabelMargins")
                        mblnPrintPageMargin = rdoData.Item("ShowPageMargin")
                    Catch ex As Exception
                        ' The error is recorded and reading goes on with the next row.
                        strError = ex.Message
                        blnRowFailed = True
                    End Try

                Loop
                cmdDB.Dispose()
                cmdDB = Nothing

            Finally
                ' Once the connection is disposed, an exception from Open or ExecuteReader reaches
                ' the outer Catch and the method returns False.
                If Not cnnDB Is Nothing Then cnnDB.Dispose()
            End Try

            ' Zero rows give False with the fields unchanged. Two rows also give False even though
            ' the fields then hold the second row.
            If lngRecsReturned = 1 AndAlso Not blnRowFailed Then
                '------------------------------------------
                ' Successful - 1 row loaded
                '------------------------------------------
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            strError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Not loaded from the database. ShowPage checks it only to decide whether to draw the
    ''' description text.
    ''' </summary>
    Private mblnPrintHeader As Boolean = False
    Public Property blnPrintHeader() As Boolean
        Get
            blnPrintHeader = mblnPrintHeader
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Draws the page, the margin box and the label grid onto a bitmap, saves it as a GIF and
    ''' returns the path. The path is returned even when an error stopped the save, so callers
    ''' cannot tell success from the return value alone.
    ''' </summary>
    Public Function ShowPage() As String
        ' Fixed file name, so each call tries to overwrite the previous preview first.
        Dim strImgFile As String = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "Page.gif"

        Dim bmpPage As Bitmap
        Dim grPage As Graphics
        Dim pnBlackOutline As Pen
        Dim intPgHeight As Integer
        Dim intPgWidth As Integer
        Dim intPgLeft As Integer
        Dim intPgTop As Integer
        Dim intMarHeight As Integer
        Dim intMarWidth As Integer
        Dim intMarLeft As Integer
        Dim intMarTop As Integer
        Dim intLabHeight As Integer
        Dim intLabWidth As Integer
        Dim intLabLeft As Integer
        Dim intLabTop As Integer
        Dim intRowCount As Integer
        Dim intColCount As Integer
        Dim fntPrintfont As Font
        Dim strPGDescription As String
        Dim strNow As String

        Try


            ' Get the Page dimensions
            '-------------------------
            ' Use 0 for top and left because the double-buffering
            ' will clip off these positions
            ' I think it may be due to rounding  .....
            intPgTop = 0
            intPgLeft = 0
            ' Single to Integer conversion rounds to nearest with ties to even. The defaults give
            ' a 612 by 792 bitmap.
            intPgWidth = Me.sngPgWidthPixels
            intPgHeight = Me.sngPgHeightPixels
            bmpPage = New Bitmap(intPgWidth, intPgHeight)
            grPage = Graphics.FromImage(bmpPage)
            Using brBisque As New SolidBrush(Color.Bisque)
                ' Fills the whole page with a background colour before any outlines are drawn.
                grPage.FillRectangle(brBisque, intPgLeft, intPgTop, intPgWidth, intPgHeight)
            End Using
            pnBlackOutline = New Pen(Color.Black, 1)

            ' Draw the Page edge
            '--------------------
            intMarLeft = intPgLeft + Me.sngMarLeftPixels
            ' With the defaults the margin box starts at 18,18 and is 612-18-18 = 576 wide and
            ' 792-18-18 = 756 high.
            intMarTop = intPgTop + Me.sngMarTopPixels
            intMarWidth = intPgWidth - Me.sngMarRightPixels - Me.sngMarLeftPixels
            intMarHeight = intPgHeight - Me.sngMarBottomPixels - Me.sngMarTopPixels
            grPage.DrawRectangle(pnBlackOutline, intMarLeft, intMarTop, intMarWidth, intMarHeight)


            ' Draw the label edges
            '---------------------
            intLabLeft = intMarLeft
            ' The first label's corner is the margin corner.
            intLabTop = intMarTop
            ' 130.5 pixels rounds to 130 here, because ties go to the even number.
            intLabWidth = Me.sngLabWidthPixels
            intLabHeight = Me.sngLabHeightPixels
            ' hold onto the setting values for next inner loop
            Dim intIniWidth As Integer = intLabWidth
            Dim intIniHeight As Integer = intLabHeight
            ' Rows are the outer loop, so labels are drawn left to right and then top to bottom.
            ' If intRows or intCols is zero or less, no labels are drawn.
            For intRowCount = 1 To Me.intRows
                For intColCount = 1 To Me.intCols
                    grPage.DrawRectangle(pnBlackOutline, intLabLeft, intLabTop, intLabWidth, intLabHeight)
                    ' The sum is Single and is rounded again on assignment, so the rounding
                    ' accumulates. From 18 with 130 + 4.5 the lefts go 152.5 to 152, then 286.5 to
                    ' 286, then 420.5 to 420.
                    intLabLeft = intLabLeft + (intLabWidth + Me.sngColSpacePixels)
                    ' The loop never changes the size, so these resets keep every rectangle at the
                    ' size read before the loops.
                    intLabWidth = intIniWidth
                Next intColCount
                '' Only reset the left margin when you have completed one ROW of labels
                intLabLeft = intMarLeft
                intLabWidth = intIniWidth
                ' With the defaults each row moves down by 54 + 0, giving tops of 18, 72, 126 and
                ' so on.
                intLabTop = intLabTop + (intLabHeight + Me.sngRowSpacePixels)
                intLabHeight = intIniHeight
            Next intRowCount

            strPGDescription = Me.strDescription
            fntPrintfont = New Font("Arial", 10)
            ' The description is drawn only when the header flag is set and one page side is
            ' exactly 8.5 inches, so an 8.5 by 11 page qualifies.
            If Me.blnPrintHeader = True AndAlso (Me.sngPgHeight = 8.5 Or Me.sngPgWidth = 8.5) Then
                grPage.DrawString(strPGDescription, fntPrintfont, Brushes.Black, 1, 1)
            End If
            strNow = ""
            ' The time of day with dots and colons removed leaves only digits, for example
            ' 14:03:22.1234567 becomes 1403221234567.
            strNow = Now.TimeOfDay.ToString.Replace(".", "")
            strNow = strNow.Replace(":", "")

            Try
                bmpPage.Save(strImgFile, Imaging.ImageFormat.Gif)
            Catch ex As Exception
                strError = ex.Message
                ' If the fixed name cannot be written, the digits are put before the extension to
                ' give a new file name. A second failure goes to the outer Catch, which returns
                ' this changed path.
                strImgFile = strImgFile.Replace(".gif", strNow & ".gif")
                bmpPage.Save(strImgFile, Imaging.ImageFormat.Gif)
            End Try
            grPage.Dispose()
            bmpPage.Dispose()

            Return strImgFile

        Catch ex As Exception
            strError = ex.Message
            ' Returns the path even though the file may not have been written.
            Return strImgFile

        Finally
            ' Releases whichever drawing objects were created before any failure.
            If Not fntPrintfont Is Nothing Then fntPrintfont.Dispose()
            If Not pnBlackOutline Is Nothing Then pnBlackOutline.Dispose()
            If Not grPage Is Nothing Then grPage.Dispose()
            If Not bmpPage Is Nothing Then bmpPage.Dispose()
        End Try

    End Function


End Class
