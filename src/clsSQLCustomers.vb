' Loads customer rows from a SQLite database into a DataTable for display, and can load one
' customer's details into a selected-customer object. Which rows are loaded depends on the shared
' objSettings object: its mode index, its salesman, customer and corporate numbers, and its
' connection string. Callers get no exceptions from the public methods. A failure returns False
' and leaves the message in strError, and the load methods also append it to strLog. Each load
' rebuilds dt from scratch and, when given a customer number, finishes by calling SelectCustomer,
' so that call's result becomes the load's result.
Imports System.Data.SQLite
Public Class clsSQLCustomers
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Private mstrMessage As String = ""    'when you want to return a message back to the user
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    Private mstrLog As String = ""    'for logging conditions for debugging
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property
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
    ''' Appends one line ending in CR/LF, so successive messages build up in strLog until ClearLog
    ''' empties it.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf           'strLog gets passed back to the UI to display the progress messages
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Counts instances in the shared settings and creates an empty table and an empty selected
    ''' customer, so dt and objSelCustomer are not Nothing before the first load.
    ''' </summary>
    Public Sub New()
        objSettings.intCustomersInstance += 1
        If mdt Is Nothing Then
            mdt = New DataTable
        End If
        If mobjSelCustomer Is Nothing Then
            mobjSelCustomer = New clsSQLCustomer
        End If
    End Sub
    Public Event DisplayUIMessage(ByVal pstrMessage As String)

    Private mdt As DataTable
    Public Property dt() As DataTable
        Get
            Return mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property
    Private mintCount As Integer = 0
    ''' <summary>
    ''' Reads the row count live from dt rather than from mintCount; if dt has been set to Nothing,
    ''' the error is recorded and 0 is returned.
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
    ''' Replaces the table with a new empty one so that columns and rows from an earlier load are
    ''' not carried over; LoadColumns would otherwise fail on column names that already exist.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then
                mdt = Nothing
            End If
            mdt = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Adds one string column per comma-separated name, in order. A duplicate name makes
    ''' Columns.Add throw: the columns added before it stay, the message is logged, and False is
    ''' returned.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim strColumnNames() As String = pstrColumns.Split(",")
            Dim i As Integer = 0
            For i = 0 To strColumnNames.Length - 1
                mdt.Columns.Add(strColumnNames(i))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    Private mobjSelCustomer As clsSQLCustomer
    Public Property objSelCustomer() As clsSQLCustomer
        Get
            Return mobjSelCustomer
        End Get
        Set(ByVal value As clsSQLCustomer)
            mobjSelCustomer = value
        End Set
    End Property
    ''' <summary>
    ''' pblnShowAll only matters in mode 0. pstrCustNum both widens the mode-0 filter and, when not
    ''' blank, names the customer to select after the list loads. A Nothing pstrCustNum fails at
    ''' Trim, and the load returns False.
    ''' </summary>
    Public Function LoadCustomers(ByVal pblnShowAll As Boolean, ByVal pstrCustNum As String) As Boolean
        LoadCustomers = False
        Dim strSQL As String = ""
        Dim rdr As SQLiteDataReader
        Try
            ResetDT()
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                Dim strColumnNames As String = "Num,Customer,Address,City,State,Branch,Slsrep,NameNum"
                Dim strValidColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep"
                ' Mode 0 gives all customers, the salesman's customers, or the salesman's
                ' customers plus the given one. Mode 1 gives only the settings' customer number.
                ' Mode 2 gives the numbers listed in the settings. Any other mode leaves strSQL
                ' empty.
                Select Case objSettings.intModeIndex
                    Case 0
                        If pblnShowAll Then
                            ' NameNum joins name, ":" and number, then adds "($)" when the
                            ' subquery counts any matching price rows. For example, customer
                            ' "Corner Store" with Num 42 and two price rows gives "Corner
                            ' Store:42($)", and with no price rows gives "Corner Store:42".
                            strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                            " FROM CUSTS ORDER BY CUSTOMER "
                        Else
                            If pstrCustNum.Trim.Length > 0 Then
                                strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                                " FROM CUSTS WHERE SLSREP = @slsrep or Num = @custnum ORDER BY CUSTOMER "
                                cmd.Parameters.AddWithValue("@slsrep", objSettings.strSlsmnNo.Trim)
                                cmd.Parameters.AddWithValue("@custnum", pstrCustNum.Trim)
                            Else
                                strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                                " FROM CUSTS WHERE SLSREP = @slsrep ORDER BY CUSTOMER "
                                cmd.Parameters.AddWithValue("@slsrep", objSettings.strSlsmnNo.Trim)
                            End If
                        End If
                    Case 1
                        ' In mode 1 the customer comes from objSettings.strCustNo, not from
                        ' pstrCustNum, although pstrCustNum still drives the selection after
                        ' loading.
                        strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                        " FROM CUSTS WHERE Num = @custnum ORDER BY CUSTOMER "
                        cmd.Parameters.AddWithValue("@custnum", objSettings.strCustNo.Trim)
                    Case 2
                        ' The corporate list text is placed into the SQL as it stands, so it must
                        ' already be a valid comma-separated list of numbers; an empty list makes
                        ' the statement fail, and the error is caught below.
                        strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                        " FROM CUSTS WHERE Num IN (" & objSettings.strCorpCustNos.Trim & ") ORDER BY CUSTOMER "
                End Select

                cmd.CommandText = strSQL
                rdr = cmd.ExecuteReader
                ' DataTable.Load takes its columns from the reader: the seven listed columns plus
                ' NameNum, each with the type the reader reports.
                mdt.Load(rdr)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing
            End Using
            ' With a customer number, the result is whether that customer's details loaded, so the
            ' list can load and still return False.
            If pstrCustNum.Trim.Length > 0 Then
                Return SelectCustomer(pstrCustNum)
            End If
            LoadCustomers = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            LoadCustomers = False
        End Try

    End Function
    ''' <summary>
    ''' Builds the same queries as LoadCustomers but fills the table row by row into eight string
    ''' columns made by LoadColumns, rather than letting DataTable.Load infer the columns.
    ''' </summary>
    Public Function LoadCustomersOLD(ByVal pblnShowAll As Boolean, ByVal pstrCustNum As String) As Boolean
        LoadCustomersOLD = False
        Dim strSQL As String = ""
        Dim rdr As SQLiteDataReader
        Try
            ResetDT()
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                Dim strColumnNames As String = "Num,Customer,Address,City,State,Branch,Slsrep,NameNum"
                Dim strValidColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep"
                Select Case objSettings.intModeIndex
                    Case 0
                        If pblnShowAll Then
                            strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                            " FROM CUSTS ORDER BY CUSTOMER "
                        Else
                            If pstrCustNum.Trim.Length > 0 Then
                                strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                                " FROM CUSTS WHERE SLSREP = @slsrep or Num = @custnum ORDER BY CUSTOMER "
                                cmd.Parameters.AddWithValue("@slsrep", objSettings.strSlsmnNo.Trim)
                                cmd.Parameters.AddWithValue("@custnum", pstrCustNum.Trim)
                            Else
                                strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                                " FROM CUSTS WHERE SLSREP = @slsrep ORDER BY CUSTOMER "
                                cmd.Parameters.AddWithValue("@slsrep", objSettings.strSlsmnNo.Trim)
                            End If
                        End If
                    Case 1
                        strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                        " FROM CUSTS WHERE Num = @custnum ORDER BY CUSTOMER "
                        cmd.Parameters.AddWithValue("@custnum", objSettings.strCustNo.Trim)
                    Case 2
                        strSQL = "SELECT " & strValidColumns & ", ( customer || ':' || Num || '' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '' ) as NameNum" &
                        " FROM CUSTS WHERE Num IN (" & objSettings.strCorpCustNos.Trim & ") ORDER BY CUSTOMER "
                End Select

                cmd.CommandText = strSQL
                rdr = cmd.ExecuteReader
                Using rdr
                ' The column names double as the reader field names. Each row copies field i by
                ' name into column i, so the names must match the query's output columns and keep
                ' the same order as the table's columns.
                LoadColumns(strColumnNames)
                While rdr.Read
                    Dim dr As DataRow = mdt.NewRow
                    For i = 0 To strColumnNames.Split(",").Length - 1
                        dr(i) = rdr(strColumnNames.Split(",")(i))
                    Next
                    mdt.Rows.Add(dr)
                End While
                End Using
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing
            End Using
            ' As in LoadCustomers, a non-blank customer number makes the selection result the
            ' return value.
            If pstrCustNum.Trim.Length > 0 Then
                Return SelectCustomer(pstrCustNum)
            End If
            LoadCustomersOLD = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            LoadCustomersOLD = False
        End Try

    End Function
    ''' <summary>
    ''' CInt requires a numeric string: text such as "A12" throws, so the method returns False with
    ''' the conversion message. A False from LoadCustomer becomes the message "failed to load".
    ''' Neither case writes to strLog.
    ''' </summary>
    Public Function SelectCustomer(ByVal pstrCustNum As String) As Boolean
        Try
            ' Recreates the selected customer if a caller has set objSelCustomer to Nothing.
            If mobjSelCustomer Is Nothing Then
                mobjSelCustomer = New clsSQLCustomer
            End If
            If mobjSelCustomer.LoadCustomer(CInt(pstrCustNum)) = False Then
                Throw New Exception("failed to load")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
