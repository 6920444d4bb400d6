' Reading dtHistory drives the whole load. LoadHistoryDates gathers the customer's distinct order
' entry dates into one comma-separated string. FilterItems turns up to two filter selections into
' a SQL condition and passes it to LoadHistoryOrders, which builds the table from those dates and
' that condition. The steps share state only through fields, so the dates must be loaded before
' the items are filtered. The customer, order and warehouse come from objSettings.objSelOrder, and
' the connection string from objSettings.objDatabase.
Imports System.Data.SQLite
''' <summary>
''' Builds the purchase-history grid for the customer of the selected order. It has 32 fixed item
''' columns followed by one quantity column per past order date, newest first, then MinQty, MaxQty
''' and AvgQty.
''' </summary>
Public Class clsLANTAZODeviceHistory
    Private mstrError As String = ""
    Private mblnLoaded As Boolean = False
    ''' <summary>
    ''' LoadHistoryOrders replaces this with a new table on each load, so a table a caller got
    ''' earlier keeps its old rows.
    ''' </summary>
    Private mdtHistory As DataTable
    ''' <summary>
    ''' EntryDt values of the customer's status 2 orders joined by commas in the order the query
    ''' returns them; empty when there are none.
    ''' </summary>
    Private mstrHistoryDates As String
    ''' <summary>
    ''' Filter modes 1 to 5 select Catalog, SubCat, ProdCat, ProdHier or Brand; the matching text is
    ''' used only up to its first colon.
    ''' </summary>
    Private mintFilterBy As Int32 = 0
    Private mstrFilterBy As String = ""
    Private mintFilterBy2 As Int32 = 0
    Private mstrFilterBy2 As String = ""

    Public Sub New()
        Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' If nothing was loaded, mdtHistory is Nothing, so Clear fails and the empty Catch swallows
    ''' it.
    ''' </summary>
    Public Sub CleanUp()
        Try
            mdtHistory.Clear()
            mdtHistory = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every read stores both filters and reruns all queries, so reading it twice costs two full
    ''' loads.
    ''' </summary>
    ReadOnly Property dtHistory(ByVal pintFilterBy As Int32, ByVal pstrFilterBy As String, ByVal pintFilterBy2 As Int32, ByVal pstrFilterBy2 As String) As DataTable
        Get
            ' The table is replaced again by ResetDT inside LoadHistoryOrders, so the result is
            ' always the table built by this load.
            If mdtHistory IsNot Nothing Then mdtHistory = New DataTable
            mintFilterBy = pintFilterBy
            mstrFilterBy = pstrFilterBy
            mintFilterBy2 = pintFilterBy2
            mstrFilterBy2 = pstrFilterBy2
            LoadDataTable()
            dtHistory = mdtHistory
        End Get
    End Property
    Private Function ResetDT() As Boolean
        Try
            If mdtHistory IsNot Nothing Then mdtHistory = Nothing
            mdtHistory = New DataTable
            ResetDT = True
        Catch ex As Exception
            ResetDT = False
        End Try
    End Function
    ''' <summary>
    ''' The order is required because LoadHistoryOrders reads mstrHistoryDates. When a step fails,
    ''' the more specific message it stored is replaced by this method's generic one.
    ''' </summary>
    Private Function LoadDataTable() As Boolean
        Try
            If Not LoadHistoryDates() Then Throw New Exception("Can't load history dates")
            If Not FilterItems() Then Throw New Exception("Can't filter items")
            LoadDataTable = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadDataTable = False
        End Try
    End Function
    ''' <summary>
    ''' Builds the WHERE fragment from the two filters and joins them with AND. Each filter adds a
    ''' condition only when its text is non-empty.
    ''' </summary>
    Private Function FilterItems() As Boolean
        Try
            Dim strFilter, strValue, strWhere As String
            Dim blnSLFolder As Boolean
            strValue = ""
            strFilter = ""
            strWhere = ""
            blnSLFolder = False
            ' Under the host folder prefix tested here, the filter columns are compared as
            ' numbers; otherwise they are compared as quoted text.
            If objSettings.strHostDACFolder.StartsWith("\SupplyLogic") Then blnSLFolder = True
            ' Text such as "12: Paper" gives "12"; empty text gives an empty value, and no
            ' condition is added.
            strValue = mstrFilterBy.Trim.Split(":"c)(0)
            Select Case mintFilterBy
                Case 1 'Catalog
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            ' Val reads leading digits, so "012" becomes 12, and text with no
                            ' leading number becomes 0.
                            strWhere += "CatNum = " & Val(strValue) & " "
                        Else
                            ' Single quotes are doubled so the value stays one SQL string literal
                            ' after upper-casing.
                            strWhere += "CatNum = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                Case 2 'SubCat
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "SCNum = " & Val(strValue) & " "
                        Else
                            strWhere += "SCNum = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                Case 3 'ProdCat
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "PCNum = " & Val(strValue) & " "
                        Else
                            strWhere += "PCNum = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                Case 4 'ProdHier
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "PHNum = " & (Val(strValue)) & " "
                        Else
                            strWhere += "PHNum = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                Case 5 'Brand
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "Brand = " & Val(strValue) & " "
                        Else
                            strWhere += "Brand = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                ' Any mode outside 1 to 5 adds no condition for the first filter.
                Case Else
                    strWhere = ""
            End Select
            ' The second filter repeats the first filter's cases. If both filters name the same
            ' column, a row must match both values.
            strValue = mstrFilterBy2.Trim.Split(":"c)(0)
            Select Case mintFilterBy2
                Case 1 'Catalog
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "CatNum = " & Val(strValue) & " "
                        Else
                            strWhere += "CatNum = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                Case 2 'SubCat
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "SCNum = " & Val(strValue) & " "
                        Else
                            strWhere += "SCNum = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                Case 3 'ProdCat
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "PCNum = " & Val(strValue) & " "
                        Else
                            strWhere += "PCNum = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                Case 4 'ProdHier
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "PHNum = " & (Val(strValue)) & " "
                        Else
                            strWhere += "PHNum = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
                Case 5 'Brand
                    If strValue.Length > 0 Then
                        strValue = strValue.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere += " AND "
                        If blnSLFolder Then
                            strWhere += "Brand = " & Val(strValue) & " "
                        Else
                            strWhere += "Brand = '" & strValue.Replace("'", "''") & "' "
                        End If
                    End If
            End Select
            ' An empty condition is valid here and makes LoadHistoryOrders take its unfiltered
            ' branch.
            If Not LoadHistoryOrders(strWhere) Then Throw New Exception(mstrError)
            FilterItems = True
        Catch ex As Exception
            mstrError = ex.Message
            FilterItems = False
        End Try
    End Function
    ''' <summary>
    ''' The order by makes the first date in the string the first date column of the grid.
    ''' </summary>
    Public Function LoadHistoryDates() As Boolean
        Dim strSQL As String = ""
        Try
            mstrHistoryDates = ""
            Using cn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cm As System.Data.SQLite.SQLiteCommand = cn.CreateCommand
                strSQL = "select distinct O.entrydt from orders O" &
                " where O.CustNum = @CustNum" &
                " and O.status =2" &
                " order by O.EntryDt desc"
                cm.CommandText = strSQL
                cm.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.objCustomer.strNum)
                Dim dr As SQLiteDataReader = cm.ExecuteReader()
                Do While dr.Read()
                    ' The first date is stored on its own and later ones are prefixed with a
                    ' comma, so the string has no leading separator.
                    If mstrHistoryDates.Trim.Length = 0 Then
                        mstrHistoryDates = dr.Item("EntryDt")
                    Else
                        mstrHistoryDates += "," & dr.Item("EntryDt")
                    End If
                Loop
                dr.Close()
                cm.Dispose()
                cm = Nothing
            End Using
            LoadHistoryDates = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadHistoryDates = False
        End Try
    End Function
    ''' <summary>
    ''' Builds one row per item, fills one column per history date with that date's ordered
    ''' quantity, then adds the Min, Max and Avg columns.
    ''' </summary>
    Public Function LoadHistoryOrders(ByVal pstrFilter As String) As Boolean
        Dim strSQL As String = ""
        Try
            ResetDT()
            Using cn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cm As System.Data.SQLite.SQLiteCommand = cn.CreateCommand
                Dim strSQLHeaderFields, strSQLHeaderValues As String
                strSQLHeaderFields = "Qty,Unit,I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1," &
                    "I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3," &
                    "I.UM4,I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem," &
                    "I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand,I.PHNum"
                ' These 32 expressions fill columns 0 to 31, with Qty at 0, so the first date
                ' column is index 32. Unit falls back to StdSell when the item has no line on the
                ' order or its unit is 0.
                strSQLHeaderValues = "ifNull(L.Qty,0) as Qty" &
                    ",ifNull(case L.Unit when 0 then I.StdSell else L.Unit end,I.StdSell) as Unit" &
                    ",I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1" &
                    ",I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3" &
                    ",I.UM4,I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem" &
                    ",I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand,I.PHNum"
                ' Adds one column per date, named by the date text and seeded with 0. An empty
                ' dates string splits into one empty element, which is skipped.
                For intHeaderCollection As Int32 = 0 To mstrHistoryDates.Split(","c).Length - 1
                    Dim strHeader As String = ""
                    Try
                        strHeader = mstrHistoryDates.Split(","c)(intHeaderCollection)
                    Catch ex As Exception
                    End Try
                    If strHeader.Trim.Length > 0 Then
                        strSQLHeaderFields += ",[" & strHeader & "]"
                        strSQLHeaderValues += ",0 as [" & strHeader & "]"
                    End If
                Next
                ' Filtered path: every warehouse item that matches the filter is listed, with the
                ' selected order's line joined when one exists.
                If pstrFilter.Trim.Length > 0 Then
                    strSQL = "Select " & strSQLHeaderValues & " from Items I left Join orderlines L on (L.OrderID = @OrderID and L.ItemNum =I.ItemNum) Where I.Whse = @Whse " '1/25/2016
                    strSQL += " and " & pstrFilter
                    cm.Parameters.AddWithValue("@OrderID", objSettings.objSelOrder.intOrderID)
                    cm.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)
                Else
                    ' Unfiltered path: only items the customer has ordered on any of their orders
                    ' are listed, with Qty seeded as 0.
                    strSQLHeaderValues = strSQLHeaderValues.Replace("ifNull(L.Qty,0)", "0")
                    strSQL = "Select distinct " & strSQLHeaderValues & " from OrderLines L join orders O" &
                        " on ( O.orderid = L.orderid and O.custnum = @CustNum) Join Items I on ( I.ItemNum= L.ItemNum ) Where I.Whse = @Whse " '1/25/2016
                    cm.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.objCustomer.strNum)
                    cm.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)
                End If
                cm.CommandText = strSQL
                Dim dr As SQLiteDataReader = cm.ExecuteReader()
                mdtHistory.Load(dr)
                ' With no dates, this still runs once on the empty element, so Qty is still set
                ' below.
                For intDate As Int32 = 0 To mstrHistoryDates.Split(","c).Length - 1
                    Dim strHistoryDate As String = ""
                    Dim strSQLDate As String = ""
                    Try
                        strHistoryDate = mstrHistoryDates.Split(","c)(intDate)
                        ' The date is rebuilt in year-month-day form, taking the day from the text
                        ' between the first two slashes. Month 3, day 7 become 03 and 07. If
                        ' conversion fails, the key stays empty and that column matches no orders.
                        strSQLDate = Year(CDate(strHistoryDate)) & "-" & Month(CDate(strHistoryDate)).ToString.PadLeft(2, "0"c) & "-" & strHistoryDate.Split("/"c)(1).PadLeft(2, "0"c)
                    Catch ex As Exception
                    End Try
                    For Each rw As DataRow In mdtHistory.Rows
                        strSQL = "Select sum(Qty) from orderlines L join orders O on (O.orderID = L.orderid) where O.custnum = @CustNum" &
                            " and O.EntryDt = @EntryDt and O.status =2" &
                            " and L.ItemNum = @ItemNum "
                        cm.CommandText = strSQL
                        cm.Parameters.Clear()
                        cm.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.objCustomer.strNum)
                        cm.Parameters.AddWithValue("@EntryDt", strSQLDate)
                        cm.Parameters.AddWithValue("@ItemNum", rw.Item("ItemNum").ToString)
                        ' Writes into column 32 + intDate. SQL sum over no matching lines yields
                        ' NULL, so that cell becomes DBNull.
                        If mstrHistoryDates.Trim.Length > 0 Then rw.Item(32 + intDate) = cm.ExecuteScalar
                        strSQL = "Select sum(Qty) from orderlines L join orders O on (O.orderID = L.orderid) where O.custnum = @CustNum" &
                            " and O.OrderID = @OrderID and L.ItemNum = @ItemNum "   '10/16/2013
                        cm.CommandText = strSQL
                        cm.Parameters.Clear()
                        cm.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.objCustomer.strNum)
                        cm.Parameters.AddWithValue("@OrderID", objSettings.objSelOrder.intOrderID)
                        cm.Parameters.AddWithValue("@ItemNum", rw.Item("ItemNum").ToString)
                        ' Qty becomes the selected order's total for the item, or DBNull if the
                        ' order has none. This repeats with the same result on every date pass.
                        rw.Item(0) = cm.ExecuteScalar
                    Next
                Next
                ' The Min, Max and Avg buttons copy these into Qty: each item's lowest, highest and
                ' average (rounded) quantity over the date columns, leaving out dates without it.
                Dim intDateEnd As Int32 = mdtHistory.Columns.Count - 1
                ' intDateEnd was captured before these columns were added, so the loop below
                ' covers date columns only. With no dates it is 31 and the loop does nothing,
                ' leaving all three columns DBNull.
                mdtHistory.Columns.Add("MinQty", GetType(Int32))
                mdtHistory.Columns.Add("MaxQty", GetType(Int32))
                mdtHistory.Columns.Add("AvgQty", GetType(Int32))
                For Each rw As DataRow In mdtHistory.Rows
                    Dim lstQty As New List(Of Double)
                    For intCol As Int32 = 32 To intDateEnd
                        ' Only DBNull cells are skipped, so a cell still holding its seeded 0
                        ' counts as a quantity.
                        If rw.Item(intCol) IsNot DBNull.Value Then lstQty.Add(rw.Item(intCol))
                    Next
                    If lstQty.Count > 0 Then
                        rw.Item("MinQty") = lstQty.Min
                        rw.Item("MaxQty") = lstQty.Max
                        ' Math.Round rounds halves to the even neighbour, so 4 and 5 average to
                        ' 4.5 and give 4, while 4 and 7 average to 5.5 and give 6.
                        rw.Item("AvgQty") = Math.Round(lstQty.Average)
                    End If
                Next
                cm.Dispose()
                cm = Nothing
            End Using
            ' Every row in mdtHistory now has its date, Qty and summary columns set.
            LoadHistoryOrders = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadHistoryOrders = False
        End Try
    End Function

End Class
