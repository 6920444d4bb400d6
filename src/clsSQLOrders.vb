' Reads order rows from the SQLite views COGrid and HOGrid into a DataTable exposed as dt, and
' changes one order's status with one UPDATE per call. SendCurrentOrders drives the export: it
' recreates an empty local RCV file, has a clsSQLOrder for each selected row append itself to that
' file, passes the file to the host server, then sets the written orders to status 2 through
' MoveLocalRCVFile. Every public method catches its own exceptions and reports through a Boolean
' result, strError, the accumulated strLog text and, for status changes, the DisplayUIMessage
' event. The DataTable is shared state: each load replaces it, and SendCurrentOrders reads and
' edits its Selected column, so a load has to run before a send.
Imports System.IO
Imports System.Data.SQLite

Public Class clsSQLOrders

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
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property

    ''' <summary>
    ''' Only the log text is reset; strError and strMessage keep whatever they last held.
    ''' </summary>
    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The parameter is Object so callers can pass counts directly; the &amp; operator turns it
    ''' into text, and the trailing CrLf keeps one entry per line. A failure here goes to mstrError,
    ''' not back into the log.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage As Object)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrLog As String = ""

    Public Event DisplayUIMessage(ByVal pstrMessage As String)

    ''' <summary>
    ''' Every load method fills this table and SendCurrentOrders walks it; ResetDT swaps in a new
    ''' instance, so a reference taken earlier through dt keeps the old rows.
    ''' </summary>
    Private mdt As System.Data.DataTable

    ''' <summary>
    ''' Each construction adds one to the instance counter in objSettings. Both fields are still
    ''' Nothing when the constructor runs, so both checks always create fresh objects.
    ''' </summary>
    Public Sub New()
        objSettings.intOrdersInstance += 1
        If mdt Is Nothing Then
            mdt = New DataTable
        End If
        If mobjSelOrder Is Nothing Then
            mobjSelOrder = New clsSQLOrder
        End If
    End Sub
    Public Property dt() As DataTable
        Get
            Return mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property
    ''' <summary>
    ''' A caller can set dt to Nothing; the resulting exception is caught here, the count reads as 0
    ''' and the message is kept in strError.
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
    ''' A fresh table drops the old rows and schema; without this, LoadColumns would add names that
    ''' already exist and DataColumnCollection.Add would throw a duplicate-name error.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then
                mdt = Nothing
            End If
            mdt = New DataTable
            Return True
        Catch ex As Exception
            Call AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The list is split on commas with no trimming, so "SR,CustNum" gives the columns "SR" and
    ''' "CustNum", while "SR, CustNum" gives a second column named " CustNum". Columns added by name
    ''' alone are typed String. A repeated name throws part way through; the columns already added
    ''' stay and False is returned.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean

        Dim arrLines() As String
        Dim i As Integer

        Try

            arrLines = pstrColumns.Split(",")
            For i = 0 To arrLines.Length - 1
                mdt.Columns.Add(arrLines(i))
            Next

            Return True
        Catch ex As Exception
            Call AddToLog(ex.Message)
            Return False
        End Try
    End Function
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    Private mobjSelOrder As clsSQLOrder
    Public Property objSelOrder() As clsSQLOrder
        Get
            Return mobjSelOrder
        End Get
        Set(ByVal value As clsSQLOrder)
            mobjSelOrder = value
        End Set
    End Property
    ''' <summary>
    ''' DataTable.Load builds the schema and column types from the reader, so the types follow what
    ''' SQLite reports. LoadCurrentOrdersSave instead yields all-String columns. Rows come back
    ''' newest order first.
    ''' </summary>
    Public Function LoadCurrentOrders() As Boolean
        Dim strSQL As String = ""
        Try
            Call ResetDT()

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()

                strSQL = "Select Selected,SR,CustNum,Customer,OrderID,Created,Type,OrderType,LineCnt,QtyCnt" & _
                        " from COGrid" & _
                        " order by orderid desc "

                cmd.CommandText = strSQL
                Dim dataReader As SQLiteDataReader = cmd.ExecuteReader()
                mdt.Load(dataReader)
                Call AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing
            End Using

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : LoadCurrentOrders " & mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds String columns by name through LoadColumns, then copies each reader field into the
    ''' same position. The same strColumns text drives both the SELECT list and the column order, so
    ''' editing it keeps the two aligned.
    ''' </summary>
    Public Function LoadCurrentOrdersSave() As Boolean
        Dim strSQL As String = ""
        Try
            Call ResetDT()

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()

                Dim strColumns As String = "Selected,SR,CustNum,Customer,OrderID,Created,Type,OrderType,LineCnt,QtyCnt"
                strSQL = "Select " & strColumns & _
                        " from COGrid" & _
                        " order by orderid desc "

                cmd.CommandText = strSQL
                Dim dataReader As SQLiteDataReader = cmd.ExecuteReader()
                Call LoadColumns(strColumns)

                While (dataReader.Read())
                    Dim drNew As DataRow = mdt.NewRow()
                    ' Position i in the new row takes the field named by the i-th entry of the
                    ' list. Reading by name means the SELECT order does not have to match, e.g. i
                    ' = 4 copies the reader's OrderID field into column 4.
                    For i = 0 To strColumns.Split(",").Length - 1
                        drNew(i) = dataReader(strColumns.Split(",")(i))
                    Next
                    mdt.Rows.Add(drNew)
                End While
                Call AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing
            End Using

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : LoadCurrentOrders " & mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Status is set to 0 with no condition on the current status. Both branches write the same
    ''' text, so the row count changes nothing that is reported. True comes back whenever the UPDATE
    ''' runs, even if no row matched.
    ''' </summary>
    Public Function PlaceOnHold(ByVal pintOrderID As Integer) As Boolean
        Dim strSQL As String
        Dim intRows As Integer

        strSQL = ""
        intRows = 0
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()
                strSQL = "Update Orders Set status = 0 Where OrderID = " & pintOrderID.ToString
                cmd.CommandText = strSQL
                intRows = cmd.ExecuteNonQuery


                If intRows = 1 Then
                    Call AddToLog("Order placed on hold and will not be sent: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage("Order placed on hold and will not be sent: " & pintOrderID.ToString)
                Else
                    Call AddToLog("Order placed on hold and will not be sent: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage("Order placed on hold and will not be sent: " & pintOrderID.ToString)
                End If

                cmd.Dispose()
                cmd = Nothing
            End Using
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : PlaceOnHold " & mstrError)
            RaiseEvent DisplayUIMessage(" *** : PlaceOnHold " & mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only an order at status 0 moves to 1; for any other status or an unknown ID, zero rows match
    ''' and the "not ready" message is raised. False means only that an exception occurred.
    ''' </summary>
    Public Function ReadyToSend(ByVal pintOrderID As Integer) As Boolean
        Dim strSQL As String
        Dim intRows As Integer

        strSQL = ""
        intRows = 0
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()
                strSQL = "Update Orders Set Status = 1 " & _
                        "Where Status = 0 and OrderID = " & pintOrderID.ToString
                cmd.CommandText = strSQL
                intRows = cmd.ExecuteNonQuery


                If intRows = 1 Then
                    Call AddToLog("Order ready to send: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage("Order ready to send: " & pintOrderID.ToString)
                Else
                    Call AddToLog("Order is not ready to send: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage("Order is not ready to send: " & pintOrderID.ToString)
                End If

                cmd.Dispose()
                cmd = Nothing
            End Using
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : ReadyToSend " & mstrError)
            RaiseEvent DisplayUIMessage(" *** : ReadyToSend " & mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Single-order form of the batch change in MoveLocalRCVFile: status 1 becomes 2, and any other
    ''' status leaves the row unchanged and raises "could not be moved".
    ''' </summary>
    Public Function MoveToHistory(ByVal pintOrderID As Integer) As Boolean
        Dim strSQL As String
        Dim intRows As Integer

        strSQL = ""
        intRows = 0
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()
                strSQL = "Update Orders Set Status = 2 " & _
                        "Where Status = 1 and OrderID = " & pintOrderID.ToString
                cmd.CommandText = strSQL
                intRows = cmd.ExecuteNonQuery


                If intRows = 1 Then
                    Call AddToLog("Order moved to history: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage("Order moved to history: " & pintOrderID.ToString)
                Else
                    Call AddToLog("Order could not be moved: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage("Order could not be moved: " & pintOrderID.ToString)
                End If

                cmd.Dispose()
                cmd = Nothing
            End Using
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : MoveToHistory " & mstrError)
            RaiseEvent DisplayUIMessage(" *** : MoveToHistory " & mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The row stays in Orders; only its status becomes 9. There is no status condition, so an
    ''' order at any status can be marked this way.
    ''' </summary>
    Public Function DeleteOrder(ByVal pintOrderID As Integer) As Boolean
        Dim strSQL As String
        Dim intRows As Integer

        strSQL = ""
        intRows = 0
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()
                strSQL = "Update Orders Set status = 9 Where OrderID = " & pintOrderID.ToString
                cmd.CommandText = strSQL
                intRows = cmd.ExecuteNonQuery


                If intRows = 1 Then
                    Call AddToLog(" Deleted Order: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage(" Deleted Order: " & pintOrderID.ToString)
                Else
                    Call AddToLog(" Couldn't delete Order: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage(" Couldn't delete Order: " & pintOrderID.ToString)
                End If

                cmd.Dispose()
                cmd = Nothing
            End Using
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : DeleteOrder " & mstrError)
            RaiseEvent DisplayUIMessage(" *** : DeleteOrder " & mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The steps run in a fixed order: recreate the file, write each selected order, send, update
    ''' statuses, then report per-order failures. If rows 12 and 15 are selected and both are
    ''' written, strLoaded becomes "12,15" and that list drives both the send check and the status
    ''' update.
    ''' </summary>
    Public Function SendCurrentOrders() As Boolean
        Dim objOrder As clsSQLOrder
        Dim strNotLoaded As String = ""
        Dim strLoaded As String = ""
        Dim i As Integer

        Try

            ' The file is emptied first so it holds only this run's orders; if that fails, the
            ' throw happens before any order is read or any status changes.
            If Not CreateLocalRCVFile() Then
                Throw New Exception("Could not create local RCV file. " & mstrError)
            End If
            For i = 0 To mdt.Rows.Count - 1
                ' Comparing the text "1" works whether the load stored Selected as a number or as
                ' a String.
                If mdt.Rows(i)("Selected").ToString = "1" Then
                    objOrder = New clsSQLOrder
                    ' When LoadOrder fails, the row is unselected and listed in strNotLoaded. When
                    ' LoadLines returns False, the row is added to neither list and stays
                    ' selected.
                    If objOrder.LoadOrder(CInt(mdt.Rows(i)("OrderID").ToString)) Then
                        If objOrder.LoadLines() Then
                            If Not objOrder.SaveToRCVFile(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename) Then
                                ' Clearing Selected in the shared table keeps this row out of any
                                ' later send over the same table.
                                mdt.Rows(i)("Selected") = "0"
                                strNotLoaded += "***Error Order: " & mdt.Rows(i)("OrderID").ToString & " (" & objOrder.strError & ")" & vbCrLf
                            Else
                                ' The first ID goes in without a comma and each later one is
                                ' prefixed by one, giving the list format that MoveLocalRCVFile
                                ' splits.
                                If strLoaded.Trim.Length = 0 Then
                                    strLoaded = objOrder.intOrderID
                                Else
                                    strLoaded += "," & objOrder.intOrderID
                                End If
                            End If
                        End If
                    Else
                        mdt.Rows(i)("Selected") = "0"
                        strNotLoaded += "***send order " & mdt.Rows(i)("OrderID").ToString & vbCrLf
                    End If
                    objOrder = Nothing
                End If
            Next

            'Send the RCV file
            If strLoaded.Trim.Length > 0 AndAlso Not objSettings.objHostServer.SendLocalRCVFile Then
                ' The file is sent only when at least one order was written. A send failure throws
                ' before any status changes, so the orders stay at their current status.
                Throw New Exception("Could not send file. " & objSettings.objHostServer.strError)
            End If

            ' An empty strLoaded makes MoveLocalRCVFile return True at once, so a run that wrote
            ' nothing still reaches the strNotLoaded check.
            If Not MoveLocalRCVFile(strLoaded) Then
                Throw New Exception("Sent but could not save to history. " & mstrError)
            End If

            ' Per-order failures are raised only after the good orders have been sent and moved.
            ' The method then returns False and shows the list even though part of the batch went
            ' out.
            If strNotLoaded.Trim.Length > 0 Then
                Throw New Exception(strNotLoaded.Trim)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : SendCurrentOrders " & mstrError)
            ' The message box is modal, so the caller waits until it is dismissed before getting
            ' False.
            MsgBox(" *** : SendCurrentOrders " & mstrError, MsgBoxStyle.Critical, "CALRODOR Express - Failed to Send")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The path is built as strLocalExportPath, a separator and strRCVFilename, the same expression
    ''' SendCurrentOrders passes to SaveToRCVFile, so the two must stay in step. mstrMessage traces
    ''' the steps taken, e.g. "Creating Directory. Create an empty file. " on a first run.
    ''' </summary>
    Public Function CreateLocalRCVFile() As Boolean
        Dim strDOPFile As String = ""
        Try
            mstrMessage = ""
            'Create the local export folder if it does not exist.
            If Not Directory.Exists(objSettings.strLocalExportPath) Then
                mstrMessage += "Creating Directory. "
                Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If
            'Delete the local RCV file if it exists
            If File.Exists(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename) Then
                mstrMessage += "File exists so delete it. "
                File.Delete(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename)
            End If
            'Create a new empty RCV file so it is ready to write into.
            strDOPFile = ""
            ' WriteAllText with an empty string leaves a zero-length file at the path, ready for
            ' the orders to be appended.
            System.IO.File.WriteAllText(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename, strDOPFile)
            mstrMessage += "Create an empty file. "
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears strMessage and strError, then defers to the host server and copies its error text on
    ''' failure. SendCurrentOrders calls the host server directly instead of calling this method.
    ''' </summary>
    Public Function SendLocalRCVFile() As Boolean
        Dim strDOPFile As String = ""
        Dim strMainInstallFile As String = ""
        Try
            mstrMessage = ""
            mstrError = ""

            'Send the local RCV file
            If Not objSettings.objHostServer.SendLocalRCVFile Then
                Throw New Exception(objSettings.objHostServer.strError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function MoveLocalRCVFile(ByVal pstrOrdersToSend As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String
        Dim intRows As Integer

        strSQL = ""
        intRows = 0
        Try
            If pstrOrdersToSend.Trim.Length = 0 Then
                Return True
            End If
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()
                Dim arrIDs() As String = pstrOrdersToSend.Split(","c)
                Dim strParams As String = ""
                For j As Integer = 0 To arrIDs.Length - 1
                    If j > 0 Then strParams += ","
                    strParams += "@OrderID" & j.ToString
                    cmd.Parameters.AddWithValue("@OrderID" & j.ToString, CLng(arrIDs(j).Trim))
                Next
                strSQL = "Update Orders Set Status = 2 " & _
                        "Where OrderID in (" & strParams & ") " & _
                        "and Status = 1 "
                cmd.CommandText = strSQL
                intRows = cmd.ExecuteNonQuery
                ' The message gives the number of rows changed, not which IDs, so a partial update
                ' of e.g. 1 of 2 orders still takes the success branch.
                If intRows > 0 Then
                    Call AddToLog("Orders moved to history: " & intRows.ToString)
                    RaiseEvent DisplayUIMessage("Orders moved to history: " & intRows.ToString)
                Else
                    Call AddToLog("Orders could not be moved: " & intRows.ToString)
                    RaiseEvent DisplayUIMessage("Order could not be moved: " & intRows.ToString)
                End If
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnReturn = True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : MoveLocalRCVFile " & mstrError)
            RaiseEvent DisplayUIMessage(" *** : MoveLocalRCVFile " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Uses the same column-by-name copy as LoadCurrentOrdersSave, but from HOGrid with eight
    ''' String columns and no OrderType.
    ''' </summary>
    Public Function LoadHistoryOrders() As Boolean
        Dim strSQL As String = ""
        Try
            Call ResetDT()

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()

                ' HOGrid has no Selected column: the history grid adds its own unbound one, so the
                ' order number lands at column 4.
                Dim strColumns As String = "SR,CustNum,Customer,OrderID,Created,Type,LineCnt,QtyCnt"
                strSQL = "Select " & strColumns & _
                        " from HOGrid" & _
                        " order by orderid desc "

                cmd.CommandText = strSQL
                Dim dataReader As SQLiteDataReader = cmd.ExecuteReader()
                Call LoadColumns(strColumns)

                While (dataReader.Read())
                    Dim drNew As DataRow = mdt.NewRow()
                    For i = 0 To strColumns.Split(",").Length - 1
                        drNew(i) = dataReader(strColumns.Split(",")(i))
                    Next
                    mdt.Rows.Add(drNew)
                End While
                Call AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing
            End Using

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : LoadHistoryOrders " & mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies the header with status forced to 0, then copies the lines under the new ID. True
    ''' comes back whenever no exception occurs, including when the header or lines copy matched no
    ''' rows; the messages are the only sign of which step did nothing.
    ''' </summary>
    Public Function CopyOrder(ByVal pintOrderID As Integer) As Boolean
        Dim strSQL As String
        Dim intRows As Integer

        strSQL = ""
        intRows = 0
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()
                ' SQLite treats a single-quoted name in a column list as an identifier, so 'total'
                ' names the total column here.
                strSQL = "insert into orders (Whse, Slsrep,CustNum,Message,CreateDt,Route,PONum,status,type,'total') "
                strSQL += " select Whse,Slsrep,CustNum,Message,CreateDt,Route,PONum,0,type,total from orders where orderid = " & pintOrderID.ToString
                cmd.CommandText = strSQL
                intRows = cmd.ExecuteNonQuery

                If intRows = 1 Then
                    strSQL = "insert into orderlines (orderid, linenum, itemnum, filler, qty, sign, unit, zeros, price, blank, price2, cr ) "
                    ' The lines take the highest OrderID in orders, which is the header just
                    ' inserted when IDs grow with each insert: copying order 12 while the highest
                    ' ID is 40 gives a new header 41, and every copied line gets orderid 41.
                    ' ifnull turns a null cr into an empty string in the copy.
                    strSQL += " select (select max(OrderID) from orders), linenum, itemnum, filler, qty, sign, unit, zeros, price, blank, price2, ifnull(cr,'') from orderlines where orderid = " & pintOrderID.ToString
                    cmd.CommandText = strSQL
                    intRows = cmd.ExecuteNonQuery
                    If intRows >= 1 Then
                        Call AddToLog(" Copied Order: " & pintOrderID.ToString)
                        RaiseEvent DisplayUIMessage(" Copied Order: " & pintOrderID.ToString)
                    Else
                        Call AddToLog(" Couldn't Copy Order lines: " & pintOrderID.ToString)
                        RaiseEvent DisplayUIMessage(" Couldn't Copy Order lines: " & pintOrderID.ToString)
                    End If
                Else
                    Call AddToLog(" Couldn't Copy Order: " & pintOrderID.ToString)
                    RaiseEvent DisplayUIMessage(" Couldn't Copy Order: " & pintOrderID.ToString)
                End If
                cmd.Dispose()
                cmd = Nothing
            End Using
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(" *** : CopyOrder " & mstrError)
            RaiseEvent DisplayUIMessage(" *** : CopyOrder " & mstrError)
            Return False
        End Try

    End Function

End Class
