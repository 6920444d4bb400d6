' Handles the SQLite side of two data sets: order rows, which are read into a cached DataTable,
' and the FILES table, which records the name, creation date, last-write date and line count of
' each data file found on disk. A void import parses a comma-delimited file into the Voids table.
' Loaders replace the cached mdtOrders or mdtFiles, and the accessors read from that cache. The
' FILES table has a unique primary key on Filename, so a row must be cleared with ClearFiles or
' ClearFile before InternalLoadFileInfo inserts it again. Errors are stored in mstrError and
' logged, and most public methods report them only through a False result.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.FileIO

Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Reads a comma-delimited voids file and inserts one Voids row per data line. Counts and
    ''' problem-line text go into mintVoidsLines, mintProblemVoidsLines and mstrProblemVoidsLines.
    ''' Returns True once the loop finishes, even if some lines failed. Returns False only when
    ''' opening the file or the connection, or the commit, throws.
    ''' </summary>
    Private Function InternalLoadVoidsFromFile(ByVal pstrPathFile As String) As Boolean

        Dim strSql As String
        Dim strSQL2 As String
        Try

            Using objFile2 As New FileIO.TextFieldParser(pstrPathFile)

            Dim intRet As Integer
            Dim SKU As Integer

            Using sqlConn As New SQLite.SQLiteConnection(mstrConn)
                sqlConn.Open()

                Dim sqlComm As SQLiteCommand = sqlConn.CreateCommand

                ' Every insert runs inside this one transaction. An exception that leaves the
                ' Using block before Commit disposes the transaction uncommitted, so none of that
                ' run's rows are kept.
                Dim trans As SQLiteTransaction = sqlConn.BeginTransaction()

                Using trans

                    ' Fifteen named parameters map, by position, to fields 0 through 14 of each
                    ' parsed row.
                    strSql = "INSERT INTO Voids (Mfg, ProgramName, ProgramNum, Qualification, Product, UPC, SKU, ChainID, StoreID, StoreName, Address, City, State, Zip, Rep) VALUES (@MFG,@PNM,@PNU,@Q,@PRO,@U,@SKU,@CHN,@SID,@SNM,@ADD,@CTY,@ST,@Z,@REP); "
                    strSQL2 = strSql

                    objFile2.TextFieldType = FieldType.Delimited
                    objFile2.SetDelimiters(",")

                    ' The counters are reset here, so they describe only the current file.
                    mstrProblemVoidsLines = ""
                    mintVoidsLines = 0
                    mintProblemVoidsLines = 0

                    While Not objFile2.EndOfData

                        Try
                            Dim currentRow As String() = objFile2.ReadFields()

                            ' Lines with fewer than two fields, such as blank lines, are skipped
                            ' and are not counted as loaded or as problem lines.
                            If currentRow.Length < 2 Then
                                Continue While
                            End If

                            ' A row whose first field is exactly "MFG" is treated as the header
                            ' row and skipped. The match is case-sensitive.
                            If currentRow(0) = "MFG" Then Continue While

                            Try

                                If currentRow IsNot Nothing Then

                                    strSql = strSQL2

                                    sqlComm.Parameters.Clear()
                                    sqlComm.Parameters.AddWithValue("@MFG", currentRow(0))
                                    sqlComm.Parameters.AddWithValue("@PNM", currentRow(1))
                                    sqlComm.Parameters.AddWithValue("@PNU", currentRow(2))
                                    sqlComm.Parameters.AddWithValue("@Q", currentRow(3))
                                    sqlComm.Parameters.AddWithValue("@PRO", currentRow(4))
                                    sqlComm.Parameters.AddWithValue("@U", currentRow(5))
                                    ' With Option Strict Off, the SKU text is converted to Integer
                                    ' here. Non-numeric text throws and is counted as a problem
                                    ' line. A row with fewer than 15 fields also throws, on the
                                    ' first missing index.
                                    SKU = currentRow(6)
                                    ' Padding to six digits gives stored SKUs a fixed width, for
                                    ' example "123" becomes 123 and then "000123". Longer values
                                    ' are not truncated.
                                    sqlComm.Parameters.AddWithValue("@SKU", SKU.ToString.PadLeft(6, "0"))
                                    sqlComm.Parameters.AddWithValue("@CHN", currentRow(7))
                                    sqlComm.Parameters.AddWithValue("@SID", currentRow(8))
                                    sqlComm.Parameters.AddWithValue("@SNM", currentRow(9))
                                    sqlComm.Parameters.AddWithValue("@ADD", currentRow(10))
                                    sqlComm.Parameters.AddWithValue("@CTY", currentRow(11))
                                    sqlComm.Parameters.AddWithValue("@ST", currentRow(12))
                                    sqlComm.Parameters.AddWithValue("@Z", currentRow(13))
                                    sqlComm.Parameters.AddWithValue("@REP", currentRow(14))

                                    sqlComm.CommandText = strSql

                                    intRet = sqlComm.ExecuteNonQuery()
                                    ' Counts only rows that were actually inserted.
                                    mintVoidsLines += 1

                                End If

                            Catch ex As Exception
                                ' Records a failed row as "*** <field0>-<field1> " plus a line
                                ' break, then continues with the next line.
                                mintProblemVoidsLines += 1
                                mstrProblemVoidsLines &= "*** " & currentRow(0).ToString & "-" & currentRow(1).ToString & " " & vbCrLf
                                Continue While
                            End Try

                        Catch ex As Exception
                            ' Errors outside the per-row insert, such as a line the parser cannot
                            ' read, only overwrite mstrError, and the loop goes on.
                            mstrError = ex.Message

                        End Try
                    End While

                    sqlComm.Dispose()
                    sqlComm = Nothing

                    ' All inserts from the loop are committed together once the whole file has
                    ' been read.
                    trans.Commit()

                End Using
                trans.Dispose()

                objFile2.Dispose()

            End Using
            End Using
            Return True
        Catch ex As Exception
            ' Reached for failures that stop the whole import, such as an unreadable file or a
            ' failed connection or commit.
            mstrError = ex.Message
            Dim blnReturn As Boolean = False
            AddToLog("*** " & mstrError)
            Return blnReturn

        End Try

    End Function


    ''' <summary>
    ''' Exposes the held reader field as it is. Nothing in this file assigns it.
    ''' </summary>
    Public ReadOnly Property objOrders() As SQLiteDataReader
        Get
            Return mobjOrders

        End Get

    End Property

    Public Property dtOrders() As DataTable
        Get

            ' Creates an empty table on first access, so callers never receive Nothing from this
            ' property.
            If mdtOrders Is Nothing Then mdtOrders = New DataTable
            Return mdtOrders


        End Get
        Set(ByVal Value As DataTable)
            mdtOrders = Value
        End Set
    End Property

    Public ReadOnly Property intOrderCount() As Integer
        Get
            Try
                ' Going through dtOrders means the count is 0 before any load, rather than an
                ' exception.
                Return dtOrders.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try


        End Get
    End Property

    ''' <summary>
    ''' Loads the whole COGrid result set into the cached orders table, replacing its previous
    ''' contents.
    ''' </summary>
    Public Function LoadCurrentOrdersFromDB() As Boolean
        Dim strSQL As String = "Select * from COGrid"
        Dim blnReturn As Boolean = False
        Try

            blnReturn = InternalLoadOrdersFromDB(strSQL)

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadOrders " & mstrError)
            Return False
        End Try

        Return blnReturn

    End Function
    ''' <summary>
    ''' Fills a DataSet from the given SQL and keeps its first table as mdtOrders. Column names and
    ''' types come from the query result.
    ''' </summary>
    Private Function InternalLoadOrdersFromDB(ByVal pstrSQL As String) As Boolean

        Dim strError As String = ""
        Dim blnReturn As Boolean = False
        Try

            Using sqlConn As New SQLiteConnection(mstrConn)
                sqlConn.Open()

                Dim sqlComm As SQLiteCommand = sqlConn.CreateCommand
                Dim sqlData As DataSet = New DataSet
                Dim sqlDA As SQLiteDataAdapter


                sqlDA = New SQLiteDataAdapter(pstrSQL, sqlConn)
                sqlDA.Fill(sqlData)

                ' Tables(0) is the first result set. If the query produced no table, this throws
                ' and the method returns False.
                mdtOrders = sqlData.Tables(0)

                sqlComm.Dispose()
                sqlComm = Nothing

            End Using

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadOrders " & mstrError)
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Rebuilds mdtOrders with a fixed column layout and loads the rows whose OrderID matches the
    ''' given value. The log line reports how many rows were loaded, and zero rows still returns
    ''' True.
    ''' </summary>
    Public Function LoadOrderFromDB(ByVal pstrOrderID As String) As Boolean
        Dim blnReturn As Boolean = False
        Try

            If Not mdtOrders Is Nothing Then mdtOrders = Nothing

            mdtOrders = New DataTable
            Dim objDR As SQLiteDataReader


            ' The columns are added first, in the order given by strODTSQLColumn, and are String
            ' typed. DataTable.Load then fills reader columns into matching names and appends any
            ' columns that are not already present.
            For i As Integer = 0 To enumODTSQLColumns.inteColCount - 1
                mdtOrders.Columns.Add(strODTSQLColumn(i))
            Next

            Using sqlConn As New SQLiteConnection(mstrConn)
                sqlConn.Open()

                Dim sqlComm As SQLiteCommand = sqlConn.CreateCommand
                sqlComm.CommandText = "SELECT * FROM ORDERS WHERE OrderID = @OrderID"
                sqlComm.Parameters.AddWithValue("@OrderID", pstrOrderID)

                objDR = sqlComm.ExecuteReader()
                mdtOrders.Load(objDR)
                AddToLog(" Order Loaded: " & mdtOrders.Rows.Count)

                sqlComm.Dispose()
                sqlComm = Nothing

            End Using

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadOrders " & mstrError)
            Return False
        End Try


    End Function


    Public Property dtFiles() As DataTable
        Get

            ' Lazy creation means the getter returns an empty table until LoadFilesFromDB fills
            ' it.
            If mdtFiles Is Nothing Then mdtFiles = New DataTable
            Return mdtFiles


        End Get
        Set(ByVal Value As DataTable)
            mdtFiles = Value
        End Set
    End Property

    Public ReadOnly Property intFileCount() As Integer
        Get
            Try
                ' This reads the field directly. When mdtFiles is Nothing, the exception is caught
                ' and 0 is returned.
                Return mdtFiles.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try


        End Get
    End Property
    ''' <summary>
    ''' Drops and recreates the FILES table, emptying every file record. It also resets the cached
    ''' mdtFiles, so objFile finds nothing until LoadFilesFromDB runs again.
    ''' </summary>
    Public Function ClearFiles() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Try

            If Not mdtFiles Is Nothing Then mdtFiles = Nothing

            mdtFiles = New DataTable

            Using sqlConn As New SQLiteConnection(mstrConn)
                sqlConn.Open()

                Dim sqlComm As SQLiteCommand = sqlConn.CreateCommand
                strSQL = "DROP TABLE FILES "
                ' The drop has its own Try block. If it fails, for example because the table does
                ' not exist yet, the CREATE still runs.
                Try
                    sqlComm.CommandText = strSQL
                    sqlComm.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog("*** " & mstrError)
                End Try

                ' Filename is the primary key, so only one row per filename can exist, and a
                ' second insert of the same name fails. Lines defaults to 0.
                strSQL = "CREATE TABLE [FILES] ([Filename] varchar(10)  UNIQUE NOT NULL PRIMARY KEY,[Created] date  NOT NULL,[Modified] date  NOT NULL,[Lines] integer DEFAULT '0' NOT NULL)"
                Try
                    sqlComm.CommandText = strSQL
                    sqlComm.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog("*** " & mstrError)
                End Try
                ' Returns True even when the drop or create failed inside its own Try block. Those
                ' failures show up only in mstrError and the log.
                sqlComm.Dispose()

            End Using

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : ClearFiles " & mstrError)
            Return False

        End Try


    End Function
    ''' <summary>
    ''' Replaces the cached mdtFiles with every FILES row, sorted by Filename. This cache is what
    ''' the default objFile property searches.
    ''' </summary>
    Public Function LoadFilesFromDB() As Boolean
        Dim blnReturn As Boolean = False
        Dim objDR As SQLiteDataReader
        Dim strSQL As String = ""

        Try

            If Not mdtFiles Is Nothing Then mdtFiles = Nothing

            mdtFiles = New DataTable
            ' The four columns are added up front as String columns, so the created and modified
            ' values stay as their stored date text.
            mdtFiles.Columns.Add("Filename")
            mdtFiles.Columns.Add("Created")
            mdtFiles.Columns.Add("Modified")
            mdtFiles.Columns.Add("Lines")

            Using sqlConn As New SQLiteConnection(mstrConn)
                sqlConn.Open()

                Dim sqlComm As SQLiteCommand = sqlConn.CreateCommand
                strSQL = "SELECT * FROM FILES ORDER BY Filename "
                sqlComm.CommandText = strSQL

                objDR = sqlComm.ExecuteReader()
                sqlComm.Dispose()
                sqlComm = Nothing
                mdtFiles.Load(objDR)
            End Using

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadFilesFromDB " & mstrError)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Rebuilds the FILES table from scratch, then records each configured data file that exists on
    ''' disk. A missing file only writes a "needs to be downloaded" log entry and does not stop the
    ''' rest.
    ''' </summary>
    Public Function LoadFileInfo() As Boolean
        Dim blnReturn As Boolean = False
        Dim strError As String = ""

        Try
            If Not ClearFiles() Then
                AddToLog("Could not clear files table")
            End If

            If Not InternalLoadFileInfo(objSettings.strItemPathFile, objSettings.strItemFile) Then
                AddToLog("Item file needs to be downloaded")
            End If
            If Not InternalLoadFileInfo(objSettings.strClassPathFile, objSettings.strClassFile) Then
                AddToLog("Class file needs to be downloaded")
            End If
            If Not InternalLoadFileInfo(objSettings.strScanPathFile, objSettings.strScanFile) Then
                AddToLog("Scan file needs to be downloaded")
            End If
            If Not InternalLoadFileInfo(objSettings.strCustomerPathFile, objSettings.strCustFile) Then
                AddToLog("Customer file needs to be downloaded")
            End If
            ' The price files are recorded only when pricing is shown. The alternate price file is
            ' also skipped when strAltSRNos is blank or only spaces.
            If objSettings.blnShowPricing Then
                If Not InternalLoadFileInfo(objSettings.strPricePathFile, objSettings.strPriceFilename) Then
                    AddToLog("Price file needs to be downloaded")
                End If
                If Not objSettings.strAltSRNos.Trim = "" Then
                    If Not InternalLoadFileInfo(objSettings.strAltPricePathFile, objSettings.strAltPriceFilename) Then
                        AddToLog("Alt Price file needs to be downloaded")
                    End If

                End If

            End If
            ' Returns True even when some or all files were missing. Callers must check the FILES
            ' rows, or IsFileCurrent, to know which files were recorded.
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InternalLoadFileInfo " & mstrError)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Looks up a file by exact Filename in the cached mdtFiles, not in the database. When there is
    ''' no match, or Fill returns False, an empty clsSELTAVOFile is returned rather than Nothing. Each
    ''' call creates a new object.
    ''' </summary>
    Default Public ReadOnly Property objFile(ByVal pstrFilename As String) As clsSELTAVOFile
        Get

            If Not mobjFile Is Nothing Then mobjFile = Nothing

            mobjFile = New clsSELTAVOFile

            Try
                For i As Integer = 0 To mdtFiles.Rows.Count - 1
                    If pstrFilename = mdtFiles.Rows(i)("Filename") Then
                        If mobjFile.Fill(mdtFiles.Rows(i)) Then
                            Return mobjFile
                        End If

                    End If
                Next

                Return mobjFile


            Catch ex As Exception
                mstrError = ex.Message
                ' Reached when mdtFiles is Nothing, or when a row has no usable Filename value.
                ' The error is stored and a fresh empty object is returned.
                Return New clsSELTAVOFile

            End Try

        End Get

    End Property

    ''' <summary>
    ''' Reports blnIsCurrent of the cached entry for this filename. With no match, it reports the
    ''' value from an empty clsSELTAVOFile.
    ''' </summary>
    Public Function IsFileCurrent(ByVal pstrFilename As String) As Boolean
        ' Starts as True, so an exception during the lookup makes the file count as current.
        Dim blnReturn As Boolean = True

        Try
            With objFile(pstrFilename)
                blnReturn = .blnIsCurrent
            End With

        Catch ex As Exception
            mstrError = ex.Message

        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' Removes the FILES row for one filename and discards the cached mdtFiles. This clears the way
    ''' for a fresh insert of that name.
    ''' </summary>
    Public Function ClearFile(ByVal pstrFilename As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Try

            If Not mdtFiles Is Nothing Then mdtFiles = Nothing

            mdtFiles = New DataTable

            Using sqlConn As New SQLiteConnection(mstrConn)
                sqlConn.Open()

                Dim sqlComm As SQLiteCommand = sqlConn.CreateCommand
                ' The DELETE is parameterized. A name with no row deletes nothing and still
                ' returns True.
                strSQL = "DELETE FROM FILES Where Filename = @Filename "
                Try
                    sqlComm.CommandText = strSQL
                    sqlComm.Parameters.AddWithValue("@Filename", pstrFilename)
                    sqlComm.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog("*** " & mstrError)
                End Try

                sqlComm.Dispose()

            End Using

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : ClearFile " & pstrFilename & ":" & mstrError)
            Return False

        End Try


    End Function


    ''' <summary>
    ''' Deletes a data file from disk after it has been recorded. Returns True only when the delete
    ''' succeeds.
    ''' </summary>
    Public Function DeleteFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False

        Try
            ' If KeepFiles.txt exists in strDACPath, every deletion is refused, whichever file is
            ' asked for.
            If IO.File.Exists(objSettings.strDACPath & IO.Path.DirectorySeparatorChar & "KeepFiles.txt") Then
                AddToLog("This file should not be deleted: " & pstrPathFile)
                Return False
            End If
            If Not IO.File.Exists(pstrPathFile) Then
                AddToLog("File doesn't exist, can't delete: " & pstrPathFile)
                Return False
            Else
                Try
                    IO.File.Delete(pstrPathFile)
                    Return True
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog("Can't delete: " & pstrPathFile & ":" & mstrError)
                    Return False
                End Try

            End If


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteFile " & pstrPathFile & ":" & mstrError)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Refreshes the FILES row for one named file and, in most cases, deletes that file from disk
    ''' once its info has been recorded.
    ''' </summary>
    Public Function UpdateFileInfo(ByVal pstrFilename As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim strError As String = ""

        Try

            ' ClearFile runs before the name is matched. A name that falls to Case Else still has
            ' any FILES row for it deleted.
            If Not ClearFile(pstrFilename) Then
                AddToLog("Could not clear files table")
            End If
            ' Case values are settings, compared in order, and the first match wins. If two
            ' settings hold the same filename, only the earlier Case runs.
            Select Case pstrFilename
                Case objSettings.strItemFile
                    If Not InternalLoadFileInfo(objSettings.strItemPathFile, objSettings.strItemFile) Then
                        AddToLog("Item file needs to be downloaded")
                    Else
                        If Not DeleteFile(objSettings.strItemPathFile) Then
                            AddToLog("Could not delete file")
                        End If
                    End If
                Case objSettings.strCustFile
                    If Not InternalLoadFileInfo(objSettings.strCustomerPathFile, objSettings.strCustFile) Then
                        AddToLog("Customer file needs to be downloaded")
                    Else
                        If Not DeleteFile(objSettings.strCustomerPathFile) Then
                            AddToLog("Could not delete file")
                        End If
                    End If
                Case objSettings.strClassFile
                    If Not InternalLoadFileInfo(objSettings.strClassPathFile, objSettings.strClassFile) Then
                        AddToLog("Class file needs to be downloaded")
                    Else
                        If Not DeleteFile(objSettings.strClassPathFile) Then
                            AddToLog("Could not delete file")
                        End If
                    End If
                Case objSettings.strScanFile
                    If Not InternalLoadFileInfo(objSettings.strScanPathFile, objSettings.strScanFile) Then
                        AddToLog("Scan file needs to be downloaded")
                    Else
                        If Not DeleteFile(objSettings.strScanPathFile) Then
                            AddToLog("Could not delete file")
                        End If
                    End If
                ' When pricing is off, the price file is neither recorded nor deleted. Its FILES
                ' row stays cleared.
                Case objSettings.strPriceFilename
                    If objSettings.blnShowPricing Then
                        If Not InternalLoadFileInfo(objSettings.strPricePathFile, objSettings.strPriceFilename) Then
                            AddToLog("Price file needs to be downloaded")
                        Else
                            If Not DeleteFile(objSettings.strPricePathFile) Then
                                AddToLog("Could not delete file")
                            End If
                        End If
                    End If
                Case objSettings.strAltPriceFilename
                    If objSettings.blnShowPricing Then
                        If Not objSettings.strAltSRNos.Trim = "" Then
                            If Not InternalLoadFileInfo(objSettings.strAltPricePathFile, objSettings.strAltPriceFilename) Then
                                AddToLog("Alt Price file needs to be downloaded")
                            Else
                                If Not DeleteFile(objSettings.strAltPricePathFile) Then
                                    AddToLog("Could not delete file")
                                End If
                            End If
                        End If

                    End If


                ' Unlike the other branches, the OG file is only recorded and never deleted from
                ' disk.
                Case objSettings.strDOOGFilename
                    If objSettings.blnDACOffice Then
                        If Not InternalLoadFileInfo(objSettings.strDOOGPathFile, objSettings.strDOOGFilename) Then
                            AddToLog("OG file needs to be downloaded")
                        End If
                    End If

                ' This branch, and the two DAC office branches after it, act only when
                ' blnDACOffice is set.
                Case objSettings.strDOHotListFilename
                    If objSettings.blnDACOffice Then
                        If Not InternalLoadFileInfo(objSettings.strDOHotListPathFile, objSettings.strDOHotListFilename) Then
                            AddToLog("HotList file needs to be downloaded")
                        Else
                            If Not DeleteFile(objSettings.strDOHotListPathFile) Then
                                AddToLog("Could not delete file")
                            End If

                        End If
                    End If
                Case objSettings.strDOSRFilename
                    If objSettings.blnDACOffice Then
                        If Not InternalLoadFileInfo(objSettings.strDOSRPathFilename, objSettings.strDOSRFilename) Then
                            AddToLog("CustHist file needs to be downloaded")
                        Else
                            If Not DeleteFile(objSettings.strDOSRPathFilename) Then
                                AddToLog("Could not delete file")
                            End If
                        End If
                    End If
                Case objSettings.strDOVoidsFilename
                    If objSettings.blnDACOffice Then
                        If Not InternalLoadFileInfo(objSettings.strDOVoidsPathFile, objSettings.strDOVoidsFilename) Then
                            AddToLog("Voids file needs to be downloaded")
                        Else
                            If Not DeleteFile(objSettings.strDOVoidsPathFile) Then
                                AddToLog("Could not delete file")
                            End If
                        End If
                    End If
                Case Else
                    AddToLog(" *** : Not a valid filename " & pstrFilename)
            End Select
            ' Returns True whatever happened inside the Select. Individual failures appear only in
            ' the log.
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InternalLoadFileInfo " & mstrError)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Inserts one FILES row for pstrFilename, using the disk file at pstrPathFile for its dates
    ''' and line count. Returns False when the file is missing or the insert fails, for example
    ''' because a row with that name already exists.
    ''' </summary>
    Private Function InternalLoadFileInfo(ByVal pstrPathFile As String, ByVal pstrFilename As String) As Boolean
        Dim objFile As IO.FileInfo
        Dim intCount As Integer = 0
        Dim strCreated As String
        Dim strModified As String
        Dim strSql As String = ""
        Dim blnReturn As Boolean = False


        Try

            objFile = New IO.FileInfo(pstrPathFile)

            ' Throwing here sends a missing file to the outer catch, which logs it and returns
            ' False. Callers use that result to log the file as needing a download.
            If Not objFile.Exists Then
                Throw New Exception("File doesn't exist.")

            End If

            ' Only the date part of the creation and write times is kept, stored as yyyy-MM-dd
            ' text.
            strCreated = InternalFormatSQLiteDate(objFile.CreationTime.Date)
            strModified = InternalFormatSQLiteDate(objFile.LastWriteTime.Date)

            objFile = Nothing

            intCount = 0
            ' A failed count falls back to 0, so the row is still inserted.
            Try
                intCount = InternalCountFileLines(pstrPathFile)
            Catch ex As Exception
                intCount = 0
            End Try


            Using sqlConn As New SQLiteConnection(mstrConn)
                sqlConn.Open()

                Dim sqlComm As SQLiteCommand = sqlConn.CreateCommand
                strSql = "INSERT INTO FILES (Filename, Created, Modified, Lines) VALUES (@Filename, @Created, @Modified, @Lines); "
                sqlComm.Parameters.AddWithValue("@Filename", pstrFilename)
                sqlComm.Parameters.AddWithValue("@Created", strCreated)
                sqlComm.Parameters.AddWithValue("@Modified", strModified)
                sqlComm.Parameters.AddWithValue("@Lines", intCount)
                sqlComm.CommandText = strSql
                sqlComm.ExecuteNonQuery()

                ' For the file named exactly CUSTS.DAT, the stored Lines value is replaced by the
                ' row count of the CUSTS table, not the file's line count.
                If pstrFilename = "CUSTS.DAT" Then
                    strSql = "UPDATE FILES Set Lines = (SELECT count(*) FROM CUSTS) Where Filename = @Filename"
                    sqlComm.Parameters.Clear()
                    sqlComm.Parameters.AddWithValue("@Filename", pstrFilename)
                    sqlComm.CommandText = strSql
                    sqlComm.ExecuteNonQuery()

                End If

                sqlComm.Dispose()
                sqlComm = Nothing

            End Using

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InternalLoadFileInfo " & mstrError)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds year-month-day text with the month and day padded to two digits. For example, month 3
    ''' and day 7 give the year followed by "-03-07".
    ''' </summary>
    Private Function InternalFormatSQLiteDate(ByVal pdate As DateTime) As String
        Dim strReturn As String = ""

        Try

            ' With Option Strict Off, the Integer year is converted implicitly to String and is
            ' not padded.
            strReturn = pdate.Year
            strReturn &= "-"
            strReturn &= pdate.Month.ToString.PadLeft(2, "0")
            strReturn &= "-"
            strReturn &= pdate.Day.ToString.PadLeft(2, "0")

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("*** " & mstrError)
            ' On any exception, a fixed fallback date is returned, so the insert still has a
            ' value.
            Return "2000-01-01"
        End Try

        Return strReturn
    End Function

    ''' <summary>
    ''' Counts lines by reading until Peek reports end of stream. An empty file gives 0, and a final
    ''' line break does not add an extra line.
    ''' </summary>
    Private Function InternalCountFileLines(ByVal pstrPathFile As String) As Integer
        Dim intReturn As Integer = 0

        Try
            Dim strLine As String
            Dim sReader As IO.StreamReader
            strLine = ""
            ' If the file cannot be opened, the outer catch records the error and 0 is returned.
            sReader = IO.File.OpenText(pstrPathFile)

            Try
                While sReader.Peek <> -1
                    strLine = sReader.ReadLine
                    intReturn += 1
                End While
            Catch ex As Exception
                ' An error partway through keeps the lines counted so far as the result.
                mstrError = ex.Message
            Finally
                ' The reader is closed in Finally, so the file handle is released even when
                ' reading fails.
                sReader.Close()
                sReader.Dispose()
                sReader = Nothing
            End Try

        Catch ex As Exception
            mstrError = ex.Message
        End Try

        Return intReturn
    End Function

End Class
