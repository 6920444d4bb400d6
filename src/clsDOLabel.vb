' Holds the layout of a label sheet (page size, margins, a grid of label openings and their
' spacing) and moves it between an XML file, a SQLite Sheets table and a preview image. Load reads
' an XML sheet, inserts it as a new Sheets row and deletes the file only when both steps succeed;
' Save writes the current values back out as XML; LoadFromDB fills the object from the first row
' matching a name. ShowPage draws the current values as a GIF preview. Every public operation
' reports failure through its return value and leaves the reason in strError, so callers must
' check the result before reading fields.
Imports System.IO
Imports System.Data.SQLite

Public Class clsDOLabel

    'local variable(s) to hold property value(s)
    Private mstrDialog As String = "DOLabel"       'local variable to hold property value
    Private mstrError As String = ""        'Holds error description
    Private mstrMessage As String = ""      'Holds message from operation

    ''' <summary>
    ''' Not read or written by any method here.
    ''' </summary>
    Private mintIndex As Integer = 0        'Zero based index to property recordset
    ''' <summary>
    ''' Set from the PathFile element of a loaded XML file; SaveLabelToXML writes the resolved
    ''' target path instead of this value.
    ''' </summary>
    Private mstrPathFile As String = ""     'Holds path and file name for label sheet XML file

    ''' <summary>
    ''' Filled only by LoadFromDB; SaveLabelToDB does not write it, so the Sheets table supplies its
    ''' own value for a new row.
    ''' </summary>
    Private mintSheetID As Integer = 0
    Private mstrName As String = ""                 'Holds name of paper
    Private mstrDescription As String = ""          'Description of paper spec

    'Paper or field setup
    Private msngPgHeight As Single = 11         'Inches
    Private msngPgWidth As Single = 8.5         'Inches
    Private mintRows As Integer = 13            'Rows on a label sheet
    Private mintCols As Integer = 4             'Columns on a label sheet
    Private msngRowSpace As Single = 0          'Inches between rows
    Private msngColSpace As Single = 0.0625      'Inches between columns
    Private msngLabHeight As Single = 0.75        'Inches label Height opening on Paper
    Private msngLabWidth As Single = 1.8125          'Inches label Width opening on Paper
    Private msngMarRight As Single = 0.25            'Inches margin right of Paper opening
    Private msngMarLeft As Single = 0.25             'Inches margin left of Paper opening
    Private msngMarTop As Single = 0.25             'Inches margin top of Paper opening
    Private msngMarBottom As Single = 0.25          'Inches margin bottom of Paper opening

    Private mblnPrintPageMargin As Boolean = False      'Whether to print outline of page margins
    Private mblnPrintLabelMargin As Boolean = False     'Whether to print outline of outer margins of label opening

    Private mdt As DataTable                        'Holds data from object database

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
    Public Property intSheetID() As Integer
        Get
            Return mintSheetID
        End Get
        Set(ByVal Value As Integer)
            mintSheetID = Value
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
    ''' Converts the row gap from inches to printer dots at 72.89 per inch; with the default gap of
    ''' 0 the result is 0.
    ''' </summary>
    Public ReadOnly Property sngRowSpacePixels() As Single
        Get
            Dim sngResult As Single
            'NOTE: There are 72.89 pixels/dots in an inch
            Try
                sngResult = sngRowSpace * 72.89
            Catch ex As Exception
                sngResult = 0
            End Try

            Return sngResult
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

    Public Property sngLabHeight() As Single
        Get
            Return msngLabHeight
        End Get
        Set(ByVal value As Single)
            msngLabHeight = value
        End Set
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
    ''' At the default width of 1.8125 inches this gives 1.8125 * 72.89 = 132.113 dots.
    ''' </summary>
    Public ReadOnly Property sngLabWidthPixels() As Single
        Get
            'NOTE: There are 72.89 pixels/dots in an inch
            Return sngLabWidth * 72.89
        End Get
    End Property

    ''' <summary>
    ''' At the default height of 0.75 inches this gives 0.75 * 72.89 = 54.6675 dots.
    ''' </summary>
    Public ReadOnly Property sngLabHeightPixels() As Single
        Get
            'NOTE: There are 72.89 pixels/dots in an inch
            Return sngLabHeight * 72.89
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

    Public Property sngMarBottom() As Single
        Get
            Return msngMarBottom
        End Get
        Set(ByVal value As Single)
            msngMarBottom = value
        End Set
    End Property

    Public Property sngMarLeft() As Single
        Get
            Return msngMarLeft
        End Get
        Set(ByVal value As Single)
            msngMarLeft = value
        End Set
    End Property

    Public Property sngMarRight() As Single
        Get
            Return msngMarRight
        End Get
        Set(ByVal value As Single)
            msngMarRight = value
        End Set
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
    ''' Holds the rows from the last LoadFromDB; ResetDT replaces it with a new empty table before
    ''' each query.
    ''' </summary>
    Public Property dt() As DataTable
        Get
            Return mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property
    ''' <summary>
    ''' Drops the old table reference and creates an empty one, so rows from an earlier query never
    ''' mix with the next load.
    ''' </summary>
    Private Function ResetDT() As Boolean

        Try
            If Not (mdt Is Nothing) Then mdt = Nothing
            mdt = New DataTable
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the query runs, even if no row matches the name; in that case every field
    ''' keeps its previous value, so callers cannot tell "found" from "not found" by the result
    ''' alone.
    ''' </summary>
    Public Function LoadFromDB(ByVal pstrName As String) As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""
        Dim intCount As Integer = 0

        Try
            ' The table has to be emptied before DataTable.Load, which otherwise merges the new
            ' rows into any rows already held.
            Call ResetDT()
            Call objSettings.objDatabase.OpenConnection()      '22AUG16
            Dim sqlComm As SQLiteCommand = objSettings.objDatabase.objConn.CreateCommand

            strSQL = "Select * from Sheets Where Name = @Name "
            sqlComm.CommandText = strSQL
            ' The name is bound as a parameter, so quotes or other SQL characters in it are
            ' matched literally.
            sqlComm.Parameters.AddWithValue("@Name", pstrName)

            Dim dread As SQLiteDataReader = sqlComm.ExecuteReader()
            mdt.Load(dread)      'may be possible to pass result table from query

            sqlComm.Dispose()
            sqlComm = Nothing
            ' The connection is closed before the fields are copied because the rows are already
            ' held in mdt.
            objSettings.objDatabase.CloseConnection()
            ' Only the first matching row is used; any further rows with the same name stay in dt
            ' but are ignored.
            If mdt.Rows.Count >= 1 Then
                mintSheetID = mdt.Rows(0).Item("SheetID")
                mstrName = mdt.Rows(0).Item("Name")
                mstrDescription = mdt.Rows(0).Item("Description")
                sngPgHeight = mdt.Rows(0).Item("PgH")
                sngPgWidth = mdt.Rows(0).Item("PgW")
                intRows = mdt.Rows(0).Item("PgRows")
                intCols = mdt.Rows(0).Item("PgCols")
                sngColSpace = mdt.Rows(0).Item("ColSpace")
                sngRowSpace = mdt.Rows(0).Item("RowSpace")
                sngLabHeight = mdt.Rows(0).Item("LabH")
                sngLabWidth = mdt.Rows(0).Item("LabW")
                sngMarTop = mdt.Rows(0).Item("MarTop")
                sngMarBottom = mdt.Rows(0).Item("MarBot")
                sngMarLeft = mdt.Rows(0).Item("MarLeft")
                sngMarRight = mdt.Rows(0).Item("MarRight")
                ' The stored value is turned into text and then implicitly converted to Boolean,
                ' so it has to read as a value that Visual Basic can turn into True or False.
                blnPrintPageMargin = mdt.Rows(0).Item("PrintPageMar").ToString()
                blnPrintLabelMargin = mdt.Rows(0).Item("PrintLabMar").ToString()
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Because LoadLabelFromXML takes its path ByRef, a bare file name passed here is expanded to
    ''' the label-sheet folder before the delete, so the file removed is the one that was read.
    ''' </summary>
    Public Function Load(ByVal pstrPathFile As String) As Boolean
        'Loads label from Selected Label sheet XML (created by Labelmatrix Print Designer for this Win App)
        'Then saves it to the database and deletes the source XML file.

        Try
            'Try to read file information and fill object with Label and Print Settings

            If LoadLabelFromXML(pstrPathFile) Then
                'If file loaded then save to DB
                If SaveLabelToDB() Then
                    ' The source file is removed only after the database insert reports success,
                    ' so a failed save leaves the XML in place to retry.
                    File.Delete(pstrPathFile)
                    Return True
                End If
            End If
            ' The XML could not be read or the database save failed; strError says which.
            Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Resolves the path against the label-sheet folder, reads the root element's children into the
    ''' fields, and writes the resolved path back to the caller through ByRef.
    ''' </summary>
    Private Function LoadLabelFromXML(ByRef pstrPathFilename As String) As Boolean
        'Loads object from XML created my Labelmatrix Print Designer ... do not want to lock in this format

        Dim ns As XNamespace = ""
        Dim rootName As XName = ns + "root"
        Dim nDialog As XName = ns + "Dialog"
        Dim nPathFile As XName = ns + "PathFile"
        Dim nDescription As XName = ns + "Description"
        Dim nPgHeight As XName = ns + "PgHeight"
        Dim nPgWidth As XName = ns + "PgWidth"
        Dim nRows As XName = ns + "Rows"
        Dim nCols As XName = ns + "Cols"
        Dim nRowSpace As XName = ns + "RowSpace"
        Dim nColSpace As XName = ns + "ColSpace"
        Dim nLabHeight As XName = ns + "LabHeight"
        Dim nLabWidth As XName = ns + "LabWidth"
        Dim nMarTop As XName = ns + "MarTop"
        Dim nMarBottom As XName = ns + "MarBottom"
        Dim nMarLeft As XName = ns + "MarLeft"
        Dim nMarRight As XName = ns + "MarRight"
        Dim nPrintLabelMargin As XName = ns + "PrintLabelMargin"
        Dim nPrintPageMargin As XName = ns + "PrintPageMargin"

        Try

            'Adds Default Path if needed
            If pstrPathFilename.Substring(0, 2) = "DO" Then pstrPathFilename = objSettings.strLabelSheetPath & IO.Path.DirectorySeparatorChar & pstrPathFilename
            ' Any other name without a directory separator is treated as relative to the same
            ' folder; names that already contain a separator are left unchanged.
            If pstrPathFilename.IndexOf(IO.Path.DirectorySeparatorChar) < 0 Then pstrPathFilename = objSettings.strLabelSheetPath & IO.Path.DirectorySeparatorChar & pstrPathFilename

            'load from XML file
            Dim srcTree As New XDocument
            ' Any load failure (missing file or malformed XML) is reported as the same fixed
            ' message rather than the exception text.
            Try
                srcTree = XDocument.Load(pstrPathFilename)
            Catch exLoad As Exception
                mstrError = "No file to load."
                Return False
            End Try

            Dim xItem As XElement
            ' If several root elements exist, each overwrites the fields in turn, so the last one
            ' wins. If there are none, nothing changes and the function still returns True.
            For Each xItem In srcTree.Descendants(rootName)
                ' Elements(...).Value reads the first child with that name. The text is converted
                ' implicitly to each field's type, so a non-numeric value throws and is caught
                ' below as a failure.
                mstrDialog = xItem.Elements(nDialog).Value
                mstrPathFile = xItem.Elements(nPathFile).Value
                mstrDescription = xItem.Elements(nDescription).Value
                msngPgHeight = xItem.Elements(nPgHeight).Value
                msngPgWidth = xItem.Elements(nPgWidth).Value
                mintRows = xItem.Elements(nRows).Value
                mintCols = xItem.Elements(nCols).Value
                msngRowSpace = xItem.Elements(nRowSpace).Value
                msngColSpace = xItem.Elements(nColSpace).Value
                msngLabHeight = xItem.Elements(nLabHeight).Value
                msngLabWidth = xItem.Elements(nLabWidth).Value
                msngMarTop = xItem.Elements(nMarTop).Value
                msngMarBottom = xItem.Elements(nMarBottom).Value
                msngMarLeft = xItem.Elements(nMarLeft).Value
                msngMarRight = xItem.Elements(nMarRight).Value
                ' Both flags are parsed from the text of their elements, which SaveLabelToXML
                ' writes as the Boolean's string form.
                mblnPrintLabelMargin = xItem.Elements(nPrintLabelMargin).Value
                mblnPrintPageMargin = xItem.Elements(nPrintPageMargin).Value
            Next

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' A thin public wrapper over SaveLabelToXML that adds a second catch around it.
    ''' </summary>
    Public Function Save(ByVal pstrPathFile As String) As Boolean
        'Saves object to new XML file

        Try

            Return SaveLabelToXML(pstrPathFile)

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds an XDocument from the current fields and writes it as text, overwriting any existing
    ''' file at the resolved path.
    ''' </summary>
    Private Function SaveLabelToXML(ByVal pstrPathFile As String) As Boolean
        'Saves object to an XML file ... do not want to lock in this format

        Dim ns As XNamespace = ""
        Dim rootName As XName = ns + "root"
        Dim nDialog As XName = ns + "Dialog"
        Dim nPathFile As XName = ns + "PathFile"
        Dim nDescription As XName = ns + "Description"
        Dim nPgHeight As XName = ns + "PgHeight"
        Dim nPgWidth As XName = ns + "PgWidth"
        Dim nRows As XName = ns + "Rows"
        Dim nCols As XName = ns + "Cols"
        Dim nRowSpace As XName = ns + "RowSpace"
        Dim nColSpace As XName = ns + "ColSpace"
        Dim nLabHeight As XName = ns + "LabHeight"
        Dim nLabWidth As XName = ns + "LabWidth"
        Dim nMarTop As XName = ns + "MarTop"
        Dim nMarBottom As XName = ns + "MarBottom"
        Dim nMarLeft As XName = ns + "MarLeft"
        Dim nMarRight As XName = ns + "MarRight"
        Dim nPrintLabelMargin As XName = ns + "PrintLabelMargin"
        Dim nPrintPageMargin As XName = ns + "PrintPageMargin"
        Dim xElem As XDocument

        Try

            'Adds Default Path if needed      ... rather add to configuration table as Default path, but then makes file harder to find or share
            If pstrPathFile.Substring(0, 2) = "DO" Then
                pstrPathFile = objSettings.strLabelSheetPath & IO.Path.DirectorySeparatorChar & pstrPathFile
            ElseIf pstrPathFile.IndexOf(IO.Path.DirectorySeparatorChar) < 0 Then
                pstrPathFile = objSettings.strLabelSheetPath & IO.Path.DirectorySeparatorChar & pstrPathFile
            End If


            ' The declaration carries only the version; XDocument.ToString does not output the
            ' declaration, so the file written below starts at the root element.
            Dim tdoc = New XDocument(New XDeclaration("1.0", Nothing, Nothing))
            tdoc.Add(New XElement(rootName, _
                      New XElement(nDialog, mstrDialog), _
                      New XElement(nPathFile, pstrPathFile), _
                      New XElement(nDescription, mstrDescription), _
                      New XElement(nPgHeight, msngPgHeight), _
                      New XElement(nPgWidth, msngPgWidth), _
                      New XElement(nRows, mintRows), _
                      New XElement(nCols, mintCols), _
                      New XElement(nRowSpace, msngRowSpace), _
                      New XElement(nColSpace, msngColSpace), _
                      New XElement(nLabHeight, msngLabHeight), _
                      New XElement(nLabWidth, msngLabWidth), _
                      New XElement(nMarTop, msngMarTop), _
                      New XElement(nMarBottom, msngMarBottom), _
                      New XElement(nMarLeft, msngMarLeft), _
                      New XElement(nMarRight, msngMarRight), _
                      New XElement(nPrintLabelMargin, mblnPrintLabelMargin), _
                      New XElement(nPrintPageMargin, mblnPrintPageMargin)))

            xElem = tdoc
            ' The final False makes WriteAllText replace the file rather than append to it.
            My.Computer.FileSystem.WriteAllText(pstrPathFile, xElem.ToString, False)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Inserts the current values as a new Sheets row with no check for an existing row of the same
    ''' name; the result is True only when exactly one row was inserted.
    ''' </summary>
    Public Function SaveLabelToDB() As Boolean

        'Save current values as the LabelSheet
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""

        Try
            Dim intCount As Integer = 0
            Call objSettings.objDatabase.OpenConnection()      '22AUG16
            Dim sqlComm As SQLiteCommand = objSettings.objDatabase.objConn.CreateCommand

            strSQL = "Insert Into Sheets (Name, Description, PgH, PgW, PgRows, PgCols, RowSpace, ColSpace, LabH, LabW "
            strSQL += ", MarTop, MarBot, MarLeft, MarRight, PrintLabMar, PrintPageMar) VALUES (@Name,@Description,:PH,:PW,"
            ' The ":XX" tokens are not SQLite parameters; each one is replaced below with the
            ' literal value before the command runs. Only Name and Description are bound as real
            ' parameters.
            strSQL += ":PR,:PC,:RS,:CS,:LH,:LW,:MT,:MB,:ML,:MR,':PL',':PP'); "

            ' Removing the label-sheet folder and separator leaves a bare name, so a dialog value
            ' such as a full path in that folder is stored by file name alone.
            sqlComm.Parameters.AddWithValue("@Name", mstrDialog.Replace(objSettings.strLabelSheetPath & IO.Path.DirectorySeparatorChar, ""))
            ' If() substitutes an empty string when the description is Nothing, so the Description
            ' column gets text rather than a null.
            sqlComm.Parameters.AddWithValue("@Description", If(strDescription, ""))
            ' InvariantCulture keeps a period as the decimal mark, so 8.5 becomes the literal 8.5
            ' in the SQL even on systems whose locale uses a comma.
            strSQL = strSQL.Replace(":PH", sngPgHeight.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace(":PW", sngPgWidth.ToString(System.Globalization.CultureInfo.InvariantCulture))
            ' Integers are converted implicitly to text; they contain no decimal mark, so the
            ' culture does not change them.
            strSQL = strSQL.Replace(":PR", intRows)
            strSQL = strSQL.Replace(":PC", intCols)
            strSQL = strSQL.Replace(":RS", sngRowSpace.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace(":CS", sngColSpace.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace(":LH", sngLabHeight.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace(":LW", sngLabWidth.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace(":MT", sngMarTop.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace(":MB", sngMarBottom.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace(":ML", sngMarLeft.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace(":MR", sngMarRight.ToString(System.Globalization.CultureInfo.InvariantCulture))
            ' The Booleans are turned into text implicitly, and the result lands inside the single
            ' quotes already in the statement, so they are stored as text.
            strSQL = strSQL.Replace(":PL", blnPrintLabelMargin)
            strSQL = strSQL.Replace(":PP", blnPrintPageMargin)
            sqlComm.CommandText = strSQL

            intCount = sqlComm.ExecuteNonQuery()
            sqlComm.Dispose()
            sqlComm = Nothing
            objSettings.objDatabase.CloseConnection()
            ' ExecuteNonQuery returns the number of rows affected; any count other than 1 is
            ' reported as failure.
            If intCount = 1 Then Return True Else Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws the page, its margin box and the label grid at 25 pixels per inch and returns the GIF
    ''' path. The path is returned even on failure, so strError must be checked to know if the image
    ''' exists.
    ''' </summary>
    Public Function ShowPage() As String
        'Builds Image of the Page with Labels as a preview
        Dim strFileName As String = objSettings.strLabelSheetPath & IO.Path.DirectorySeparatorChar & "Page.gif"   '05AUG16
        Dim pgImg As System.Drawing.Bitmap
        Dim g As Drawing.Graphics
        Dim p As Drawing.Pen
        Dim intPgX, intPgY, intMarX, intMarY As Integer
        Dim intLabW, intLabH, intX, intY As Integer
        Dim intCurX, intCurY, intRow, intCol As Integer

        Try
            'Default use the top left corner
            intX = 0
            intY = 0

            'Convert inches to dots/pixels  (25 dots per inch)
            intPgX = sngPgWidth * 25
            intPgY = sngPgHeight * 25

            'Make the Image
            pgImg = New Bitmap(intPgX, intPgY)
            g = Graphics.FromImage(pgImg)
            'Make page
            g.FillRectangle(New SolidBrush(Drawing.Color.Bisque), intX, intY, intPgX, intPgY)

            'Have the outline pen
            p = New Drawing.Pen(Drawing.Color.Black, 1)

            'Draw the page margins
            intMarX = intX + sngMarLeft * 25
            intMarY = intY + sngMarTop * 25
            intPgX = intPgX - (sngMarRight * 25) - (sngMarLeft * 25)
            intPgY = intPgY - (sngMarBottom * 25) - (sngMarTop * 25)
            g.DrawRectangle(p, intMarX, intMarY, intPgX, intPgY)

            'Draw the label sheet
            intCurX = intMarX
            intCurY = intMarY
            ' Default labels are 1.8125 * 25 = 45.3125, giving 45 pixels wide, and 0.75 * 25 =
            ' 18.75, giving 19 pixels high.
            intLabW = sngLabWidth * 25
            intLabH = sngLabHeight * 25
            intX = intLabW
            intY = intLabH
            ' Labels are laid out row by row from the top-left margin corner, and X returns to the
            ' left margin at the start of each row. Nothing limits the grid to the page, so a
            ' sheet with too many rows or columns draws past the page image.
            For intRow = 1 To intRows
                For intCol = 1 To intCols
                    g.DrawRectangle(p, intCurX, intCurY, intX, intY)
                    ' Each step adds the label width plus the column gap and is rounded again.
                    ' With the defaults the first step is 6 + 45 + 1.5625 = 52.5625, which becomes
                    ' 53, so small rounding shifts can build up across a row.
                    intCurX = intCurX + (intLabW + (sngColSpace * 25))
                    intX = intLabW
                Next
                intCurX = intMarX
                intX = intLabW
                ' With the default row gap of 0, each row moves down exactly the label height of
                ' 19 pixels.
                intCurY = intCurY + (intLabH + (sngRowSpace * 25))
                intY = intLabH
            Next
            ' The time of day with colons and dots removed gives a digit string, for example
            ' 14:03:27.1234567 becomes 1403271234567, used only to make a second file name.
            Dim strNow As String = Now.TimeOfDay.ToString()
            strNow = strNow.Replace(".", "").Replace(":", "")     '20AUG16
            ' If writing Page.gif throws, the image is saved again under a name with the time
            ' digits inserted before the extension. A failure on that second save goes to the
            ' outer catch, skipping the disposal below.
            Try
                pgImg.Save(strFileName, Drawing.Imaging.ImageFormat.Gif)
            Catch exSave As Exception
                mstrError = exSave.Message
                strFileName = strFileName.Replace(".gif", strNow & ".gif")
                pgImg.Save(strFileName, Drawing.Imaging.ImageFormat.Gif)
            End Try
            g.Dispose()
            pgImg.Dispose()
            Return strFileName
        Catch ex As Exception
            mstrError = ex.Message
            ' Returns the intended file name even when drawing or saving failed, so the file may
            ' not exist at that path.
            Return strFileName
        End Try

    End Function
End Class
