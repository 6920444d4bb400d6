' Wraps hot-list work for the order screens. Clearing, importing from file and counting are passed
' to the shared database object in objSettings, and a False from it becomes this object's
' strError. Two DataTables are filled straight from SQLite: one lists hot lists as "ID-Name" text,
' and the other lists one hot list's items with quantity, unit and prices resolved against the
' currently selected order. Each load swaps in a fresh table, opens and disposes its own
' connection, and reports failure by returning False with the message in strError and a line in
' strLog.
Imports System.Data
Imports System.Data.SQLite
Imports System.IO
Imports System.IO.StreamWriter
Imports PELNOTO.modLANTAZOGlobals
Imports ChilkatDotNet4

Imports System

Public Class clsLANTAZOHotList
    '------------------------------------------------------------------------------------------
    ' Class: 	clsLANTAZOHotList
    '
    ' Description:	Contains everything you want to know about
    '				LANTAZOHotList items.
    '
    '               Properties:
    '                   strError As String
    '                   strMessage As String
    '                   strLog As String
    '                   intCount As integer
    '------------------------------------------------------------------------------------------

    Private mstrError As String = ""     ' Contains the last error, can be read and set by the Unit object
    Private mstrMessage As String = ""  ' Not used yet
    Private mstrLog As String = ""      ' Contains the log messages during processing
    ''' <summary>
    ''' The field initializer runs when the object is built, so the import path is fixed per
    ''' instance; changing the setting later doesn't affect objects that already exist.
    ''' </summary>
    Private mstrHLPathFile As String = objSettings.strDOHotListPathFile

    Public Property strError As String
        Get
            strError = mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    '------------------------------------------------------------------------------------------
    ' Routine: 	strLog
    '
    ' Description: Properties for setting and resetting the validation log,used in processing
    '
    Public Property strLog As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property

    '------------------------------------------------------------------------------------------
    ' Routine: 	ClearLog
    '
    ' Description: Clear the log, normally at start of processing
    '
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    '------------------------------------------------------------------------------------------
    ' Routine: 	AddToLog
    '
    ' Description: Add a message to the log
    '
    ' Parameters:	pstrMessage		Message to be added to log
    '
    Private Sub AddToLog(pstrMessage)
        Try
            ' The parameter has no declared type, so it is an Object; the & converts whatever is
            ' passed, including the row counts logged by the load methods, to text, and each entry
            ' ends with its own newline.
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The constructor never throws: a failure only lands in strLog, so a caller sees a usable
    ''' object either way and must read the log to know.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsLANTAZOHotList : New.") 'it is fair to assume that client startup file/ folders exist, do not test for it.
            'now increment instance counter, used for temp file name and folder name.
            objSettings.intHotListInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one log line and releases nothing.
    ''' </summary>
    Public Sub Cleanup()
        Try
            AddToLog("clsLANTAZOHotList : Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public Function ClearHotListTable() As Boolean

        Try
            ' The database object signals failure by returning False and keeping its own message;
            ' throwing here routes that message through the Catch into this object's strError.
            ' LoadHotListFromFile and LoadHotListCountFromDB use the same pattern.
            If Not objSettings.objDatabase.ClearHotList Then Throw New Exception(objSettings.objDatabase.strError)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function LoadHotListFromFile() As Boolean
        Try
            ' Imports from the path captured when this instance was created.
            If Not objSettings.objDatabase.LoadHotListFromFile(mstrHLPathFile) Then Throw New Exception(objSettings.objDatabase.strError)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function LoadHotListCountFromDB() As Boolean
        Try
            ' intCount doesn't query anything; it reads objDatabase.intHotListLines, so its value
            ' is whatever the database object last stored there.
            If Not objSettings.objDatabase.LoadHotListCountFromDB Then Throw New Exception(objSettings.objDatabase.strError)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ReadOnly Property intCount() As Integer
        Get
            Try
                ' Any exception, such as a missing database object, gives 0 and sets strError, so
                ' a count of 0 can also mean failure.
                intCount = objSettings.objDatabase.intHotListLines
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property
    'Data Table to hold the Hot Lists lines .
    ' ############################################################
    ' ## Properties for HotListlists datatable
    ' ############################################################
    Private mdtHotLists As DataTable
    ''' <summary>
    ''' A table set here is replaced by the next LoadHotLists call.
    ''' </summary>
    Public Property dtHotLists() As DataTable
        Get
            dtHotLists = mdtHotLists
        End Get
        Set(ByVal value As DataTable)
            mdtHotLists = value
        End Set

    End Property
    Public ReadOnly Property intHLCount() As Integer
        Get
            Try
                ' Before the first LoadHotLists the table is Nothing; the property access throws,
                ' and the Catch turns that into 0 plus an error message.
                intHLCount = dtHotLists.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intHLCount = 0
            End Try
        End Get
    End Property
    Private Function ResetDT() As Boolean

        Try
            If mdtHotLists IsNot Nothing Then
                mdtHotLists = Nothing
            End If
            ' A new table each time means Load starts with no rows and no columns; loading into
            ' the old table would append to the rows already there.
            mdtHotLists = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function
    Public Function LoadHotLists() As Boolean
        LoadHotLists = False
        Dim strSQL As String = ""
        Try
            ' The table is replaced before the query runs, so a failed query leaves an empty table
            ' rather than the previous list.
            ResetDT()
            Dim dbReader As SQLiteDataReader = Nothing
            ' Each call opens its own connection from the database object's connection string, and
            ' the Finally disposes it whether or not the query succeeds.
            Dim dbConn As New SQLiteConnection(objSettings.objDatabase.strConn)

            Dim dbCmd As SQLiteCommand
            Try
                dbConn.Open()
                dbCmd = dbConn.CreateCommand

                ' SQLite's || joins the values into one text column named "Hot List", so ID 3 with
                ' name Dairy gives "3-Dairy". Rows are sorted by name, not ID, and the ID is only
                ' present as the text before the first '-'.
                strSQL = "Select (ID || '-' || HotList) as [Hot List] from HotLists order by HotList"
                dbCmd.CommandText = strSQL
                dbReader = dbCmd.ExecuteReader()
                mdtHotLists.Load(dbReader)
                AddToLog(" Loaded: " & mdtHotLists.Rows.Count)
                dbCmd.Dispose()
                dbCmd = Nothing
            Finally
                If dbConn IsNot Nothing Then
                    dbConn.Dispose()
                End If
            End Try
            ' Reached only if the query and Load completed; an exception inside skips this after
            ' the Finally has run.
            LoadHotLists = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHotLists " & mstrError)
            LoadHotLists = False
        End Try
    End Function
    ' ############################################################
    ' ## Properties for HotListItems datatable
    ' ############################################################
    Private mdtHotListItems As DataTable
    Public Property dtHotListItems() As DataTable
        Get
            dtHotListItems = mdtHotListItems
        End Get
        Set(ByVal value As DataTable)
            mdtHotListItems = value
        End Set

    End Property
    Public ReadOnly Property intHLItemsCount() As Integer
        Get
            Try
                ' Like intHLCount, this gives 0 and sets strError if LoadHotListItems has not yet
                ' created the table.
                intHLItemsCount = dtHotListItems.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intHLItemsCount = 0
            End Try
        End Get
    End Property
    Private Function ResetItemsDT() As Boolean

        Try
            If mdtHotListItems IsNot Nothing Then
                mdtHotListItems = Nothing
            End If
            mdtHotListItems = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function
    Public Function LoadHotListItems(pintHLID As Integer) As Boolean
        LoadHotListItems = False
        Dim strSQL As String = ""
        Try
            ' Cleared first, so any failure below leaves an empty item table.
            ResetItemsDT()
            Dim dbReader As SQLiteDataReader = Nothing
            Dim dbConn As New SQLiteConnection(objSettings.objDatabase.strConn)

            Dim dbCmd As SQLiteCommand
            Try
                dbConn.Open()
                dbCmd = dbConn.CreateCommand

                ' Qty is 0 when the item has no line in the current order. Unit is the order
                ' line's unit unless that is 0 or missing: L.Unit 2 gives 2, L.Unit 0 gives
                ' I.StdSell, and with no order line the CASE yields NULL, so ifNull falls back to
                ' I.StdSell.
                strSQL = "select ifNull(L.Qty,0) as Qty,ifNull(case L.Unit when 0 then I.StdSell else L.Unit end,I.StdSell) as Unit "
                ' Picks the customer price column that matches the item's StdSell: StdSell 3 gives
                ' P.U3Price. Any StdSell outside 1 to 4, or no price row, gives 0.
                strSQL += ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice "
                ' Retail always comes from the unit-1 retail column, whatever unit was chosen
                ' above.
                strSQL += ", ifNull(P.U1Retail,0) as Retail "
                strSQL += ",I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4 "
                strSQL += ",I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand "
                strSQL += ",I.PHNum "
                strSQL += "from hotlistitems HL "
                strSQL += "join items I on (I.ItemNum = HL.ItemNo) "
                ' The order ID is written into the SQL text when this runs, so an order must be
                ' selected; if objSelOrder is Nothing, the access throws and the load returns
                ' False.
                strSQL += "left Join orderlines L on (L.OrderID = " & objSettings.objSelOrder.intOrderID.ToString & "  and L.ItemNum =I.ItemNum) "
                ' This is a left join, so an item without a price row for this customer still
                ' appears, with SSPrice and Retail 0.
                strSQL += "left join price P on (P.CustNum = @CustNum and P.ItemNum = I.ItemNum) "
                ' Only items in the selected order's warehouse are kept, so hot-list entries
                ' stocked only in other warehouses don't appear.
                strSQL += "Where HL.id = " & pintHLID.ToString & " and I.Whse = @Whse "
                dbCmd.CommandText = strSQL
                ' The customer and warehouse are bound as named parameters, and AddWithValue takes
                ' their type from the String values passed.
                dbCmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.strCustNum)
                dbCmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)
                dbReader = dbCmd.ExecuteReader()
                mdtHotListItems.Load(dbReader)
                AddToLog(" Loaded: " & mdtHotListItems.Rows.Count)
                dbCmd.Dispose()
                dbCmd = Nothing
            Finally
                If dbConn IsNot Nothing Then
                    dbConn.Dispose()
                End If
            End Try
            LoadHotListItems = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHotListItems " & mstrError)
            LoadHotListItems = False
        End Try
    End Function


End Class
