' Loads fixed-width scan and customer text files and a comma-delimited price file into SQLite
' tables, rebuilds the CUSTS and Price tables, builds indexes, and keeps an in-memory customer
' DataTable. Each file loader opens its own connection from mstrConn, runs every insert inside one
' transaction, and tallies good and problem lines in module counters plus a text list of the keys
' that failed. The public wrappers call an internal loader and, for customers, then create the
' index. The target table must exist before a load; ClearCustomers and ClearPrices provide that by
' dropping and recreating it. Errors are stored in mstrError and mostly written through AddToLog
' rather than thrown.
Imports System.Data.SQLite
Imports System.IO

Partial Public Class clsSQLDatabase
    ''' <summary>
    ''' Loads one SCANS row per non-blank fixed-width line, using the widths in
    ''' strSDTColumnLength(0) to (5), all inside one transaction. A row that fails to insert is
    ''' counted as a problem and skipped; False comes back only when the file or the connection
    ''' cannot be opened.
    ''' </summary>
    Private Function InternalLoadScansFromFile(ByVal pstrPathFile As String) As Boolean
        Dim rc As Boolean = False
        Dim intLineBeg As Integer
        Dim intCount As Integer
        Dim intColumnLen As Integer
        Dim strColumn As String
        Dim strLine As String
        Dim strSQLFields As String
        Dim strSQL As String
        Dim strItemNum As String
        Dim strUPC As String
        Dim tr As StreamReader = Nothing

        Try
            strSQLFields = ""
            strSQL = ""
            intCount = 0
            strLine = ""
            intLineBeg = 0
            strColumn = ""
            intColumnLen = 0
            strUPC = ""
            strItemNum = ""

            ' Only the counters are reset per call, so mintScanLines and mintProblemScanLines
            ' describe just this file; mstrProblemScanLines is appended to.
            mintScanLines = 0
            mintProblemScanLines = 0

            'open the file
            tr = File.OpenText(pstrPathFile)
            ' The file is opened before the connection, so a missing file throws straight to the
            ' outer Catch and the function returns False without touching the database.
            Using cnScans As New SQLiteConnection(mstrConn)
                cnScans.Open()
                Dim cmdScans As SQLiteCommand = cnScans.CreateCommand
                ' All inserts share this transaction. If an exception escapes the loop, Commit is
                ' skipped and disposing the transaction at the end of the Using rolls back every
                ' row from this file.
                Dim trnScans As SQLiteTransaction = cnScans.BeginTransaction
                Using trnScans
                    'create the insert staements we'll use for all lines
                    strSQLFields = "INSERT INTO SCANS (UPC, ItemNum, Unit, EffDt, SeqNo, Status) " & _
                    "VALUES (':UPC',':IN',':UN',':ED',':SN',':ST'); "
                    ' The template holds quoted placeholders; each line starts again from
                    ' strSQLFields and the placeholders are replaced by text, so every value is
                    ' stored as a quoted string literal.
                    strSQL = strSQLFields
                    Try
                        'read all the lines in the file
                        Do While tr.Peek <> -1
                            ' reset line begining position
                            intLineBeg = 0

                            'make sure we are to use this line
                            strLine = tr.ReadLine
                            ' Lines that are empty or only whitespace are skipped without being
                            ' counted as either good or problem lines.
                            If strLine.Trim.Length <> 0 Then
                                'fill the values statement with the cols from this line
                                strSQL = strSQLFields
                                strUPC = ""
                                ' Columns sit back to back: each starts where the previous one
                                ' ended. With widths 14, 6 and 2, column 0 is read at 0 for 14,
                                ' column 1 at 14 for 6, and column 2 at 20 for 2. Columns with no
                                ' matching Case below are read but not used.
                                For intColumn As Integer = 0 To enumSDTColumns.inteColCount - 1
                                    If 0 < intColumn Then
                                        Try
                                            ' intColumnLen still holds the previous column's width
                                            ' at this point, so adding it first moves the start to
                                            ' this column before the new width is read.
                                            intLineBeg += intColumnLen
                                            intColumnLen = Val(strSDTColumnLength(intColumn))
                                            ' Substring throws when the line ends before start
                                            ' plus width. The Catch then substitutes a "?"
                                            ' right-aligned to the column width, so a short line
                                            ' still inserts, with "?" in its trailing fields.
                                            strColumn = strLine.Substring(intLineBeg, intColumnLen)
                                            strColumn = strColumn.PadLeft(intColumnLen)
                                        Catch ex As Exception
                                            strColumn = "?"
                                            ' For a width of 6 the placeholder becomes five spaces
                                            ' followed by "?"; the later Trim reduces it to "?".
                                            strColumn = strColumn.PadLeft(intColumnLen)
                                        End Try
                                    Else
                                        Try
                                            ' Column 0 decides whether the line is used at all. A
                                            ' blank UPC field skips the line, like a blank line
                                            ' does.
                                            intColumnLen = Val(strSDTColumnLength(intColumn))
                                            strColumn = strLine.Substring(intLineBeg, intColumnLen)
                                            strColumn = strColumn.PadLeft(intColumnLen)

                                            'make sure we are to use this line
                                            If strColumn.Trim.Length = 0 Then Continue Do
                                        Catch ex As Exception
                                            ' A line too short to hold column 0 ends reading of
                                            ' the whole file, not just this line; rows already
                                            ' inserted are still committed below.
                                            Exit Do
                                        End Try
                                    End If

                                    ' replace characters for sql query statement
                                    strColumn = strColumn.Replace(",", ".")
                                    ' Commas and apostrophes become periods, so an apostrophe in
                                    ' the data cannot end the quoted literal in the template.
                                    strColumn = strColumn.Replace("'", ".")

                                    ' add value to proper spot in the field values
                                    Select Case intColumn
                                        Case 0
                                            ' The UPC goes in untrimmed, keeping any spaces inside
                                            ' its fixed-width field, while every other column is
                                            ' trimmed before replacement.
                                            strUPC = strColumn
                                            strSQL = strSQL.Replace(":UPC", strColumn)
                                        Case 1
                                            ' Kept separately so that a failed insert can be
                                            ' reported as UPC-ItemNum in the problem list.
                                            strItemNum = strColumn.Trim
                                            strSQL = strSQL.Replace(":IN", strColumn.Trim)
                                        Case 2
                                            strSQL = strSQL.Replace(":UN", strColumn.Trim)
                                        Case 3
                                            strSQL = strSQL.Replace(":ED", strColumn.Trim)
                                        Case 4
                                            strSQL = strSQL.Replace(":SN", strColumn.Trim)
                                        Case 5
                                            strSQL = strSQL.Replace(":ST", strColumn.Trim)
                                    End Select
                                Next

                                Try
                                    cmdScans.CommandText = strSQL
                                    ' A failing insert is counted and recorded, then the loop
                                    ' moves on to the next line, so one bad row does not stop the
                                    ' file or roll back the others.
                                    intCount = cmdScans.ExecuteNonQuery
                                    mintScanLines += 1
                                Catch ex As Exception
                                    mstrError = ex.Message
                                    mintProblemScanLines += 1
                                    mstrProblemScanLines &= "*** " & strUPC & "-" & strItemNum & " " & vbCrLf
                                End Try
                            End If
                        Loop

                        ' Reached only when the read loop ends normally or through Exit Do. The
                        ' Catch below records the message but leaves the transaction uncommitted.
                        trnScans.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                    End Try
                End Using
                ' Called after the Using has already disposed the transaction; the command is
                ' disposed here while the connection is still open.
                trnScans.Dispose()
                cmdScans.Dispose()
                cmdScans = Nothing
            End Using
            ' The reader is closed only after the connection is released. A failure while closing
            ' it is only recorded and does not change the True result.
            Try
                tr.Close()
                tr.Dispose()
                tr = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            rc = True
        Catch ex As Exception
            mstrError = ex.Message
            ' On failure the reader is disposed here because the normal close above was not
            ' reached.
            If tr IsNot Nothing Then tr.Dispose()
            rc = False
            AddToLog("*** " & mstrError)
        End Try
        Return rc
    End Function
    ''' <summary>
    ''' Adds an ascending index on SCANS.UPC through a fresh connection. If the statement fails, for
    ''' example because the index already exists, the message is stored in mstrError and logged.
    ''' </summary>
    Public Function CreateScanIndexes() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                strSQL = "CREATE INDEX [IDX_SCANS_UPC] ON [SCANS] ( [UPC] ASC )"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                cmd = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create upc idex :" & mstrError)
            blnOK = False
        End Try

        blnOK = True
        Return blnOK
    End Function
    ''' <summary>
    ''' The getter creates an empty DataTable on first use, so callers get a table rather than
    ''' Nothing. Assigning Nothing is allowed, and the next Get replaces it with a new empty table.
    ''' </summary>
    Public Property dtCusts() As DataTable
        Get
            If mdtCusts Is Nothing Then
                mdtCusts = New DataTable
            End If
            Return mdtCusts
        End Get
        Set(ByVal value As DataTable)
            mdtCusts = value
        End Set
    End Property
    ''' <summary>
    ''' Reads through dtCusts, so it returns 0 for a table that was never loaded; any exception also
    ''' yields 0 and sets mstrError.
    ''' </summary>
    Public ReadOnly Property intCustCount() As Integer
        Get
            Try
                Return dtCusts.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Replaces the customer table with a fresh one whose columns are named from strCDTSQLColumn,
    ''' then fills it with the rows returned by pstrSQL. On failure mdtCusts stays as the new,
    ''' possibly partly filled table, and False is returned.
    ''' </summary>
    Public Function LoadCustomersFromDB(ByVal pstrSQL As String) As Boolean
        Dim blnOK As Boolean = False

        Try
            'release the table
            If Not mdtCusts Is Nothing Then
                mdtCusts = Nothing
            End If
            'create the table
            mdtCusts = New DataTable
            'setup the columns
            For i As Integer = 0 To enumCDTSQLColumns.inteColCount - 1
                ' The columns are added untyped, so they are created as String columns before the
                ' reader's data is loaded into them.
                mdtCusts.Columns.Add(strCDTSQLColumn(i))
            Next
            'load the data from the db
            Using cnData As New SQLiteConnection(mstrConn)
                cnData.Open()
                Dim cmd As SQLiteCommand = cnData.CreateCommand
                Dim drData As SQLiteDataReader
                cmd.CommandText = pstrSQL
                drData = cmd.ExecuteReader
                ' DataTable.Load matches reader columns to the prepared columns by name and adds
                ' any result columns that are not already present.
                mdtCusts.Load(drData)
                AddToLog(" Customers Loaded: " & mdtCusts.Rows.Count)
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            blnOK = False
        End Try
        Return blnOK
    End Function
    ''' <summary>
    ''' Builds and fills the table the same way LoadCustomersFromDB does; only the log text differs,
    ''' so the row count comes from whatever pstrSQL selects.
    ''' </summary>
    Public Function LoadCustomerFromDB(ByVal pstrSQL As String) As Boolean
        Dim blnOK As Boolean = False

        Try
            'release the table
            If Not mdtCusts Is Nothing Then
                mdtCusts = Nothing
            End If
            'create the table
            mdtCusts = New DataTable
            'setup the columns
            For i As Integer = 0 To enumCDTSQLColumns.inteColCount - 1
                mdtCusts.Columns.Add(strCDTSQLColumn(i))
            Next
            'load the data from the db
            Using cnData As New SQLiteConnection(mstrConn)
                cnData.Open()
                Dim cmd As SQLiteCommand = cnData.CreateCommand
                Dim drData As SQLiteDataReader
                cmd.CommandText = pstrSQL
                drData = cmd.ExecuteReader
                mdtCusts.Load(drData)
                AddToLog(" Customer Loaded: " & mdtCusts.Rows.Count)
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            blnOK = False
        End Try
        Return blnOK
    End Function
    ''' <summary>
    ''' Runs three independent steps: reset the in-memory table, drop CUSTS, then recreate it. Each
    ''' step has its own Try, so later steps still run when an earlier one fails.
    ''' </summary>
    Public Function ClearCustomers() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            'release the local data table
            If Not mdtCusts Is Nothing Then
                mdtCusts = Nothing
            End If
            mdtCusts = New DataTable
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear local data table :" & mstrError)
            blnOK = False
        End Try
        'clear the remote data table
        Try
            'handle the Customer section
            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                ' On a first run there is no CUSTS table, so the DROP fails; the failure is logged
                ' and the CREATE still runs.
                strSQL = "DROP Table CUSTS "
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                cmd = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
            blnOK = False
        End Try
        ' create the customer table
        Try
            'handle the Customer section
            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                'CustNum primary key 
                strSQL = "CREATE TABLE CUSTS " & _
                    "(Num VARCHAR(6) PRIMARY KEY  NOT NULL  UNIQUE , " & _
                    "Customer VARCHAR(35) NOT NULL, " & _
                    "Address Varchar(30), " & _
                    "City Varchar(30), " & _
                    "State Varchar(2), " & _
                    "Branch Varchar(6), " & _
                    "Slsrep Varchar(6)); "
                ' Num is the primary key, so a second line with the same customer number fails its
                ' insert and is counted as a problem line by InternalLoadCustsFromFile.
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                ' blnOK becomes True only here, after the CREATE succeeds, so the return value
                ' reports whether the new table was created.
                blnOK = True
                cmd.Dispose()
                cmd = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
            blnOK = False
        End Try

        Return blnOK
    End Function
    ''' <summary>
    ''' The index is built only when the file load returned True, and the result then comes from the
    ''' index step.
    ''' </summary>
    Public Function LoadCustomersFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False

        Try
            blnOK = InternalLoadCustsFromFile(pstrPathFile)
            If blnOK = True Then
                ' need to create a few indexes before we can use the data
                blnOK = CreateCustomerIndexes()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            blnOK = False
        End Try
        Return blnOK
    End Function
    ''' <summary>
    ''' Reads the customer file line by line. Only lines whose first fixed-width column is exactly
    ''' "CU" are used, they are filtered by the settings mode, and the survivors are inserted into
    ''' CUSTS in one transaction.
    ''' </summary>
    Private Function InternalLoadCustsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim rc As Boolean = False
        Dim intLineBeg As Integer
        Dim intCount As Integer
        Dim intColumnLen As Integer
        Dim strColumn As String
        Dim strLine As String
        Dim strSQLFields As String
        Dim strSQL As String
        Dim strCustNum As String
        Dim strCustName As String
        Dim tr As StreamReader = Nothing

        Try
            strSQLFields = ""
            strSQL = ""
            intCount = 0
            strLine = ""
            intLineBeg = 0
            strColumn = ""
            intColumnLen = 0
            strCustNum = ""
            strCustName = ""

            ' Only the counters are reset per call; mstrProblemCustLines keeps growing across
            ' calls.
            mintCustLines = 0
            mintProblemCustLines = 0

            'open the file
            tr = File.OpenText(pstrPathFile)
            Using cnCusts As New SQLiteConnection(mstrConn)
                cnCusts.Open()
                Dim cmdCusts As SQLiteCommand = cnCusts.CreateCommand
                Dim trnCusts As SQLiteTransaction = cnCusts.BeginTransaction
                Using trnCusts
                    'create the insert staements we'll use for all lines
                    strSQLFields = "INSERT INTO CUSTS (Num, Customer, Address, City, State, Branch, Slsrep) " & _
                    "VALUES (':CN',':CM',':CA',':CC',':CS',':CB',':SR'); "
                    strSQL = strSQLFields
                    Try
                        'read all the lines in the file
                        Do While tr.Peek <> -1
                            ' reset line begining position
                            intLineBeg = 0

                            ' Unlike the scan loader, blank lines are not skipped separately. A
                            ' blank line fails the "CU" test, or is too short for column 0, and is
                            ' skipped either way.
                            strLine = tr.ReadLine

                            'fill the values statement with the cols from this line
                            strSQL = strSQLFields
                            strCustNum = ""
                            strCustName = ""
                            ' Column 0 is a record marker that is checked but not stored; columns
                            ' 1 to 7 fill the seven placeholders in order. Positions accumulate as
                            ' in the scan loader, with widths taken from strCDTColumnLength.
                            For intColumn As Integer = 0 To enumCDTColumns.inteColCount - 1
                                If 0 < intColumn Then
                                    Try
                                        intLineBeg += intColumnLen
                                        intColumnLen = Val(strCDTColumnLength(intColumn))
                                        strColumn = strLine.Substring(intLineBeg, intColumnLen)
                                        strColumn = strColumn.PadLeft(intColumnLen)
                                    Catch ex As Exception
                                        strColumn = "?"
                                        strColumn = strColumn.PadLeft(intColumnLen)
                                    End Try

                                    ' replace characters for sql query statement
                                    strColumn = strColumn.Replace(",", ".")
                                    strColumn = strColumn.Replace("'", ".")

                                    ' add value to proper spot in the field values
                                    Select Case intColumn
                                        Case 1
                                            ' The customer number is kept untrimmed, spaces and
                                            ' all, because the mode filter below compares it in
                                            ' this raw fixed-width form.
                                            strCustNum = strColumn
                                            strSQL = strSQL.Replace(":CN", strColumn)
                                        Case 2
                                            strCustName = strColumn.Trim
                                            strSQL = strSQL.Replace(":CM", strColumn.Trim)
                                        Case 3
                                            strSQL = strSQL.Replace(":CA", strColumn.Trim)
                                        Case 4
                                            strSQL = strSQL.Replace(":CC", strColumn.Trim)
                                        Case 5
                                            strSQL = strSQL.Replace(":CS", strColumn.Trim)
                                        Case 6
                                            strSQL = strSQL.Replace(":CB", strColumn.Trim)
                                        Case 7
                                            strSQL = strSQL.Replace(":SR", strColumn.Trim)
                                    End Select
                                Else
                                    Try
                                        ' Column 0 is read first, so a line is rejected before any
                                        ' of its other columns are parsed.
                                        intColumnLen = Val(strCDTColumnLength(intColumn))
                                        strColumn = strLine.Substring(intLineBeg, intColumnLen)
                                        strColumn = strColumn.PadLeft(intColumnLen)

                                        'make sure we are to use this line
                                        If strColumn <> "CU" Then Continue Do
                                    Catch ex As Exception
                                        ' A line too short for column 0 skips only that line,
                                        ' where the scan loader would stop reading the whole file.
                                        Continue Do
                                    End Try
                                End If
                            Next

                            ' The filter runs after the insert text is built but before it runs.
                            ' Lines that are filtered out are not counted, and modes with no Case
                            ' here keep every line.
                            Select Case objSettings.intModeIndex
                                Case clsLANTAZOSettings.enumMode.inteSalesman
                                    ' KEEP ALL
                                Case clsLANTAZOSettings.enumMode.inteCustomer
                                    'only keep specific
                                    If strCustNum <> objSettings.strCustNo Then Continue Do
                                ' IndexOf is a substring search, so a line is kept when its
                                ' customer number appears anywhere inside strCorpCustNos.
                                Case clsLANTAZOSettings.enumMode.inteCorporate
                                    'only keep corp custs
                                    If objSettings.strCorpCustNos.IndexOf(strCustNum) < 0 Then Continue Do
                            End Select

                            'create customer and add to table
                            Try
                                cmdCusts.CommandText = strSQL
                                intCount = cmdCusts.ExecuteNonQuery
                                mintCustLines += 1
                                ' In customer mode only lines matching strCustNo reach this point.
                                ' After the first one is inserted, the Files row for CUSTS.DAT
                                ' gets Lines = 1 and reading stops, so at most one customer is
                                ' stored.
                                If objSettings.intModeIndex = clsLANTAZOSettings.enumMode.inteCustomer Then
                                    'set the lines value for later uploading
                                    cmdCusts.CommandText = "Update Files Set Lines = 1 where Filename = 'CUSTS.DAT'"
                                    intCount = cmdCusts.ExecuteNonQuery
                                    ' Exit Do leaves the read loop, and the rows are committed.
                                    Exit Do
                                End If
                            Catch ex As Exception
                                mstrError = ex.Message
                                ' The problem entry shows the raw customer number and the trimmed
                                ' name, joined by a hyphen.
                                mintProblemCustLines += 1
                                mstrProblemCustLines &= "*** " & strCustNum & "-" & strCustName & " " & vbCrLf
                            End Try
                        Loop

                        ' Skipped when an exception escapes the loop, so the Using then rolls back
                        ' all customers inserted from this file.
                        trnCusts.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                    End Try
                End Using
                trnCusts.Dispose()
                cmdCusts.Dispose()
                cmdCusts = Nothing
            End Using
            Try
                tr.Close()
                tr.Dispose()
                tr = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            rc = True
        Catch ex As Exception
            mstrError = ex.Message
            If tr IsNot Nothing Then tr.Dispose()
            rc = False
            AddToLog("*** " & mstrError)
        End Try
        Return rc
    End Function
    ''' <summary>
    ''' Builds a two-column index ordered by Slsrep and then Customer, which lets SQLite serve
    ''' queries that filter on Slsrep and sort by Customer. Failures are logged and stored in
    ''' mstrError.
    ''' </summary>
    Public Function CreateCustomerIndexes() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                strSQL = "CREATE INDEX [IDX_CUSTS_Slsrep_Customer] ON [CUSTS] ( "
                strSQL &= " [Slsrep]  ASC, "
                strSQL &= " [Customer]  ASC "
                strSQL &= " )"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                cmd = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create sr-custnum idex :" & mstrError)
            blnOK = False
        End Try

        blnOK = True
        Return blnOK
    End Function
    ''' <summary>
    ''' Holds the count set either by a file load through InternalLoadPricesFromFile or by
    ''' LoadPriceCountFromDB from the table's count(*).
    ''' </summary>
    Public ReadOnly Property intPriceLines() As Integer
        Get
            Try
                Return mintPriceLines
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property
    Public ReadOnly Property intProblemPriceLines() As Integer
        Get
            Try
                Return mintProblemPriceLines
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Drops and recreates Price on one connection. A failed drop or create is only logged, so
    ''' False comes back only when the connection itself cannot be opened or used.
    ''' </summary>
    Public Function ClearPrices() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            'handle the Price section
            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                'drop the existing table
                strSQL = "DROP TABLE Price "
                ' The DROP has its own Try so that a missing table, as on a first run, does not
                ' stop the CREATE.
                Try
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not drop table price. " & mstrError)
                End Try
                'now create the new table
                strSQL = "CREATE TABLE " & _
                "PRICE (CustNum VARCHAR(6) NOT NULL, " & _
                "ItemNum VARCHAR(6) NOT NULL , " & _
                "SSU NUMERIC default 0 not null, " & _
                "U1Price NUMERIC default 0.00 not null, " & _
                "U2Price NUMERIC default 0.00 not null, " & _
                "U3Price NUMERIC default 0.00 not null, " & _
                "U4Price NUMERIC default 0.00 not null, " & _
                "U1Retail NUMERIC default 0.00 not null, " & _
                "primary key (CustNum, ItemNum) )"
                ' The primary key is the (CustNum, ItemNum) pair, so a repeated pair in the price
                ' file fails its insert and becomes a problem line. The numeric columns default to
                ' 0 when no value is supplied.
                Try
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not create table price. " & mstrError)
                End Try
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : ClearPrices " & mstrError)
            blnOK = False
        End Try
        Return blnOK
    End Function
    ''' <summary>
    ''' Sets mintPriceLines from the Price row count without reading the file, so intPriceLines can
    ''' report the stored prices.
    ''' </summary>
    Public Function LoadPriceCountFromDB() As Boolean
        Dim blnOk As Boolean = False
        Dim strSQL As String = ""

        Try
            Using cnData As New SQLiteConnection(mstrConn)
                cnData.Open()
                Dim cmd As SQLiteCommand = cnData.CreateCommand
                Dim drData As SQLiteDataReader

                strSQL = "SELECT count(*) FROM Price "
                cmd.CommandText = strSQL
                drData = cmd.ExecuteReader
                drData.Read()
                ' count(*) comes back as a 64-bit value, and the implicit conversion stores it in
                ' the Integer counter.
                mintPriceLines = drData(0)
                AddToLog(" Customers Loaded: " & mintPriceLines)
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnOk = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadPrices " & mstrError)
            blnOk = False
        End Try
        Return blnOk
    End Function
    ''' <summary>
    ''' Wraps the internal loader so that any exception it does not handle itself is logged and
    ''' turned into False.
    ''' </summary>
    Public Function LoadPricesFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False

        Try
            blnOK = InternalLoadPricesFromFile(pstrPathFile)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadPrices " & mstrError)
            blnOK = False
        End Try
        Return blnOK
    End Function
    ''' <summary>
    ''' Reads the price file as comma-separated fields with TextFieldParser, so quoted fields
    ''' containing commas stay whole. Each row of at least eight fields is inserted into Price with
    ''' bound parameters inside one transaction.
    ''' </summary>
    Private Function InternalLoadPricesFromFile(ByVal pstrPathFile As String) As Boolean
        Dim rc As Boolean = False
        Dim intCount As Integer
        Dim fpPrices As FileIO.TextFieldParser = Nothing
        Dim strSQLFields As String
        Dim strSQLValues As String
        Dim arrFields() As String

        Try
            'open the file
            fpPrices = New FileIO.TextFieldParser(pstrPathFile)

            'set some variables
            strSQLFields = ""
            strSQLValues = ""
            intCount = 0

            Using cn As New SQLiteConnection(mstrConn)
                'handle the Price section
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                Dim trn As SQLiteTransaction
                trn = cn.BeginTransaction

                Using trn
                    ' Named parameters carry the values, so commas and apostrophes in the data are
                    ' stored unchanged, unlike the placeholder replacement used for scans and
                    ' customers.
                    strSQLFields = "INSERT INTO Price (CustNum, ItemNum, SSU, U1Price, U2Price, U3Price, U4Price, U1Retail) " & _
                    "VALUES (@CN,@IN,@SSU,@U1P,@U2P,@U3P,@U4P,@U1R); "
                    strSQLValues = strSQLFields

                    fpPrices.TextFieldType = FileIO.FieldType.Delimited
                    fpPrices.SetDelimiters(",")
                    ' Unlike the scan and customer loaders, this loader also resets the problem
                    ' list, so it lists only failures from this file.
                    mstrProblemPriceLines = ""
                    mintPriceLines = 0
                    mintProblemPriceLines = 0

                    While Not fpPrices.EndOfData
                        Try
                            arrFields = fpPrices.ReadFields
                            ' Rows with fewer than eight fields are skipped without being counted,
                            ' and fields after the eighth are ignored.
                            If arrFields.Length < 8 Then Continue While
                        Catch ex As Exception
                            ' A line that TextFieldParser cannot parse is skipped; only its
                            ' message is kept in mstrError.
                            mstrError = ex.Message
                            Continue While
                        End Try
                        Try
                            If Not arrFields Is Nothing Then
                                ' start the insert statement
                                strSQLValues = strSQLFields

                                ' build the fields
                                'CustNum, ItemNum, SSU, U1Price, U2Price, U3Price, U4Price, U1Retail) 
                                cmd.Parameters.Clear()
                                ' The parameters are cleared and added again for every row, so no
                                ' value can carry over from the previous row. All values are bound
                                ' as text, and the NUMERIC columns apply SQLite type affinity to
                                ' them.
                                cmd.Parameters.AddWithValue("@CN", arrFields(0))
                                cmd.Parameters.AddWithValue("@IN", arrFields(1))
                                cmd.Parameters.AddWithValue("@SSU", arrFields(2))
                                ' A blank price is stored as 0. Any other value goes through
                                ' FormatSELTAVONumber with 2 and True as given.
                                If arrFields(3).Trim = "" Then
                                    cmd.Parameters.AddWithValue("@U1P", "0")
                                Else
                                    cmd.Parameters.AddWithValue("@U1P", FormatSELTAVONumber(arrFields(3), 2, True))
                                End If
                                If arrFields(4).Trim = "" Then
                                    cmd.Parameters.AddWithValue("@U2P", "0")
                                Else
                                    cmd.Parameters.AddWithValue("@U2P", FormatSELTAVONumber(arrFields(4), 2, True))
                                End If
                                If arrFields(5).Trim = "" Then
                                    cmd.Parameters.AddWithValue("@U3P", "0")
                                Else
                                    cmd.Parameters.AddWithValue("@U3P", FormatSELTAVONumber(arrFields(5), 2, True))
                                End If
                                If arrFields(6).Trim = "" Then
                                    cmd.Parameters.AddWithValue("@U4P", "0")
                                Else
                                    cmd.Parameters.AddWithValue("@U4P", FormatSELTAVONumber(arrFields(6), 2, True))
                                End If
                                If arrFields(7).Trim = "" Then
                                    cmd.Parameters.AddWithValue("@U1R", "0")
                                Else
                                    cmd.Parameters.AddWithValue("@U1R", FormatSELTAVONumber(arrFields(7), 2, True))
                                End If

                                ' create price and add to table
                                cmd.CommandText = strSQLValues
                                ' A failing insert, such as a repeated CustNum and ItemNum pair,
                                ' throws into the Catch below and does not stop the loop.
                                intCount = cmd.ExecuteNonQuery
                                mintPriceLines += 1
                            End If
                        Catch ex As Exception
                            ' The problem entry is keyed by the first two fields, which are always
                            ' present because shorter rows were skipped earlier.
                            mintProblemPriceLines += 1
                            mstrProblemPriceLines &= "*** " & arrFields(0).ToString & "-" & arrFields(1).ToString & " " & vbCrLf
                        End Try
                    End While
                    ' The command is disposed before Commit. Both happen only when the read loop
                    ' finishes; an exception thrown earlier leaves the Using without a commit, and
                    ' the transaction is rolled back.
                    cmd.Dispose()
                    cmd = Nothing
                    trn.Commit()
                End Using
                trn.Dispose()
                ' The parser is disposed inside the connection block on success; the outer Catch
                ' disposes it when something failed earlier.
                fpPrices.Dispose()
            End Using
            rc = True
        Catch ex As Exception
            mstrError = ex.Message
            If fpPrices IsNot Nothing Then fpPrices.Dispose()
            rc = False
            AddToLog("*** " & mstrError)
        End Try
        Return rc
    End Function
    ''' <summary>
    ''' Returns mintHotListLines as stored; no method here changes it.
    ''' </summary>
    Public ReadOnly Property intHotListLines() As Integer
        Get
            Try
                Return mintHotListLines
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns mintProblemHotListLines; if reading it throws, the counter is set to 0 and that
    ''' value is returned.
    ''' </summary>
    Public ReadOnly Property intProblemHotListLines() As Integer
        Get
            Try
                Return mintProblemHotListLines
            Catch ex As Exception
                mstrError = ex.Message
                mintProblemHotListLines = 0
                Return mintProblemHotListLines
            End Try
        End Get
    End Property
End Class
