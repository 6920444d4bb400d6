' Loads one customer's data from a SQLite database, using the connection string in the shared
' settings object, into DataTables and scalar properties. LoadCustomer queries CUSTS by a
' six-digit zero-padded number and copies the matching row into the strNum through strSlsrep
' properties through InternalFill. The voids, customer-history and device-history loaders then
' query with the current strNum, so a customer must be loaded or strNum set before calling them,
' or they run with "000000". Each region keeps its own table behind a property that creates an
' empty table on first read, and each loader replaces that table before filling it. Errors are
' caught rather than thrown: the message goes to strError and/or the text log in strLog, and the
' loader returns False.
Imports System.Data.SQLite

Public Class clsSQLCustomer

#Region "Common Code"
    ''' <summary>
    ''' Holds the message of the most recent caught exception. It is overwritten, never appended,
    ''' and no loader clears it on success, so an old message can remain after a later call
    ''' succeeds.
    ''' </summary>
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    ''' <summary>
    ''' Accumulated text log, one entry per line; AddToLog appends to it and only ClearLog or the
    ''' setter empties it.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns True unless the assignment itself throws.
    ''' </summary>
    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""
            ClearLog = True
        Catch ex As Exception
            mstrError = ex.Message
            ClearLog = False
        End Try
    End Function
    ''' <summary>
    ''' The parameter has no declared type, so any value is accepted, concatenated as text and
    ''' followed by a newline. A failure here is recorded in mstrError, since the log itself is what
    ''' failed.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Each instance starts with a fresh log holding only the creation message, and the count of
    ''' instances is kept in the shared settings object. An exception here is logged rather than
    ''' thrown.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSQLCustomer : New.")
            objSettings.intCustomerInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Disposes the customer table and drops the reference, so the next read of dt creates a new
    ''' empty one. If no table exists yet, or Cleanup runs twice, the null reference exception is
    ''' caught and logged with a "***" prefix. Only the customer table is released; the voids and
    ''' history tables are left as they are.
    ''' </summary>
    Public Sub Cleanup()
        Try
            mdt.Dispose()
            mdt = Nothing
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

#End Region
#Region "Customer"
    ''' <summary>
    ''' Backing table for the customer query; every load replaces it through ResetDT.
    ''' </summary>
    Private mdt As DataTable
    ''' <summary>
    ''' Creates an empty table on first read, so callers that read dt before any load get zero rows
    ''' rather than Nothing. A table set from outside is discarded by the next load.
    ''' </summary>
    Public Property dt() As DataTable
        Get
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            dt = mdt
        End Get
        Set(ByVal Value As DataTable)
            mdt = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads through dt rather than mdt, so after Cleanup it still returns 0 by creating a new
    ''' empty table.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                intCount = dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0

    ''' <summary>
    ''' Drops the old reference without disposing it, so a caller still holding the previous dt
    ''' keeps its rows. A new table is needed because LoadColumns adds columns by name and would
    ''' fail on a duplicate name if it ran twice on the same table.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If Not mdt Is Nothing Then mdt = Nothing
            mdt = New DataTable
            ResetDT = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDT = False
        End Try
    End Function
    ''' <summary>
    ''' Splits a comma-separated list and adds one column per name, in order, so column ordinals
    ''' match positions in the list. Columns added by name alone are String-typed, so every value
    ''' copied in is stored as text. If an add fails, the loop stops and the columns already added
    ''' stay.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean
        Dim strC() As String
        Dim intI As Integer

        Try
            strC = pstrColumns.Split(",")
            For intI = 0 To strC.Length() - 1
                mdt.Columns.Add(strC(intI))
            Next
            LoadColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadColumns = False
        End Try
    End Function
    ''' <summary>
    ''' These defaults are the same values InternalFill restores for null columns, so "000000" and
    ''' "Not in File" mean that no customer data was filled in.
    ''' </summary>
    Private mstrNum As String = "000000"
    Public Property strNum() As String
        Get
            strNum = mstrNum
        End Get
        Set(ByVal Value As String)
            mstrNum = Value
        End Set
    End Property
    Private mstrCustomer As String = "Not in File"
    Public Property strCustomer() As String
        Get
            strCustomer = mstrCustomer
        End Get
        Set(ByVal Value As String)
            mstrCustomer = Value
        End Set
    End Property
    Private mstrAddress As String = ""
    Public Property strAddress() As String
        Get
            strAddress = mstrAddress
        End Get
        Set(ByVal Value As String)
            mstrAddress = Value
        End Set
    End Property
    Private mstrCity As String = ""
    Public Property strCity() As String
        Get
            strCity = mstrCity
        End Get
        Set(ByVal Value As String)
            mstrCity = Value
        End Set
    End Property
    Private mstrState As String = ""
    Public Property strState() As String
        Get
            strState = mstrState
        End Get
        Set(ByVal Value As String)
            mstrState = Value
        End Set
    End Property
    Private mstrBranch As String = ""
    Public Property strBranch() As String
        Get
            strBranch = mstrBranch
        End Get
        Set(ByVal Value As String)
            mstrBranch = Value
        End Set
    End Property
    Private mstrSlsrep As String = ""
    Public Property strSlsrep() As String
        Get
            strSlsrep = mstrSlsrep
        End Get
        Set(ByVal Value As String)
            mstrSlsrep = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a multi-line text dump of the instance count from the shared settings and the current
    ''' customer fields. If building it fails, the text assembled up to that point is returned.
    ''' </summary>
    Public Function DebugPrint() As String
        Dim strReturn As String = ""

        Try
            strReturn = "Instances: " & objSettings.intCustInstance & vbNewLine
            strReturn += "Num:      " & mstrNum & vbNewLine
            strReturn += "Customer: " & mstrCustomer & vbNewLine
            strReturn += "Address:  " & mstrAddress & vbNewLine
            strReturn += "City:     " & mstrCity & vbNewLine
            strReturn += "State:    " & mstrState & vbNewLine
            strReturn += "Branch:   " & mstrBranch & vbNewLine
            strReturn += "Slsrep:   " & mstrSlsrep & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
        DebugPrint = strReturn
    End Function

    ''' <summary>
    ''' Returns True when a customer matches. With no match it returns False, and the properties
    ''' keep whatever values they held before and are not reset.
    ''' </summary>
    Public Function LoadCustomer(ByVal pintCustNum As Integer) As Boolean
        LoadCustomer = False

        Dim strSQL As String = ""
        Try
            ResetDT()

            ' A new connection is opened for each call, and End Using closes it even when an
            ' exception leaves the block.
            Using conn As SQLiteConnection = New SQLiteConnection(objSettings.objDatabase.strConn)
                Dim sqlReader As SQLiteDataReader
                conn.Open()
                Dim sqlCommand As SQLiteCommand = conn.CreateCommand
                Dim strColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep"
                strSQL = "Select " & strColumns & " from CUSTS WHERE Num = @Num "
                sqlCommand.CommandText = strSQL
                ' The integer is zero-padded to six characters to match the stored text key; for
                ' example, 42 becomes "000042". A number with more than six digits is passed
                ' through unpadded.
                sqlCommand.Parameters.AddWithValue("@Num", pintCustNum.ToString.PadLeft(6, "0"c))
                sqlReader = sqlCommand.ExecuteReader()

                ' Columns are added after the command runs but before any row is read. ResetDT
                ' above ensures the table has no columns yet.
                LoadColumns(strColumns)
                Dim dr As DataRow
                Dim i As Integer
                ' Each row is copied field by field by column name and then passed to
                ' InternalFill, so if several rows match, the properties end up holding the last
                ' row's values.
                While sqlReader.Read
                    dr = mdt.NewRow
                    For i = 0 To strColumns.Split(",").Length - 1
                        dr(i) = sqlReader(strColumns.Split(",")(i))
                    Next
                    InternalFill(dr)
                    mdt.Rows.Add(dr)
                End While
                AddToLog(" Loaded: " & mdt.Rows.Count)

                sqlReader = Nothing
                sqlCommand.Dispose()
                sqlCommand = Nothing
            End Using

            ' The result is computed after the Using block has closed the connection and is True
            ' only if at least one row matched.
            LoadCustomer = mdt.Rows.Count > 0
        Catch ex As Exception
            ' On failure the table may hold only some of its columns or rows.
            mstrError = ex.Message
            AddToLog(" *** : LoadOrder " & mstrError)
            LoadCustomer = False
        End Try
    End Function
    ''' <summary>
    ''' Runs the same query as LoadCustomer, but DataTable.Load takes the columns and their types
    ''' from the reader instead of creating text columns, and the customer properties are not
    ''' filled. It returns True whenever the query runs, even when no row matches, so callers must
    ''' check intCount to tell whether a customer was found.
    ''' </summary>
    Public Function LoadCustomer2(ByVal pintCustNum As Integer) As Boolean
        LoadCustomer2 = False

        Dim strSQL As String = ""
        Try
            ResetDT()

            Using conn As SQLiteConnection = New SQLiteConnection(objSettings.objDatabase.strConn)
                Dim sqlReader As SQLiteDataReader
                conn.Open()
                Dim sqlCommand As SQLiteCommand = conn.CreateCommand
                strSQL = "Select Num,Customer,Address,City,State,Branch,Slsrep from CUSTS WHERE Num = @Num "
                sqlCommand.CommandText = strSQL
                sqlCommand.Parameters.AddWithValue("@Num", pintCustNum.ToString.PadLeft(6, "0"c))
                sqlReader = sqlCommand.ExecuteReader()

                ' Load reads the reader to its end and builds the table schema from the result
                ' set.
                mdt.Load(sqlReader)
                AddToLog(" Loaded: " & mdt.Rows.Count)

                sqlCommand.Dispose()
                sqlCommand = Nothing
            End Using

            LoadCustomer2 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadOrder " & mstrError)
            LoadCustomer2 = False
        End Try
    End Function

    ''' <summary>
    ''' Copies one row into the customer fields and puts the field's default in place of a missing
    ''' or DBNull value. Values are converted to String implicitly. If a conversion or a column
    ''' lookup throws, fields assigned before that point keep their new values and the rest keep
    ''' their old ones; mstrError is set and False is returned.
    ''' </summary>
    Private Function InternalFill(ByVal pdr As DataRow) As Boolean
        Try
            If pdr("Num") Is Nothing OrElse IsDBNull(pdr("Num")) Then
                mstrNum = "000000"
            Else
                mstrNum = pdr("Num")
            End If
            If pdr("Customer") Is Nothing OrElse IsDBNull(pdr("Customer")) Then
                mstrCustomer = "Not in File"
            Else
                mstrCustomer = pdr("Customer")
            End If
            If pdr("Address") Is Nothing OrElse IsDBNull(pdr("Address")) Then
                mstrAddress = ""
            Else
                mstrAddress = pdr("Address")
            End If
            If pdr("City") Is Nothing OrElse IsDBNull(pdr("City")) Then
                mstrCity = ""
            Else
                mstrCity = pdr("City")
            End If
            If pdr("State") Is Nothing OrElse IsDBNull(pdr("State")) Then
                mstrState = ""
            Else
                mstrState = pdr("State")
            End If
            If pdr("Branch") Is Nothing OrElse IsDBNull(pdr("Branch")) Then
                mstrBranch = ""
            Else
                mstrBranch = pdr("Branch")
            End If
            If pdr("Slsrep") Is Nothing OrElse IsDBNull(pdr("Slsrep")) Then
                mstrSlsrep = ""
            Else
                mstrSlsrep = pdr("Slsrep")
            End If

            InternalFill = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalFill = False
        End Try

    End Function

#End Region
#Region "Voids"
    ''' <summary>
    ''' Backing table for the voids query; ResetDTVoids replaces it on every load.
    ''' </summary>
    Private mdtVoids As DataTable
    Public Property dtVoids() As DataTable
        Get
            If mdtVoids Is Nothing Then
                mdtVoids = New DataTable
            End If
            dtVoids = mdtVoids
        End Get
        Set(ByVal Value As DataTable)
            mdtVoids = Value
        End Set
    End Property
    Public ReadOnly Property intVoidsCount() As Integer
        Get
            Try
                intVoidsCount = dtVoids.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intVoidsCount = 0
            End Try
        End Get
    End Property
    Private mintVoidsCount As Integer = 0
    Private mstrProblemVoidsCount As String = ""
    Private mintProblemVoidsCount As Integer = 0

    ''' <summary>
    ''' Gives LoadVoidsReport an empty table, with the same reference behaviour as ResetDT.
    ''' </summary>
    Private Function ResetDTVoids() As Boolean
        Try
            If Not mdtVoids Is Nothing Then mdtVoids = Nothing
            mdtVoids = New DataTable
            ResetDTVoids = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDTVoids = False
        End Try
    End Function
    Private Function LoadVoidsColumns(ByVal pstrColumns As String) As Boolean
        Dim strC() As String
        Dim intI As Integer

        Try
            strC = pstrColumns.Split(",")
            For intI = 0 To strC.Length() - 1
                mdtVoids.Columns.Add(strC(intI))
            Next
            LoadVoidsColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadVoidsColumns = False
        End Try
    End Function
    ''' <summary>
    ''' Loads every column of the Voids rows whose StoreID equals the current strNum, so the
    ''' customer number also serves as the store key. Returns True only if at least one row came
    ''' back.
    ''' </summary>
    Public Function LoadVoidsReport() As Boolean
        Dim strSQL As String = ""

        LoadVoidsReport = False
        Try
            ResetDTVoids()

            Using conn As SQLiteConnection = New SQLiteConnection(objSettings.objDatabase.strConn)
                Dim sqlReader As SQLiteDataReader
                conn.Open()
                Dim sqlCommand As SQLiteCommand = conn.CreateCommand
                strSQL = "Select * from Voids WHERE StoreID = @StoreID"
                sqlCommand.CommandText = strSQL
                ' strNum is passed as the text it holds, for example "000042" after
                ' LoadCustomer(42), or the default "000000" if no customer was loaded.
                sqlCommand.Parameters.AddWithValue("@StoreID", strNum)
                sqlReader = sqlCommand.ExecuteReader()

                ' Load builds the columns from the reader because Select * gives no fixed list.
                mdtVoids.Load(sqlReader)
                AddToLog(" Loaded: " & mdtVoids.Rows.Count)

                sqlCommand.Dispose()
                sqlCommand = Nothing
            End Using
            If mdtVoids.Rows.Count > 0 Then
                LoadVoidsReport = True
            Else
                LoadVoidsReport = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadVoids " & mstrError)
            LoadVoidsReport = False
        End Try
    End Function

#End Region
#Region "CustomerHistory"
    ''' <summary>
    ''' Backing table for the customer history query; ResetDTCustHist replaces it on every load.
    ''' </summary>
    Private mdtCustHist As DataTable
    Public Property dtCustHist() As DataTable
        Get
            If mdtCustHist Is Nothing Then
                mdtCustHist = New DataTable
            End If
            dtCustHist = mdtCustHist
        End Get
        Set(ByVal Value As DataTable)
            mdtCustHist = Value
        End Set
    End Property
    Public ReadOnly Property intCustHistCount() As Integer
        Get
            Try
                intCustHistCount = dtCustHist.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCustHistCount = 0
            End Try
        End Get
    End Property
    Private mintCustHistCount As Integer = 0
    Private mstrProblemCustHistCount As String = ""
    Private mintProblemCustHistCount As Integer = 0

    ''' <summary>
    ''' A new table is required so that LoadCustHistColumns can add its 17 names without hitting
    ''' duplicates from an earlier load.
    ''' </summary>
    Private Function ResetDTCustHist() As Boolean
        Try
            If Not mdtCustHist Is Nothing Then mdtCustHist = Nothing
            mdtCustHist = New DataTable
            ResetDTCustHist = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDTCustHist = False
        End Try
    End Function
    Private Function LoadCustHistColumns(ByVal pstrColumns As String) As Boolean
        Dim strC() As String
        Dim intI As Integer

        Try
            strC = pstrColumns.Split(",")
            For intI = 0 To strC.Length() - 1
                mdtCustHist.Columns.Add(strC(intI))
            Next
            LoadCustHistColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadCustHistColumns = False
        End Try
    End Function
    ''' <summary>
    ''' Reads the CustHist rows for the current strNum into text columns named as in the select
    ''' list, with one DataRow per record. Unlike LoadCustomer, rows are not passed to InternalFill,
    ''' so the customer properties do not change. Returns True only when rows were found.
    ''' </summary>
    Public Function LoadCustomerHistory() As Boolean
        Dim strSQL As String = ""

        LoadCustomerHistory = False
        Try
            ResetDTCustHist()

            Using conn As SQLiteConnection = New SQLiteConnection(objSettings.objDatabase.strConn)
                Dim sqlReader As SQLiteDataReader
                conn.Open()
                Dim sqlCommand As SQLiteCommand = conn.CreateCommand
                Dim strColumns As String = "CustNum,Whse,CatNo,SCNo,PCNo,Brand,PHNo,ItemNo,Item,SSU,Unit,Sellable,YTDQty,TotInv,MinQty,MaxQty,AvgQty"
                strSQL = "Select " & strColumns & " from CustHist WHERE CustNum = @CustNum "
                sqlCommand.CommandText = strSQL
                sqlCommand.Parameters.AddWithValue("@CustNum", strNum)
                sqlReader = sqlCommand.ExecuteReader()

                LoadCustHistColumns(strColumns)
                Dim dr As DataRow
                Dim i As Integer
                While sqlReader.Read
                    dr = mdtCustHist.NewRow
                    ' Every value, the quantity columns included, is stored as text because the
                    ' columns were created without a type.
                    For i = 0 To strColumns.Split(",").Length - 1
                        dr(i) = sqlReader(strColumns.Split(",")(i))
                    Next
                    mdtCustHist.Rows.Add(dr)
                End While
                AddToLog(" Loaded: " & mdtCustHist.Rows.Count)

                sqlCommand.Dispose()
                sqlCommand = Nothing
            End Using
            If mdtCustHist.Rows.Count > 0 Then
                LoadCustomerHistory = True
            Else
                LoadCustomerHistory = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomerHistory " & mstrError)
            LoadCustomerHistory = False
        End Try
    End Function

#End Region
#Region "DeviceHistory"
    ''' <summary>
    ''' Backing table for the device history query; ResetDTDeviceHist replaces it on every load.
    ''' </summary>
    Private mdtDeviceHist As DataTable
    Public Property dtDeviceHist() As DataTable
        Get
            If mdtDeviceHist Is Nothing Then
                mdtDeviceHist = New DataTable
            End If
            dtDeviceHist = mdtDeviceHist
        End Get
        Set(ByVal Value As DataTable)
            mdtDeviceHist = Value
        End Set
    End Property
    Public ReadOnly Property intDeviceHistCount() As Integer
        Get
            Try
                intDeviceHistCount = dtDeviceHist.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intDeviceHistCount = 0
            End Try
        End Get
    End Property
    Private mintDeviceHistCount As Integer = 0
    Private mstrProblemDeviceHistCount As String = ""
    Private mintProblemDeviceHistCount As Integer = 0

    ''' <summary>
    ''' A new table is required because LoadDeviceHistColumns adds columns by name and would fail on
    ''' a duplicate name.
    ''' </summary>
    Private Function ResetDTDeviceHist() As Boolean
        Try
            If Not mdtDeviceHist Is Nothing Then mdtDeviceHist = Nothing
            mdtDeviceHist = New DataTable
            ResetDTDeviceHist = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDTDeviceHist = False
        End Try
    End Function
    Private Function LoadDeviceHistColumns(ByVal pstrColumns As String) As Boolean
        Dim strC() As String
        Dim intI As Integer

        Try
            strC = pstrColumns.Split(",")
            For intI = 0 To strC.Length() - 1
                mdtDeviceHist.Columns.Add(strC(intI))
            Next
            LoadDeviceHistColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadDeviceHistColumns = False
        End Try
    End Function
    ''' <summary>
    ''' Joins order lines to their items and orders and keeps only the lines of orders for the
    ''' current strNum whose Status is 2. The DataTable columns keep the table aliases in their
    ''' names, such as "O.CustNum" and "L.Qty", so callers must read them by those names.
    ''' </summary>
    Public Function LoadDeviceHistory() As Boolean
        Dim strSQL As String = ""

        LoadDeviceHistory = False
        Try
            ResetDTDeviceHist()

            Using conn As SQLiteConnection = New SQLiteConnection(objSettings.objDatabase.strConn)
                Dim sqlReader As SQLiteDataReader
                conn.Open()
                Dim sqlCommand As SQLiteCommand = conn.CreateCommand
                Dim strColumns As String = "O.CustNum,O.Whse,I.CatNum,I.SCNum,I.PCNum,I.Brand,I.PHNum,L.ItemNum,I.Item,I.StdSell,L.Unit,L.Qty"
                strSQL = "Select " & strColumns & " from OrderLines L JOIN Items I on (I.itemNum = L.ItemNum) " &
                    "JOIN Orders O on (O.orderID = L.OrderID) " &
                    "WHERE O.CustNum = @CustNum and O.Status = 2 "
                sqlCommand.CommandText = strSQL
                sqlCommand.Parameters.AddWithValue("@CustNum", strNum)
                sqlReader = sqlCommand.ExecuteReader()

                ' Column names come from the same string as the select list, so the table gets the
                ' 12 columns in the order the query returns them.
                LoadDeviceHistColumns(strColumns)
                Dim dr As DataRow
                Dim i As Integer
                While sqlReader.Read
                    dr = mdtDeviceHist.NewRow
                    For i = 0 To strColumns.Split(",").Length - 1
                        ' Values are copied by ordinal. This lines up because the select list and
                        ' the DataTable columns come from the same string, while the reader's own
                        ' column names need not match the alias-prefixed names.
                        dr(i) = sqlReader(i)
                    Next
                    InternalFill(dr)
                    mdtDeviceHist.Rows.Add(dr)
                End While
                AddToLog(" Loaded: " & mdtDeviceHist.Rows.Count)

                sqlCommand.Dispose()
                sqlCommand = Nothing
            End Using
            ' True only when at least one matching order line was read.
            If mdtDeviceHist.Rows.Count > 0 Then
                LoadDeviceHistory = True
            Else
                LoadDeviceHistory = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadDeviceHistory " & mstrError)
            LoadDeviceHistory = False
        End Try
    End Function

#End Region
End Class
