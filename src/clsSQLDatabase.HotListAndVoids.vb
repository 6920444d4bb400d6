' Rebuilds and fills the SQLite tables for hot lists and voids from CSV files, and reads their row
' counts back. ClearHotList and ClearVoids drop and recreate the tables. LoadHotListFromFile first
' imports the hot list file, then each HL*.CSV file in the office folder as item rows keyed by an
' ID taken from the file name, deleting each file it imports. The import routines reset and fill
' loaded and problem line counters held in class fields, and the count methods write into the same
' fields. Errors go into mstrError and AddToLog rather than being thrown, so callers get only a
' Boolean.
Imports System.Data.SQLite
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Partial Public Class clsSQLDatabase

#Region "HOTLIST"
    ''' <summary>
    ''' Each statement runs in its own Try so that a failed drop, such as on a first run when the
    ''' tables do not exist yet, is only logged and the creates still run. The result is True
    ''' whenever the connection opened, even if single statements failed. SQLite table names are not
    ''' case-sensitive, so HOTLISTS and HotLists name the same table.
    ''' </summary>
    Public Function ClearHotList() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Try
            Using cnn As SQLiteConnection = New SQLiteConnection(mstrConn)
                cnn.Open()
                Dim mycommand As SQLiteCommand = cnn.CreateCommand
                strSQL = "DROP TABLE HotLists "
                Try
                    mycommand.CommandText = strSQL
                    mycommand.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not drop table hotlists. " & mstrError)
                End Try
                strSQL = "DROP TABLE HotListItems "
                Try
                    mycommand.CommandText = strSQL
                    mycommand.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not drop table HotListItems. " & mstrError)
                End Try
                ' SQLite does not enforce varchar lengths, so longer IDs or names from the files
                ' are still stored in full.
                strSQL = "CREATE TABLE HOTLISTS (ID varchar(6) NOT NULL , HotList varchar(50) NOT NULL)"
                Try
                    mycommand.CommandText = strSQL
                    mycommand.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not create table hotlists. " & mstrError)
                End Try
                ' Only ID, Whse, ItemNo and Item are NOT NULL. The loader passes empty strings
                ' rather than NULL for blank CSV fields, so blank values in those columns are
                ' still accepted.
                strSQL = "CREATE TABLE HOTLISTITEMS (ID varchar(6) NOT NULL, " & _
                    "Whse varchar(6) NOT NULL, CatNo varchar(6) NULL, SCNO varchar(6) NULL, PCNO varchar(6) NULL, Brand varchar(15) NULL, PHNO varchar(6) NULL, " & _
                    "ItemNo varchar(6) NOT NULL, Item varchar(35) NOT NULL )"
                Try
                    mycommand.CommandText = strSQL
                    mycommand.ExecuteNonQuery()

                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not create table HOTLISTITEMS. " & mstrError)
                End Try

            End Using
            ' Reached even when some of the drop or create statements above failed and were only
            ' logged.
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : ClearHotlist " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Counts the rows in HotLists, logs the count and keeps it in intHotListLines.
    ''' </summary>
    Public Function LoadHotListCountFromDB() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Try
            Using cnn As SQLiteConnection = New SQLiteConnection(mstrConn)
                cnn.Open()
                Dim mycommand As SQLiteCommand = cnn.CreateCommand
                strSQL = "SELECT count(*) FROM HotLists "
                ' SELECT COUNT query 
                mycommand.CommandText = strSQL
                ' A count(*) query without GROUP BY returns exactly one row, so a single Read
                ' positions the reader on the count.
                Dim sdr As SQLiteDataReader = mycommand.ExecuteReader()
                sdr.Read()
                ' The count is written into the same field that InternalLoadHotListFromFile uses
                ' for the number of inserted rows, so whichever runs last decides what the field
                ' holds.
                mintHotListLines = CInt(sdr(0))
                AddToLog(" Hot Lists Loaded: " & CStr(mintHotListLines))
                mycommand.Dispose()
                mycommand = Nothing
            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHotListCountFromDB " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' The item files are imported only when the hot list file loaded. They are looked up in
    ''' objSettings.strDACOfficePath, not in the folder of pstrPathFile. The return value reflects
    ''' only the hot list file, so a failed item file leaves the result True.
    ''' </summary>
    Public Function LoadHotListFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Dim objDIR As DirectoryInfo
        Dim objFiles() As FileInfo
        Dim objFI As FileInfo
        Try
            'first the list
            blnReturn = InternalLoadHotListFromFile(pstrPathFile)
            If blnReturn = True Then
                'now the items
                objDIR = New DirectoryInfo(objSettings.strDACOfficePath)
                ' GetFiles does not guarantee any order. The item loader resets the item counters
                ' for every file, so after this loop they describe only the last file processed.
                objFiles = objDIR.GetFiles("HL*.CSV")
                For Each objFI In objFiles
                    If InternalLoadHotListItemsFromFile(objFI.FullName) Then
                        strSQL = strSQL & "Loaded: " & objFI.Name & vbNewLine
                        ' Only files that imported are deleted; a file whose load returned False
                        ' stays in the folder and is picked up again on the next run.
                        File.Delete(objFI.FullName)
                    Else
                        ' strSQL only collects a status line per file here; it is not used as SQL
                        ' in this method.
                        strSQL = strSQL & " ***:   " & objFI.Name & vbNewLine
                    End If
                Next
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHotListFromFile " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Reads the hot list CSV row by row and inserts each usable row into HotLists through its own
    ''' connection, with no transaction. Each insert therefore commits by itself, and rows inserted
    ''' before a failure stay in the table. It returns True once the file has been read to the end,
    ''' however many rows failed, so callers must check the problem counters for row-level failures.
    ''' </summary>
    Private Function InternalLoadHotListFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Dim reader As New TextFieldParser(pstrPathFile)
            Dim currentRow As String()
            Dim strSQLTemp As String = ""
            Dim strSQLCommand As String = ""
            Dim lintRecordsAffected As Integer = 0
            Dim strFieldWork As String = ""
            strSQLTemp = "INSERT INTO HotLists (ID, HotList) VALUES (:ID,:HL); "
            strSQLCommand = strSQLTemp
            ' Create a reader and read with a comma delimiter.
            reader.TextFieldType = FieldType.Delimited
            reader.SetDelimiters(",")
            'reset vars
            mstrProblemHotListLines = ""
            mintHotListLines = 0
            mintProblemHotListLines = 0
            Do While Not reader.EndOfData
                Try
                    currentRow = reader.ReadFields()
                    ' Rows with fewer than two fields are skipped without being counted as
                    ' problems; fields after the second are ignored.
                    If currentRow.Length < 2 Then
                        Continue Do
                    Else
                        ' A first field equal to ID marks the header row, which is skipped.
                        If currentRow(0) = "ID" Then
                            Continue Do
                        End If
                        Try
                            If currentRow IsNot Nothing Then
                                strSQLCommand = strSQLTemp
                                ' Only the name is cleaned; the ID goes in exactly as read. For
                                ' example, the row 12,O'Neil's List inserts ID 12 with the name
                                ' ONeils List.
                                strFieldWork = currentRow(1).Trim
                                strFieldWork = strFieldWork.Replace("'", "")
                                ' Commas can only appear inside a field that was quoted in the
                                ' file; they are removed here.
                                strFieldWork = strFieldWork.Replace(",", "")

                                Try
                                    Using cnn As SQLiteConnection = New SQLiteConnection(mstrConn)
                                        cnn.Open()
                                        Dim mycommand As SQLiteCommand = cnn.CreateCommand
                                        mycommand.CommandText = strSQLCommand
                                        mycommand.Parameters.AddWithValue(":ID", currentRow(0))
                                        mycommand.Parameters.AddWithValue(":HL", strFieldWork)
                                        lintRecordsAffected = mycommand.ExecuteNonQuery
                                        mintHotListLines += 1
                                        mycommand.Dispose()
                                        mycommand = Nothing
                                    End Using
                                Catch ex As Exception
                                    mstrError = ex.Message
                                    ' Only this exact message is rethrown. The new exception is
                                    ' caught by the enclosing Try, which records the row as a
                                    ' problem line, so the loop still goes on to the next row.
                                    If mstrError = "Database is not open" Then
                                        blnReturn = False
                                        Throw New Exception(mstrError)
                                    Else
                                        mintProblemHotListLines += 1
                                        ' The problem text uses the raw fields, not the cleaned
                                        ' name, in the form *** 12-O'Neil's List followed by a
                                        ' line break.
                                        mstrProblemHotListLines = mstrProblemHotListLines & "*** " & currentRow(0).ToString & "-" & currentRow(1).ToString & " " & vbNewLine
                                    End If
                                End Try

                            End If
                        Catch ex As Exception
                            mintProblemHotListLines += 1
                            mstrProblemHotListLines = mstrProblemHotListLines & "*** " & currentRow(0).ToString & "-" & currentRow(1).ToString & " " & vbNewLine
                        End Try
                    End If
                Catch ex As Exception
                    ' A row that TextFieldParser cannot parse lands here. It is skipped without
                    ' being added to the problem counters, and only its message is kept in
                    ' mstrError.
                    mstrError = ex.Message
                End Try
            Loop
            reader.Dispose()
            ' Set after the loop ends, so any False assigned inside the loop is overwritten.
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Does the same import as InternalLoadHotListFromFile but over one connection, one reused
    ''' command and one transaction. All rows become visible together on Commit, and the names are
    ''' inserted without trimming or character removal.
    ''' </summary>
    Private Function InternalLoadHotListFromFileSave(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Dim reader As New TextFieldParser(pstrPathFile)
            Dim currentRow As String()
            Dim strSQLTemp As String = ""
            Dim strSQLCommand As String = ""
            Dim lintRecordsAffected As Integer = 0
            Using cnn As SQLiteConnection = New SQLiteConnection(mstrConn)
                cnn.Open()
                Dim mycommand As SQLiteCommand = cnn.CreateCommand
                ' An exception that leaves the Using block before Commit disposes the transaction
                ' uncommitted, which rolls back every insert made so far.
                Dim mytransaction As SQLiteTransaction = cnn.BeginTransaction()
                Using (mytransaction)
                    strSQLTemp = "INSERT INTO HotLists (ID, HotList) VALUES (:ID,:HL); "
                    strSQLCommand = strSQLTemp
                    ' Create a reader and read with a comma delimiter.
                    reader.TextFieldType = FieldType.Delimited
                    reader.SetDelimiters(",")
                    'reset vars
                    mstrProblemHotListLines = ""
                    mintHotListLines = 0
                    mintProblemHotListLines = 0
                    Do While Not reader.EndOfData
                        Try
                            currentRow = reader.ReadFields()
                            If currentRow.Length < 2 Then
                                Continue Do
                            Else
                                If currentRow(0) = "ID" Then
                                    Continue Do
                                End If
                                Try
                                    If currentRow IsNot Nothing Then
                                        strSQLCommand = strSQLTemp
                                        mycommand.CommandText = strSQLCommand
                                        ' The same command object is reused for every row, so the
                                        ' previous row's parameters must be removed before the new
                                        ' ones are added.
                                        mycommand.Parameters.Clear()
                                        mycommand.Parameters.AddWithValue(":ID", currentRow(0))
                                        mycommand.Parameters.AddWithValue(":HL", currentRow(1))
                                        lintRecordsAffected = mycommand.ExecuteNonQuery
                                        mintHotListLines += 1
                                    End If
                                Catch ex As Exception
                                    mintProblemHotListLines += 1
                                    mstrProblemHotListLines = mstrProblemHotListLines & "*** " & currentRow(0).ToString & "-" & currentRow(1).ToString & " " & vbNewLine
                                End Try
                            End If
                        Catch ex As Exception
                            mstrError = ex.Message
                        End Try
                    Loop
                    mycommand.Dispose()
                    mycommand = Nothing
                    ' Reached after every row has been tried, because row errors are caught inside
                    ' the loop.
                    mytransaction.Commit()
                End Using
                mytransaction.Dispose()
                reader.Dispose()
            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Imports one HL item file into HotListItems, tagging every row with an ID derived from the
    ''' file name. Each insert again uses its own connection and commits by itself. Like the hot
    ''' list loader, it returns True once the file is read through.
    ''' </summary>
    Private Function InternalLoadHotListItemsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Dim reader As New TextFieldParser(pstrPathFile)
            Dim currentRow As String()
            Dim strSQLTemp As String = ""
            Dim strSQLCommand As String = ""
            Dim lintRecordsAffected As Integer = 0
            Dim strTableID As String = ""
            Dim strFieldWork As String = ""
            ' Derives the hot list ID from the path. With office path C:\DAC and file
            ' C:\DAC\HL000123.CSV, the steps give \HL000123.CSV, then 000123.CSV, then 000123. If
            ' the office path ended in a separator, the second Replace would find nothing and the
            ' ID would stay HL000123. Replace is case-sensitive, so a lower-case .csv extension
            ' would stay in the ID.
            strTableID = pstrPathFile.Replace(objSettings.strDACOfficePath, "")
            strTableID = strTableID.Replace(IO.Path.DirectorySeparatorChar & "HL", "")
            strTableID = strTableID.Replace(".CSV", "")
            strSQLTemp = "INSERT INTO HotListItems (ID, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item) VALUES (:ID,:W,:Cat,:SC,:PC,:B,:PH,:IN,:IM); "
            strSQLCommand = strSQLTemp
            ' Create a reader and read with a comma delimiter.
            reader.TextFieldType = FieldType.Delimited
            reader.SetDelimiters(",")
            'reset vars
            mstrProblemHotListItemLines = ""
            mintHotListItemLines = 0
            mintProblemHotListItemLines = 0
            Do While Not reader.EndOfData
                Try
                    currentRow = reader.ReadFields()
                    ' Rows need at least eight fields; extra fields are ignored. Shorter rows are
                    ' skipped without being counted as problems.
                    If currentRow.Length < 8 Then
                        Continue Do
                    Else
                        ' A first field equal to WHSE marks the header row.
                        If currentRow(0) = "WHSE" Then
                            Continue Do
                        End If
                        Try
                            If currentRow IsNot Nothing Then
                                strSQLCommand = strSQLTemp
                                ' Field order is warehouse, catalog, SC, PC, brand, PH, item
                                ' number, item name. Only the name is trimmed and loses
                                ' apostrophes; unlike hot list names, it keeps its commas.
                                strFieldWork = currentRow(7).Trim
                                strFieldWork = strFieldWork.Replace("'", "")

                                Try
                                    Using cnn As SQLiteConnection = New SQLiteConnection(mstrConn)
                                        cnn.Open()
                                        Dim mycommand As SQLiteCommand = cnn.CreateCommand
                                        mycommand.CommandText = strSQLCommand
                                        mycommand.Parameters.AddWithValue(":ID", strTableID)
                                        mycommand.Parameters.AddWithValue(":W", currentRow(0))
                                        mycommand.Parameters.AddWithValue(":Cat", currentRow(1))
                                        mycommand.Parameters.AddWithValue(":SC", currentRow(2))
                                        mycommand.Parameters.AddWithValue(":PC", currentRow(3))
                                        mycommand.Parameters.AddWithValue(":B", currentRow(4))
                                        mycommand.Parameters.AddWithValue(":PH", currentRow(5))
                                        mycommand.Parameters.AddWithValue(":IN", currentRow(6))
                                        mycommand.Parameters.AddWithValue(":IM", strFieldWork)
                                        lintRecordsAffected = mycommand.ExecuteNonQuery
                                        mintHotListItemLines += 1
                                        mycommand.Dispose()
                                        mycommand = Nothing
                                    End Using
                                Catch ex As Exception
                                    mstrError = ex.Message
                                    ' As in the hot list loader, the rethrown exception is caught
                                    ' by the enclosing Try and counted as a problem line, and the
                                    ' loop continues.
                                    If mstrError = "Database is not open" Then
                                        blnReturn = False
                                        Throw New Exception(mstrError)
                                    Else
                                        mintProblemHotListItemLines += 1
                                        ' Problem lines record the warehouse and the raw item
                                        ' name, for example *** W01-Bob's Widget.
                                        mstrProblemHotListItemLines = mstrProblemHotListItemLines & "*** " & currentRow(0).ToString & "-" & currentRow(7).ToString & " " & vbNewLine
                                    End If
                                End Try

                            End If
                        Catch ex As Exception
                            mintProblemHotListItemLines += 1
                            mstrProblemHotListItemLines = mstrProblemHotListItemLines & "*** " & currentRow(0).ToString & "-" & currentRow(7).ToString & " " & vbNewLine
                        End Try
                    End If
                Catch ex As Exception
                    ' Unparseable rows are skipped here without being counted.
                    mstrError = ex.Message
                End Try
            Loop
            reader.Dispose()
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Transaction-based form of the item import: one connection, one reused command and a single
    ''' Commit after the loop. The item name is inserted as read, without trimming.
    ''' </summary>
    Private Function InternalLoadHotListItemsFromFileSAVE(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Dim reader As New TextFieldParser(pstrPathFile)
            Dim currentRow As String()
            Dim strSQLTemp As String = ""
            Dim strSQLCommand As String = ""
            Dim lintRecordsAffected As Integer = 0
            Dim strTableID As String = ""
            strTableID = pstrPathFile.Replace(objSettings.strDACOfficePath, "")
            strTableID = strTableID.Replace(IO.Path.DirectorySeparatorChar & "HL", "")
            strTableID = strTableID.Replace(".CSV", "")
            Using cnn As SQLiteConnection = New SQLiteConnection(mstrConn)
                cnn.Open()
                Dim mycommand As SQLiteCommand = cnn.CreateCommand
                Dim mytransaction As SQLiteTransaction = cnn.BeginTransaction()
                Using (mytransaction)
                    strSQLTemp = "INSERT INTO HotListItems (ID, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item) VALUES (:ID,:W,:Cat,:SC,:PC,:B,:PH,:IN,:IM); "
                    strSQLCommand = strSQLTemp
                    ' Create a reader and read with a comma delimiter.
                    reader.TextFieldType = FieldType.Delimited
                    reader.SetDelimiters(",")
                    'reset vars
                    mstrProblemHotListItemLines = ""
                    mintHotListItemLines = 0
                    mintProblemHotListItemLines = 0
                    Do While Not reader.EndOfData
                        Try
                            currentRow = reader.ReadFields()
                            If currentRow.Length < 8 Then
                                Continue Do
                            Else
                                If currentRow(0) = "WHSE" Then
                                    Continue Do
                                End If
                                Try
                                    If currentRow IsNot Nothing Then
                                        strSQLCommand = strSQLTemp
                                        mycommand.CommandText = strSQLCommand
                                        ' The reused command must be cleared so that each row
                                        ' binds only its own nine parameters.
                                        mycommand.Parameters.Clear()
                                        mycommand.Parameters.AddWithValue(":ID", strTableID)
                                        mycommand.Parameters.AddWithValue(":W", currentRow(0))
                                        mycommand.Parameters.AddWithValue(":Cat", currentRow(1))
                                        mycommand.Parameters.AddWithValue(":SC", currentRow(2))
                                        mycommand.Parameters.AddWithValue(":PC", currentRow(3))
                                        mycommand.Parameters.AddWithValue(":B", currentRow(4))
                                        mycommand.Parameters.AddWithValue(":PH", currentRow(5))
                                        mycommand.Parameters.AddWithValue(":IN", currentRow(6))
                                        mycommand.Parameters.AddWithValue(":IM", currentRow(7))
                                        lintRecordsAffected = mycommand.ExecuteNonQuery
                                        mintHotListItemLines += 1
                                    End If
                                Catch ex As Exception
                                    mintProblemHotListItemLines += 1
                                    mstrProblemHotListItemLines = mstrProblemHotListItemLines & "*** " & currentRow(0).ToString & "-" & currentRow(7).ToString & " " & vbNewLine
                                End Try
                            End If
                        Catch ex As Exception
                            mstrError = ex.Message
                        End Try
                    Loop
                    mycommand.Dispose()
                    mycommand = Nothing
                    mytransaction.Commit()
                End Using
                mytransaction.Dispose()
                reader.Dispose()
            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
        End Try
        Return blnReturn
    End Function
#End Region

    ''' <summary>
    ''' Exposes mintVoidsLines, which LoadVoidsCountFromDB sets to the Voids row count.
    ''' </summary>
    Public ReadOnly Property intVoidsLines() As Integer
        Get
            Try
                Return mintVoidsLines
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Exposes mintProblemVoidsLines; on an error it resets the field to zero and returns that
    ''' value.
    ''' </summary>
    Public ReadOnly Property intProblemVoidsLines() As Integer
        Get
            Try
                Return mintProblemVoidsLines
            Catch ex As Exception
                mstrError = ex.Message
                mintProblemVoidsLines = 0
                Return mintProblemVoidsLines
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Drops and recreates Voids, each statement in its own Try so that a missing table on the
    ''' first run does not stop the create. All 15 columns are NOT NULL, so every insert must supply
    ''' each column, though an empty string satisfies the constraint. It returns True whenever the
    ''' connection opened.
    ''' </summary>
    Public Function ClearVoids() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Try
            Using cnn As SQLiteConnection = New SQLiteConnection(mstrConn)
                cnn.Open()
                Dim mycommand As SQLiteCommand = cnn.CreateCommand
                strSQL = "DROP TABLE Voids "
                Try
                    mycommand.CommandText = strSQL
                    mycommand.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not drop table voids. " & mstrError)
                End Try
                strSQL = "CREATE TABLE Voids (MFG varchar(40) NOT NULL, ProgramName varchar(60) NOT NULL, ProgramNum varchar(10) NOT NULL," & _
                    " Qualification varchar(60) NOT NULL, Product varchar(40) NOT NULL, UPC varchar(15) NOT NULL, SKU varchar(6) NOT NULL," & _
                    " ChainID varchar(6) NOT NULL, StoreID varchar(6) NOT NULL, StoreName varchar(40) NOT NULL, Address varchar(40) NOT NULL," & _
                    " City varchar(20) NOT NULL, State varchar(2) NOT NULL, Zip varchar(12) NOT NULL, Rep varchar(30) NOT NULL)"
                Try
                    mycommand.CommandText = strSQL
                    mycommand.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not create table voids. " & mstrError)
                End Try

            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : ClearHotlist " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' If the Voids table does not exist, the query throws; the method then logs the error and
    ''' returns False, leaving mintVoidsLines unchanged.
    ''' </summary>
    Public Function LoadVoidsCountFromDB() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Try
            Using cnn As SQLiteConnection = New SQLiteConnection(mstrConn)
                cnn.Open()
                Dim mycommand As SQLiteCommand = cnn.CreateCommand
                strSQL = "SELECT count(*) FROM Voids "
                ' SELECT COUNT query 
                mycommand.CommandText = strSQL
                Dim sdr As SQLiteDataReader = mycommand.ExecuteReader()
                sdr.Read()
                ' The count(*) value is converted to Integer and kept in mintVoidsLines for the
                ' intVoidsLines property.
                mintVoidsLines = CInt(sdr(0))
                AddToLog(" Voids Loaded: " & CStr(mintVoidsLines))
                mycommand.Dispose()
                mycommand = Nothing
            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadVoidsCountFromDB " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Passes the file straight to InternalLoadVoidsFromFile. Unlike the hot list import, there is
    ''' no second set of files and no file deletion here; the Catch only handles exceptions that
    ''' escape the inner loader.
    ''' </summary>
    Public Function LoadVoidsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Try
            blnReturn = InternalLoadVoidsFromFile(pstrPathFile)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadVoidsFromFile " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

End Class
