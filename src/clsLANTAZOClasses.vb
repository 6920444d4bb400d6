''' <summary>
''' Keeps five in-memory DataTables of class records: categories, sales classes, product classes,
''' brands and product headings. They can be filled by parsing a fixed-width class file or by
''' querying the Classes table of an SQLite database. LoadClasses takes the file route:
''' InternalLoadClasses adds the columns, then InternalLoadClassesFromFile reads each line, picks
''' the target table from a two-letter type code and adds the row there. The Load* methods take the
''' database route, each discarding its table and rebuilding it with ClsNum, ClsName and Display
''' columns; the int*Count properties call them lazily when objSettings.blnDACClasses is True.
''' Public methods catch their own exceptions, leaving the reason in strError and progress lines in
''' strLog, and Cleanup clears and disposes the tables when finished.
''' </summary>
Public Class clsLANTAZOClasses

#Region "Public Variables"

    'set - Error string
    Private mstrError As String = ""
    ''' <summary>
    ''' Holds the message of the most recent exception caught by a method of this class; callers
    ''' should read it after a method returns False or a count property returns 0.
    ''' </summary>
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property

    'set - Message string
    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(value As String)
            mstrMessage = value
        End Set
    End Property

    'purpose: append Log string
    Private mstrLog As String = ""

    ''' <summary>
    ''' Accumulates one CRLF-terminated line per AddToLog call; only ClearLog or the setter empties
    ''' it, so it keeps growing across repeated loads on the same instance.
    ''' </summary>
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property

    ''' <summary>
    ''' Empties the log so that a new instance's log starts with its own constructor entry; the
    ''' constructor calls this first for that reason.
    ''' </summary>
    Public Function ClearLog() As Boolean
        '----------------------------------
        'created: 14 sep 2016
        'purpose: start with empty Log
        '----------------------------------
        Try
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends the message plus vbCrLf, so each entry ends on its own line; for example, two calls
    ''' with "A" and "B" leave "A" &amp; vbCrLf &amp; "B" &amp; vbCrLf in the log.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        '----------------------------------
        'created: 11 sep 2016
        'purpose: add message to log
        '----------------------------------
        Try
            mstrLog += (pstrMessage & vbCrLf)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Read from objSettings once, when the instance's fields are initialised and before New runs;
    ''' changing objSettings.strClassPathFile later does not change which file this instance's
    ''' LoadClasses reads.
    ''' </summary>
    Private mstrClassPathFile As String = objSettings.strClassPathFile

    ''' <summary>
    ''' Runs once per instance: it resets the log, bumps the shared instance counter in objSettings,
    ''' and gives each table field an empty DataTable so later Rows.Count checks do not hit Nothing.
    ''' </summary>
    Public Sub New()
        '-------------------------------------------------
        'created: 09/14/16
        'purpose: always start with empty Class Datatable
        '-------------------------------------------------
        Try
            ClearLog()
            AddToLog("clsLANTAZOClasses: New")
            ' The counter lives on objSettings, so it counts every instance created, not just this
            ' one.
            objSettings.intClassInstance += 1

            ' The table fields have no initialiser, so on a new instance each of these tests finds
            ' Nothing and creates a fresh, column-less table.
            If mdtCategories Is Nothing Then
                AddToLog("...create new mdtCategories.")
                mdtCategories = New DataTable
            End If

            If mdtSalesClasses Is Nothing Then
                AddToLog("...create new mdtSalesClasses.")
                mdtSalesClasses = New DataTable
            End If

            If mdtProductClasses Is Nothing Then
                AddToLog("...create new mdtProductClasses.")
                mdtProductClasses = New DataTable
            End If

            If mdtBrands Is Nothing Then
                AddToLog("...create new mdtBrands.")
                mdtBrands = New DataTable
            End If

            If mdtProductHeadings Is Nothing Then
                AddToLog("...create new mdtProductHeadings.")
                mdtProductHeadings = New DataTable
            End If

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Logs each table's row count, then clears and disposes it; the table fields still point at
    ''' the disposed tables afterwards, and only the Reset* functions, called by the Load* methods,
    ''' replace them with new objects.
    ''' </summary>
    Public Sub Cleanup()

        Try
            AddToLog("clsLANTAZOClasses: Cleanup")

            If mdtCategories IsNot Nothing Then
                AddToLog("...mdtCategories: " & mdtCategories.Rows.Count)
                ' Clear runs before Dispose so the logged count above reflects the rows that were
                ' held, and the rows are removed even for callers still holding this table through
                ' a dt* property.
                mdtCategories.Clear()
                mdtCategories.Dispose()
            End If

            If mdtSalesClasses IsNot Nothing Then
                AddToLog("...mdtSalesClasses: " & mdtSalesClasses.Rows.Count)
                mdtSalesClasses.Clear()
                mdtSalesClasses.Dispose()
            End If

            If mdtProductClasses IsNot Nothing Then
                AddToLog("...mdtProductClasses: " & mdtProductClasses.Rows.Count)
                mdtProductClasses.Clear()
                mdtProductClasses.Dispose()
            End If

            If mdtBrands IsNot Nothing Then
                AddToLog("...mdtBrands: " & mdtBrands.Rows.Count)
                mdtBrands.Clear()
                mdtBrands.Dispose()
            End If

            If mdtProductHeadings IsNot Nothing Then
                AddToLog("...mdtProductHeadings: " & mdtProductHeadings.Rows.Count)
                mdtProductHeadings.Clear()
                mdtProductHeadings.Dispose()
            End If

            If mdrFilteredRows IsNot Nothing Then
                AddToLog("...mdrFilteredRows: " & mdrFilteredRows.Count)
                ' Only the array reference is dropped here; the rows it pointed to belong to their
                ' DataTables.
                mdrFilteredRows = Nothing
            End If

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

#End Region

#Region "Properties"

    Private mdrFilteredRows As DataRow()

    '! purpose: what order the data items/rows will appear
    Private Property mstrSortBy As String = "ClsNum"
    ''' <summary>
    ''' The value is concatenated as raw text into the ORDER BY clause of every Load* query, so it
    ''' must be a column or expression valid in each of those queries; it is not passed as a
    ''' parameter.
    ''' </summary>
    Public Property strSortBy() As String
        Get
            strSortBy = mstrSortBy
        End Get
        Set(value As String)
            mstrSortBy = value
        End Set
    End Property

#End Region

#Region "Methods"

#Region "General"

    ''' <summary>
    ''' Fills the tables from the class file, but only while the categories table has no rows; once
    ''' categories are present, a second call returns True without rereading the file.
    ''' </summary>
    Public Function LoadClasses() As Boolean
        '-------------------------------------------
        'created: 11 sep 2016
        'purpose: fill all classes
        'relies on settings for which to load
        Try

            ' The categories row count stands in for all five tables: if it is non-zero, the other
            ' tables are assumed loaded too.
            If mdtCategories.Rows.Count = 0 Then
                ' InternalLoadClasses returns True on every path, so problems while adding columns
                ' show only as text in mstrError, not through this check.
                If Not (InternalLoadClasses()) Then
                    Throw New Exception(mstrError)
                End If
                ' Columns must already exist, because the parser writes row items by index; this
                ' is why InternalLoadClasses runs first.
                If Not (InternalLoadClassesFromFile(mstrClassPathFile)) Then
                    Throw New Exception(mstrError)
                End If
            End If
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds the columns of each of the five tables from the strXDTColumn name arrays, looping up to
    ''' each enum's inteColCount; each table has its own Try, so a failure in one still lets the
    ''' later tables get their columns.
    ''' </summary>
    Private Function InternalLoadClasses() As Boolean

        '---------------------------------------------------
        'created: 09/11/16
        'updated: 09/13/16
        'purpose: load class columns
        '---------------------------------------------------

        '#### create Datatables First

        'create category data table items
        Try
            ' Columns added by name alone are String columns, which keeps the fixed-width text,
            ' including leading zeros, exactly as read.
            For i As Integer = 0 To enumCatDTColumns.inteColCount - 1
                mdtCategories.Columns.Add(strCatDTColumn(i))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with cat columns. " & ex.Message
        End Try


        'create sales class data table items
        Try
            For i As Integer = 0 To enumSCDTColumns.inteColCount - 1
                mdtSalesClasses.Columns.Add(strSCDTColumn(i))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with sc columns. " & ex.Message
        End Try

        'create product class data table items
        Try
            For i As Integer = 0 To enumPCDTColumns.inteColCount - 1
                mdtProductClasses.Columns.Add(strPCDTColumn(i))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with pc columns. " & ex.Message
        End Try

        'create brands data table items
        Try
            For i As Integer = 0 To enumBrandDTColumns.inteColCount - 1
                mdtBrands.Columns.Add(strBrandDTColumn(i))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with brand columns. " & ex.Message
        End Try

        'create product headings data table items
        Try
            For i As Integer = 0 To enumPHDTColumns.inteColCount - 1
                mdtProductHeadings.Columns.Add(strPHDTColumn(i))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with ph columns. " & ex.Message
        End Try
        '----------------------

        Return True

    End Function

    ''' <summary>
    ''' Parses a fixed-width text file line by line, walking a character offset i through up to six
    ''' fields; field widths come from the per-type length arrays, read through Val, so a width of
    ''' "4" gives 4 and non-numeric text gives 0. Returns False only if something outside the read
    ''' loop throws, such as the file failing to open; per-line and per-column errors only set
    ''' mstrError.
    ''' </summary>
    Private Function InternalLoadClassesFromFile(ByVal pstrPathFile As String) As Boolean

        '------------------------------------------------------------
        'created: 09/09/16
        'purpose: honors leading zeros of all column data
        'write directly to the data tables, no interim data table 
        '------------------------------------------------------------

        Try
            'iterate through class file, read into memory, load datatables

            Dim strBC = ""
            Dim i = 0
            Dim strColumnData = ""
            Dim intDataLength As Integer = 0
            Dim intA = 0
            Dim intLine = 0

            ' OpenText throws if the file is missing, which skips the inner Try and is caught by
            ' the outer one, returning False.
            Dim sr As IO.StreamReader = IO.File.OpenText(pstrPathFile)
            Dim isCat As Boolean = False
            Dim isSC As Boolean = False
            Dim isPC As Boolean = False
            Dim isBrand As Boolean = False
            Dim isPH As Boolean = False
            Dim dr As DataRow


            Try 'read file and write each line to tables

                ' Peek returns -1 at end of stream, so an empty file adds no rows and still
                ' returns True.
                Do While sr.Peek <> -1
                    i = 0
                    strBC = sr.ReadLine()

                    'iterate through the length of each line read in (each class), adding to the data table for the correct type of class
                    For n = 0 To 5 'all the columns

                        Try '====================================================================================
                            '------------------------------------------------------------------------
                            'read in each column depending on the click type (SC, PC, BRAND, IH, PH)
                            'put together in memory in Data Tables
                            '------------------------------------------------------------------------
                            'set the length to the first data group width
                            If n = 0 Then
                                ' Field 0 always uses the category width, whatever the line's
                                ' type, because the type is not known until the code after it is
                                ' read.
                                Try
                                    'NOT A STATIC LENGTH FOR EVERY CLASS RECORD.
                                    intDataLength = Val(strCatDTColumnLength(n))
                                    'String aligned left--this is the class number
                                    strColumnData = strBC.Substring(i, intDataLength)

                                    ' Flags are reset per line so that a row is added only when
                                    ' this line's own type code matched; dr itself may still
                                    ' reference the previous line's row.
                                    isCat = False
                                    isSC = False
                                    isPC = False
                                    isPH = False
                                    isBrand = False
                                    Continue For

                                Catch ex As Exception
                                    ' A line shorter than the first field width, such as a blank
                                    ' line, makes Substring throw, and Exit Do then stops reading
                                    ' the rest of the file, not just this line.
                                    Exit Do
                                End Try
                            End If

                            'build in the SC, PC, IH - Brand, and PH columns.
                            If n = 1 Then
                                Try
                                    ' Moves past field 0; for example, with a first width of 5 the
                                    ' type code is read from characters 5 and 6.
                                    i += intDataLength

                                    ' The two characters after field 0 select the target table and
                                    ' the width array for the rest of the line.
                                    strColumnData = strBC.Substring(i, 2)
                                    Select Case strColumnData
                                        Case "IC"
                                            intDataLength = Val(strCatDTColumnLength(n))
                                            dr = dtCategories.NewRow
                                            isCat = True
                                        Case "SC"
                                            intDataLength = Val(strSCDTColumnLength(n))
                                            dr = dtSalesClasses.NewRow
                                            isSC = True
                                        Case "PC"
                                            intDataLength = Val(strPCDTColumnLength(n))
                                            dr = dtProductClasses.NewRow
                                            isPC = True
                                        Case "IH"
                                            intDataLength = Val(strPHDTColumnLength(n))
                                            dr = dtProductHeadings.NewRow 'either product headings or brand
                                            isPH = True
                                        Case "BR"
                                            intDataLength = Val(strBrandDTColumnLength(n))
                                            dr = dtBrands.NewRow 'either product headings or brand
                                            isBrand = True
                                        ' Any other code, including lowercase variants, skips the
                                        ' whole line; no row is added and intLine is not advanced.
                                        Case Else
                                            'skip this line
                                            Continue Do
                                    End Select
                                    ' Field 1 starts at the same offset as the type code, so the
                                    ' stored value begins with those two letters and runs for the
                                    ' type's field-1 width.
                                    strColumnData = strBC.Substring(i, intDataLength)
                                    ' Substring returns exactly intDataLength characters or
                                    ' throws, so PadLeft leaves file values unchanged; the text
                                    ' keeps its leading zeros.
                                    dr.Item(n) = strColumnData.PadLeft(intDataLength)
                                    Continue For

                                Catch ex As Exception
                                    ' If the type code itself could not be read, the line is
                                    ' skipped; if it was recognised but the wider field-1 read
                                    ' failed, parsing moves on with dr(1) left unset.
                                    If Not (isCat Or isSC Or isPC Or isPH Or isBrand) Then Continue Do
                                    strColumnData = "?"
                                    Continue For
                                End Try


                            End If
                            If n = 5 Then
                                Try
                                    ' Column 5 is built from columns 3 and 4 rather than read from
                                    ' the file; for example, "0012" and "Tools  " give
                                    ' "0012-Tools", with only column 4 trimmed.
                                    dr.Item(n) = dr.Item(3) & "-" & (dr.Item(4).ToString.Trim)
                                    Continue For
                                Catch ex As Exception
                                    strColumnData = "?"
                                    dr.Item(n) = "?"
                                    Continue For
                                End Try
                            End If

                            'build in all other columns
                            Try
                                ' Advances past the previous field using the width still in
                                ' intDataLength, so each field's width must be set before the next
                                ' field is read.
                                i += intDataLength

                                'if we are compiling all the data in tables with no prefix --this is the class number
                                If isCat Then
                                    ' Exactly one flag is True here, so only the matching type's
                                    ' width array supplies the width for field n.
                                    intDataLength = Val(strCatDTColumnLength(n))
                                End If
                                If isSC Then
                                    intDataLength = Val(strSCDTColumnLength(n))
                                End If
                                If isPC Then
                                    intDataLength = Val(strPCDTColumnLength(n))
                                End If
                                If isPH Then
                                    intDataLength = Val(strPHDTColumnLength(n))
                                End If
                                If isBrand Then
                                    intDataLength = Val(strBrandDTColumnLength(n))
                                End If

                                'String aligned left--this is the class number
                                strColumnData = strBC.Substring(i, intDataLength)
                                ' As in field 1, the substring already has the full width, so
                                ' padding matters only for the "?" fallback below.
                                dr.Item(n) = strColumnData.PadLeft(intDataLength)

                            Catch ex As Exception
                                strColumnData = "?"
                                ' A line too short for this field stores "?" padded to the field
                                ' width; for example, width 4 gives "   ?".
                                dr.Item(n) = strColumnData.PadLeft(intDataLength)
                            End Try


                        Catch ex As Exception
                            ' Records the error and carries on with the next column, so a bad
                            ' column never stops the line or the file.
                            mstrError = ex.Message
                        End Try '==========================================================================
                        '----- end read in each column 
                    Next


                    'add to the correct table
                    Dim strCatsToExclude As String = objSettings.strCatsToExclude
                    ' The flags are exclusive, so each parsed line lands in at most one table;
                    ' categories alone are filtered through the exclusion setting.
                    If isCat Then
                        ' Column 3 is checked against the comma-separated exclusion setting as a
                        ' list match. With "101,205", only categories "101" and "205" are left out.
                        If Not IsExcludedCat(strCatsToExclude, dr(enumCatDTColumns.inteColCatNo).ToString) Then
                            dtCategories.Rows.Add(dr)
                        End If
                    Else
                        If isSC Then
                            dtSalesClasses.Rows.Add(dr)
                        Else
                            If isPC Then
                                dtProductClasses.Rows.Add(dr)
                            Else
                                If isBrand Then
                                    dtBrands.Rows.Add(dr)
                                Else
                                    If isPH Then
                                        dtProductHeadings.Rows.Add(dr)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Counts only lines that reached this point; skipped lines and the line that
                    ' triggers Exit Do are not counted.
                    intLine += 1
                Loop 'end reading each line/each class

            Catch EX As Exception
                mstrError = EX.Message
            Finally
                ' Runs even when the read loop throws, so the file handle is released on every
                ' path after a successful open.
                sr.Close()
                sr.Dispose()
                sr = Nothing
            End Try

            ' True here means the file opened; mstrError may still hold a message from a failed
            ' column or line.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the trimmed category number equals any trimmed, non-empty comma-separated
    ''' entry; the comparison is exact and case-sensitive, and an empty list excludes nothing. The
    ''' list must not be Nothing, since Split is called on it directly.
    ''' </summary>
    Friend Shared Function IsExcludedCat(ByVal pstrList As String, ByVal pstrCatNum As String) As Boolean
        For Each strEntry As String In pstrList.Split(","c)
            ' Both sides are trimmed, so padded values such as "  205" still match an entry "
            ' 205"; blank entries from ",," are ignored rather than matching a blank category.
            If strEntry.Trim <> "" AndAlso strEntry.Trim = pstrCatNum.Trim Then Return True
        Next
        Return False
    End Function

#Region "Categories"
    '------------------------------------------------------------
    'created: 09/08/16
    'purpose: Categories only (indicated by ClassType = 'IC
    '------------------------------------------------------------

    Private mdtCategories As DataTable
    ''' <summary>
    ''' The getter creates an empty table if the field is Nothing, so callers never get Nothing; the
    ''' setter replaces the table that the parser, the count property and LoadCategories all use.
    ''' </summary>
    Public Property dtCategories() As DataTable
        Get
            If mdtCategories Is Nothing Then
                mdtCategories = New DataTable
            End If
            dtCategories = mdtCategories

        End Get
        Set(value As DataTable)
            mdtCategories = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property can hit the database: with blnDACClasses True and no rows, it calls
    ''' LoadCategories, which replaces the table before counting; with the setting False it returns
    ''' 0 without looking at any rows already loaded.
    ''' </summary>
    Public ReadOnly Property intCategoryCount As Integer
        Get
            Try
                If (objSettings.blnDACClasses = True) Then
                    If mdtCategories.Rows.Count = 0 Then
                        LoadCategories()
                    End If
                    Return mdtCategories.Rows.Count
                Else
                    Return 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get

    End Property


    ''' <summary>
    ''' Replaces the field with a new table that has no columns, so a column load must follow before
    ''' any row is added; tables handed out earlier through dtCategories keep the old object.
    ''' </summary>
    Private Function ResetCategoryDT() As Boolean
        Try
            If mdtCategories IsNot Nothing Then
                mdtCategories = Nothing
            End If

            mdtCategories = New DataTable
            Return True

        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds one String column per comma-separated name, in list order; the load loop writes by
    ''' position, so this order must match the order of names used to read the query. A duplicate
    ''' name throws, is logged, and returns False.
    ''' </summary>
    Private Function LoadCategoryColumns(ByVal pstrColumns As String) As Boolean
        'purpose: add columns to Categories Datable

        Try
            Dim strColumns = pstrColumns.Split(",")
            For intIndex As Integer = 0 To (strColumns.Length - 1)
                mdtCategories.Columns.Add(strColumns(intIndex))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the categories table from the database, discarding whatever the file parser or an
    ''' earlier call put there, including the file-based column layout.
    ''' </summary>
    Public Function LoadCategories() As Boolean
        'note: DAC - All classes are ordered by ClsNum Default. Then sorted.  May be fastest.
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetCategoryDT()

            Dim dr As SQLite.SQLiteDataReader
            Dim MyConnection As SQLite.SQLiteConnection
            Dim MyCommand As SQLite.SQLiteCommand

            Dim strValues As String
            Dim strColumns As String
            Dim drNew As DataRow
            Dim intIndex As Integer

            MyConnection = New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
            Using MyConnection
                MyConnection.Open()
                MyCommand = MyConnection.CreateCommand

                strValues = "ClsNum,ClsName"
                strColumns = "ClsNum,ClsName,Display"
                ' Display joins the number and name with a colon; for example, ClsNum "101" and
                ' ClsName "Tools" give "101:Tools".
                strSQL = "Select " & strValues & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'IC' order by " & mstrSortBy

                'MUST ALWAYS BE THIS WAY AND THIS ORDER FOR 4 TABLES DOWNSTREAM

                MyCommand.CommandText = strSQL
                dr = MyCommand.ExecuteReader
                Using dr

                ' Columns are added after the query runs but before the first row is copied; the
                ' return value is not checked, so a failure shows up as an exception in the copy
                ' loop below.
                LoadCategoryColumns(strColumns)
                While dr.Read

                    drNew = mdtCategories.NewRow
                    For intIndex = 0 To strColumns.Split(",").Length - 1
                        ' Reads each reader field by name and stores it at the same position in
                        ' the new row, so the names must match the query's output columns,
                        ' including the Display alias.
                        drNew(intIndex) = dr(strColumns.Split(",")(intIndex))
                    Next
                    mdtCategories.Rows.Add(drNew)

                End While
                End Using

                ' Logged after the Using block has closed the reader; the connection itself is
                ' disposed when the outer Using ends.
                AddToLog(" Loaded: " & mdtCategories.Rows.Count)

                MyCommand.Dispose()
                MyCommand = Nothing

            End Using

            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCategories " & mstrError)
            blnOK = False
        End Try

        Return blnOK
    End Function


#End Region

#Region "Sales Classes"

    Private mdtSalesClasses As DataTable
    ''' <summary>
    ''' Same lazy-create getter and replacing setter as the categories table; both the file parser
    ''' and the sales-class loaders write through this field.
    ''' </summary>
    Public Property dtSalesClasses() As DataTable
        Get
            If mdtSalesClasses Is Nothing Then
                mdtSalesClasses = New DataTable
            End If
            dtSalesClasses = mdtSalesClasses

        End Get
        Set(value As DataTable)
            mdtSalesClasses = value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as the category count: with blnDACClasses True, an empty table triggers
    ''' LoadSalesClasses before counting; otherwise the result is 0.
    ''' </summary>
    Public ReadOnly Property intSalesClassCount As Integer
        Get
            Try
                If (objSettings.blnDACClasses = True) Then
                    If mdtSalesClasses.Rows.Count = 0 Then
                        LoadSalesClasses()
                    End If
                    Return mdtSalesClasses.Rows.Count
                Else
                    Return 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get

    End Property

    Private Function ResetSalesClassesDT() As Boolean
        Try
            If mdtSalesClasses IsNot Nothing Then
                mdtSalesClasses = Nothing
            End If

            mdtSalesClasses = New DataTable
            Return True

        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    Private Function LoadSalesClassesColumns(ByVal pstrColumns As String) As Boolean
        'purpose: add columns to Sales Classes Datatable

        Try
            Dim strColumns = pstrColumns.Split(",")
            For intIndex As Integer = 0 To (strColumns.Length - 1)
                mdtSalesClasses.Columns.Add(strColumns(intIndex))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the sales-class table from every Classes row of type 'SC', replacing its previous
    ''' contents and columns.
    ''' </summary>
    Public Function LoadSalesClasses() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            ResetSalesClassesDT()

            Dim dr As SQLite.SQLiteDataReader
            Dim MyConnection As SQLite.SQLiteConnection
            Dim MyCommand As SQLite.SQLiteCommand

            Dim strValues As String

            Dim strColumns As String
            Dim drNew As DataRow
            Dim intIndex As Integer


            MyConnection = New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
            Using MyConnection
                MyConnection.Open()
                MyCommand = MyConnection.CreateCommand

                strValues = "ClsNum,ClsName"
                strColumns = "ClsNum,ClsName,Display"
                ' Same three-column shape as the other loaders, so the same column list and
                ' positional copy loop apply.
                strSQL = "Select " & strValues & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'SC' order by " & mstrSortBy
                MyCommand.CommandText = strSQL

                dr = MyCommand.ExecuteReader

                LoadSalesClassesColumns(strColumns)
                While dr.Read

                    drNew = mdtSalesClasses.NewRow
                    For intIndex = 0 To strColumns.Split(",").Length - 1
                        drNew(intIndex) = dr(strColumns.Split(",")(intIndex))
                    Next
                    mdtSalesClasses.Rows.Add(drNew)

                End While
                ' The reader is closed explicitly before logging, instead of through a Using block
                ' as in LoadCategories.
                dr.Close()

                AddToLog(" Loaded: " & mdtSalesClasses.Rows.Count)

                MyCommand.Dispose()
                MyCommand = Nothing

            End Using

            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadSalesClasses " & mstrError)
            blnOK = False
        End Try

        Return blnOK
    End Function

    ''' <summary>
    ''' Rebuilds the sales-class table with only those sales classes that at least one item in the
    ''' given category points to; an unknown category leaves an empty table with its three columns
    ''' and still returns True.
    ''' </summary>
    Public Function LoadSalesClassesByCat(ByVal pstrCatNum As String) As Boolean
        '11/10/2016
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            ResetSalesClassesDT()

            Dim dr As SQLite.SQLiteDataReader
            Dim MyConnection As SQLite.SQLiteConnection
            Dim MyCommand As SQLite.SQLiteCommand

            Dim strValues As String

            Dim strColumns As String
            Dim drNew As DataRow
            Dim intIndex As Integer


            MyConnection = New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
            Using MyConnection
                MyConnection.Open()
                MyCommand = MyConnection.CreateCommand

                strValues = "c.ClsNum,C.ClsName"
                strColumns = "ClsNum,ClsName,Display"
                ' Distinct collapses the many items that share one sales class into a single row;
                ' the join condition on ClassType keeps product or brand rows with the same number
                ' out.
                strSQL = "Select Distinct " & strValues & ", ( c.ClsNum || ':' || C.ClsName) as Display " & _
                         "from items I " & _
                         "Join Classes C on (c.ClassType = 'SC' and c.ClsNum = I.SCNum) " & _
                         "Where I.catnum = @CatNum " & _
                         "order by " & mstrSortBy

                MyCommand.CommandText = strSQL
                ' The category number is bound as a parameter, so its text never becomes part of
                ' the SQL; only the sort column is concatenated.
                MyCommand.Parameters.AddWithValue("@CatNum", pstrCatNum)

                dr = MyCommand.ExecuteReader

                LoadSalesClassesColumns(strColumns)
                While dr.Read

                    drNew = mdtSalesClasses.NewRow
                    For intIndex = 0 To strColumns.Split(",").Length - 1
                        drNew(intIndex) = dr(strColumns.Split(",")(intIndex))
                    Next
                    mdtSalesClasses.Rows.Add(drNew)

                End While
                dr.Close()

                AddToLog(" Loaded: " & mdtSalesClasses.Rows.Count)

                MyCommand.Dispose()
                MyCommand = Nothing

            End Using

            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadSalesClasses " & mstrError)
            blnOK = False
        End Try

        Return blnOK
    End Function

#End Region

#Region "Product Classes"

    Private mdtProductClasses As DataTable
    ''' <summary>
    ''' Backing table for product classes, created on first access if the field is Nothing; the
    ''' setter swaps the instance that LoadProductClasses and the parser fill.
    ''' </summary>
    Public Property dtProductClasses() As DataTable
        Get
            If mdtProductClasses Is Nothing Then
                mdtProductClasses = New DataTable
            End If
            dtProductClasses = mdtProductClasses

        End Get
        Set(value As DataTable)
            mdtProductClasses = value
        End Set
    End Property

    ''' <summary>
    ''' With blnDACClasses True, an empty table triggers LoadProductClasses before the count;
    ''' otherwise 0 is returned without a query.
    ''' </summary>
    Public ReadOnly Property intProductClassCount As Integer
        Get
            Try
                If (objSettings.blnDACClasses = True) Then
                    If mdtProductClasses.Rows.Count = 0 Then
                        LoadProductClasses()
                    End If
                    Return mdtProductClasses.Rows.Count
                Else
                    Return 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get

    End Property

    Private Function ResetProductClassesDT() As Boolean
        Try
            If mdtProductClasses IsNot Nothing Then
                mdtProductClasses = Nothing
            End If

            mdtProductClasses = New DataTable
            Return True

        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    Private Function LoadProductClassesColumns(ByVal pstrColumns As String) As Boolean
        'purpose: add columns to Product Classes Datatable

        Try
            Dim strColumns = pstrColumns.Split(",")
            For intIndex As Integer = 0 To (strColumns.Length - 1)
                mdtProductClasses.Columns.Add(strColumns(intIndex))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the product-class table from Classes rows of type 'PC', replacing its rows and
    ''' columns each time.
    ''' </summary>
    Public Function LoadProductClasses() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            ResetProductClassesDT()

            Dim dr As SQLite.SQLiteDataReader
            Dim MyConnection As SQLite.SQLiteConnection
            Dim MyCommand As SQLite.SQLiteCommand

            Dim strValues As String

            Dim strColumns As String
            Dim drNew As DataRow
            Dim intIndex As Integer


            MyConnection = New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
            Using MyConnection
                MyConnection.Open()
                MyCommand = MyConnection.CreateCommand

                strValues = "ClsNum,ClsName"
                strColumns = "ClsNum,ClsName,Display"
                ' Filters on 'PC', the same code the file parser uses for product classes, so both
                ' routes describe the same set of records.
                strSQL = "Select " & strValues & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'PC' order by " & mstrSortBy
                MyCommand.CommandText = strSQL

                dr = MyCommand.ExecuteReader

                LoadProductClassesColumns(strColumns)
                While dr.Read

                    drNew = mdtProductClasses.NewRow
                    For intIndex = 0 To strColumns.Split(",").Length - 1
                        drNew(intIndex) = dr(strColumns.Split(",")(intIndex))
                    Next
                    mdtProductClasses.Rows.Add(drNew)

                End While
                dr.Close()

                AddToLog(" Loaded: " & mdtProductClasses.Rows.Count)

                MyCommand.Dispose()
                MyCommand = Nothing

            End Using

            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadProductClasses " & mstrError)
            blnOK = False
        End Try

        Return blnOK
    End Function

#End Region

#Region "Brands"

    Private mdtBrands As DataTable
    ''' <summary>
    ''' Backing table for brands, created on first access if the field is Nothing; the setter
    ''' replaces the instance that LoadBrands and the parser fill.
    ''' </summary>
    Public Property dtBrands() As DataTable
        Get
            If mdtBrands Is Nothing Then
                mdtBrands = New DataTable
            End If
            dtBrands = mdtBrands

        End Get
        Set(value As DataTable)
            mdtBrands = value
        End Set
    End Property

    ''' <summary>
    ''' With blnDACClasses True, an empty brands table is loaded from the database before counting;
    ''' with the setting False the result is always 0.
    ''' </summary>
    Public ReadOnly Property intBrandCount As Integer
        Get
            Try
                If (objSettings.blnDACClasses = True) Then
                    If mdtBrands.Rows.Count = 0 Then
                        LoadBrands()
                    End If
                    Return mdtBrands.Rows.Count
                Else
                    Return 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get

    End Property

    Private Function ResetBrandsDT() As Boolean
        Try
            If mdtBrands IsNot Nothing Then
                mdtBrands = Nothing
            End If

            mdtBrands = New DataTable
            Return True

        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    Private Function LoadBrandsColumns(ByVal pstrColumns As String) As Boolean
        'purpose: add columns to Brands Datatable

        Try
            Dim strColumns = pstrColumns.Split(",")
            For intIndex As Integer = 0 To (strColumns.Length - 1)
                mdtBrands.Columns.Add(strColumns(intIndex))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the brands table from Classes rows of type 'BR', discarding any rows or columns
    ''' from earlier loads.
    ''' </summary>
    Public Function LoadBrands() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            ResetBrandsDT()

            Dim dr As SQLite.SQLiteDataReader
            Dim MyConnection As SQLite.SQLiteConnection
            Dim MyCommand As SQLite.SQLiteCommand

            Dim strValues As String

            Dim strColumns As String
            Dim drNew As DataRow
            Dim intIndex As Integer


            MyConnection = New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
            Using MyConnection
                MyConnection.Open()
                MyCommand = MyConnection.CreateCommand

                strValues = "ClsNum,ClsName"
                strColumns = "ClsNum,ClsName,Display"
                ' 'BR' matches the code the file parser sends to the brands table.
                strSQL = "Select " & strValues & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'BR' order by " & mstrSortBy
                MyCommand.CommandText = strSQL

                dr = MyCommand.ExecuteReader

                LoadBrandsColumns(strColumns)
                While dr.Read

                    drNew = mdtBrands.NewRow
                    For intIndex = 0 To strColumns.Split(",").Length - 1
                        drNew(intIndex) = dr(strColumns.Split(",")(intIndex))
                    Next
                    mdtBrands.Rows.Add(drNew)

                End While
                dr.Close()

                AddToLog(" Loaded: " & mdtBrands.Rows.Count)

                MyCommand.Dispose()
                MyCommand = Nothing

            End Using

            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadBrands " & mstrError)
            blnOK = False
        End Try

        Return blnOK
    End Function

#End Region

#Region "Product Headings"

    Private mdtProductHeadings As DataTable
    ''' <summary>
    ''' Backing table for product headings, created on first access if the field is Nothing; the
    ''' setter replaces the instance that LoadProductHeadings and the parser fill.
    ''' </summary>
    Public Property dtProductHeadings() As DataTable
        Get
            If mdtProductHeadings Is Nothing Then
                mdtProductHeadings = New DataTable
            End If
            dtProductHeadings = mdtProductHeadings

        End Get
        Set(value As DataTable)
            mdtProductHeadings = value
        End Set
    End Property

    ''' <summary>
    ''' With blnDACClasses True, an empty headings table triggers LoadProductHeadings before the
    ''' count; otherwise 0 is returned.
    ''' </summary>
    Public ReadOnly Property intProductHeadingCount As Integer
        Get
            Try
                If (objSettings.blnDACClasses = True) Then
                    If mdtProductHeadings.Rows.Count = 0 Then
                        LoadProductHeadings()
                    End If
                    Return mdtProductHeadings.Rows.Count
                Else
                    Return 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get

    End Property

    Private Function ResetProductHeadingsDT() As Boolean
        Try
            If mdtProductHeadings IsNot Nothing Then
                mdtProductHeadings = Nothing
            End If

            mdtProductHeadings = New DataTable
            Return True

        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    Private Function LoadProductHeadingsColumns(ByVal pstrColumns As String) As Boolean
        'purpose: add columns to Product Headings Datatable

        Try
            Dim strColumns = pstrColumns.Split(",")
            For intIndex As Integer = 0 To (strColumns.Length - 1)
                mdtProductHeadings.Columns.Add(strColumns(intIndex))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the product-headings table from Classes rows of type 'IH', replacing its previous
    ''' rows and columns.
    ''' </summary>
    Public Function LoadProductHeadings() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            ResetProductHeadingsDT()

            Dim dr As SQLite.SQLiteDataReader
            Dim MyConnection As SQLite.SQLiteConnection
            Dim MyCommand As SQLite.SQLiteCommand

            Dim strValues As String

            Dim strColumns As String
            Dim drNew As DataRow
            Dim intIndex As Integer


            MyConnection = New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
            Using MyConnection
                MyConnection.Open()
                MyCommand = MyConnection.CreateCommand

                strValues = "ClsNum,ClsName"
                strColumns = "ClsNum,ClsName,Display"
                ' Product headings are stored under the 'IH' code, the same code the file parser
                ' maps to this table.
                strSQL = "Select " & strValues & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'IH' order by " & mstrSortBy
                MyCommand.CommandText = strSQL

                dr = MyCommand.ExecuteReader

                LoadProductHeadingsColumns(strColumns)
                While dr.Read

                    drNew = mdtProductHeadings.NewRow
                    For intIndex = 0 To strColumns.Split(",").Length - 1
                        drNew(intIndex) = dr(strColumns.Split(",")(intIndex))
                    Next
                    mdtProductHeadings.Rows.Add(drNew)

                End While
                dr.Close()

                AddToLog(" Loaded: " & mdtProductHeadings.Rows.Count)

                MyCommand.Dispose()
                MyCommand = Nothing

            End Using

            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadProductHeadings " & mstrError)
            blnOK = False
        End Try

        Return blnOK
    End Function

#End Region

#End Region

#End Region

End Class
