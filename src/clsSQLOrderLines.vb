' Manages the lines of the currently selected order in a SQLite database. It loads them into the
' in-memory DataTable mdt, edits them with single UPDATE, INSERT or DELETE statements, and turns
' the loaded rows into fixed-width text records. Almost every method opens its own connection from
' objSettings.objDatabase.strConn and limits its work to objSettings.objSelOrder.intOrderID, so
' the selected order must be set before any call. objSelLine and CreateDetailRecord read mdt
' directly, so LoadLines or LoadLinesByOrderID has to run first. Failures are caught instead of
' thrown: methods return False, an empty string or an "ERROR: " string, and leave the message in
' strError and usually strLog.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SQLite
Imports System.Windows.Forms

''' <summary>
''' Every instance adds one to the shared objSettings.intOrdLinesInstance counter when built, and
''' DebugPrint reports that counter; no method of this class lowers it.
''' </summary>
Public Class clsSQLOrderLines
    ''' <summary>
    ''' Holds only the latest failure message. Later failures overwrite it, and a later success does
    ''' not clear it, so read it only right after a call returns False, "" or an "ERROR: " string.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Collects messages, each ending in CRLF, until ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property
    ''' <summary>
    ''' Empties only the log; strError keeps its last value.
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
    ''' The parameter has no declared type, so it is an Object; &amp; turns whatever is passed, such
    ''' as a row count, into text.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Starts every instance with an empty log holding one creation entry, then increments the
    ''' shared instance counter.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSQLOrderLines : New.")

            'Add to Global Instance
            objSettings.intOrdLinesInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Releases the loaded table. If no table exists yet, or Cleanup is called a second time, mdt
    ''' is Nothing, and the resulting exception is only logged. A later read of dt creates a new
    ''' empty table.
    ''' </summary>
    Public Sub Cleanup()
        Try
            mdt.Dispose()
            mdt = Nothing

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Filled only by the two load methods, which replace it through ResetDT. Its columns are
    ''' whatever the chosen SELECT returned.
    ''' </summary>
    Private mdt As DataTable
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    ''' <summary>
    ''' Creates an empty table on first read, so callers never receive Nothing. Assigning it
    ''' replaces the rows that objSelLine and CreateDetailRecord read.
    ''' </summary>
    Public Property dt() As DataTable
        Get
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            Return mdt
        End Get
        Set(ByVal Value As DataTable)
            mdt = Value
        End Set
    End Property
    ''' <summary>
    ''' Goes through dt, so before any load it returns 0 from a newly created empty table rather
    ''' than failing.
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
    ''' Always starts from a new table, so columns from an earlier load of another order type cannot
    ''' mix with the schema that DataTable.Load builds from the next reader.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If Not mdt Is Nothing Then
                mdt = Nothing
            End If
            mdt = New DataTable()
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Adds one text column per comma-separated name; for example, "OrderID,Item" gives two
    ''' columns. A repeated name makes Columns.Add throw, so the method returns False and keeps the
    ''' columns already added. Requires mdt to exist, as it does after ResetDT.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim strColumns() As String = pstrColumns.Split(",")
            For i = 0 To strColumns.Length - 1
                mdt.Columns.Add(strColumns(i))
            Next


            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This field and the line fields below are set only by InternalFill from one DataRow. The load
    ''' and update methods do not touch them.
    ''' </summary>
    Private mintOrderID As Integer = 0
    Public Property intOrderID() As Integer
        Get
            Return mintOrderID
        End Get

        Set(ByVal Value As Integer)
            mintOrderID = Value
        End Set
    End Property

    Private mstrLineNum As String = ""
    Public Property strLineNum() As String
        Get
            Return mstrLineNum
        End Get

        Set(ByVal Value As String)
            mstrLineNum = Value
        End Set
    End Property

    Private mstrWhse As String = ""
    Public Property strWhse() As String
        Get
            Return mstrWhse
        End Get

        Set(ByVal Value As String)
            mstrWhse = Value
        End Set
    End Property

    Private mstrItem As String = ""
    Public Property strItem() As String
        Get
            Return mstrItem
        End Get

        Set(ByVal Value As String)
            mstrItem = Value
        End Set
    End Property

    Private mstrUnit As String = ""
    Public Property strUnit() As String
        Get
            Return mstrUnit
        End Get

        Set(ByVal Value As String)
            mstrUnit = Value
        End Set
    End Property

    Private mstrQty As String = ""
    Private mstrUM As String = ""
    Public Property strUM() As String
        Get
            Return mstrUM
        End Get

        Set(ByVal Value As String)
            mstrUM = Value
        End Set
    End Property

    Private mstrItemDesc As String = ""
    Public Property strItemDesc() As String
        Get
            Return mstrItemDesc
        End Get

        Set(ByVal Value As String)
            mstrItemDesc = Value
        End Set
    End Property

    Private mstrRtlPak As String = ""
    Public Property strRtlPak() As String
        Get
            Return mstrRtlPak
        End Get

        Set(ByVal Value As String)
            mstrRtlPak = Value
        End Set
    End Property

    Private mstrPrice As String = ""
    Public Property strPrice() As String
        Get
            Return mstrPrice
        End Get

        Set(ByVal Value As String)
            mstrPrice = Value
        End Set
    End Property

    Private mstrCR As String = ""
    Public Property strCR() As String
        Get
            Return mstrCR
        End Get

        Set(ByVal Value As String)
            mstrCR = Value
        End Set
    End Property

    Private mstrOverride As String = ""
    Public Property strOverride() As String
        Get
            Return mstrOverride
        End Get

        Set(ByVal Value As String)
            mstrOverride = Value
        End Set
    End Property

    ''' <summary>
    ''' Single keeps about seven significant digits, so InternalFill's conversion of the Extended
    ''' value is approximate for large totals.
    ''' </summary>
    Private mcurExtended As Single = 0
    Public Property curExtended() As Single
        Get
            Return mcurExtended
        End Get

        Set(ByVal Value As Single)
            mcurExtended = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the shared instance count and the order id of the last filled line, each on its own
    ''' CRLF-ended line. On failure it returns whatever text was built before the error.
    ''' </summary>
    Public Function DebugPrint() As String
        Dim strRet As String = ""
        Try
            strRet = "Instances: " & objSettings.intOrdLinesInstance & vbCrLf
            strRet &= "OrderID:   " & mintOrderID.ToString() & vbCrLf

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
        Return strRet
    End Function

    ''' <summary>
    ''' Offers names that LoadLines accepts as pstrSortBy. Each one is a column or alias in every
    ''' LoadLines query, so the chosen text can be appended to ORDER BY as is.
    ''' </summary>
    Public Function LoadSortBy(ByRef pcbo As ComboBox) As Boolean
        Dim blnRet As Boolean = False
        Dim strSQL As String = ""
        Try

            pcbo.Items.Clear()
            pcbo.Items.Add("LineNum")
            pcbo.Items.Add("Item")
            pcbo.Items.Add("ItemDesc")
            pcbo.Items.Add("RtlPak")
            pcbo.Items.Add("Extended")
            ' Selecting the first entry means the combo always has a sort column chosen, "LineNum"
            ' by default.
            pcbo.SelectedIndex = 0



            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadLines " & mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Replaces mdt with the selected order's lines for the selected order's warehouse, read from
    ''' SOLinesGrid. The column set depends on objSelOrder.intType. Returns True even when no rows
    ''' match, and False with strError set when the query fails.
    ''' </summary>
    Public Function LoadLines(Optional ByVal pstrSortBy As String = "") As Boolean
        Dim blnRet As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDT()
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                Dim strColumns As String = "OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak,Price,CR,Override,Extended"
                ' Type 2 prices lines at Price. Type 4 returns no Price, CR or Override and prices
                ' lines at U1Retail. Type 3 and every other type share one query that adds CR and
                ' Override.
                Select Case objSettings.objSelOrder.intType
                    ' Example: Qty 3 with a stored Price of 1.239 gives round(1.239,2) = 1.24 and
                    ' an Extended of 3.72.
                    Case 2  'BRK
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price "
                        strSQL &= " , Qty*round(Price,2) as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = " & objSettings.objSelOrder.intOrderID.ToString & " and Whse = :W "
                    Case 4
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail  "
                        strSQL &= " , Qty*round(U1Retail,2) as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = " & objSettings.objSelOrder.intOrderID.ToString & " and Whse = :W "
                    Case 3
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price, CR, round(Override,2) as Override "
                        ' An Override that rounds to 0.00 means "use Price". Example: Qty 2, Price
                        ' 4.00, Override 0 gives 8.00, while Override 3.505 rounds to 3.51 (or
                        ' 3.50, depending on how the stored binary value rounds) and gives 7.02
                        ' (or 7.00).
                        strSQL &= " , case round(Override,2) when 0.00 then (Qty*round(Price,2)) else (Qty*round(Override,2)) end as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = " & objSettings.objSelOrder.intOrderID.ToString & " and Whse = :W "
                    Case Else
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price, CR, round(Override,2) as Override "
                        strSQL &= " , case round(Override,2) when 0.00 then (Qty*round(Price,2)) else (Qty*round(Override,2)) end as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = " & objSettings.objSelOrder.intOrderID.ToString & " and Whse = :W "
                End Select

                ' Trim only decides whether a sort was given; the original text is appended
                ' unchanged. For example, "Item" produces "Order by Item".
                If pstrSortBy.Trim.Length > 0 Then
                    strSQL &= " Order by " & pstrSortBy
                Else
                    ' Without a sort column, the highest line number comes first, so row 0 of mdt
                    ' is the most recently numbered line.
                    strSQL &= " Order by LineNum desc"
                End If
                cmd.CommandText = strSQL
                ' Only the warehouse is a bound parameter; the order id was written into the SQL
                ' text as its integer form above.
                cmd.Parameters.AddWithValue(":W", objSettings.objSelOrder.strWhse)

                Dim dr As SQLiteDataReader
                dr = cmd.ExecuteReader()

                ' Load builds mdt's columns from the reader, named by the SELECT aliases, so
                ' Retail, Price and Override exist only where the chosen query defines them.
                mdt.Load(dr)

                AddToLog(" Loaded: " & mdt.Rows.Count)


                cmd.Dispose()
                cmd = Nothing
            End Using
            ' Reached whenever the query ran, including when zero rows were loaded.
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadLines " & mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Works like LoadLines, but the order id, warehouse and type come from the arguments, and both
    ''' ids are bound parameters. There is no separate type 3 case because type 3 falls into the
    ''' Else query, which is the same as LoadLines' type 3 query. No sort option is offered.
    ''' </summary>
    Public Function LoadLinesByOrderID(ByVal pstrOrderID As String, ByVal pstrWhse As String, ByVal pintType As Integer) As Boolean
        Dim blnRet As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDT()
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                ' Types 2 and 4 produce rows without Override or CR, so CreateDetailRecord fills
                ' those positions with its defaults.
                Select Case pintType
                    Case 2
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price "
                        strSQL &= " , Qty*round(Price,2) as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                    Case 4
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail  "
                        strSQL &= " , Qty*round(U1Retail,2) as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                    Case Else
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price, CR, round(Override,2) as Override "
                        strSQL &= " , case round(Override,2) when 0.00 then (Qty*round(Price,2)) else (Qty*round(Override,2)) end as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                End Select


                ' The order is fixed: highest LineNum first, the same as LoadLines without a sort.
                strSQL &= " Order by LineNum desc"

                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue(":O", pstrOrderID)
                cmd.Parameters.AddWithValue(":W", pstrWhse)

                Dim dr As SQLiteDataReader
                dr = cmd.ExecuteReader()

                mdt.Load(dr)
                cmd.Dispose()
                cmd = Nothing


                AddToLog(" Loaded: " & mdt.Rows.Count)


            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadLines " & mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Copies one row into the line fields using VB's implicit conversions: OrderID to Integer,
    ''' Extended to Single, and the rest to String. A DBNull in any required column, such as a null
    ''' Item, makes its conversion throw, so the method returns False with the earlier fields
    ''' already overwritten.
    ''' </summary>
    Private Function InternalFill(ByVal pdr As DataRow) As Boolean
        Try
            ' RtlPak, Price and CR are optional and keep their previous values when
            ' missing. Any other missing column, such as Override in type 2 and 4 loads, ends the
            ' fill with False and leaves the later fields unset.
            mintOrderID = pdr("OrderID")
            mstrWhse = pdr("Whse")

            mstrLineNum = pdr("LineNum")
            mstrItem = pdr("Item")

            mstrUnit = pdr("Unit")
            mstrQty = pdr("Qty")
            mstrUM = pdr("UM")

            mstrItemDesc = pdr("ItemDesc")
            Try
                mstrRtlPak = pdr("RtlPak")
            Catch ex As Exception
            End Try
            Try
                mstrPrice = pdr("Price")
            Catch ex As Exception
            End Try
            Try
                mstrCR = pdr("CR")
            Catch ex As Exception
            End Try

            mstrOverride = pdr("Override")
            mcurExtended = pdr("Extended")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Set only by the clsSQLItem overload of AddItem. It holds the quantity the affected line has
    ''' after that call.
    ''' </summary>
    Private mintCurrentQty As Integer = 0
    Public ReadOnly Property intCurrentQty() As Integer
        Get
            Return mintCurrentQty
        End Get
    End Property

    ''' <summary>
    ''' Adds pintQty of an item in a unit to the selected order. If a line with that item and unit
    ''' already has a positive Qty, the quantities are summed; otherwise a new line is inserted.
    ''' Example: an existing Qty of 5 plus 3 becomes 8, while 995 plus 10 gives 1005, which throws
    ''' before any write and returns False.
    ''' </summary>
    Public Function AddItem(ByVal pobjItem As clsSQLItem, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim intCurQty As Integer = 0
            Dim intMax As Integer = 0

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                ' Added once and kept for every statement run on cmd. Each later CommandText
                ' refers to :IN and :U by these names.
                cmd.Parameters.AddWithValue(":IN", pobjItem.strItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)

                strSQL = "SELECT QTY FROM OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U "
                ' The order id is written into the SQL text as digits, so :O is never a bound
                ' parameter in this method.
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)

                cmd.CommandText = strSQL
                ' With no matching row, ExecuteScalar returns Nothing and CType gives 0. A missing
                ' line and a stored Qty of 0 or below both lead to the insert branch.
                intCurQty = CType(cmd.ExecuteScalar, Integer)

                strSQL = "Select ifnull(Max(LineNum),0) from OrderLines Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)

                cmd.CommandText = strSQL

                intMax = CType(cmd.ExecuteScalar, Integer)
                intMax += 1


                If intCurQty > 0 Then
                    intCurQty += pintQty
                    ' The 999 limit is checked only here, when merging into an existing line.
                    If intCurQty > 999 Then
                        Throw New Exception("Invalid quantity, can't be greater than 999")
                    End If

                    strSQL = " Update OrderLines Set Qty = :Q Where OrderID = :O and ItemNum = :IN and Unit= :U"

                    strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                    strSQL = strSQL.Replace(":Q", intCurQty)

                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                    mintCurrentQty = intCurQty
                Else
                    ' A new line always starts with sign '+' and with the text '0' in Price and
                    ' Price2.
                    strSQL = " INSERT INTO OrderLines (OrderID, LineNum, ItemNum, Qty, Sign, Unit, Price, Price2) "
                    strSQL &= " Values ( :O, :LN, :IN, :Q, '+', :U, '0', '0' )"

                    strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                    strSQL = strSQL.Replace(":LN", intMax)
                    strSQL = strSQL.Replace(":Q", pintQty)

                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                    mintCurrentQty = pintQty
                End If

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function

    ''' <summary>
    ''' Follows the same merge-or-insert steps as the clsSQLItem overload, but takes the item number
    ''' directly, applies no 999 limit, and leaves intCurrentQty unchanged.
    ''' </summary>
    Public Function AddItem(ByVal pstrItemNum As String, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim intCurQty As Integer = 0
            Dim intMax As Integer = 0

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)

                strSQL = "SELECT QTY FROM OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)

                cmd.CommandText = strSQL
                intCurQty = CType(cmd.ExecuteScalar, Integer)

                strSQL = "Select ifnull(Max(LineNum),0) from OrderLines Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)

                cmd.CommandText = strSQL

                intMax = CType(cmd.ExecuteScalar, Integer)
                intMax += 1


                If intCurQty > 0 Then
                    intCurQty += pintQty

                    strSQL = " Update OrderLines Set Qty = :Q Where OrderID = :O and ItemNum = :IN and Unit= :U"

                    strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                    strSQL = strSQL.Replace(":Q", intCurQty)

                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                Else
                    strSQL = " INSERT INTO OrderLines (OrderID, LineNum, ItemNum, Qty, Sign, Unit, Price, Price2) "
                    strSQL &= " Values ( :O, :LN, :IN, :Q, '+', :U, '0', '0' )"

                    strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                    strSQL = strSQL.Replace(":LN", intMax)
                    strSQL = strSQL.Replace(":Q", pintQty)

                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                End If

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Sets Qty to pintQty rather than adding to it, on every line of this item and unit in the
    ''' selected order. Returns True even when no line matched.
    ''' </summary>
    Public Function UpdateQty(ByVal pstrItemNum As String, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""

            Dim intCurQty As Integer = 0

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                intCurQty += pintQty

                strSQL = " Update OrderLines Set Qty = :Q Where OrderID = :O and ItemNum = :IN and Unit= :U"

                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                strSQL = strSQL.Replace(":Q", pintQty)

                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Changes the unit only on lines of the item whose Qty equals pintQty. Example:
    ''' UpdateUnit("123", 4, "2") moves item 123's lines with quantity 4 to unit 2. The Integer
    ''' second argument is what selects this overload over the one below.
    ''' </summary>
    Public Function UpdateUnit(ByVal pstrItemNum As String, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                strSQL = " Update OrderLines Set Unit = :U Where OrderID = :O and ItemNum = :IN and Qty= :Q"

                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                strSQL = strSQL.Replace(":Q", pintQty)

                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Moves every line of the item from pstrPrevUnit to pstrUnit. If a line already has the new
    ''' unit, two lines then share that item and unit, and single-value lookups such as FindItem and
    ''' AddItem read only one of them.
    ''' </summary>
    Public Function UpdateUnit(ByVal pstrItemNum As String, ByVal pstrPrevUnit As String, ByVal pstrUnit As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                strSQL = " Update OrderLines Set Unit = :U Where OrderID = :O and ItemNum = :IN and Unit= :PU"

                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.Parameters.AddWithValue(":PU", pstrPrevUnit)

                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    Public Function DeleteLine(ByVal pstrLineNum As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                strSQL = " Delete from OrderLines Where OrderID = :O and LineNum = :LN "

                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                cmd.Parameters.AddWithValue(":LN", pstrLineNum)

                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Removes every line of this item and unit in the selected order. Returns True even when none
    ''' matched.
    ''' </summary>
    Public Function DeleteItem(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                strSQL = " Delete from OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U"

                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)

                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Stores the reason text in CR on every line of this item and unit. CreateDetailRecord emits
    ''' it only for loads whose query returns CR, that is, types other than 2 and 4.
    ''' </summary>
    Public Function UpdateReason(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrReason As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""

            Dim intCurQty As Integer = 0

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                strSQL = " Update OrderLines Set CR = :CR Where OrderID = :O and ItemNum = :IN and Unit= :U"

                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.Parameters.AddWithValue(":CR", pstrReason)

                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Unlike the other update methods, binds all four values, including the order id. The price is
    ''' stored exactly as the string passed in.
    ''' </summary>
    Public Function UpdatePrice(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrPrice As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                ' Sets the price override (0 for none) on every line of this item and unit. It is
                ' the line's Override in SOLinesGrid.
                cmd.CommandText = " Update OrderLines Set Price = :P Where OrderID = :O and ItemNum = :IN and Unit= :U"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.intOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.Parameters.AddWithValue(":P", pstrPrice)

                cmd.ExecuteNonQuery()
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' LoadLine stores a row index of mdt here, while FindItem and FindWhseItem store the LineNum
    ''' value their query returns. objSelLine always uses the value as a row index.
    ''' </summary>
    Private mintSelLineNum As Integer
    Public Property intSelLineNum() As Integer
        Get
            Return mintSelLineNum
        End Get
        Set(ByVal Value As Integer)
            mintSelLineNum = Value
        End Set
    End Property

    ''' <summary>
    ''' One clsSQLOrderLine object is created on first use and reused afterwards.
    ''' </summary>
    Private mobjSelLine As clsSQLOrderLine
    Public ReadOnly Property objSelLine() As clsSQLOrderLine
        Get
            If mobjSelLine Is Nothing Then
                mobjSelLine = New clsSQLOrderLine
            End If
            ' The object is refilled from mdt on every read, so it reflects the current table. An
            ' index outside mdt's rows, or an unloaded table, throws from this getter because it
            ' has no Try.
            mobjSelLine.Fill(mdt.Rows(mintSelLineNum))
            Return mobjSelLine
        End Get
    End Property
    ''' <summary>
    ''' Only records the index. The range is not checked until objSelLine is read.
    ''' </summary>
    Public Function LoadLine(ByVal pintRow As Integer) As Boolean
        Try
            mintSelLineNum = pintRow
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Finds the line number of this item and unit in the selected order and stores it as the
    ''' selection. Returns True even when nothing matched.
    ''' </summary>
    Public Function FindItem(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                strSQL = " SELECT linenum from OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U"

                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)

                cmd.CommandText = strSQL
                ' With no match, ExecuteScalar returns Nothing, which converts to 0, so the
                ' selection becomes 0.
                mintSelLineNum = cmd.ExecuteScalar

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Works like FindItem, but also requires that the order belongs to warehouse pstrWhse. A
    ''' different warehouse gives no match, and the selection becomes 0.
    ''' </summary>
    Public Function FindWhseItem(ByVal pstrWhse As String, ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim strSQL As String = ""

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                ' OrderLines has no Whse; a line's warehouse is its order's.
                strSQL = " SELECT L.linenum from OrderLines L join Orders O on O.OrderID = L.OrderID Where L.OrderID = :O and O.Whse = :W and L.ItemNum = :IN and L.Unit= :U"

                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                cmd.Parameters.AddWithValue(":W", pstrWhse)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)

                cmd.CommandText = strSQL
                mintSelLineNum = cmd.ExecuteScalar

                cmd.Dispose()
                cmd = Nothing
            End Using
            blnRet = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Builds one CRLF-ended record per row of mdt, in table order. Each record is "I", a
    ''' 13-character item, a 3-digit quantity, a sign, a unit digit, "00", a 5-digit price, a blank
    ''' and the credit reason: 28 characters when the reason is one character. An empty table
    ''' returns "". Any error outside the price and reason blocks returns "" and discards the
    ''' records already built.
    ''' </summary>
    Public Function CreateDetailRecord(ByVal pintOrderType As Integer) As String
        Try
            Dim strRecord As String = ""
            Dim strError As String = ""

            ' Each cell is passed ByRef to a String parameter, so VB writes whatever the validator
            ' assigns to pstrValue back into mdt's row. A DBNull in Item, Qty or Unit fails that
            ' conversion and ends the whole method.
            For i = 0 To mdt.Rows.Count - 1


                'Position 1 -'I'     1
                strRecord &= "I"


                'Positions 2 - 7       6
                If mdt.Rows(i)("Item").ToString.Trim.Length > 6 Then
                    ' An item longer than six characters after trimming may keep up to 13 digits;
                    ' a shorter one is limited to 6.
                    strError = ValidateItem(mdt.Rows(i)("Item"), 13)
                Else
                    strError = ValidateItem(mdt.Rows(i)("Item"), 6)
                End If

                ' ValidateItem already pads to 13 characters, so the item takes 13 positions, not
                ' 6.
                strRecord &= strError

                'Positions 8 - 10      3
                strError = ValidateQty(mdt.Rows(i)("Qty"), 3, mdt.Rows(i)("Item"))

                ' A good quantity is always exactly three characters, and a failure starts with
                ' "ERROR:", so this three-character test separates the two.
                If strError.Substring(0, 3) = "ERR" Then
                    strRecord &= "000"
                Else
                    strRecord &= strError
                End If

                'Position 11 - '-' sign 1 byte
                strError = ValidateSign(pintOrderType, 1, mdt.Rows(i)("Item"))
                ' The order type decides the sign: 1 gives "-", any other type gives "+". A sign
                ' or unit result never starts with E, so one character is enough to spot an error
                ' string.
                If strError.Substring(0, 1) = "E" Then
                    strRecord &= "+"
                Else
                    strRecord &= strError
                End If

                'Position 12 - Unit?  1 byte
                strError = ValidateUnit(mdt.Rows(i)("Unit"), 1, mdt.Rows(i)("Item"))
                ' A unit that is not 1 to 4 comes back as a blank, which is written as is.
                If strError.Substring(0, 1) = "E" Then
                    strRecord &= " "
                Else
                    strRecord &= strError
                End If

                'Positions 13 - 14 - 2 bytes
                strRecord &= "00"

                'Positions 15 - 19 - Price 5 bytes
                Try
                    ' Rows from type 2 and 4 loads have no Override column. Reading it throws, and
                    ' the Catch writes "00000".
                    strError = ValidatePrice(mdt.Rows(i)("Override"), 5, mdt.Rows(i)("Item"))

                    If strError.Substring(0, 3) = "ERR" Then
                        strRecord &= "00000"
                        Exit Try
                    Else
                        strRecord &= strError
                    End If
                Catch ex As Exception
                    strRecord &= "00000"
                End Try

                'Position 20 - 1 byte blank
                strRecord &= " "

                'Position 21 Credit Reason 
                Try
                    ' A null reason and a missing CR column both end up as a single blank.
                    If mdt.Rows(i)("CR") Is DBNull.Value Then
                        strRecord &= " "
                        Exit Try
                    Else
                        strError = ValidateCreditReason(mdt.Rows(i)("CR"), 1, mdt.Rows(i)("Item"))
                    End If
                    If strError.Substring(0, 1) = "E" Then
                        strRecord &= " "
                    Else
                        strRecord &= strError
                    End If
                Catch ex As Exception
                    strRecord &= " "
                End Try

                ' CRLF ends each record, including the last one.
                strRecord &= vbCrLf 'this is for the client parses.
            Next

            Return strRecord
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns 13 characters. A short item is zero-filled to 6 digits and followed by 7 blanks; a 7
    ''' to 12 character item is blank-padded to 13. Val reads only the leading digits, so "AB12"
    ''' becomes "000000" plus blanks, while "12AB" keeps its text and becomes "0012AB" plus blanks.
    ''' Example: "1234" gives "001234" plus 7 blanks.
    ''' </summary>
    Private Function ValidateItem(ByRef pstrValue As String, ByVal pintLen As Integer) As String
        Try
            Dim intItem As Long
            Dim strItem As String = ""
            Dim strZerosUM As String = "0"
            Dim strZeros As String = strZerosUM.PadLeft(6, "0")
            Dim strBlankUM As String = " "
            Dim strBlanks As String = strBlankUM.PadRight(7, " ")
            Dim strNinesUM As String = "9"
            ' Builds a run of pintLen nines.
            Dim strNines As String = strNinesUM.PadLeft(pintLen, "9")
            If pstrValue = strNull Then
                pstrValue = strZeros & strBlanks
            End If

            'Value can only be numbers that are positive.
            'Value must be right justified
            'Value must be Zero filled.
            strItem = pstrValue


            ' The number is used only for the checks below; unless it falls under them, the
            ' original text is kept, so "00123" stays "00123" and pads to "000123".
            intItem = Val(strItem)

            ' Digits beyond pintLen are cut from the right; for example, an 8-digit item with
            ' pintLen 6 keeps its first 6 digits.
            If intItem < 1 Then
                strItem = strZeros & strBlanks
            ElseIf intItem.ToString.Length > pintLen Then
                strItem = intItem.ToString.Substring(0, pintLen)
            End If

            If strItem.Length < 6 Then
                strItem = strItem.PadLeft(6, "0")
                strItem &= strBlanks
            ElseIf strItem.Length = 6 Then
                strItem &= strBlanks
            ElseIf strItem.Length < 13 Then
                strItem = strItem.PadRight(13, " ")
            ElseIf strItem.Length <> 13 Then
                strItem = strItem.Substring(0, pintLen)
            End If

            Return strItem


        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns a 3-digit quantity. Example: 7 gives "007", while 0 or 1200 give "000". If pstrValue
    ''' matches strNull, it is replaced with "001" before parsing.
    ''' </summary>
    Private Function ValidateQty(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim intQty As Integer
            Dim strQty As String = ""

            'Value can only be numbers that are positive.
            'Value must be right justified
            'Value must be Zero filled.
            If pstrValue = strNull Then
                pstrValue = "001"
            End If
            strQty = pstrValue


            ' Val stops at the first non-numeric character, so "12 cases" reads as 12.
            intQty = Val(strQty)

            'If less than 1 then  - Reason - SDP order entry script will never let you save an order if the QTY is 000.  With a defect that never let a 000 QTY entered
            'adjusted to 999 once accidently entered.  With this change a QTY of 000 will be sent to SBS and it will throw a return email error to be resubmitted with 
            'proper QTY.
            If intQty < 1 Then
                strQty = "000"
            ElseIf intQty > 999 Then
                'This is an issue that a quantity larger than pintlen will be rejected by SBS it must be prevented here.
                strQty = "000"
            Else
                strQty = intQty.ToString
                strQty = strQty.PadLeft(pintLen, "0")
            End If

            ' After the branch above, the text is always 3 characters, so this step only turns any
            ' spaces into zeros.
            If strQty.Length < 3 Then
                strQty = strQty.PadLeft(pintLen, "0")
            ElseIf strQty.Length = 3 Then
                strQty = strQty.Replace(" ", "0")
            ElseIf strQty.Length > 3 Then
                mstrError = "Invalid Quantity for item " & pstrItem
                strQty = strQty.Substring(0, 3)
                strQty = strQty.Replace(" ", "0")
            End If

            Return strQty


        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns a single character: the unit number when Val reads it as 1 to 4, otherwise a blank.
    ''' Example: "2" gives "2", and "CS" reads as 0 and gives " ".
    ''' </summary>
    Private Function ValidateUnit(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim intUnit As Integer
            Dim strUnit As String = ""

            'Value can only be numbers
            'Value must be right justified
            'Value must have blanks to complete the field.
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strUnit = pstrValue


            ' Val returns a Double, which is converted to Integer here, so "2.4" becomes 2.
            intUnit = Val(strUnit)

            If intUnit < 1 Then
                strUnit = " "
            ElseIf intUnit > 4 Then
                strUnit = " "
            Else
                strUnit = intUnit.ToString
            End If

            ' Every value reaching this point is a blank or one digit, so the length test keeps it
            ' unchanged.
            If strUnit.Length = 1 Then
                strUnit = strUnit
            Else
                strUnit = " "
            End If

            Return strUnit


        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Turns a price into 5 digits: 3 for dollars and 2 for cents. Example: "1.25" gives "00125",
    ''' "12.5" gives "01250", "7" gives "00700" and "01299" stays "01299". A value matching strNull,
    ''' or exactly "0.00", gives "00000".
    ''' </summary>
    Private Function ValidatePrice(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim intPrice As Integer
            Dim strPrice As String = ""
            Dim intDollars As Integer = 0
            Dim intCents As Integer = 0
            Dim intLen As Integer = 0
            Dim intIndexDecimal As Integer = 0

            'Value can only be numbers that are positive.
            'Value must be right justified
            'Value must be Zero filled.
            If pstrValue = strNull Then
                pstrValue = "00000"
                strPrice = pstrValue
            ElseIf pstrValue = "0.00" Then
                pstrValue = "00000"
                strPrice = pstrValue
            Else
                ' The cents are taken after the dot. Their length is derived from the length of
                ' the dollar digits.
                intIndexDecimal = pstrValue.IndexOf(".")
                If intIndexDecimal >= 0 Then
                    intDollars = Val(pstrValue.Substring(0, intIndexDecimal))
                    ' Example: "12.5" has a length of 4 and dollars 12 (2 digits), so 4 - 1 - 2 =
                    ' 1 cent digit. "5" is padded right to "50".
                    intLen = pstrValue.Length - 1 - intDollars.ToString.Length
                    intCents = Val(pstrValue.Substring(intIndexDecimal + 1, intLen).PadRight(2, "0"))
                Else
                    ' Without a dot, a 5-character value is read as three digits of dollars
                    ' followed by two of cents. Three characters or fewer count as whole dollars.
                    If pstrValue.Length = 5 Then
                        intDollars = Val(pstrValue.Substring(0, 3))
                        intCents = Val(pstrValue.Substring(3, 2))
                    ElseIf pstrValue.Length <= 3 Then
                        intDollars = Val(pstrValue.Substring(0, pstrValue.Length))
                        intCents = 0
                    Else
                        intDollars = Val(pstrValue.Substring(0, 3))
                        intCents = Val(pstrValue.Substring(3, pstrValue.Length))
                    End If
                End If

                ' Dollars over 999 or cents over 99 make the text longer than 5 characters.
                ' Example: "1.255" gives cents 255 and "001255", which is then cut below to
                ' "00125".
                strPrice = intDollars.ToString.PadLeft(3, "0") & intCents.ToString.PadLeft(2, "0")
            End If

            intPrice = Val(strPrice)

            ' Text shorter than pintLen becomes "00000", and text longer than pintLen is cut to
            ' its first pintLen characters. Both cases set strError with the item.
            If strPrice.Length < pintLen Then
                mstrError = "Invalid Price for item " & pstrItem & "(" & strPrice & "). Price not changed. "
                strPrice = "00000"
            ElseIf strPrice.Length = pintLen Then
                strPrice = strPrice.Replace(" ", "0")
            Else
                mstrError = "Invalid Price for item " & pstrItem
                strPrice = strPrice.Substring(0, pintLen)
                strPrice = strPrice.Replace(" ", "0")
            End If

            Return strPrice


        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Takes the order type as text: "1" gives "-" and anything else gives "+". pintLen and
    ''' pstrItem are not used.
    ''' </summary>
    Private Function ValidateSign(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strRet As String = "+"

            ' The caller passes an Integer order type ByRef to this String parameter, so 1 arrives
            ' as "1".
            If pstrValue = "1" Then
                strRet = "-"
            Else
                strRet = "+"
            End If

            Return strRet
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns pintLen zeros, at least one; for example, 3 gives "000". A negative length makes
    ''' PadLeft throw and returns an "ERROR: " string.
    ''' </summary>
    Private Function ValidateZeroes(ByVal pintLen As Integer) As String
        Try
            Dim strRet As String = "0"

            If pintLen <> 1 Then
                strRet = strRet.PadLeft(pintLen, "0")
            End If


            Return strRet
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns pintLen blanks, at least one, in the same way as ValidateZeroes.
    ''' </summary>
    Private Function ValidateBlanks(ByVal pintLen As Integer) As String
        Try
            Dim strRet As String = " "

            If pintLen <> 1 Then
                strRet = strRet.PadRight(pintLen, " ")
            End If


            Return strRet
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns the reason unchanged when it is one character. Otherwise it is padded on the right
    ''' to pintLen. PadRight never shortens, so a reason like "AB" stays two characters and
    ''' lengthens the record.
    ''' </summary>
    Private Function ValidateCreditReason(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strRet As String = " "
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strRet = pstrValue

            ' With pintLen 1, this only turns an empty reason into a single blank.
            If strRet.Length <> 1 Then
                strRet = strRet.PadRight(pintLen, " ")
            End If

            Return strRet


        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Works like ValidateCreditReason for order type "C". For any other type, even a one-character
    ''' reason is padded to pintLen. Example with pintLen 2: "A" stays "A" for "C" but becomes "A "
    ''' otherwise.
    ''' </summary>
    Private Function ValidateCreditReason2(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String, ByVal pstrOrderType As String) As String
        Try
            Dim strRet As String = " "
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strRet = pstrValue

            ' pstrOrderType is compared as text, so only an exact capital "C" takes the first
            ' branch.
            If pstrOrderType = "C" Then
                If strRet.Length <> 1 Then
                    strRet = strRet.PadRight(pintLen, " ")
                End If
            Else
                strRet = strRet.PadRight(pintLen, " ")
            End If


            Return strRet


        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
End Class
