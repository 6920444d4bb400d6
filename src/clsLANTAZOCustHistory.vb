' Loads customer purchase history from comma-separated .OSH files into a SQLite CustHist table,
' then queries that table joined to the Items, Price, classes and orderlines tables to fill
' DataTables for display, and adds, changes or removes lines of the selected order. Each main
' loader rebuilds the table, reads every matching file through its own parser and transaction, and
' deletes each file that loads. The alternate loader appends to what is already there, so it has
' to run after a main load, and CreateCustHistIndexes has to follow a rebuild because dropping the
' table drops its indexes. LoadFilter1 and LoadFilter2 produce 'code:name' display strings that
' LoadHistory and LoadHistoryV2 split to build their WHERE clauses. Customer number, order ID and
' folders come from objSettings. Public functions other than CreateCustHistIndexes catch their
' errors into mstrError and the log and return False instead of throwing.
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.FileIO
Imports System.IO

Public Class clsLANTAZOCustHistory

    ''' <summary>
    ''' Holds only the most recent error message, and each failure overwrites it. Within this class
    ''' only the strError setter resets it, so a caller that wants to tell a new error from an old
    ''' one should clear strError before the call.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Grows by one CRLF-terminated entry per AddToLog call until ClearLog runs. File loads,
    ''' queries and order-line edits all write to it, so a long session can build up a large string
    ''' here.
    ''' </summary>
    Private mstrLog As String = ""

    ''' <summary>
    ''' Field initializers such as this one read objSettings while the instance is being
    ''' constructed. objSettings and the settings objects it holds must therefore exist before New
    ''' is called, or construction fails before the constructor body runs.
    ''' </summary>
    Private mstrCustHistoryPathFile As String = objSettings.strDOSRPathFilename

    'Collection properties
    Private mintLines As Integer = 0
    ''' <summary>
    ''' Collects one "*** customer-item" entry for each row whose insert failed. It and the two
    ''' counters are reset at the start of every file load, so after a multi-file load they describe
    ''' only the last file processed.
    ''' </summary>
    Private mstrProblemLines As String = ""
    Private mintProblemLines As Integer = 0

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Settable as well as readable, so a caller can replace the accumulated log text, not only
    ''' read it or clear it through ClearLog.
    ''' </summary>
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property

    ''' <summary>
    ''' Empties the log. The stored error message is left untouched, so strError keeps reporting the
    ''' last failure.
    ''' </summary>
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' pstrMessage has no declared type, so any value is accepted and turned into text by the &amp;
    ''' operator, for example a row count. Each entry ends with CRLF, which gives one line per call.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' By the time this body runs, the field initializers have already copied the customer number,
    ''' order ID and path from objSettings. The instance counter in objSettings goes up on every
    ''' construction, and nothing in this class lowers it, Cleanup included.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsLANTAZOCustHistory : New.")
            'Increment creation counter
            objSettings.intCustHistoryInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only writes a log entry. Connections, commands and parsers are created and disposed inside
    ''' each method, so an instance holds no open database or file resource between calls.
    ''' </summary>
    Public Sub Cleanup()
        Try
            AddToLog("clsLANTAZOCustHistory : Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns whichever count was written last: the number of rows inserted from the most recent
    ''' file, or the table-wide total stored by LoadCustHistoryCountFromDB.
    ''' </summary>
    Public ReadOnly Property intLines() As Integer
        Get
            Try
                Return mintLines
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Counts the rows of the last loaded file that were rejected. The main loaders count rows that
    ''' are too short as well as failed inserts, while the alternate loader counts only failed
    ''' inserts.
    ''' </summary>
    Public ReadOnly Property intProblemLines() As Integer
        Get
            Try
                Return mintProblemLines
            Catch ex As Exception
                mstrError = ex.Message
                mintProblemLines = 0
                Return mintProblemLines
            End Try
        End Get

    End Property

    ''' <summary>
    ''' Gives the problem-line text built during the last file load. It is empty if every row of
    ''' that file loaded or was skipped for a reason other than a failed insert.
    ''' </summary>
    Public ReadOnly Property strProblemLines() As String
        Get

            Try
                Return mstrProblemLines
            Catch ex As Exception
                mstrError = ex.Message
                mstrProblemLines = ""
                Return mstrProblemLines
            End Try

        End Get

    End Property

    ''' <summary>
    ''' Counts every row in CustHist, across all customers, and stores the result in mintLines,
    ''' replacing any per-file count left by a loader. If the table is missing, the query throws,
    ''' mintLines keeps its old value and the function returns False.
    ''' </summary>
    Public Function LoadCustHistoryCountFromDB() As Boolean
        LoadCustHistoryCountFromDB = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim tConn As SQLiteCommand
        Try
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()

                tConn = conn.CreateCommand
                strSQL = "SELECT count(*) FROM CustHist "
                tConn.CommandText = strSQL
                ' ExecuteScalar returns a boxed 64-bit count, which is narrowed to Integer by
                ' implicit conversion on assignment.
                mintLines = tConn.ExecuteScalar
                AddToLog(" CustHist Loaded: " & mintLines)
                tConn.Dispose()
                tConn = Nothing


            End Using

            LoadCustHistoryCountFromDB = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustHistoryCountFromDB " & mstrError)
            LoadCustHistoryCountFromDB = False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds CustHist empty, with no indexes. The function returns True as soon as the
    ''' connection opens, even if the create step fails, because drop and create each catch their
    ''' own errors. Only a failure to connect reaches the outer catch and gives False.
    ''' </summary>
    Public Function ClearCustHistory() As Boolean
        ClearCustHistory = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim tConn As SQLiteCommand
        Try
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()

                tConn = conn.CreateCommand
                strSQL = "DROP TABLE CustHist "
                ' On a first run the table may not exist, so a failed drop is logged and ignored,
                ' and the create below still runs.
                Try
                    tConn.CommandText = strSQL
                    tConn.ExecuteNonQuery()

                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not drop table CustHist. " & mstrError)
                End Try

                ' The LastPurch column is part of the schema so that both insert forms used by the
                ' loaders fit, with and without LastPurch. ITEMNO is six characters wide, matching
                ' the zero-padding the loaders apply. SQLite table names are case-insensitive, so
                ' CUSTHIST and CustHist are the same table.
                strSQL = "CREATE TABLE CUSTHIST (" &
                    "CUSTNUM varchar(6) NOT NULL , " &
                    "WHSE varchar(6) NOT NULL, " &
                    "CATNO varchar(6) NOT NULL, " &
                    "SCNO varchar(6) NOT NULL, " &
                    "PCNO varchar(6) NOT NULL, " &
                    "BRAND varchar(20), " &
                    "PHNO varchar(6) NOT NULL, " &
                    "ITEMNO varchar(6) NOT NULL, " &
                    "ITEM varchar(35) NOT NULL, " &
                    "SSU varchar(1) NOT NULL, " &
                    "UNIT varchar(1) NOT NULL, " &
                    "SELLABLE varchar(1) NOT NULL, " &
                    "YTDQTY INTEGER, " &
                    "TOTINV INTEGER, " &
                    "MINQTY INTEGER, " &
                    "MAXQTY INTEGER, " &
                    "AVGQTY INTEGER, " &
                    "LastPurch varchar(12) " &
                    " )"
                Try
                    tConn.CommandText = strSQL
                    tConn.ExecuteNonQuery()

                Catch ex As Exception

                    mstrError = ex.Message
                    AddToLog(" *** : Could not create table CustHist. " & mstrError)
                End Try

            End Using

            ClearCustHistory = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : ClearCustHistory " & mstrError)
            ClearCustHistory = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces all history with the contents of the matching files in objSettings.strDOSRPath. The
    ''' files are loaded one at a time, and each file that loads is deleted. Because loaded files
    ''' are gone afterwards, a second call, or a later call to LoadCustHistoryFromFile2, clears the
    ''' table and finds nothing left to reload.
    ''' </summary>
    Public Function LoadCustHistoryFromFile() As Boolean
        LoadCustHistoryFromFile = False  'Set the expected return value to False


        Dim strLines As String = ""

        Try
            ' The Boolean result is ignored. If the table could not be rebuilt, the per-row
            ' inserts fail later and show up as problem lines rather than stopping the load here.
            ClearCustHistory()

            Dim objDirectory As IO.DirectoryInfo
            objDirectory = New IO.DirectoryInfo(objSettings.strDOSRPath)
            Dim otmpFiles() As System.IO.FileInfo
            ' Only names that start with C and have the .OSH extension are picked up. The internal
            ' loader derives the customer number from the rest of the file name.
            otmpFiles = objDirectory.GetFiles("C*.OSH")

            Dim file As System.IO.FileInfo
            For Each file In otmpFiles
                ' A file is deleted only when its loader returns True, so files that failed stay
                ' on disk for a later run. If a delete throws, the outer catch ends the loop, the
                ' remaining files are left unloaded, and the function returns False.
                If InternalLoadCustHistoryFromFile(file.FullName) Then
                    strLines &= "Loaded: " & file.Name & vbCrLf
                    System.IO.File.Delete(file.FullName)

                Else
                    strLines &= " ***:   " & file.Name & vbCrLf
                End If
            Next

            ' Returns True even when some files failed. Per-file results exist only in the local
            ' strLines text and in the log entries the loader wrote.
            LoadCustHistoryFromFile = True
        Catch ex As Exception
            mstrError = ex.Message
            ' The log tag reads LoadHotListFromFile, so search the log for that text when tracing
            ' failures of this method.
            AddToLog(" *** : LoadHotListFromFile " & mstrError)
            LoadCustHistoryFromFile = False
        End Try

    End Function

    ''' <summary>
    ''' Streams one file into CustHist inside a single transaction. The header row, whose first
    ''' field is WHSE, is skipped, as are rows in excluded categories. Rows with fewer than 16
    ''' fields are counted as problems, and a 17-field row switches the insert once to the form that
    ''' also fills LastPurch.
    ''' </summary>
    Private Function InternalLoadCustHistoryFromFile(ByVal pstrPathFile As String) As Boolean
        InternalLoadCustHistoryFromFile = False  'Set the expected return value to False

        ' Once set by a 17-field row, this stays True for the rest of the file, and every later
        ' row is inserted with a :LP value.
        Dim blnHasLastPurch As Boolean

        Dim intResult As Integer
        Dim tfp As TextFieldParser = Nothing
        Dim strSQL As String
        Dim strSQLBase As String
        Dim sConn As SQLiteCommand
        Dim SqliteTrans As SQLiteTransaction
        Dim currentrow As String()

        Try
            ' Opening the parser opens the file. A missing or locked file throws to the outer
            ' catch, the function returns False, and the caller keeps the file on disk.
            tfp = New TextFieldParser(pstrPathFile)

            strSQL = ""
            strSQLBase = ""
            intResult = 0

            Dim strCustomer As String = ""
            blnHasLastPurch = False
            strCustomer = pstrPathFile
            ' Example: with strDOSRPath "X:\hist" and the file "X:\hist\C004512.OSH", removing the
            ' path leaves "\C004512.OSH", removing the separator plus C leaves "004512.OSH", and
            ' removing ".OSH" leaves "004512". The path must not end in a separator; otherwise the
            ' separator goes with the path, the second step finds nothing, and the customer
            ' becomes "C004512". Replace is case-sensitive, so a lower-case ".osh" would remain.
            strCustomer = strCustomer.Replace(objSettings.strDOSRPath, "")
            strCustomer = strCustomer.Replace(IO.Path.DirectorySeparatorChar & "C", "")
            strCustomer = strCustomer.Replace(".OSH", "")

            Using dbConn As New SQLiteConnection(objSettings.objDatabase.strConn)

                dbConn.Open()
                sConn = dbConn.CreateCommand
                ' One transaction per file, committed only after the whole file has been read. If
                ' something escapes to the outer catch first, disposing the uncommitted
                ' transaction rolls back that file's rows and the file stays on disk.
                SqliteTrans = dbConn.BeginTransaction()
                Using SqliteTrans

                    ' The :name placeholders are bound by name through sConn.Parameters. This
                    ' 17-column form leaves LastPurch NULL.
                    strSQL = "INSERT INTO CustHist " &
                                "(CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty) " &
                                "VALUES " &
                                "(:CN,:W,:Cat,:SC,:PC,:B,:PH,:IN,:IM,:SSU,:U,:SE,:YTD,:TI,:MIN,:MAX,:AVG); "
                    strSQLBase = strSQL


                    ' A comma is the only delimiter. TextFieldParser honours quoted fields by
                    ' default, so a quoted description can still hold commas, which is why commas
                    ' are stripped from the item text further down.
                    tfp.TextFieldType = FieldType.Delimited
                    tfp.SetDelimiters(",")

                    mstrProblemLines = ""

                    ' Counters restart for each file. A caller that loads several files sees only
                    ' the last file's figures in intLines and intProblemLines.
                    mintLines = 0
                    mintProblemLines = 0

                    While Not tfp.EndOfData
                        Try

                            currentrow = tfp.ReadFields()


                            ' Indices 0 through 15 are read unconditionally, so a shorter row
                            ' cannot fill the insert. It is counted as a problem but not added to
                            ' mstrProblemLines.
                            If currentrow.Length < 16 Then
                                'this row will not have enough columns
                                mintProblemLines += 1

                            Else
                                ' Example: if row 2 has 16 fields and row 3 has 17, row 2 goes in
                                ' without LastPurch, and row 3 and every row after it use this
                                ' statement. A later 16-field row then fails at index 16 and is
                                ' bound with an empty LastPurch. Rows with 18 or more fields keep
                                ' whichever form is active and ignore their extra fields.
                                If Not blnHasLastPurch And currentrow.Length = 17 Then
                                    strSQL = "INSERT INTO CustHist " &
                                "(CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty, LastPurch) " &
                                "VALUES " &
                                "(:CN,:W,:Cat,:SC,:PC,:B,:PH,:IN,:IM,:SSU,:U,:SE,:YTD,:TI,:MIN,:MAX,:AVG,:LP); "
                                    strSQLBase = strSQL
                                    blnHasLastPurch = True
                                End If


                                ' A row whose first field is exactly WHSE is treated as a header
                                ' and skipped without being counted either way.
                                If currentrow(0) <> "WHSE" Then

                                    Try
                                        'only process it if is not in the excluded categories
                                        If Not currentrow Is Nothing Then
                                            ' A row whose category field appears in
                                            ' objSettings.strCatsToExclude is skipped silently. It
                                            ' counts neither as loaded nor as a problem.
                                            If Not objSettings.strCatsToExclude.Contains(currentrow(1)) Then
                                                strSQL = strSQLBase
                                                ' The same command object is reused for every row,
                                                ' so the previous row's parameters, including :LP,
                                                ' must be removed before binding new ones.
                                                sConn.Parameters.Clear()
                                                sConn.Parameters.AddWithValue(":CN", strCustomer)
                                                sConn.Parameters.AddWithValue(":W", currentrow(0))
                                                sConn.Parameters.AddWithValue(":Cat", currentrow(1))
                                                sConn.Parameters.AddWithValue(":SC", currentrow(2))
                                                sConn.Parameters.AddWithValue(":PC", currentrow(3))
                                                ' Apostrophes are removed from the brand before it
                                                ' is stored.
                                                currentrow(4) = currentrow(4).Replace("'", "")
                                                sConn.Parameters.AddWithValue(":B", currentrow(4))
                                                sConn.Parameters.AddWithValue(":PH", currentrow(5))

                                                ' Pads the item number to six digits so it matches
                                                ' Items.ItemNum in the history joins; for example
                                                ' "123" becomes "000123". A value of six or more
                                                ' characters is left as it is.
                                                sConn.Parameters.AddWithValue(":IN", currentrow(6).PadLeft(6, "0"))
                                                ' Strips @, apostrophes and commas from the
                                                ' description; for example "BOX, 12 @ 5" becomes
                                                ' "BOX 12  5".
                                                currentrow(7) = currentrow(7).Replace("@", "")
                                                currentrow(7) = currentrow(7).Replace("'", "")
                                                currentrow(7) = currentrow(7).Replace(",", "")
                                                sConn.Parameters.AddWithValue(":IM", currentrow(7))

                                                sConn.Parameters.AddWithValue(":SSU", currentrow(8))
                                                sConn.Parameters.AddWithValue(":U", currentrow(9))
                                                sConn.Parameters.AddWithValue(":SE", currentrow(10))
                                                ' The quantities are bound as the strings read from
                                                ' the file. Because those columns are declared
                                                ' INTEGER, SQLite's type affinity stores numeric
                                                ' text as integers, while non-numeric text is kept
                                                ' as text.
                                                sConn.Parameters.AddWithValue(":YTD", currentrow(11))
                                                sConn.Parameters.AddWithValue(":TI", currentrow(12))
                                                sConn.Parameters.AddWithValue(":MIN", currentrow(13))
                                                sConn.Parameters.AddWithValue(":MAX", currentrow(14))
                                                sConn.Parameters.AddWithValue(":AVG", currentrow(15))
                                                ' With the LastPurch form active, a row of only 16
                                                ' fields throws on index 16. The catch binds an
                                                ' empty LastPurch instead, so the row still loads.
                                                If blnHasLastPurch Then
                                                    Try
                                                        sConn.Parameters.AddWithValue(":LP", currentrow(16))

                                                    Catch exLP As Exception
                                                        sConn.Parameters.AddWithValue(":LP", "")
                                                    End Try
                                                End If

                                                'Run the insert command
                                                sConn.CommandText = strSQL
                                                ' The insert runs inside the file's open
                                                ' transaction. mintLines counts only inserts that
                                                ' return without throwing.
                                                intResult = sConn.ExecuteNonQuery
                                                mintLines += 1

                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' A failed insert or a failed bind is recorded as customer
                                        ' and raw item field, for example "*** 004512-123", and
                                        ' the loop moves on to the next row.
                                        mintProblemLines += 1
                                        mstrProblemLines = mstrProblemLines & "*** " & strCustomer & "-" & currentrow(6).ToString & " " & vbCrLf

                                    End Try

                                End If
                            End If

                        Catch ex As Exception
                            ' Parser errors and any other per-row failure end up here. Only the
                            ' message is kept: the row is not counted, and the loop goes on with
                            ' the next line.
                            mstrError = ex.Message
                        End Try
                    End While
                    sConn.Dispose()
                    sConn = Nothing
                    ' Commit makes all of the file's inserted rows durable at once. The command
                    ' has already been disposed, but the transaction still belongs to the open
                    ' connection.
                    SqliteTrans.Commit()
                End Using
                SqliteTrans.Dispose()

                tfp.Dispose()

            End Using

            ' Returns True even when rows were rejected, so the caller deletes the file along with
            ' the rows it could not load.
            InternalLoadCustHistoryFromFile = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalLoadCustHistoryFromFile = False
            AddToLog("*** " & mstrError)
            ' Releases the file handle on failure. The caller may retry this file on a later run,
            ' and an open handle would stand in the way.
            If tfp IsNot Nothing Then tfp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as LoadCustHistoryFromFile, including the table rebuild and the file
    ''' deletion, but loads each file through InternalLoadCustHistoryFromFile2. Calling it after
    ''' LoadCustHistoryFromFile empties the table, and the files that were loaded have already been
    ''' deleted.
    ''' </summary>
    Public Function LoadCustHistoryFromFile2() As Boolean
        LoadCustHistoryFromFile2 = False  'Set the expected return value to False


        Dim strLines As String = ""

        Try
            ClearCustHistory()

            Dim objDirectory As IO.DirectoryInfo
            objDirectory = New IO.DirectoryInfo(objSettings.strDOSRPath)
            Dim otmpFiles() As System.IO.FileInfo
            otmpFiles = objDirectory.GetFiles("C*.OSH")

            Dim file As System.IO.FileInfo
            For Each file In otmpFiles
                ' On success the file is deleted; on failure it stays for a later run. A delete
                ' that throws stops the loop through the outer catch.
                If InternalLoadCustHistoryFromFile2(file.FullName) Then
                    strLines &= "Loaded: " & file.Name & vbCrLf
                    System.IO.File.Delete(file.FullName)

                Else
                    strLines &= " ***:   " & file.Name & vbCrLf
                End If
            Next

            LoadCustHistoryFromFile2 = True
        Catch ex As Exception
            mstrError = ex.Message
            ' The log tag reads LoadHotListFromFile2, which is the text to search for when tracing
            ' this method.
            AddToLog(" *** : LoadHotListFromFile2 " & mstrError)
            LoadCustHistoryFromFile2 = False
        End Try

    End Function

    ''' <summary>
    ''' Its body matches InternalLoadCustHistoryFromFile step for step: same customer derivation,
    ''' same header and short-row handling, same LastPurch switch, same transaction. A change to the
    ''' row rules has to be made in both functions to keep them alike.
    ''' </summary>
    Private Function InternalLoadCustHistoryFromFile2(ByVal pstrPathFile As String) As Boolean
        InternalLoadCustHistoryFromFile2 = False  'Set the expected return value to False

        Dim blnHasLastPurch As Boolean

        Dim intResult As Integer
        Dim tfp As TextFieldParser = Nothing
        Dim strSQL As String
        Dim strSQLBase As String
        Dim sConn As SQLiteCommand
        Dim SqliteTrans As SQLiteTransaction
        Dim currentrow As String()

        Try
            tfp = New TextFieldParser(pstrPathFile)

            strSQL = ""
            strSQLBase = ""
            intResult = 0

            Dim strCustomer As String = ""
            blnHasLastPurch = False
            strCustomer = pstrPathFile
            ' Same name rule as in the first loader: strDOSRPath must not end in a separator, or
            ' the leading C stays in the customer number.
            strCustomer = strCustomer.Replace(objSettings.strDOSRPath, "")
            strCustomer = strCustomer.Replace(IO.Path.DirectorySeparatorChar & "C", "")
            strCustomer = strCustomer.Replace(".OSH", "")

            Using dbConn As New SQLiteConnection(objSettings.objDatabase.strConn)

                dbConn.Open()
                sConn = dbConn.CreateCommand
                SqliteTrans = dbConn.BeginTransaction()
                Using SqliteTrans

                    strSQL = "INSERT INTO CustHist " &
                                "(CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty) " &
                                "VALUES " &
                                "(:CN,:W,:Cat,:SC,:PC,:B,:PH,:IN,:IM,:SSU,:U,:SE,:YTD,:TI,:MIN,:MAX,:AVG); "
                    strSQLBase = strSQL


                    tfp.TextFieldType = FieldType.Delimited
                    tfp.SetDelimiters(",")

                    mstrProblemLines = ""

                    mintLines = 0
                    mintProblemLines = 0

                    While Not tfp.EndOfData
                        Try

                            currentrow = tfp.ReadFields()
                            If currentrow.Length < 16 Then
                                'this row will not have enough columns
                                mintProblemLines += 1

                            Else
                                ' After the first 17-field row, every later row uses the form that
                                ' includes LastPurch, and short rows get an empty LastPurch.
                                If Not blnHasLastPurch And currentrow.Length = 17 Then
                                    strSQL = "INSERT INTO CustHist " &
                                "(CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty, LastPurch) " &
                                "VALUES " &
                                "(:CN,:W,:Cat,:SC,:PC,:B,:PH,:IN,:IM,:SSU,:U,:SE,:YTD,:TI,:MIN,:MAX,:AVG,:LP); "
                                    strSQLBase = strSQL
                                    blnHasLastPurch = True
                                End If


                                If currentrow(0) <> "WHSE" Then

                                    Try
                                        'only process it if is not in the excluded categories
                                        If Not currentrow Is Nothing Then
                                            If Not objSettings.strCatsToExclude.Contains(currentrow(1)) Then
                                                strSQL = strSQLBase
                                                sConn.Parameters.Clear()
                                                sConn.Parameters.AddWithValue(":CN", strCustomer)
                                                sConn.Parameters.AddWithValue(":W", currentrow(0))
                                                sConn.Parameters.AddWithValue(":Cat", currentrow(1))
                                                sConn.Parameters.AddWithValue(":SC", currentrow(2))

                                                sConn.Parameters.AddWithValue(":PC", currentrow(3))
                                                currentrow(4) = currentrow(4).Replace("'", "")
                                                sConn.Parameters.AddWithValue(":B", currentrow(4))
                                                sConn.Parameters.AddWithValue(":PH", currentrow(5))

                                                ' Zero-pads the item number to six characters,
                                                ' matching Items.ItemNum.
                                                sConn.Parameters.AddWithValue(":IN", currentrow(6).PadLeft(6, "0"))
                                                currentrow(7) = currentrow(7).Replace("@", "")
                                                currentrow(7) = currentrow(7).Replace("'", "")
                                                currentrow(7) = currentrow(7).Replace(",", "")
                                                sConn.Parameters.AddWithValue(":IM", currentrow(7))

                                                sConn.Parameters.AddWithValue(":SSU", currentrow(8))
                                                sConn.Parameters.AddWithValue(":U", currentrow(9))
                                                sConn.Parameters.AddWithValue(":SE", currentrow(10))

                                                sConn.Parameters.AddWithValue(":YTD", currentrow(11))
                                                sConn.Parameters.AddWithValue(":TI", currentrow(12))
                                                sConn.Parameters.AddWithValue(":MIN", currentrow(13))
                                                sConn.Parameters.AddWithValue(":MAX", currentrow(14))
                                                sConn.Parameters.AddWithValue(":AVG", currentrow(15))
                                                If blnHasLastPurch Then
                                                    Try
                                                        sConn.Parameters.AddWithValue(":LP", currentrow(16))

                                                    Catch exLP As Exception
                                                        sConn.Parameters.AddWithValue(":LP", "")
                                                    End Try
                                                End If

                                                'Run the insert command
                                                sConn.CommandText = strSQL
                                                intResult = sConn.ExecuteNonQuery
                                                mintLines += 1

                                            End If
                                        End If
                                    Catch ex As Exception
                                        mintProblemLines += 1
                                        ' Records the customer and the raw, unpadded item field of
                                        ' a row whose insert failed.
                                        mstrProblemLines = mstrProblemLines & "*** " & strCustomer & "-" & currentrow(6).ToString & " " & vbCrLf

                                    End Try

                                End If
                            End If

                        Catch ex As Exception
                            mstrError = ex.Message
                        End Try
                    End While
                    sConn.Dispose()
                    sConn = Nothing
                    ' The whole file becomes visible at commit. An earlier escape rolls it back
                    ' when the Using block disposes the transaction.
                    SqliteTrans.Commit()
                End Using
                SqliteTrans.Dispose()

                tfp.Dispose()

            End Using

            ' Returns True even if some rows were rejected, so the caller deletes the file.
            InternalLoadCustHistoryFromFile2 = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalLoadCustHistoryFromFile2 = False
            AddToLog("*** " & mstrError)
            If tfp IsNot Nothing Then tfp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds the composite index that serves the history queries, which filter on CustNum and then
    ''' join on WHSE and ITEMNO. Because ClearCustHistory drops the table together with its indexes,
    ''' this has to run again after every rebuild and load.
    ''' </summary>
    Public Function CreateCustHistIndexes() As Boolean
        CreateCustHistIndexes = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim tConn As SQLiteCommand
        ' No outer Try surrounds this block, so a failure to open the connection is thrown to the
        ' caller instead of being turned into a False result.
        Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
            conn.Open()

            tConn = conn.CreateCommand

            strSQL = "CREATE INDEX [IDX_CUSTHIST_CustNum_Whse_Item] ON [CUSTHIST] ( "
            strSQL &= " [CUSTNUM]  ASC, "
            strSQL &= " [WHSE]  ASC, "
            strSQL &= " [ITEMNO] Asc "
            strSQL &= " ) "

            ' On a table that already has the index, the create fails. That failure is logged and
            ' ignored, and the function still returns True.
            Try
                tConn.CommandText = strSQL
                tConn.ExecuteNonQuery()

            Catch ex As Exception
                mstrError = ex.Message
                AddToLog(" *** : Could not CustHist indexes. " & mstrError)
            End Try

        End Using


        CreateCustHistIndexes = True
    End Function

    ''' <summary>
    ''' Loads files from objSettings.strDOAltSRPath without clearing the table, so their rows are
    ''' added to the existing history. Run it after LoadCustHistoryFromFile, because that method's
    ''' rebuild would otherwise wipe out the rows added here.
    ''' </summary>
    Public Function LoadAltCustHistoryFromFile() As Boolean
        LoadAltCustHistoryFromFile = False  'Set the expected return value to False

        Dim strLines As String = ""

        Try
            Dim objDirectory As IO.DirectoryInfo
            objDirectory = New IO.DirectoryInfo(objSettings.strDOAltSRPath)
            Dim otmpFiles() As System.IO.FileInfo
            otmpFiles = objDirectory.GetFiles("C*.OSH")

            Dim file As System.IO.FileInfo
            For Each file In otmpFiles
                ' Loaded files are deleted and failed ones are kept. Any exception while listing
                ' or deleting ends the loop and gives False.
                If InternalLoadAltCustHistoryFromFile(file.FullName) Then
                    strLines &= "Loaded: " & file.Name & vbCrLf
                    System.IO.File.Delete(file.FullName)

                Else
                    strLines &= " ***:   " & file.Name & vbCrLf
                End If
            Next

            LoadAltCustHistoryFromFile = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadAltCustHistoryFromFile " & mstrError)
            LoadAltCustHistoryFromFile = False
        End Try
    End Function

    ''' <summary>
    ''' Differs from the main loaders in these ways: LastPurch is never filled, short rows are
    ''' skipped without being counted, brand apostrophes are kept, and only apostrophes and commas
    ''' are stripped from the description. Like them, it uses one transaction per file, and customer
    ''' numbers come from the file name relative to strDOAltSRPath.
    ''' </summary>
    Private Function InternalLoadAltCustHistoryFromFile(ByVal pstrPathFile As String) As Boolean
        InternalLoadAltCustHistoryFromFile = False  'Set the expected return value to False

        Dim intResult As Integer
        Dim tfp As TextFieldParser = Nothing
        Dim strSQL As String
        Dim strSQLBase As String

        Dim sConn As SQLiteCommand
        Dim SqliteTrans As SQLiteTransaction
        Dim currentrow As String()

        Try
            tfp = New TextFieldParser(pstrPathFile)

            strSQL = ""
            strSQLBase = ""
            intResult = 0

            Dim strCustomer As String = ""
            strCustomer = pstrPathFile
            ' The same path rule applies here, but against strDOAltSRPath. That path also must not
            ' end in a separator.
            strCustomer = strCustomer.Replace(objSettings.strDOAltSRPath, "")
            strCustomer = strCustomer.Replace(IO.Path.DirectorySeparatorChar & "C", "")
            strCustomer = strCustomer.Replace(".OSH", "")

            Using dbConn As New SQLiteConnection(objSettings.objDatabase.strConn)

                dbConn.Open()
                sConn = dbConn.CreateCommand
                SqliteTrans = dbConn.BeginTransaction()
                Using SqliteTrans

                    strSQL = "INSERT INTO CustHist " &
                                "(CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty) " &
                                "VALUES " &
                                "(:CN,:W,:Cat,:SC,:PC,:B,:PH,:IN,:IM,:SSU,:U,:SE,:YTD,:TI,:MIN,:MAX,:AVG); "
                    strSQLBase = strSQL


                    tfp.TextFieldType = FieldType.Delimited
                    tfp.SetDelimiters(",")

                    mstrProblemLines = ""

                    mintLines = 0
                    mintProblemLines = 0

                    While Not tfp.EndOfData
                        Try
                            currentrow = tfp.ReadFields()


                            ' Rows with fewer than 16 fields are skipped silently here, and
                            ' intProblemLines does not change for them.
                            If currentrow.Length < 16 Then
                                'this row will not have enough columns

                            Else


                                ' Header rows whose first field is WHSE are skipped, as in the
                                ' main loaders.
                                If currentrow(0) <> "WHSE" Then

                                    Try
                                        'only process it if is not in the excluded categories
                                        If Not currentrow Is Nothing Then
                                            If Not objSettings.strCatsToExclude.Contains(currentrow(1)) Then
                                                strSQL = strSQLBase
                                                sConn.Parameters.Clear()
                                                sConn.Parameters.AddWithValue(":CN", strCustomer)
                                                sConn.Parameters.AddWithValue(":W", currentrow(0))
                                                sConn.Parameters.AddWithValue(":Cat", currentrow(1))
                                                sConn.Parameters.AddWithValue(":SC", currentrow(2))
                                                sConn.Parameters.AddWithValue(":PC", currentrow(3))
                                                ' Unlike the main loaders, the brand is stored with
                                                ' any apostrophes it contains.
                                                sConn.Parameters.AddWithValue(":B", currentrow(4))
                                                sConn.Parameters.AddWithValue(":PH", currentrow(5))

                                                sConn.Parameters.AddWithValue(":IN", currentrow(6).PadLeft(6, "0"))
                                                ' Only apostrophes and commas are removed, so an @
                                                ' in the description is stored as it appears.
                                                currentrow(7) = currentrow(7).Replace("'", "")
                                                currentrow(7) = currentrow(7).Replace(",", "")
                                                sConn.Parameters.AddWithValue(":IM", currentrow(7))

                                                sConn.Parameters.AddWithValue(":SSU", currentrow(8))
                                                sConn.Parameters.AddWithValue(":U", currentrow(9))
                                                sConn.Parameters.AddWithValue(":SE", currentrow(10))

                                                sConn.Parameters.AddWithValue(":YTD", currentrow(11))
                                                sConn.Parameters.AddWithValue(":TI", currentrow(12))
                                                sConn.Parameters.AddWithValue(":MIN", currentrow(13))
                                                sConn.Parameters.AddWithValue(":MAX", currentrow(14))
                                                sConn.Parameters.AddWithValue(":AVG", currentrow(15))

                                                'Run the insert command
                                                sConn.CommandText = strSQL
                                                intResult = sConn.ExecuteNonQuery
                                                mintLines += 1

                                            End If
                                        End If
                                    Catch ex As Exception
                                        mintProblemLines += 1
                                        ' Failed inserts are recorded as customer and raw item
                                        ' field, just as in the main loaders.
                                        mstrProblemLines = mstrProblemLines & "*** " & strCustomer & "-" & currentrow(6).ToString & " " & vbCrLf

                                    End Try

                                End If
                            End If

                        Catch ex As Exception
                            mstrError = ex.Message
                        End Try
                    End While

                    sConn.Dispose()
                    sConn = Nothing
                    ' The file's rows are committed together. Rows already in the table from
                    ' earlier loads are untouched, because this loader never clears it.
                    SqliteTrans.Commit()

                End Using
                SqliteTrans.Dispose()
                tfp.Dispose()

            End Using

            ' Returns True regardless of how many rows were skipped or rejected, so the caller
            ' deletes the file.
            InternalLoadAltCustHistoryFromFile = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalLoadAltCustHistoryFromFile = False
            AddToLog("*** " & mstrError)
            If tfp IsNot Nothing Then tfp.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Result table of the most recent LoadHistory or LoadHistoryV2 call. Each load swaps in a new
    ''' DataTable through ResetDT rather than emptying the old one.
    ''' </summary>
    Private mdt As DataTable
    Public Property dt() As DataTable
        Get
            Return mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property

    ''' <summary>
    ''' Before any history load, dt is Nothing and Rows throws. The catch turns that into 0 and
    ''' stores the message in mstrError.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Assigns a fresh DataTable. A caller still holding the previous table, for example through
    ''' dt, keeps the old rows, while later loads fill only the new object.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If Not mdt Is Nothing Then
                mdt = Nothing
            End If
            mdt = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean

        Try

            LoadColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadColumns = False
        End Try
    End Function

    ''' <summary>
    ''' Option lists for the two filter drop-downs, filled by LoadFilter1 and LoadFilter2. Each load
    ''' replaces its table with a new one.
    ''' </summary>
    Private mdtFilter1 As DataTable
    Private mdtFilter2 As DataTable

    Public Property dtFilter1() As DataTable
        Get
            Return mdtFilter1
        End Get
        Set(ByVal value As DataTable)
            mdtFilter1 = value
        End Set
    End Property

    Public Property dtFilter2() As DataTable
        Get
            Return mdtFilter2
        End Get
        Set(ByVal value As DataTable)
            mdtFilter2 = value
        End Set
    End Property

    ''' <summary>
    ''' Gives LoadFilter1 a new empty table, so an unknown filter code leaves an empty list rather
    ''' than stale rows.
    ''' </summary>
    Private Function ResetFilter1() As Boolean
        Try
            If Not mdtFilter1 Is Nothing Then
                mdtFilter1 = Nothing
            End If
            mdtFilter1 = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gives LoadFilter2 a new empty table before each query.
    ''' </summary>
    Private Function ResetFilter2() As Boolean
        Try
            If Not mdtFilter2 Is Nothing Then
                mdtFilter2 = Nothing
            End If
            mdtFilter2 = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists the distinct codes the current customer has in history for one grouping: 1 category, 2
    ''' subcategory, 3 product code, 4 hot list, 5 brand. Each code is joined to classes under the
    ''' matching ClassType to get a name. Display holds "code:name", and LoadHistory later splits it
    ''' on the colon.
    ''' </summary>
    Public Function LoadFilter1(ByVal pintFilterBy As Integer) As Boolean
        LoadFilter1 = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim strWhere As String = ""
        Dim strField As String = ""
        Dim result As DataSet = Nothing

        Try
            ResetFilter1()


            ' Stored even for unsupported codes. LoadHistory overwrites it with its own argument.
            mintFilterBy = pintFilterBy

            Select Case pintFilterBy
                Case 1
                    'Category
                    strSQL = "select distinct h.CatNo, C.ClsName, ( h.CatNo || ':' || C.ClsName ) as Display "
                    strSQL &= " from custhist H"
                    ' For categories and subcategories no fallback name is applied. A code with no
                    ' matching class gets a NULL ClsName, and because || with NULL yields NULL in
                    ' SQLite, its Display is NULL too.
                    strSQL &= " left join classes C on C.ClassType = 'IC' and C.ClsNum = H.CATNO"
                    strSQL &= " where H.custnum = @CustNum "
                Case 2
                    'Sub Category
                    strSQL = "select distinct h.SCNo, C.ClsName, ( h.SCNo || ':' || C.ClsName ) as Display "
                    strSQL &= " from custhist H"
                    strSQL &= " left join classes C on C.ClassType = 'SC' and C.ClsNum = H.SCNO"
                    strSQL &= " where H.custnum = @CustNum "

                Case 3
                    'Product Code
                    strSQL = "select distinct h.PCNo, ifnull(C.ClsName, 'None') as ClsName, ( h.PCNo || ':' || ifnull(C.ClsName, 'None') ) as Display "
                    strSQL &= " from custhist H"
                    strSQL &= " left join classes C on C.ClassType = 'PC' and C.ClsNum = H.PCNO"
                    strSQL &= " where H.custnum = @CustNum "
                Case 5
                    'Brand
                    strSQL = "select distinct h.Brand, ifnull(C.ClsName, 'None') as ClsName, ( h.Brand || ':' || ifnull(C.ClsName, 'None') ) as Display "
                    strSQL &= " from custhist H"
                    strSQL &= " left join classes C on C.ClassType = 'BR' and C.ClsNum = H.BRAND"
                    strSQL &= " where H.custnum = @CustNum "

                Case 4
                    'Hot list
                    strSQL = "select distinct h.PHNo, ifnull(C.ClsName, 'None') as ClsName, ( h.PHNo || ':' || ifnull(C.ClsName, 'None') ) as Display "
                    strSQL &= " from custhist H"
                    strSQL &= " left join classes C on C.ClassType = 'IH' and C.ClsNum = H.PHNO"
                    strSQL &= " where H.custnum = @CustNum "
                ' Any other code returns True with the freshly reset, empty list.
                Case Else
                    'Nothing to filter by
                    LoadFilter1 = True
                    Exit Function
            End Select
            ' Sorts by the "code:name" text. In SQLite, NULL Display values from unmatched
            ' categories or subcategories sort first in ascending order.
            strSQL &= " ORDER BY Display "


            Dim tConn As SQLiteDataReader
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()

                Dim cmd = conn.CreateCommand
                cmd.CommandText = strSQL
                ' If strCustNum is Nothing, Trim throws, and the function returns False with the
                ' empty list.
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)

                tConn = cmd.ExecuteReader()
                ' Load reads every row of the reader into the table, with columns named after the
                ' query aliases, for example CatNo, ClsName and Display.
                mdtFilter1.Load(tConn)

                AddToLog(" Loaded: " & mdtFilter1.Rows.Count)

                cmd.Dispose()
                cmd = Nothing

            End Using

            LoadFilter1 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadFilter1 " & mstrError)
            LoadFilter1 = False
        End Try
    End Function


    ''' <summary>
    ''' Lists the subcategories the customer has bought within one category, for a second, narrower
    ''' drop-down. The rows have the same shape as LoadFilter1 case 2.
    ''' </summary>
    Public Function LoadFilter2(ByVal pstrCatNum As String) As Boolean
        LoadFilter2 = False  'Set the expected return value to False

        Dim strSQL As String = ""

        Dim tConn As SQLiteDataReader
        Dim cmd As SQLiteCommand

        Try
            ResetFilter2()
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()

                cmd = conn.CreateCommand
                strSQL = "select distinct h.SCNo, C.ClsName, ( h.SCNo || ':' || C.ClsName ) as Display "
                strSQL &= " from custhist H"
                strSQL &= " left join classes C on C.ClassType = 'SC' and C.ClsNum = H.SCNO"
                ' pstrCatNum is compared as it is, with no split on the colon, so the caller must
                ' pass the bare category code rather than a "code:name" Display value.
                strSQL &= " where H.custnum = @CustNum and H.CatNo = @CatNum "
                ' Orders by the subcategory code, unlike LoadFilter1, which orders by Display.
                strSQL &= " order by H.scNo "

                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)
                cmd.Parameters.AddWithValue("@CatNum", pstrCatNum)

                tConn = cmd.ExecuteReader()
                mdtFilter2.Load(tConn)

                AddToLog(" Loaded: " & mdtFilter2.Rows.Count)

                cmd.Dispose()
                cmd = Nothing

            End Using

            LoadFilter2 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadFilter2 " & mstrError)
            LoadFilter2 = False
        End Try
    End Function


    ''' <summary>
    ''' Copied from the selected order when the instance is created. A later change of selection in
    ''' objSettings is not seen here unless strCustNum is set again.
    ''' </summary>
    Private mstrCustNum As String = objSettings.objSelOrder.strCustNum
    Public Property strCustNum() As String
        Get
            Return mstrCustNum
        End Get
        Set(ByVal value As String)
            mstrCustNum = value
        End Set
    End Property

    ''' <summary>
    ''' Also a snapshot taken at construction. The Qty lookups in LoadHistory and the order-line
    ''' edits use this value, while LoadHistoryV2 reads the order ID from objSettings directly, so
    ''' the two can differ after a change of selection.
    ''' </summary>
    Private mintOrderID As Integer = objSettings.objSelOrder.intOrderID
    Public Property intOrderID() As Integer
        Get
            Return mintOrderID
        End Get
        Set(ByVal value As Integer)
            mintOrderID = value
        End Set
    End Property

    Private mintCount As Integer = 0

    ''' <summary>
    ''' Remembers the arguments of the last filtered load. They are only written here, never read
    ''' back to re-run a query.
    ''' </summary>
    Private mintFilterBy As Integer = 0
    Private mstrFilterBy As String = ""
    Private mintFilterBy2 As Integer = 0
    Private mstrFilterBy2 As String = ""
    Private mstrSortBy As String = ""
    Private mblnSortDesc As Boolean = False

    ''' <summary>
    ''' Wraps each dot-separated part in double quotes and doubles any embedded quote, so the sort
    ''' text is treated as an identifier. For example, " H.MinQty " becomes "H"."MinQty", and Price
    ''' becomes "Price", which matches the alias of the same name.
    ''' </summary>
    Private Function QuoteSortColumn(ByVal pstrColumn As String) As String
        Dim strParts() As String = pstrColumn.Trim.Split("."c)
        For i As Integer = 0 To strParts.Length - 1
            strParts(i) = """" & strParts(i).Trim.Replace("""", """""") & """"
        Next
        Return String.Join(".", strParts)
    End Function

    ''' <summary>
    ''' Fills dt with the current customer's history for the order screen, with at most two ANDed
    ''' filters and a chosen sort order. The filter values are "code:name" strings, of which only
    ''' the code is used.
    ''' </summary>
    Public Function LoadHistory(ByVal pintFilterBy As Integer, ByVal pstrFilterBy As String, ByVal pintFilterBy2 As Integer, ByVal pstrFilterBy2 As String, ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As Boolean
        LoadHistory = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim tConn As SQLiteDataReader


        Try
            ResetDT()


            mintFilterBy = pintFilterBy
            mstrFilterBy = pstrFilterBy
            mintFilterBy2 = pintFilterBy2
            mstrFilterBy2 = pstrFilterBy2
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            Dim strValue As String = ""
            Try
                ' Keeps the text before the first colon: "12:Grocery" gives "12", and "12" stays
                ' "12". A Nothing argument throws on Split and is treated as no filter.
                strValue = pstrFilterBy.Split(":")(0)
            Catch ex As Exception
                strValue = ""

            End Try

            Dim strValue2 As String = ""
            Try
                strValue2 = pstrFilterBy2.Split(":")(0)
            Catch ex As Exception
                strValue2 = ""
            End Try

            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()

                Dim cmd = conn.CreateCommand

                strSQL = " SELECT H.CustNum as CustNum "
                ' Shows how many of the item the order already holds in the same unit. An order
                ' line with unit 0 matches when the history unit equals the item's standard
                ' selling unit. The scalar subquery uses the first matching line, and no match
                ' gives 0. intOrderID is an Integer, so only digits enter the SQL text.
                strSQL &= ", ifnull((Select L.qty from orderlines L where L.OrderID = " & intOrderID.ToString & " and L.ItemNum = H.ITEMNO and (L.Unit = H.unit or (L.unit =0 and H.unit = I.StdSell))),0) as Qty "
                ' Picks the unit-of-measure label that matches the history unit, 1 to 4, and falls
                ' back to the literal 'UM' for any other value.
                strSQL &= ", H.ITEMNO as ItemNo, (case H.UNIT when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'UM' end ) as UM "
                strSQL &= ", I.SSUQOH as SSUQOH, H.MINQTY as MinQty, h.MAXQTY as MaxQty, H.AVGQTY as AvgQty "
                ' Picks the customer's price for the history unit. The left join gives NULL when
                ' there is no Price row, and ifnull turns that into 0.
                strSQL &= ", ifnull((case H.UNIT when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end ),0) as Price "
                strSQL &= ", ifnull(P.U1Retail,0) as Retail "
                strSQL &= ", I.Item as Item, H.UNIT as Unit, I.StdSell as StdSell "
                strSQL &= " FROM CustHist H "
                ' The inner join drops history rows whose item does not exist in Items for the
                ' same warehouse.
                strSQL &= " Join Items I on (I.Whse = H.WHSE and I.ItemNum = H.ITEMNO) "
                strSQL &= " Left Join Price P on (P.CustNum = H.CUSTNUM and P.ItemNum = H.ITEMNO ) "
                strSQL &= " WHERE H.CustNum = @CustNum "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)

                ' A filter code from 1 to 5 adds a condition on the matching Items column. An
                ' unknown code with a non-empty value adds no condition, and the @Value bound
                ' below then goes unused.
                If strValue.Trim.Length > 0 Then
                    Select Case pintFilterBy
                        Case 1
                            'Category
                            strSQL &= " and I.CatNum = @Value "
                        Case 2
                            'Sub Category
                            strSQL &= " and I.SCNum = @Value "
                        Case 3
                            'Product Code
                            strSQL &= " and I.PCNum = @Value "
                        Case 5
                            'Brand
                            strSQL &= " and I.Brand = @Value "
                        Case 4
                            'Hot list
                            strSQL &= " and I.PHNum = @Value "
                        Case Else
                            'Load them all
                    End Select
                    cmd.Parameters.AddWithValue("@Value", strValue)
                End If

                ' ANDed with the first filter. For example, filter 1 = 1 with "12:X" and filter 2
                ' = 2 with "34:Y" keeps only rows with CatNum 12 and SCNum 34.
                If strValue2.Trim.Length > 0 Then
                    Select Case pintFilterBy2
                        Case 1
                            'Category
                            strSQL &= " and I.CatNum = @Value2 "
                        Case 2
                            'Sub Category
                            strSQL &= " and I.SCNum = @Value2 "
                        Case 3
                            'Product Code
                            strSQL &= " and I.PCNum = @Value2 "
                        Case 5
                            'Brand
                            strSQL &= " and I.Brand = @Value2 "
                        Case 4
                            'Hot list
                            strSQL &= " and I.PHNum = @Value2 "
                        Case Else
                            'Load them all
                    End Select
                    cmd.Parameters.AddWithValue("@Value2", strValue2)
                End If


                ' Item and ItemNo sort on the named column and then by H.Unit. Any other text is
                ' quoted as a column name, and a name that matches no column makes the query fail,
                ' so the function returns False.
                Select Case mstrSortBy
                    Case "Item"
                        strSQL &= " ORDER BY I.Item" & If(mblnSortDesc, " DESC", "") & ", H.Unit "
                    Case "ItemNo"
                        strSQL &= " ORDER BY H.ItemNo" & If(mblnSortDesc, " DESC", "") & ", H.Unit "
                    Case Else
                        strSQL &= " ORDER BY " & QuoteSortColumn(mstrSortBy)
                End Select

                ' This DESC applies to the last ORDER BY term: H.Unit in the Item and ItemNo
                ' cases, and the quoted column otherwise.
                If mblnSortDesc Then
                    strSQL &= " DESC "
                End If



                cmd.CommandText = strSQL

                tConn = cmd.ExecuteReader()
                mdt.Load(tConn)

                AddToLog(" Loaded: " & mdt.Rows.Count)

                cmd.Dispose()
                cmd = Nothing

            End Using

            LoadHistory = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHistory " & mstrError)
            LoadHistory = False
        End Try


    End Function

    ''' <summary>
    ''' Unfiltered form of LoadHistory. It leaves the stored filter fields untouched, and unlike the
    ''' filtered form, Price and Retail are not wrapped in ifnull, so items without a Price row come
    ''' back as DBNull.
    ''' </summary>
    Public Function LoadHistory(ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As Boolean
        LoadHistory = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim tConn As SQLiteDataReader
        Dim cmd As SQLiteCommand
        Try
            ResetDT()

            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()

                cmd = conn.CreateCommand

                strSQL = " SELECT H.CustNum as CustNum "
                ' Same lookup of the quantity already ordered as in the filtered overload, with
                ' the same unit-0 rule, defaulting to 0.
                strSQL &= ", ifnull((Select L.qty from orderlines L where L.OrderID = " & intOrderID.ToString & " and L.ItemNum = H.ITEMNO and (L.Unit = H.unit or (L.unit =0 and H.unit = I.StdSell))),0) as Qty "
                strSQL &= ", H.ITEMNO as ItemNo, (case H.UNIT when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'UM' end ) as UM "
                strSQL &= ", I.SSUQOH as SSUQOH, H.MINQTY as MinQty, h.MAXQTY as MaxQty, H.AVGQTY as AvgQty "
                strSQL &= ", (case H.UNIT when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end ) as Price "
                strSQL &= ", P.U1Retail as Retail "
                strSQL &= ", I.Item as Item, H.UNIT as Unit, I.StdSell as StdSell "
                strSQL &= " FROM CustHist H "
                strSQL &= " Join Items I on (I.Whse = H.WHSE and I.ItemNum = H.ITEMNO) "
                strSQL &= " Left Join Price P on (P.CustNum = H.CUSTNUM and P.ItemNum = H.ITEMNO ) "
                strSQL &= " WHERE H.CustNum = @CustNum "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)

                ' Same sort handling as the filtered overload, including where the trailing DESC
                ' falls.
                Select Case mstrSortBy
                    Case "Item"
                        strSQL &= " ORDER BY I.Item" & If(mblnSortDesc, " DESC", "") & ", H.Unit "
                    Case "ItemNo"
                        strSQL &= " ORDER BY H.ItemNo" & If(mblnSortDesc, " DESC", "") & ", H.Unit "
                    Case Else
                        strSQL &= " ORDER BY " & QuoteSortColumn(mstrSortBy)
                End Select

                If mblnSortDesc Then
                    strSQL &= " DESC "
                End If

                cmd.CommandText = strSQL
                tConn = cmd.ExecuteReader()
                mdt.Load(tConn)

                AddToLog(" Loaded: " & mdt.Rows.Count)

                cmd.Dispose()
                cmd = Nothing

            End Using

            LoadHistory = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHistory " & mstrError)
            LoadHistory = False
        End Try
    End Function


    ''' <summary>
    ''' Richer history view for the selected order's warehouse. It scales quantities by TotInv,
    ''' rounds prices, gives per-unit prices and quantities already ordered for units 1 to 4, and
    ''' passes most Items columns through. The filter and sort handling are the same as in
    ''' LoadHistory.
    ''' </summary>
    Public Function LoadHistoryV2(ByVal pintFilterBy As Integer, ByVal pstrFilterBy As String, ByVal pintFilterBy2 As Integer, ByVal pstrFilterBy2 As String, ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As Boolean
        LoadHistoryV2 = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim tConn As SQLiteDataReader


        Try
            ResetDT()


            mintFilterBy = pintFilterBy
            mstrFilterBy = pstrFilterBy
            mintFilterBy2 = pintFilterBy2
            mstrFilterBy2 = pstrFilterBy2
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            Dim strValue As String = ""
            Try
                strValue = pstrFilterBy.Split(":")(0)
            Catch ex As Exception
                strValue = ""

            End Try

            Dim strValue2 As String = ""
            Try
                strValue2 = pstrFilterBy2.Split(":")(0)
            Catch ex As Exception
                strValue2 = ""
            End Try

            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()

                Dim cmd = conn.CreateCommand

                strSQL = "Select H.CustNum as CustNum, I.Item, H.LastPurch "
                strSQL &= ", H.UNIT as Unit, (case H.UNIT when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'UM' end ) as UM "
                ' Multiplying by 13.0 forces real rather than integer division before rounding.
                ' For example, MINQTY 4 and TotInv 26 give round(4*26/13.0, 2) = 8.0.
                strSQL &= ", round(cast(H.MINQTY*H.TotInv/13.0 as double),2) as MinQty "
                strSQL &= ", round(cast(H.MaxQTY*H.TotInv/13.0 as double),2) as MaxQty "
                strSQL &= ", round(cast(H.AvgQTY*H.TotInv/13.0 as double),2) as AvgQty "
                ' Price for the history unit, rounded to two places, or 0 when there is no Price
                ' row or the unit is not 1 to 4.
                strSQL &= ", round(ifNull((case H.Unit when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0),2) as Price"
                ' Price for the item's standard selling unit, chosen independently of the history
                ' unit.
                strSQL &= ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice"
                ' A unit's price is shown only when the matching UnSS flag is 'Y'; otherwise it is
                ' 0. The same rule holds for units 2 to 4 below.
                strSQL &= ", ifNull(P.U1Retail,0) as Retail, I.RtlPak, ifNull((case I.U1SS when 'Y' then P.U1Price else 0 end),0) as U1Price "
                ' Sums every order line for this item in unit 1, plus unit-0 lines when StdSell is
                ' 1. For example, a unit-1 line of qty 2 and a unit-0 line of qty 3 with StdSell 1
                ' give 5. The order ID comes from objSettings, not from intOrderID.
                strSQL &= ", ifNull((Select sum(L1.qty) from orderlines L1 where L1.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L1.itemnum =I.itemnum and (L1.unit = 1 or (L1.unit =0 and I.StdSell=1)) ),0) as U1Qty "
                strSQL &= ", ifNull((case I.U2SS when 'Y' then P.U2Price else 0 end),0) as U2Price "
                strSQL &= ", ifNull((Select sum(L2.qty) from orderlines L2 where L2.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L2.itemnum =I.itemnum and (L2.unit = 2 or (L2.unit =0 and I.StdSell=2)) ),0) as U2Qty "
                strSQL &= ", ifNull((case I.U3SS when 'Y' then P.U3Price else 0 end),0) as U3Price "
                strSQL &= ", ifNull((Select sum(L3.qty) from orderlines L3 where L3.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L3.itemnum =I.itemnum and (L3.unit = 3 or (L3.unit =0 and I.StdSell=3)) ),0) as U3Qty "
                strSQL &= ", ifNull((case I.U4SS when 'Y' then P.U4Price else 0 end),0) as U4Price "
                strSQL &= ", ifNull((Select sum(L4.qty) from orderlines L4 where L4.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L4.itemnum =I.itemnum and (L4.unit = 4 or (L4.unit =0 and I.StdSell=4)) ),0) as U4Qty "
                strSQL &= ", I.Whse,I.ItemNum,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4"
                strSQL &= ", I.U4SS,I.QM4,I.UPC4,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand"
                strSQL &= ", I.PHNum"
                strSQL &= " FROM CustHist H "
                strSQL &= " Join Items I on (I.Whse = H.WHSE and I.ItemNum = H.ITEMNO) "
                strSQL &= " Left Join Price P on (P.CustNum = H.CUSTNUM and P.ItemNum = H.ITEMNO ) "
                strSQL &= " WHERE H.CustNum = @CustNum "
                ' Limits the result to the selected order's warehouse, so history rows from other
                ' warehouses are left out even for the same customer.
                strSQL &= " AND I.Whse = @Whse "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)
                cmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)

                If strValue.Trim.Length > 0 Then
                    Select Case pintFilterBy
                        Case 1
                            'Category
                            strSQL &= " and I.CatNum = @Value "
                        Case 2
                            'Sub Category
                            strSQL &= " and I.SCNum = @Value "
                        Case 3
                            'Product Code
                            strSQL &= " and I.PCNum = @Value "
                        Case 5
                            'Brand
                            strSQL &= " and I.Brand = @Value "
                        Case 4
                            'Hot list
                            strSQL &= " and I.PHNum = @Value "
                        Case Else
                            'Load them all
                    End Select
                    ' An unknown filter code adds no condition, but the value is still bound.
                    cmd.Parameters.AddWithValue("@Value", strValue)
                End If

                If strValue2.Trim.Length > 0 Then
                    Select Case pintFilterBy2
                        Case 1
                            'Category
                            strSQL &= " and I.CatNum = @Value2 "
                        Case 2
                            'Sub Category
                            strSQL &= " and I.SCNum = @Value2 "
                        Case 3
                            'Product Code
                            strSQL &= " and I.PCNum = @Value2 "
                        Case 5
                            'Brand
                            strSQL &= " and I.Brand = @Value2 "
                        Case 4
                            'Hot list
                            strSQL &= " and I.PHNum = @Value2 "
                        Case Else
                            'Load them all
                    End Select
                    cmd.Parameters.AddWithValue("@Value2", strValue2)
                End If


                ' The sort rules match LoadHistory. The Else branch quotes the text, so it must
                ' name a result column, for example AvgQty.
                Select Case mstrSortBy
                    Case "Item"
                        strSQL &= " ORDER BY I.Item" & If(mblnSortDesc, " DESC", "") & ", H.Unit "
                    Case "ItemNo"
                        strSQL &= " ORDER BY H.ItemNo" & If(mblnSortDesc, " DESC", "") & ", H.Unit "
                    Case Else
                        strSQL &= " ORDER BY " & QuoteSortColumn(mstrSortBy)
                End Select

                If mblnSortDesc Then
                    strSQL &= " DESC "
                End If


                cmd.CommandText = strSQL

                tConn = cmd.ExecuteReader()
                mdt.Load(tConn)

                AddToLog(" Loaded: " & mdt.Rows.Count)

                cmd.Dispose()
                cmd = Nothing

            End Using

            LoadHistoryV2 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHistory " & mstrError)
            LoadHistoryV2 = False
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered form of LoadHistoryV2, with the same columns, warehouse restriction and sort
    ''' handling. The stored filter fields are left as they were.
    ''' </summary>
    Public Function LoadHistoryV2(ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As Boolean
        LoadHistoryV2 = False  'Set the expected return value to False

        Dim strSQL As String = ""

        Dim tConn As SQLiteDataReader
        Dim cmd As SQLiteCommand

        Try
            ResetDT()


            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()

                cmd = conn.CreateCommand

                strSQL = "Select H.CustNum as CustNum, I.Item, H.LastPurch "
                strSQL &= ", H.UNIT as Unit, (case H.UNIT when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'UM' end ) as UM "
                strSQL &= ", round(cast(H.MINQTY*H.TotInv/13.0 as double),2) as MinQty "
                strSQL &= ", round(cast(H.MaxQTY*H.TotInv/13.0 as double),2) as MaxQty "
                strSQL &= ", round(cast(H.AvgQTY*H.TotInv/13.0 as double),2) as AvgQty "
                strSQL &= ", round(ifNull((case H.Unit when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0),2) as Price"
                strSQL &= ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice"
                strSQL &= ", ifNull(P.U1Retail,0) as Retail, I.RtlPak, ifNull((case I.U1SS when 'Y' then P.U1Price else 0 end),0) as U1Price "
                ' Quantity already ordered in unit 1, with unit-0 lines counted when StdSell is 1.
                ' The order ID is read from objSettings.
                strSQL &= ", ifNull((Select sum(L1.qty) from orderlines L1 where L1.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L1.itemnum =I.itemnum and (L1.unit = 1 or (L1.unit =0 and I.StdSell=1)) ),0) as U1Qty "
                strSQL &= ", ifNull((case I.U2SS when 'Y' then P.U2Price else 0 end),0) as U2Price "
                strSQL &= ", ifNull((Select sum(L2.qty) from orderlines L2 where L2.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L2.itemnum =I.itemnum and (L2.unit = 2 or (L2.unit =0 and I.StdSell=2)) ),0) as U2Qty "
                strSQL &= ", ifNull((case I.U3SS when 'Y' then P.U3Price else 0 end),0) as U3Price "
                strSQL &= ", ifNull((Select sum(L3.qty) from orderlines L3 where L3.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L3.itemnum =I.itemnum and (L3.unit = 3 or (L3.unit =0 and I.StdSell=3)) ),0) as U3Qty "
                strSQL &= ", ifNull((case I.U4SS when 'Y' then P.U4Price else 0 end),0) as U4Price "
                strSQL &= ", ifNull((Select sum(L4.qty) from orderlines L4 where L4.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L4.itemnum =I.itemnum and (L4.unit = 4 or (L4.unit =0 and I.StdSell=4)) ),0) as U4Qty "
                strSQL &= ", I.Whse,I.ItemNum,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4"
                strSQL &= ", I.U4SS,I.QM4,I.UPC4,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand"
                strSQL &= ", I.PHNum"
                strSQL &= " FROM CustHist H "
                strSQL &= " Join Items I on (I.Whse = H.WHSE and I.ItemNum = H.ITEMNO) "
                strSQL &= " Left Join Price P on (P.CustNum = H.CUSTNUM and P.ItemNum = H.ITEMNO ) "
                strSQL &= " WHERE H.CustNum = @CustNum "
                strSQL &= " AND I.Whse = @Whse "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)
                cmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)

                Select Case mstrSortBy
                    Case "Item"
                        strSQL &= " ORDER BY I.Item" & If(mblnSortDesc, " DESC", "") & ", H.Unit "
                    Case "ItemNo"
                        strSQL &= " ORDER BY H.ItemNo" & If(mblnSortDesc, " DESC", "") & ", H.Unit "
                    Case Else
                        strSQL &= " ORDER BY " & QuoteSortColumn(mstrSortBy)
                End Select

                If mblnSortDesc Then
                    strSQL &= " DESC "
                End If



                cmd.CommandText = strSQL

                tConn = cmd.ExecuteReader()
                mdt.Load(tConn)

                AddToLog(" Loaded: " & mdt.Rows.Count)

                cmd.Dispose()
                cmd = Nothing

            End Using

            LoadHistoryV2 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHistory " & mstrError)
            LoadHistoryV2 = False
        End Try
    End Function

    ''' <summary>
    ''' Appends a line to the current order, numbered one past the highest LineNum. It does not look
    ''' for an existing line with the same item and unit, and the update and delete calls match on
    ''' order, item and unit, so duplicate lines would all be changed or removed together.
    ''' </summary>
    Public Function InsertItemLine(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pintQty As Integer) As Boolean
        InsertItemLine = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim intResult As Integer = 0
        Dim intLineNum As Integer = 0

        Dim sConn As SQLiteCommand
        Try
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                sConn = conn.CreateCommand()

                'set new line num
                strSQL = "Select max(LineNum) from orderlines WHERE OrderID = " & intOrderID.ToString
                sConn.CommandText = strSQL
                ' For an order with no lines yet, max returns NULL. Converting that to Integer
                ' throws, so the catch starts numbering at 1.
                Try
                    intLineNum = sConn.ExecuteScalar
                    intLineNum = intLineNum + 1
                Catch ex As Exception
                    intLineNum = 1
                End Try

                strSQL = "INSERT INTO orderlines (OrderID,LineNum,ItemNum,Qty,Unit) Values (:ID,:LN,@ItemNum,':Q',@Unit) "
                strSQL = strSQL.Replace(":ID", intOrderID.ToString)
                strSQL = strSQL.Replace(":LN", intLineNum)
                sConn.Parameters.AddWithValue("@ItemNum", pstrItemNum)
                strSQL = strSQL.Replace(":Q", pintQty.ToString)

                sConn.Parameters.AddWithValue("@Unit", pstrUnit)


                'Run the insert command

                sConn.CommandText = strSQL
                intResult = sConn.ExecuteNonQuery
                sConn.Dispose()
                sConn = Nothing

            End Using

            InsertItemLine = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InsertItemLine " & mstrError)
            InsertItemLine = False
        End Try
    End Function

    ''' <summary>
    ''' Sets the quantity on every line of the current order that has this item and unit. It returns
    ''' True even when no line matched; the number of affected rows appears only in the log. Unit is
    ''' matched exactly, so lines stored with unit 0 are not changed by a call that passes the
    ''' standard selling unit.
    ''' </summary>
    Public Function UpdateItemLine(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pintQty As Integer) As Boolean
        UpdateItemLine = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim intResult As Integer = 0
        Dim intLineNum As Integer = 0

        Dim sConn As SQLiteCommand
        Try
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                sConn = conn.CreateCommand()

                ' Only the integer quantity and order ID are placed in the text; item and unit are
                ' bound as parameters.
                strSQL = "Update orderlines set qty = " & pintQty.ToString & " WHERE OrderID = " & intOrderID.ToString & " and ItemNum = @ItemNum and Unit = @Unit"
                sConn.Parameters.AddWithValue("@ItemNum", pstrItemNum)
                sConn.Parameters.AddWithValue("@Unit", pstrUnit)

                sConn.CommandText = strSQL
                intResult = sConn.ExecuteNonQuery

                AddToLog(" result: " & intResult)

                sConn.Dispose()
                sConn = Nothing

            End Using

            UpdateItemLine = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : UpdateItemLine " & mstrError)
            UpdateItemLine = False
        End Try
    End Function

    ''' <summary>
    ''' Removes every line of the current order with this item and unit. It returns True even if
    ''' nothing matched, and the count is logged. As with UpdateItemLine, a unit-0 line is matched
    ''' only when unit 0 is passed.
    ''' </summary>
    Public Function DeleteItemLine(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        DeleteItemLine = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim intResult As Integer = 0
        Dim intLineNum As Integer = 0

        Dim sConn As SQLiteCommand
        Try
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                sConn = conn.CreateCommand()

                strSQL = "Delete from orderlines WHERE OrderID = " & intOrderID.ToString & " and ItemNum = @ItemNum and Unit = @Unit"
                sConn.Parameters.AddWithValue("@ItemNum", pstrItemNum)
                sConn.Parameters.AddWithValue("@Unit", pstrUnit)

                sConn.CommandText = strSQL
                intResult = sConn.ExecuteNonQuery

                AddToLog(" result: " & intResult)

                sConn.Dispose()
                sConn = Nothing

            End Using

            DeleteItemLine = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteItemLine " & mstrError)
            DeleteItemLine = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the history rows, for all customers, whose item number is missing from Items. Items
    ''' is checked by item number only, so an item present in any warehouse keeps its rows. If
    ''' items.itemnum holds a NULL, NOT IN matches nothing and no rows are removed.
    ''' </summary>
    Public Function DeleteDiscontinuedItems() As Boolean
        DeleteDiscontinuedItems = False  'Set the expected return value to False

        Dim strSQL As String = ""
        Dim intResult As Integer = 0
        Dim intLineNum As Integer = 0

        Dim sConn As SQLiteCommand
        Try
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                sConn = conn.CreateCommand()
                strSQL = "delete from custhist where itemno in (select distinct itemNo from custhist where ITEMNO not in (select itemnum from items))"
                sConn.CommandText = strSQL
                ' The affected-row count is written to the log only. The function returns True
                ' whether or not any rows were removed.
                intResult = sConn.ExecuteNonQuery

                AddToLog(" result: " & intResult)

                sConn.Dispose()
                sConn = Nothing

            End Using

            DeleteDiscontinuedItems = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteDiscontinuedItems " & mstrError)
            DeleteDiscontinuedItems = False
        End Try
    End Function

End Class
