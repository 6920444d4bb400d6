' Reads a fixed-width item file into the SQLite ITEMS table, indexes it, and copies ITEMS or SCANS
' into in-memory DataTables held by the class. Every method opens its own SQLiteConnection from
' mstrConn. Failures are written to mstrError and the log instead of propagating, so callers learn
' of trouble only from the Boolean result and mstrError. LoadItemsFromFile parses and inserts the
' rows, then builds the indexes, and LoadItemsFromDB sees only rows such a load has inserted.
' RemoveItemsInExcludedCategories compares class rows against ITEMS, so it depends on the items
' being loaded first. ClearScans drops and recreates SCANS, leaving it empty for the scan loaders.
Option Explicit On

Imports System
Imports System.Data
Imports Opticon.Csp2
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Rebuilds mdtItems from scratch on each call. The columns named by strIDTColumn are added
    ''' first, so the table keeps that shape even when the query returns no rows. DataTable.Load
    ''' then fills the table from the reader, matching columns by name, in warehouse and item-number
    ''' order. On any failure the method logs the message and returns False, and mdtItems keeps the
    ''' new table created here.
    ''' </summary>
    Public Function LoadItemsFromDB() As Boolean
        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""
        Try
            If mdtItems IsNot Nothing Then mdtItems = Nothing
            mdtItems = New DataTable
            For intIndex As Integer = 0 To enumIDTColumns.inteColCount - 1
                mdtItems.Columns.Add(strIDTColumn(intIndex))
            Next
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                strSQL = "SELECT * FROM Items ORDER BY Whse, ItemNum "
                objSQLCmd.CommandText = strSQL
                Dim dr As SQLiteDataReader = objSQLCmd.ExecuteReader()
                mdtItems.Load(dr)
                AddToLog(" Items Loaded: " & mdtItems.Rows.Count)
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using
            blnSuccess = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItems " & mstrError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Builds the ITEMS indexes only when the parse-and-insert step reports success.
    ''' CreateItemIndexes returns True even when an index cannot be built, so the result here
    ''' follows the insert step. Building the indexes after the bulk insert means each insert runs
    ''' without index upkeep. If ITEMS already holds duplicate Whse/ItemNum pairs, the unique index
    ''' cannot be created, and that failure only appears in the log.
    ''' </summary>
    Public Function LoadItemsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnSuccess As Boolean = False
        ' CHANGED FOR SQLITE
        Try
            blnSuccess = InternalLoadItemsFromFile(pstrPathFile)
            If blnSuccess Then
                blnSuccess = CreateItemIndexes()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItemsFromFile " & mstrError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Does the same parsing and insertion as InternalLoadItemsFromFile, but each record opens its
    ''' own connection and runs its insert outside any transaction. Every row is therefore committed
    ''' on its own, and rows written before a failure stay in ITEMS. mintItemLines and
    ''' mintProblemItemLines are reset below and then counted per record.
    ''' </summary>
    Private Function InternalLoadItemsFromFileSave(ByVal pstrPathFile As String) As Boolean
        Dim blnSuccess As Boolean = False
        ' CHANGED FOR SQLITE
        Dim objStreamReader As IO.StreamReader
        Dim strSQLHead As String = ""
        Dim strSQL As String = ""
        Dim lngRows As Integer = 0
        Dim strRecord As String = ""
        Dim lngCmdCtr As Integer = 0
        Dim strColumnValue As String = ""
        Dim intLength As Integer = 0
        Dim strKey As String = ""
        Dim strBuff As String = ""
        Dim intColumnCtr As Integer


        Try
            strSQL = ""
            strSQLHead = ""
            lngCmdCtr = 0
            strRecord = ""
            lngCmdCtr = 0
            strColumnValue = ""
            intLength = 0
            strKey = ""
            strBuff = ""

            mintItemLines = 0
            mintProblemItemLines = 0

            objStreamReader = IO.File.OpenText(pstrPathFile)
            ' Every value is quoted as a text literal, and each slot is marked by a colon
            ' placeholder that is later filled with String.Replace in column order. Replace hits
            ' every occurrence, so no placeholder may appear inside another. For example, :QM1
            ' does not contain :Q1, so filling :Q1 later cannot disturb the :QM1 slot.
            strSQL = "INSERT INTO ITEMS " & _
                     "(WHSE, ItemNum, Item," & _
                     " UM1, UM2, UM3, UM4," & _
                     " U1SS, U2SS, U3SS, U4SS," & _
                     " QM1, QM2, QM3, QM4," & _
                     " UPC1, UPC2, UPC3, UPC4," & _
                     " RTLPAK, GUReturn, SubItem," & _
                     " QOH1, QOH2, QOH3, QOH4," & _
                     " Status, StdSell, SSUQOH," & _
                     " CatNum, SCNum, PCNum, Brand, PHNum)" & _
                     " VALUES " & _
                     "(':W',':IN',':IM'," & _
                     "':UM1',':UM2',':UM3',':UM4'," & _
                     "':U1SS',':U2SS',':U3SS',':U4SS'," & _
                     "':QM1',':QM2',':QM3',':QM4'," & _
                     "':UPC1',':UPC2',':UPC3',':UPC4'," & _
                     "':RP',':GR',':SI'," & _
                     "':Q1',':Q2',':Q3',':Q4'," & _
                     "':ST',':SS',':SQ'," & _
                     "':CN',':SC',':PC',':BN',':PH'); "
            ' Each record restarts from this untouched copy, because Replace consumes the
            ' placeholders in strSQL as fields are filled.
            strSQLHead = strSQL
            Try


                Do While objStreamReader.Peek() <> -1

                    intColumnCtr = 0

                    strRecord = objStreamReader.ReadLine

                    ' Zero-length lines are skipped and counted neither as loaded nor as problems.
                    ' A line made only of spaces is not zero-length, so it still goes through
                    ' parsing.
                    If strRecord.Length <> 0 Then

                        ' Initialize 

                        strSQL = strSQLHead
                        strKey = ""
                        strBuff = ""
                        intLength = 0


                        ' Fields are fixed-width. intColumnCtr is the start offset, and intLength
                        ' is the width taken from strIDTColumnLength through Val. Before each
                        ' field after the first, the offset moves past the previous width. For
                        ' example, widths 2, 3 and 4 put fields 0, 1 and 2 at offsets 0, 2 and 5.
                        ' Field 0 is never inserted; it only decides whether the record is kept.
                        For lngCmdCtr = 0 To enumIDTColumns.inteColCount - 1

                            If lngCmdCtr = 0 Then

                                Try
                                    intLength = Val(strIDTColumnLength(lngCmdCtr))
                                    strColumnValue = strRecord.Substring(intColumnCtr, intLength)
                                    strColumnValue = strColumnValue.PadLeft(intLength)

                                    ' Only records whose first field trims to "IB" are inserted,
                                    ' and any other record is skipped before its remaining fields
                                    ' are read. If the line is shorter than the first width,
                                    ' Substring throws, and Exit Do stops reading the whole file,
                                    ' not just this line.
                                    If strColumnValue.Trim() <> "IB" Then
                                        Continue Do
                                    End If
                                Catch ex As Exception
                                    Exit Do
                                End Try
                            Else

                                Try
                                    ' The offset is advanced inside the Try, before Substring can
                                    ' fail. When a field runs past the end of the line, the next
                                    ' field still starts at the right position. The short field
                                    ' becomes "?" padded to its width, which the later Trim
                                    ' reduces to "?".
                                    intColumnCtr = intColumnCtr + intLength
                                    intLength = Val(strIDTColumnLength(lngCmdCtr))
                                    strColumnValue = strRecord.Substring(intColumnCtr, intLength)
                                    strColumnValue = strColumnValue.PadLeft(intLength)
                                Catch ex As Exception
                                    strColumnValue = "?"
                                    strColumnValue = strColumnValue.PadLeft(intLength)
                                End Try

                            End If

                            ' Commas and apostrophes become periods in every field before it is
                            ' spliced in. An apostrophe left in place would end the quoted SQL
                            ' literal early. For example, a description 5'6 is inserted as 5.6.
                            strColumnValue = strColumnValue.Replace(",", ".")
                            strColumnValue = strColumnValue.Replace("'", ".")

                            ' Each Case maps a field index to its placeholder. Index 1 also keeps
                            ' the raw, untrimmed WHSE field in strBuff, and index 2 keeps the
                            ' trimmed item number in strKey, both for the problem-line report. An
                            ' index with no Case, such as 0, is read only to advance the offset.
                            Select Case lngCmdCtr
                                Case 1
                                    strBuff = strColumnValue
                                    strSQL = strSQL.Replace(":W", strColumnValue.Trim())
                                Case 2
                                    strKey = strColumnValue.Trim
                                    strSQL = strSQL.Replace(":IN", strColumnValue.Trim())
                                Case 3
                                    strSQL = strSQL.Replace(":IM", strColumnValue.Trim())
                                Case 4
                                    strSQL = strSQL.Replace(":UM1", strColumnValue.Trim())
                                Case 5
                                    strSQL = strSQL.Replace(":UM2", strColumnValue.Trim())
                                Case 6
                                    strSQL = strSQL.Replace(":UM3", strColumnValue.Trim())
                                Case 7
                                    strSQL = strSQL.Replace(":UM4", strColumnValue.Trim())
                                Case 8
                                    strSQL = strSQL.Replace(":U1SS", strColumnValue.Trim())
                                Case 9
                                    strSQL = strSQL.Replace(":U2SS", strColumnValue.Trim())
                                Case 10
                                    strSQL = strSQL.Replace(":U3SS", strColumnValue.Trim())
                                Case 11
                                    strSQL = strSQL.Replace(":U4SS", strColumnValue.Trim())
                                Case 12
                                    strSQL = strSQL.Replace(":QM1", strColumnValue.Trim())
                                Case 13
                                    strSQL = strSQL.Replace(":QM2", strColumnValue.Trim())
                                Case 14
                                    strSQL = strSQL.Replace(":QM3", strColumnValue.Trim())
                                Case 15
                                    strSQL = strSQL.Replace(":QM4", strColumnValue.Trim())
                                Case 16
                                    strSQL = strSQL.Replace(":UPC1", strColumnValue.Trim())
                                Case 17
                                    strSQL = strSQL.Replace(":UPC2", strColumnValue.Trim())
                                Case 18
                                    strSQL = strSQL.Replace(":UPC3", strColumnValue.Trim())
                                Case 19
                                    strSQL = strSQL.Replace(":UPC4", strColumnValue.Trim())
                                Case 20
                                    strSQL = strSQL.Replace(":RP", strColumnValue.Trim())
                                Case 21
                                    strSQL = strSQL.Replace(":GR", strColumnValue.Trim())
                                Case 22
                                    strSQL = strSQL.Replace(":SI", strColumnValue.Trim())
                                Case 23
                                    strSQL = strSQL.Replace(":Q1", strColumnValue.Trim())
                                Case 24
                                    strSQL = strSQL.Replace(":Q2", strColumnValue.Trim())
                                Case 25
                                    strSQL = strSQL.Replace(":Q3", strColumnValue.Trim())
                                Case 26
                                    strSQL = strSQL.Replace(":Q4", strColumnValue.Trim())
                                Case 27
                                    strSQL = strSQL.Replace(":ST", strColumnValue.Trim())
                                Case 28
                                    strSQL = strSQL.Replace(":SS", strColumnValue.Trim())
                                Case 29
                                    strSQL = strSQL.Replace(":SQ", strColumnValue.Trim())
                                Case 30
                                    ' The category field is passed untrimmed to the exclusion
                                    ' check. A rejected record has already had its earlier
                                    ' placeholders filled, but it is dropped here and no insert
                                    ' runs for it.
                                    If Not clsLANTAZOClasses.IsExcludedCat(objSettings.strCatsToExclude, strColumnValue) Then
                                        strSQL = strSQL.Replace(":CN", strColumnValue.Trim())
                                    Else
                                        Continue Do
                                    End If
                                Case 31
                                    strSQL = strSQL.Replace(":SC", strColumnValue.Trim())
                                Case 32
                                    strSQL = strSQL.Replace(":PC", strColumnValue.Trim())
                                Case 33
                                    strSQL = strSQL.Replace(":BN", strColumnValue.Trim())
                                Case 34
                                    strSQL = strSQL.Replace(":PH", strColumnValue.Trim())
                            End Select

                        Next

                        Try
                            Using objConn As New SQLiteConnection(mstrConn)
                                objConn.Open()
                                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                                objSQLCmd.CommandText = strSQL

                                lngRows = objSQLCmd.ExecuteNonQuery()
                                objSQLCmd.Dispose()
                                objSQLCmd = Nothing
                            End Using
                            ' mintItemLines counts only inserts that did not throw. The
                            ' affected-row count that ExecuteNonQuery returns into lngRows is not
                            ' checked.
                            mintItemLines = mintItemLines + 1
                        Catch ex As Exception
                            mstrError = ex.Message()
                            ' Only an error whose message is exactly "Database is not open" ends
                            ' the load. Any other insert error is counted in mintProblemItemLines
                            ' and appended to mstrProblemItemLines as "*** ", the WHSE field, "-",
                            ' the item number and a newline, and the next record is read. In this
                            ' method the rethrow lands in the enclosing Catch, which keeps the
                            ' message and goes on to close the reader, so blnSuccess is still set
                            ' to True.
                            If mstrError = "Database is not open" Then
                                blnSuccess = False
                                Throw New Exception(mstrError)
                            Else
                                mintProblemItemLines = mintProblemItemLines + 1
                                mstrProblemItemLines = mstrProblemItemLines & "*** " & strBuff & "-" & strKey & " " & vbNewLine
                            End If
                        End Try
                    End If
                Loop
            Catch ex As Exception
                mstrError = ex.Message
            Finally

            End Try

            ' Closing the reader has its own Try, so a failure there only sets mstrError. Of the
            ' steps shown, only a failure to open the file reaches the outer Catch, which logs the
            ' error and returns False.
            Try
                objStreamReader.Close()

                objStreamReader.Dispose()
                objStreamReader = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            blnSuccess = True

        Catch ex As Exception
            mstrError = ex.Message
            blnSuccess = False
            AddToLog("*** " & mstrError)
        End Try

        Return blnSuccess
    End Function

    ''' <summary>
    ''' Inserts every kept record into ITEMS through one connection, one transaction and one reused
    ''' command, and commits once after the last line. Per-row insert errors are counted, and the
    ''' remaining rows still commit together. An error that escapes the loop is rethrown, so the
    ''' transaction is disposed without Commit and rolls back, leaving none of this file's rows, and
    ''' the function returns False.
    ''' </summary>
    Private Function InternalLoadItemsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnSuccess As Boolean = False
        ' CHANGED FOR SQLITE
        Dim objStreamReader As IO.StreamReader = Nothing
        Dim strSQLHead As String = ""
        Dim strSQL As String = ""
        Dim lngRows As Integer = 0
        Dim strRecord As String = ""
        Dim lngCmdCtr As Integer = 0
        Dim strColumnValue As String = ""
        Dim intLength As Integer = 0
        Dim strKey As String = ""
        Dim strBuff As String = ""
        Dim intColumnCtr As Integer


        Try
            strSQL = ""
            strSQLHead = ""
            lngCmdCtr = 0
            strRecord = ""
            lngCmdCtr = 0
            strColumnValue = ""
            intLength = 0
            strKey = ""
            strBuff = ""

            mintItemLines = 0
            mintProblemItemLines = 0

            ' The reader starts as Nothing and is opened before the connection. The outer Catch
            ' can then test it and dispose it whether the open itself failed or a later step did.
            objStreamReader = IO.File.OpenText(pstrPathFile)


            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                ' The command and the transaction belong to the same connection. SQLite
                ' transactions cover the whole connection, so each ExecuteNonQuery below runs
                ' inside this one.
                Dim trans As SQLiteTransaction = objConn.BeginTransaction()


                ' The Using block disposes the transaction when it ends. If Commit has not run by
                ' then, disposal rolls back every insert made in the loop.
                Using objTran As SQLiteTransaction = trans

                    strSQL = "INSERT INTO ITEMS " & _
                         "(WHSE, ItemNum, Item," & _
                         " UM1, UM2, UM3, UM4," & _
                         " U1SS, U2SS, U3SS, U4SS," & _
                         " QM1, QM2, QM3, QM4," & _
                         " UPC1, UPC2, UPC3, UPC4," & _
                         " RTLPAK, GUReturn, SubItem," & _
                         " QOH1, QOH2, QOH3, QOH4," & _
                         " Status, StdSell, SSUQOH," & _
                         " CatNum, SCNum, PCNum, Brand, PHNum)" & _
                         " VALUES " & _
                         "(':W',':IN',':IM'," & _
                         "':UM1',':UM2',':UM3',':UM4'," & _
                         "':U1SS',':U2SS',':U3SS',':U4SS'," & _
                         "':QM1',':QM2',':QM3',':QM4'," & _
                         "':UPC1',':UPC2',':UPC3',':UPC4'," & _
                         "':RP',':GR',':SI'," & _
                         "':Q1',':Q2',':Q3',':Q4'," & _
                         "':ST',':SS',':SQ'," & _
                         "':CN',':SC',':PC',':BN',':PH'); "
                    strSQLHead = strSQL
                    Try


                        Do While objStreamReader.Peek() <> -1

                            intColumnCtr = 0

                            strRecord = objStreamReader.ReadLine

                            If strRecord.Length <> 0 Then

                                ' Initialize 

                                strSQL = strSQLHead
                                strKey = ""
                                strBuff = ""
                                intLength = 0


                                ' Val returns 0 for text that does not start with a number. A
                                ' width of 0 reads an empty field and leaves the offset unchanged
                                ' for the field after it.
                                For lngCmdCtr = 0 To enumIDTColumns.inteColCount - 1

                                    If lngCmdCtr = 0 Then

                                        Try
                                            intLength = Val(strIDTColumnLength(lngCmdCtr))
                                            strColumnValue = strRecord.Substring(intColumnCtr, intLength)
                                            strColumnValue = strColumnValue.PadLeft(intLength)

                                            If strColumnValue.Trim() <> "IB" Then
                                                Continue Do
                                            End If
                                        Catch ex As Exception
                                            ' Exit Do leaves the loop normally rather than by an
                                            ' exception, so the rows inserted so far are still
                                            ' committed below.
                                            Exit Do
                                        End Try
                                    Else

                                        Try
                                            intColumnCtr = intColumnCtr + intLength
                                            intLength = Val(strIDTColumnLength(lngCmdCtr))
                                            strColumnValue = strRecord.Substring(intColumnCtr, intLength)
                                            strColumnValue = strColumnValue.PadLeft(intLength)
                                        Catch ex As Exception
                                            strColumnValue = "?"
                                            strColumnValue = strColumnValue.PadLeft(intLength)
                                        End Try

                                    End If

                                    strColumnValue = strColumnValue.Replace(",", ".")
                                    strColumnValue = strColumnValue.Replace("'", ".")

                                    Select Case lngCmdCtr
                                        Case 1
                                            strBuff = strColumnValue
                                            strSQL = strSQL.Replace(":W", strColumnValue.Trim())
                                        Case 2
                                            strKey = strColumnValue.Trim
                                            strSQL = strSQL.Replace(":IN", strColumnValue.Trim())
                                        Case 3
                                            strSQL = strSQL.Replace(":IM", strColumnValue.Trim())
                                        Case 4
                                            strSQL = strSQL.Replace(":UM1", strColumnValue.Trim())
                                        Case 5
                                            strSQL = strSQL.Replace(":UM2", strColumnValue.Trim())
                                        Case 6
                                            strSQL = strSQL.Replace(":UM3", strColumnValue.Trim())
                                        Case 7
                                            strSQL = strSQL.Replace(":UM4", strColumnValue.Trim())
                                        Case 8
                                            strSQL = strSQL.Replace(":U1SS", strColumnValue.Trim())
                                        Case 9
                                            strSQL = strSQL.Replace(":U2SS", strColumnValue.Trim())
                                        Case 10
                                            strSQL = strSQL.Replace(":U3SS", strColumnValue.Trim())
                                        Case 11
                                            strSQL = strSQL.Replace(":U4SS", strColumnValue.Trim())
                                        Case 12
                                            strSQL = strSQL.Replace(":QM1", strColumnValue.Trim())
                                        Case 13
                                            strSQL = strSQL.Replace(":QM2", strColumnValue.Trim())
                                        Case 14
                                            strSQL = strSQL.Replace(":QM3", strColumnValue.Trim())
                                        Case 15
                                            strSQL = strSQL.Replace(":QM4", strColumnValue.Trim())
                                        Case 16
                                            strSQL = strSQL.Replace(":UPC1", strColumnValue.Trim())
                                        Case 17
                                            strSQL = strSQL.Replace(":UPC2", strColumnValue.Trim())
                                        Case 18
                                            strSQL = strSQL.Replace(":UPC3", strColumnValue.Trim())
                                        Case 19
                                            strSQL = strSQL.Replace(":UPC4", strColumnValue.Trim())
                                        Case 20
                                            ' A field whose trimmed text equals the marker
                                            ' "_!_NULL_!_" is stored as a single space instead of
                                            ' the marker. It still goes in as a quoted text
                                            ' literal, not as SQL NULL.
                                            If strColumnValue.Trim = "_!_NULL_!_" Then
                                                strSQL = strSQL.Replace(":RP", " ")
                                            Else
                                                strSQL = strSQL.Replace(":RP", strColumnValue.Trim())
                                            End If
                                        Case 21
                                            strSQL = strSQL.Replace(":GR", strColumnValue.Trim())
                                        Case 22
                                            strSQL = strSQL.Replace(":SI", strColumnValue.Trim())
                                        Case 23
                                            strSQL = strSQL.Replace(":Q1", strColumnValue.Trim())
                                        Case 24
                                            strSQL = strSQL.Replace(":Q2", strColumnValue.Trim())
                                        Case 25
                                            strSQL = strSQL.Replace(":Q3", strColumnValue.Trim())
                                        Case 26
                                            strSQL = strSQL.Replace(":Q4", strColumnValue.Trim())
                                        Case 27
                                            strSQL = strSQL.Replace(":ST", strColumnValue.Trim())
                                        Case 28
                                            strSQL = strSQL.Replace(":SS", strColumnValue.Trim())
                                        Case 29
                                            strSQL = strSQL.Replace(":SQ", strColumnValue.Trim())
                                        Case 30
                                            ' A category listed in the comma-separated exclusion
                                            ' setting skips the rest of this record. The row is not
                                            ' inserted and is counted neither as loaded nor as a
                                            ' problem.
                                            If Not clsLANTAZOClasses.IsExcludedCat(objSettings.strCatsToExclude, strColumnValue) Then
                                                strSQL = strSQL.Replace(":CN", strColumnValue.Trim())
                                            Else
                                                Continue Do
                                            End If
                                        Case 31
                                            strSQL = strSQL.Replace(":SC", strColumnValue.Trim())
                                        Case 32
                                            strSQL = strSQL.Replace(":PC", strColumnValue.Trim())
                                        Case 33
                                            strSQL = strSQL.Replace(":BN", strColumnValue.Trim())
                                        Case 34
                                            strSQL = strSQL.Replace(":PH", strColumnValue.Trim())
                                    End Select

                                Next

                                Try
                                    ' Only CommandText changes from record to record. The same
                                    ' command object, connection and transaction carry every
                                    ' insert in the file.
                                    objSQLCmd.CommandText = strSQL

                                    lngRows = objSQLCmd.ExecuteNonQuery()
                                    mintItemLines = mintItemLines + 1
                                Catch ex As Exception
                                    mstrError = ex.Message()
                                    ' The error rule matches the per-row version, but here the
                                    ' rethrow passes through the Catch that follows the loop,
                                    ' which rethrows again. Commit is skipped, the transaction
                                    ' rolls back, and the outer Catch disposes the reader, logs
                                    ' the error and returns False.
                                    If mstrError = "Database is not open" Then
                                        blnSuccess = False
                                        Throw New Exception(mstrError)
                                    Else
                                        mintProblemItemLines = mintProblemItemLines + 1
                                        mstrProblemItemLines = mstrProblemItemLines & "*** " & strBuff & "-" & strKey & " " & vbNewLine
                                    End If
                                End Try
                            End If
                        Loop
                        ' Commit runs once, after the last line has been read or after Exit Do.
                        ' Until then, no row from this file is durable.
                        trans.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                        Throw
                    Finally

                    End Try
                End Using
                trans.Dispose()
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using
            ' The reader is closed only after the connection block has ended, so a failure while
            ' closing it cannot undo rows that are already committed.
            Try
                objStreamReader.Close()

                objStreamReader.Dispose()
                objStreamReader = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            blnSuccess = True

        Catch ex As Exception
            mstrError = ex.Message
            blnSuccess = False
            ' The normal close of the reader is skipped when an exception escapes the connection
            ' block, so the reader is disposed here instead.
            If objStreamReader IsNot Nothing Then objStreamReader.Dispose()
            AddToLog("*** " & mstrError)
        End Try

        Return blnSuccess
    End Function

    ''' <summary>
    ''' Builds three indexes on ITEMS: a unique one on (Whse, ItemNum) and plain ones on ItemNum and
    ''' on Item. Each CREATE has its own connection and Try, so a failure, such as an index that
    ''' already exists or duplicate Whse/ItemNum pairs, is logged and the other indexes are still
    ''' attempted. The result is True in every case, and failures appear only in the log and in
    ''' mstrError.
    ''' </summary>
    Public Function CreateItemIndexes() As Boolean
        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""

        ' CHANGED FOR SQLITE

        Try
            ' Create Unique index on WhseItem

            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                strSQL = "CREATE UNIQUE INDEX [IDX_ITEMS_Whse_ItemNum] ON [ITEMS] ( "
                strSQL = strSQL & " [Whse]  asc, "
                strSQL = strSQL & " [ItemNum]  asc "
                strSQL = strSQL & " )"
                objSQLCmd.CommandText = strSQL
                objSQLCmd.ExecuteNonQuery()
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create whse: itemnum idex :" & mstrError)
            blnSuccess = False
        End Try

        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                strSQL = "CREATE INDEX  [IDX_ITEMS_ItemNum] ON [ITEMS] ( "
                strSQL = strSQL & " [ItemNum]  ASC "
                strSQL = strSQL & " )"
                objSQLCmd.CommandText = strSQL
                objSQLCmd.ExecuteNonQuery()
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create itemnum idex :" & mstrError)
            blnSuccess = False
        End Try

        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                strSQL = "CREATE INDEX [IDX_ITEMS_Item] ON [ITEMS] ( "
                strSQL = strSQL & " [Item]  ASC "
                strSQL = strSQL & " )"
                objSQLCmd.CommandText = strSQL
                objSQLCmd.ExecuteNonQuery()
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create itemnum idex :" & mstrError)
            blnSuccess = False
        End Try

        blnSuccess = True
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Deletes rows from classes whose number no longer appears among the items: type SC is checked
    ''' against items.scnum, PC against pcnum and IH against phnum. Items dropped by the category
    ''' exclusion never reach ITEMS, so classes used only by them are removed here. Run against an
    ''' empty ITEMS table, this deletes every class of these three types. Each delete has its own
    ''' Try, and the result is True in every case.
    ''' </summary>
    Public Function RemoveItemsInExcludedCategories() As Boolean
        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""

        ' CHANGED FOR SQLITE

        Try

            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                ' NOT IN over a subquery that yields any NULL matches no rows, so a NULL scnum in
                ' ITEMS would leave every SC class in place. The file loaders in this class insert
                ' quoted text, never NULL.
                strSQL = "Delete from classes where classtype = 'SC' and clsnum not in (select distinct scnum from items) "
                objSQLCmd.CommandText = strSQL
                objSQLCmd.ExecuteNonQuery()
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
            blnSuccess = False
        End Try

        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                strSQL = "Delete from classes where classtype = 'PC' and clsnum not in (select distinct pcnum from items) "
                objSQLCmd.CommandText = strSQL
                objSQLCmd.ExecuteNonQuery()
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
            blnSuccess = False
        End Try

        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                strSQL = "Delete from classes where classtype = 'IH' and clsnum not in (select distinct phnum from items) "
                objSQLCmd.CommandText = strSQL
                objSQLCmd.ExecuteNonQuery()
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
            blnSuccess = False
        End Try

        blnSuccess = True
        Return blnSuccess
    End Function

    ''' <summary>
    ''' The getter creates an empty DataTable with no columns on first read. It never returns
    ''' Nothing, even after Nothing has been assigned through the setter. The setter stores the
    ''' caller's table object itself.
    ''' </summary>
    Public Property dtScans() As DataTable
        Get
            If mdtScans Is Nothing Then
                mdtScans = New DataTable
            End If
            Return mdtScans
        End Get
        Set(ByVal value As DataTable)
            mdtScans = value
        End Set
    End Property

    ''' <summary>
    ''' The count goes through dtScans rather than mdtScans, so reading it also creates the empty
    ''' table when none exists. Any error sets mstrError and yields a count of 0.
    ''' </summary>
    ReadOnly Property intScanCount() As Integer
        Get
            Try
                intScanCount = dtScans.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intScanCount = 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Replaces mdtScans with an empty table that has no columns until LoadScansFromDB adds them.
    ''' It then drops and recreates SCANS so the database table holds no rows.
    ''' </summary>
    Public Function ClearScans() As Boolean
        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""

        Try
            If mdtScans IsNot Nothing Then mdtScans = Nothing
            mdtScans = New DataTable
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear local data table :" & mstrError)
            blnSuccess = False
        End Try

        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                ' If the table does not exist, the DROP fails and is only logged. The CREATE below
                ' still runs, so this also works on a new database. Each step has its own Try, and
                ' the function returns True once the CREATE succeeds.
                strSQL = "DROP Table ScanS "
                objSQLCmd.CommandText = strSQL
                objSQLCmd.ExecuteNonQuery()
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
            blnSuccess = False
        End Try

        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                ' UPC, ItemNum and Unit are NOT NULL, while EffDt, Seqno and Status may be NULL.
                ' SQLite does not enforce varchar lengths, so longer text is stored as given.
                strSQL = "CREATE TABLE SCANS (UPC varchar(15) NOT NULL , ItemNum varchar(6) NOT NULL , Unit varchar(1) NOT NULL , EffDt varchar(8), Seqno varchar(3), Status varchar(1)); "
                objSQLCmd.CommandText = strSQL
                objSQLCmd.ExecuteNonQuery()
                blnSuccess = True
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Follows the same steps as LoadItemsFromDB, applied to SCANS. The columns named by
    ''' strSDTColumn are added before DataTable.Load, so the shape holds for an empty result. Rows
    ''' come back in UPC order, and the row count is logged. If the SCANS table is missing, the
    ''' query fails and the method returns False.
    ''' </summary>
    Public Function LoadScansFromDB() As Boolean

        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""

        Try
            If mdtScans IsNot Nothing Then mdtScans = Nothing
            mdtScans = New DataTable
            For intIndex As Integer = 0 To enumSDTColumns.inteColCount - 1
                mdtScans.Columns.Add(strSDTColumn(intIndex))
            Next
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objSQLCmd As SQLiteCommand = objConn.CreateCommand()
                strSQL = "SELECT * FROM Scans ORDER BY UPC "
                objSQLCmd.CommandText = strSQL
                Dim dr As SQLiteDataReader = objSQLCmd.ExecuteReader()
                mdtScans.Load(dr)
                AddToLog(" Scans Loaded: " & mdtScans.Rows.Count)
                objSQLCmd.Dispose()
                objSQLCmd = Nothing
            End Using
            blnSuccess = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadScans " & mstrError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Runs CreateScanIndexes only when InternalLoadScansFromFile returns True. An exception from
    ''' either call is logged under the same "LoadScans" prefix that LoadScansFromDB uses, and the
    ''' method returns False.
    ''' </summary>
    Public Function LoadScansFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnSuccess As Boolean = False
        ' CHANGED FOR SQLITE
        Try
            blnSuccess = InternalLoadScansFromFile(pstrPathFile)
            If blnSuccess Then
                blnSuccess = CreateScanIndexes()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadScans " & mstrError)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function


End Class
