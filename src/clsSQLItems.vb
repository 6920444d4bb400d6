Imports System.Data.SQLite
Imports System.Data.Common

Public Class clsSQLItems
    ''' <summary>
    ''' Holds the message of the last exception caught by a method that records errors here. Each
    ''' write replaces the previous text. ClearLog does not reset it, so a caller should read it
    ''' right after a method returns False.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Collects one line per AddToLog call and keeps growing until ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""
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
        Set(value As String)
            mstrLog = value
        End Set
    End Property
    ''' <summary>
    ''' Empties the log and returns True. It follows the class's error convention: on an exception
    ''' it stores the message in mstrError and returns False.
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
    ''' The parameter has no declared type, so it is an Object, and &amp; turns numbers into text.
    ''' For example, AddToLog(" Loaded: " &amp; 12) appends " Loaded: 12" and a newline, so strLog
    ''' reads as one entry per line.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' The log is cleared first, so each new instance's log starts with exactly this entry. mdt and
    ''' mobjSelItem have no initializers, so both are Nothing at this point and both get created. As
    ''' a result, dt and objSelItem are set as soon as construction ends. The constructor also adds
    ''' one to a counter kept on objSettings.
    ''' </summary>
    Public Sub New()

        ClearLog()
        AddToLog("clsSQLItems: New")
        objSettings.intItemsInstance = objSettings.intItemsInstance + 1
        If mdt Is Nothing Then mdt = New DataTable
        If mobjSelItem Is Nothing Then mobjSelItem = New clsSQLItem

    End Sub
    ''' <summary>
    ''' Only writes a log entry; the table and the selected item stay referenced after it returns.
    ''' </summary>
    Public Sub Cleanup()
        Try

            AddToLog("clsSQLItems: Cleanup")


        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub

    Public Event DisplayUIMessage(ByVal pstrMessage As String)
    ''' <summary>
    ''' Backs dt. ResetDT replaces this with a new table at the start of every load, so a reference
    ''' to dt taken before a load still points to the old table.
    ''' </summary>
    Private mdt As DataTable
    ''' <summary>
    ''' A caller may assign its own table here, but the next LoadItems or LoadItemsSave call
    ''' replaces it.
    ''' </summary>
    Public Property dt As DataTable
        Get
            Return mdt
        End Get
        Set(value As DataTable)
            mdt = value
        End Set
    End Property
    Private mintCount As Integer = 0
    ''' <summary>
    ''' Reads the row count through the dt property and assigns it to the property name as the
    ''' return value. If dt has been set to Nothing, the exception is caught, mstrError gets its
    ''' message, and the count reads 0.
    ''' </summary>
    Public ReadOnly Property intCount As Integer
        Get
            Try
                intCount = dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get

    End Property
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    ''' <summary>
    ''' Drops the current table and installs an empty one with no columns, so the next
    ''' DataTable.Load builds the schema entirely from the query result. It returns True on success.
    ''' If creating the table throws, it only logs and returns the default False.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then
                mdt = Nothing
            End If
            mdt = New Data.DataTable
            ResetDT = True
        Catch ex As Exception
            AddToLog(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Splits a comma-separated list and adds one String column per entry to mdt. For example,
    ''' "A,B,C" gives three columns. Entries are not trimmed, so "A, B" yields a column named " B".
    ''' A repeated name makes Columns.Add throw; the error is logged, False is returned, and columns
    ''' added before the repeat stay in the table.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim astrColumns() As String
            astrColumns = pstrColumns.Split(",")
            For i = 0 To astrColumns.Length - 1
                mdt.Columns.Add(astrColumns(i))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Opens a new connection from objSettings.objDatabase.strConn and fills mdt with the Items
    ''' rows for the selected order's warehouse. These are left-joined to that order's lines and to
    ''' the selected customer's price row. Because both joins are left joins, an item with no line
    ''' or no price still appears, with Qty 0 and Retail 0. On success it returns True. On any
    ''' failure it records mstrError, logs it under the tag "LoadItems" and returns False; mdt may
    ''' then be empty or partly filled.
    ''' </summary>
    Public Function LoadItemsSave(pstrFilter As String, pstrSortBy As String) As Boolean
        Dim Result As Boolean = False
        Dim strSQL As String = ""

        Try
            ResetDT()

            Using conn As SQLiteConnection = New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim dataReader As SQLiteDataReader
                Dim selectCommand As SQLiteCommand

                selectCommand = conn.CreateCommand

                ' Unit resolves as follows: a line with Unit 3 gives 3; a line with Unit 0 gives
                ' I.StdSell; no line gives NULL, which ifNull turns into I.StdSell. SSPrice picks
                ' the price column matching StdSell, so StdSell 2 selects P.U2Price. A StdSell
                ' outside 1 to 4, or a missing price row, gives 0. Each matching order line
                ' produces its own row for the item.
                strSQL = "Select ifNull(L.Qty,0) as Qty,ifNull(case L.Unit when 0 then I.StdSell else L.Unit end,I.StdSell) as Unit" _
                    & ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice" _
                    & ", ifNull(P.U1Retail,0) as Retail" _
                    & ",I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4" _
                    & ",I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand" _
                    & ",I.PHNum" _
                    & " from Items I" _
                    & " left Join orderlines L on (L.OrderID = " & objSettings.objSelOrder.intOrderID.ToString & "  and L.ItemNum =I.ItemNum)" _
                    & " left join price P on (P.CustNum = @CustNum and P.ItemNum = I.ItemNum)" _
                    & " Where I.Whse = @Whse "
                ' Customer and warehouse are bound by name to @CustNum and @Whse in the text. The
                ' order ID is written into the text through its ToString.
                selectCommand.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.strCustNum)
                selectCommand.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)
                ' The filter is appended as SQL text after " and ". The Replace calls prefix
                ' ItemNum, Status and UPC1 to UPC4 with I. so that these names resolve to the
                ' Items table rather than the joined tables. Replace works on substrings, so a
                ' filter must use the bare names: "ItemNum = '5'" becomes "I.ItemNum = '5'".
                If pstrFilter.Trim.Length > 0 Then
                    pstrFilter = pstrFilter.Replace("ItemNum", "I.ItemNum")
                    pstrFilter = pstrFilter.Replace("Status", "I.Status")
                    pstrFilter = pstrFilter.Replace("UPC1", "I.UPC1")
                    pstrFilter = pstrFilter.Replace("UPC2", "I.UPC2")
                    pstrFilter = pstrFilter.Replace("UPC3", "I.UPC3")
                    pstrFilter = pstrFilter.Replace("UPC4", "I.UPC4")
                    strSQL += " and " & pstrFilter
                End If
                ' The sort text is appended unchanged, so it must use names the result or the
                ' tables expose, such as Qty, Unit or Item.
                If pstrSortBy.Trim.Length > 0 Then
                    strSQL += " Order by " & pstrSortBy
                End If
                selectCommand.CommandText = strSQL
                ' Load reads the rows into mdt and creates its columns from the reader's schema,
                ' because ResetDT left the table without columns.
                dataReader = selectCommand.ExecuteReader
                mdt.Load(dataReader)
                AddToLog(" Loaded: " & mdt.Rows.Count)

                ' End Using disposes the connection whether the block finishes or throws. The
                ' command is disposed explicitly only when the load succeeds.
                selectCommand.Dispose()
                selectCommand = Nothing
            End Using

            Result = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItems " & mstrError)
            Return False
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Follows the same path as LoadItemsSave: ResetDT, a new connection, the same parameters, the
    ''' same filter rewriting and sorting, and the same True/False result. It returns one row per
    ''' item, because order quantities come from subqueries instead of a join on orderlines. Errors
    ''' are logged under the tag "LoadItems2".
    ''' </summary>
    Public Function LoadItems(pstrFilter As String, pstrSortBy As String) As Boolean
        Dim Result As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDT()

            Using conn As SQLiteConnection = New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim dataReader As SQLiteDataReader
                Dim selectCommand As SQLiteCommand

                selectCommand = conn.CreateCommand

                ' Each UnPrice is P.UnPrice only when I.UnSS is 'Y', otherwise 0; for example,
                ' U2SS 'N' gives U2Price 0. Each UnQty sums this order's line quantities for the
                ' item with unit n. Two unit-1 lines with qty 2 and 3 give U1Qty 5, and no lines
                ' gives NULL, which ifNull turns into 0. Lines with unit 0 are counted in none of
                ' the four. The result has no Qty or Unit column.
                strSQL = "Select I.Item, I.RtlPak, ifNull(P.U1Retail,0) as Retail" _
                    & ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice" _
                    & ", ifNull((case I.U1SS when 'Y' then P.U1Price else 0 end),0) as U1Price " _
                    & ", ifNull((Select sum(L1.qty) from orderlines L1 where L1.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L1.itemnum =I.itemnum and L1.unit = 1 ),0) as U1Qty " _
                    & ", ifNull((case I.U2SS when 'Y' then P.U2Price else 0 end),0) as U2Price " _
                    & ", ifNull((Select sum(L2.qty) from orderlines L2 where L2.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L2.itemnum =I.itemnum and L2.unit = 2 ),0) as U2Qty " _
                    & ", ifNull((case I.U3SS when 'Y' then P.U3Price else 0 end),0) as U3Price " _
                    & ", ifNull((Select sum(L3.qty) from orderlines L3 where L3.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L3.itemnum =I.itemnum and L3.unit = 3 ),0) as U3Qty " _
                    & ", ifNull((case I.U4SS when 'Y' then P.U4Price else 0 end),0) as U4Price " _
                    & ", ifNull((Select sum(L4.qty) from orderlines L4 where L4.orderid = " & objSettings.objSelOrder.intOrderID.ToString & " and L4.itemnum =I.itemnum and L4.unit = 4 ),0) as U4Qty " _
                    & ", I.Whse,I.ItemNum,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4" _
                    & ", I.U4SS,I.QM4,I.UPC4,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand" _
                    & ", I.PHNum" _
                    & " from Items I" _
                    & " left join price P on (P.CustNum = @CustNum and P.ItemNum = I.ItemNum)" _
                    & " Where I.Whse = @Whse "
                selectCommand.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.strCustNum)
                selectCommand.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)

                If pstrFilter.Trim.Length > 0 Then
                    pstrFilter = pstrFilter.Replace("ItemNum", "I.ItemNum")
                    pstrFilter = pstrFilter.Replace("Status", "I.Status")
                    pstrFilter = pstrFilter.Replace("UPC1", "I.UPC1")
                    pstrFilter = pstrFilter.Replace("UPC2", "I.UPC2")
                    pstrFilter = pstrFilter.Replace("UPC3", "I.UPC3")
                    pstrFilter = pstrFilter.Replace("UPC4", "I.UPC4")
                    strSQL += " and " & pstrFilter
                End If
                If pstrSortBy.Trim.Length > 0 Then
                    strSQL += " Order by " & pstrSortBy
                End If
                selectCommand.CommandText = strSQL
                dataReader = selectCommand.ExecuteReader
                mdt.Load(dataReader)
                AddToLog(" Loaded: " & mdt.Rows.Count)

                selectCommand.Dispose()
                selectCommand = Nothing
            End Using

            Result = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItems2 " & mstrError)
            Return False
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' From here down, each field holds one item's values. InternalFill fills them together from a
    ''' row with matching column names. Until then they keep the defaults shown; for example,
    ''' strItem reads "Not in File" and strItemNum reads "000000".
    ''' </summary>
    Private mintQtyOnOrder As Integer = 0
    Public Property intQtyOnOrder As Integer
        Get
            Return mintQtyOnOrder
        End Get
        Set(value As Integer)
            mintQtyOnOrder = value
        End Set
    End Property
    Private mstrWhse As String = ""
    Public Property strWhse As String
        Get
            Return mstrWhse
        End Get
        Set(value As String)
            mstrWhse = value
        End Set
    End Property
    Private mstrItemNum As String = "000000"
    Public Property strItemNum As String
        Get
            Return mstrItemNum
        End Get
        Set(value As String)
            mstrItemNum = value
        End Set
    End Property
    Private mstrItem As String = "Not in File"
    Public Property strItem As String
        Get
            Return mstrItem
        End Get
        Set(value As String)
            mstrItem = value
        End Set
    End Property
    Private mstrUM1 As String = "UM1"
    Public Property strUM1 As String
        Get
            Return mstrUM1
        End Get
        Set(value As String)
            mstrUM1 = value
        End Set
    End Property
    Private mstrUM2 As String = "UM2"
    Public Property strUM2 As String
        Get
            Return mstrUM2
        End Get
        Set(value As String)
            mstrUM2 = value
        End Set
    End Property
    Private mstrUM3 As String = "UM3"
    Public Property strUM3 As String
        Get
            Return mstrUM3
        End Get
        Set(value As String)
            mstrUM3 = value
        End Set
    End Property
    Private mstrUM4 As String = "UM4"
    Public Property strUM4 As String
        Get
            Return mstrUM4
        End Get
        Set(value As String)
            mstrUM4 = value
        End Set
    End Property
    ''' <summary>
    ''' By default units 1 and 2 are marked 'Y' and units 3 and 4 'N'. LoadItems compares these same
    ''' column values with 'Y' to decide whether a unit's price is shown.
    ''' </summary>
    Private mstrU1SS As String = "Y"
    Public Property strU1SS As String
        Get
            Return mstrU1SS
        End Get
        Set(value As String)
            mstrU1SS = value
        End Set
    End Property
    Private mstrU2SS As String = "Y"
    Public Property strU2SS As String
        Get
            Return mstrU2SS
        End Get
        Set(value As String)
            mstrU2SS = value
        End Set
    End Property
    Private mstrU3SS As String = "N"
    Public Property strU3SS As String
        Get
            Return mstrU3SS
        End Get
        Set(value As String)
            mstrU3SS = value
        End Set
    End Property
    Private mstrU4SS As String = "N"
    Public Property strU4SS As String
        Get
            Return mstrU4SS
        End Get
        Set(value As String)
            mstrU4SS = value
        End Set
    End Property
    ''' <summary>
    ''' The four QM fields start at 1 until InternalFill overwrites them.
    ''' </summary>
    Private mintQM1 As Integer = 1
    Public Property intQM1 As Integer
        Get
            Return mintQM1
        End Get
        Set(value As Integer)
            mintQM1 = value
        End Set
    End Property
    Private mintQM2 As Integer = 1
    Public Property intQM2 As Integer
        Get
            Return mintQM2
        End Get
        Set(value As Integer)
            mintQM2 = value
        End Set
    End Property
    Private mintQM3 As Integer = 1
    Public Property intQM3 As Integer
        Get
            Return mintQM3
        End Get
        Set(value As Integer)
            mintQM3 = value
        End Set
    End Property
    Private mintQM4 As Integer = 1
    Public Property intQM4 As Integer
        Get
            Return mintQM4
        End Get
        Set(value As Integer)
            mintQM4 = value
        End Set
    End Property
    Private mstrUPC1 As String = ""
    Public Property strUPC1 As String
        Get
            Return mstrUPC1
        End Get
        Set(value As String)
            mstrUPC1 = value
        End Set
    End Property
    Private mstrUPC2 As String = ""
    Public Property strUPC2 As String
        Get
            Return mstrUPC2
        End Get
        Set(value As String)
            mstrUPC2 = value
        End Set
    End Property
    Private mstrUPC3 As String = ""
    Public Property strUPC3 As String
        Get
            Return mstrUPC3
        End Get
        Set(value As String)
            mstrUPC3 = value
        End Set
    End Property
    Private mstrUPC4 As String = ""
    Public Property strUPC4 As String
        Get
            Return mstrUPC4
        End Get
        Set(value As String)
            mstrUPC4 = value
        End Set
    End Property
    Private mstrRtlPak As String = ""
    Public Property strRtlPak As String
        Get
            Return mstrRtlPak
        End Get
        Set(value As String)
            mstrRtlPak = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as the same "000000" text that strItemNum uses before a fill.
    ''' </summary>
    Private mstrSubItem As String = "000000"
    Public Property strSubItem As String
        Get
            Return mstrSubItem
        End Get
        Set(value As String)
            mstrSubItem = value
        End Set
    End Property
    Private mstrGuReturn As String = "N"
    Public Property strGuReturn As String
        Get
            Return mstrGuReturn
        End Get
        Set(value As String)
            mstrGuReturn = value
        End Set
    End Property
    Private mstrStatus As String = "A"
    Public Property strStatus As String
        Get
            Return mstrStatus
        End Get
        Set(value As String)
            mstrStatus = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 1, which in LoadItemsSave's query would select the U1Price column for SSPrice.
    ''' </summary>
    Private mintStdSell As Integer = 1
    Public Property intStdSell As Integer
        Get
            Return mintStdSell
        End Get
        Set(value As Integer)
            mintStdSell = value
        End Set
    End Property
    Private mintSSUQOH As Integer = 0
    Public Property intSSUQOH As Integer
        Get
            Return mintSSUQOH
        End Get
        Set(value As Integer)
            mintSSUQOH = value
        End Set
    End Property
    Private mstrCatNum As String = ""
    Public Property strCatNum As String
        Get
            Return mstrCatNum
        End Get
        Set(value As String)
            mstrCatNum = value
        End Set
    End Property
    Private mstrSCNum As String = ""
    Public Property strSCNum As String
        Get
            Return mstrSCNum
        End Get
        Set(value As String)
            mstrSCNum = value
        End Set
    End Property
    Private mstrPCNum As String = ""
    Public Property strPCNum As String
        Get
            Return mstrPCNum
        End Get
        Set(value As String)
            mstrPCNum = value
        End Set
    End Property
    Private mstrBrand As String = ""
    Public Property strBrand As String
        Get
            Return mstrBrand
        End Get
        Set(value As String)
            mstrBrand = value
        End Set
    End Property
    Private mstrPHNum As String = ""
    Public Property strPHNum As String
        Get
            Return mstrPHNum
        End Get
        Set(value As String)
            mstrPHNum = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a three-line text from a counter on objSettings and the current item number and name,
    ''' each line ending in vbCrLf. If a step throws, it returns the lines built so far and logs the
    ''' message.
    ''' </summary>
    Public Function DebugPrint() As String

        DebugPrint = ""
        Try

            DebugPrint = "Instances: " & objSettings.intItemInstance & vbCrLf
            DebugPrint += "Num:      " & mstrItemNum & vbCrLf
            DebugPrint += "Item: " & mstrItem & vbCrLf

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Function
    ''' <summary>
    ''' Copies one DataRow into the fields by column name, converting each Object cell implicitly to
    ''' the field's type. A missing column, or a DBNull cell going into a String or Integer field,
    ''' throws. The catch then sets mstrError and returns False, and any fields assigned before the
    ''' failing column stay overwritten. LoadItemsSave's rows supply Qty. LoadItems' rows do not, so
    ''' filling from them fails at the first assignment and leaves every field unchanged.
    ''' </summary>
    Private Function InternalFill(pdr As DataRow) As Boolean
        Try
            mintQtyOnOrder = pdr("Qty")
            mstrWhse = pdr("Whse")
            mstrItemNum = pdr("ItemNum")
            mstrItem = pdr("Item")
            mstrUM1 = pdr("UM1")
            mstrUM2 = pdr("UM2")
            mstrUM3 = pdr("UM3")
            mstrUM4 = pdr("UM4")
            mstrU1SS = pdr("U1SS")
            mstrU2SS = pdr("U2SS")
            mstrU3SS = pdr("U3SS")
            mstrU4SS = pdr("U4SS")
            mintQM1 = pdr("QM1")
            mintQM2 = pdr("QM2")
            mintQM3 = pdr("QM3")
            mintQM4 = pdr("QM4")
            mstrUPC1 = pdr("UPC1")
            mstrUPC2 = pdr("UPC2")
            mstrUPC3 = pdr("UPC3")
            mstrUPC4 = pdr("UPC4")
            mstrRtlPak = pdr("RtlPak")
            mstrGuReturn = pdr("GuReturn")
            mstrSubItem = pdr("SubItem")
            mstrStatus = pdr("Status")
            mintStdSell = pdr("StdSell")
            mintSSUQOH = pdr("SSUQOH")
            mstrCatNum = pdr("CatNum")
            mstrSCNum = pdr("SCNum")
            mstrPCNum = pdr("PCNum")
            mstrBrand = pdr("brand")
            mstrPHNum = pdr("PHNum")
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Created by the constructor, so it is set unless a caller assigns Nothing through objSelItem.
    ''' </summary>
    Private mobjSelItem As clsSQLItem
    Public Property objSelItem As clsSQLItem
        Get
            Return mobjSelItem
        End Get
        Set(value As clsSQLItem)
            mobjSelItem = value
        End Set
    End Property
End Class
