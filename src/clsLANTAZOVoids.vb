' Handles void lines for the selected order. Clearing, loading from the voids file and counting
' are delegated to objSettings.objDatabase, and failures come back as False with the message in
' strError. LoadVoids instead queries the SQLite database directly, joining each voided SKU to its
' item, to any matching line of the selected order and to the customer's price. It keeps the rows
' in a DataTable exposed through dtVoids and intVoidsCount, while intCount reports the database's
' line count, which can differ from the rows last loaded here.
Option Explicit On

Imports System.Data.SQLite

Public Class clsLANTAZOVoids

#Region " Declarations (fields) "

    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrLog As String = ""

    ''' <summary>
    ''' Read from objSettings when the object is built, so later changes to that setting do not
    ''' reach an existing instance, and objSettings must exist before construction.
    ''' </summary>
    Private mstrVoidsPathFile As String = objSettings.strDOVoidsPathFile 'This is the full path file to the D/O voids

    Private mdtVoids As DataTable

#End Region

#Region " Communication Properties "

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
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

    Public Sub ClearLog()
        Try
            mstrLog = ""

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub AddToLog(ByVal pstrMessage As Object)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

#End Region

#Region " Constructor/destructor "

    Sub New()
        Try
            ClearLog()
            AddToLog("clsLANTAZOVoids : New.")


            ' Counts constructions in a shared setting; Cleanup does not decrement it.
            objSettings.intVoidsInstance += 1


        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Sub Cleanup()
        Try
            AddToLog("clsLANTAZOVoids : Cleanup")

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

#End Region

#Region " D/O Voids functions "

    Public Function ClearVoidsTable() As Boolean

        Try

            If objSettings.objDatabase.ClearVoids = False Then Throw New Exception(objSettings.objDatabase.strError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function

    Public Function LoadVoidsFromFile() As Boolean

        Try

            ' Passes the path captured when this object was constructed.
            If objSettings.objDatabase.LoadVoidsFromFile(mstrVoidsPathFile) = False Then Throw New Exception(objSettings.objDatabase.strError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function

    Public Function LoadVoidsCountFromDB() As Boolean

        Try

            If objSettings.objDatabase.LoadVoidsCountFromDB = False Then Throw New Exception(objSettings.objDatabase.strError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function

    Public ReadOnly Property intCount() As Int32
        Get
            Try

                ' Database count of void lines; any failure returns 0 and keeps the message.
                Return objSettings.objDatabase.intVoidsLines

            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    Public Property dtVoids() As DataTable
        Get
            Return mdtVoids
        End Get
        Set(ByVal dt As DataTable)
            mdtVoids = dt
        End Set
    End Property

    Public ReadOnly Property intVoidsCount() As Int32
        Get
            Try
                ' Before the first LoadVoids the table is Nothing, so this access throws and 0 is
                ' returned.
                Return Me.dtVoids.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    Private Function ResetDT() As Boolean

        Try
            ' A caller still holding the previous table through dtVoids keeps it; this instance
            ' moves to a fresh empty table, so repeated loads never add to old rows.
            If Not mdtVoids Is Nothing Then mdtVoids = Nothing

            mdtVoids = New DataTable

            Return True

        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function

    Public Function LoadVoids() As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""
        Dim dre As SQLiteDataReader
        Dim cnSQLite As SQLiteConnection
        Dim cmd As SQLiteCommand

        Try

            ' The table is emptied before the query runs, so if loading fails the earlier rows are
            ' already gone.
            ResetDT()

            cnSQLite = New SQLiteConnection(objSettings.objDatabase.strConn)

            ' Using closes the connection even when the query throws.
            Using cnSQLite
                cnSQLite.Open()
                cmd = cnSQLite.CreateCommand()

                ' Qty is 0 without a matching order line. Unit takes the line's unit unless it is
                ' 0 or missing, and then falls back to the item's StdSell; for example, no order
                ' line gives NULL, which becomes StdSell.
                strSQL = "select ifNull(L.Qty,0) as Qty, ifNull(case L.Unit when 0 then I.StdSell else L.Unit end,I.StdSell) as Unit "
                ' Picks the customer price column by StdSell: StdSell 3 gives P.U3Price, while a
                ' value outside 1 to 4 or a missing price row gives 0.
                strSQL += ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice "
                strSQL += ", ifNull(P.U1Retail,0) as Retail "
                strSQL += ",I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4 "
                strSQL += ",I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand "
                strSQL += ",I.PHNum "
                strSQL += "from Voids V "
                ' This is an inner join, so a voided SKU with no item row, or whose item is in
                ' another warehouse, is left out.
                strSQL += "join items I on (I.ItemNum = V.SKU) "
                ' The order ID is inserted as text while the other values are bound as parameters;
                ' the left join keeps voids that are not on the order.
                strSQL += "left Join orderlines L on (L.OrderID = " & objSettings.objSelOrder.intOrderID.ToString & "  and L.ItemNum =I.ItemNum) "
                strSQL += "left join price P on (P.CustNum = @CustNum and P.ItemNum = I.ItemNum) "
                strSQL += "Where V.StoreID = @StoreID and I.Whse = @Whse "
                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.strCustNum)
                ' Both @CustNum and @StoreID receive the order's customer number, so voids are
                ' matched where StoreID equals that value.
                cmd.Parameters.AddWithValue("@StoreID", objSettings.objSelOrder.strCustNum)
                cmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)

                dre = cmd.ExecuteReader
                ' Load builds the columns from the reader's schema, so they follow the aliases and
                ' item columns selected above.
                mdtVoids.Load(dre)
                AddToLog(" Loaded: " & mdtVoids.Rows.Count)

                cmd.Dispose()
                cmd = Nothing
            End Using

            blnRetVal = True

            Return blnRetVal

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadVoids " & mstrError)
            Return False
        End Try
    End Function

#End Region

End Class
