' Represents one inventory item as string properties filled from a SQLite database, plus a
' DataTable copy of the rows read. Each load method resets the table and queries ITEMS, either by
' item number, by warehouse and item number, or joined to customer pricing. It then hands a row to
' InternalFill, which copies each column into a backing field and substitutes fixed defaults for
' nulls. LoadItemFromScan maps a barcode to an item number through SCANS and then reuses LoadItem.
' FindViaDACLogic chains many such lookups over transformed versions of a scanned code, so each
' success leaves this same instance holding the found item. Failures are caught, not thrown:
' methods return False or a message, store the text in strError and append to strLog.
Option Strict Off
Option Explicit On

Public Class clsSQLItem
    ''' <summary>
    ''' Holds the message of the most recent caught exception. Nothing in this class clears it, so
    ''' after a successful load it can still show an earlier failure.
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
    ''' Text accumulated by AddToLog, one message per line, kept until ClearLog runs; the
    ''' constructor starts it empty.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True after emptying the log; the False branch only records an exception message in
    ''' strError.
    ''' </summary>
    Public Function ClearLog() As Boolean
        Try
            mstrLog = "" : Return True
        Catch ex As Exception
            mstrError = ex.Message : Return False
        End Try
    End Function

    ''' <summary>
    ''' The parameter has no declared type, so under Option Strict Off it arrives as Object and is
    ''' concatenated with a CRLF. A failure here goes to strError, never back into the log.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Public Sub New()
        Try
            ' Clearing first means a new instance's log begins with this creation line.
            ClearLog() : AddToLog("clsSQLItem : New.")
            ' This class only ever increments the shared instance counter; DebugPrint reports it.
            objSettings.intItemInstance += 1
        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes and releases the current table; a later read of dt builds a fresh empty one through
    ''' the lazy getter. If no table exists yet, the Dispose call throws and the message lands in
    ''' the log with a *** prefix.
    ''' </summary>
    Public Sub Cleanup()
        Try
            mdt.Dispose() : mdt = Nothing
        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Backing table for dt. Load methods write to this field directly after ResetDT, so it must be
    ''' non-null before they add columns or rows.
    ''' </summary>
    Private mdt As DataTable
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    Public Property dt() As DataTable
        Get
            ' Lazy creation means dt never returns Nothing, so intCount and callers can read Rows
            ' without a null check.
            If mdt Is Nothing Then mdt = New DataTable
            Return mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property

    ''' <summary>
    ''' Reports the row count of the last load, for example 0 after a lookup that matched nothing,
    ''' because each load method starts from a fresh table.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message : Return 0
            End Try
        End Get
    End Property

    Private Function ResetDT() As Boolean
        Try
            ' The old table is only dereferenced here, not disposed; Cleanup is the method that
            ' disposes.
            If mdt IsNot Nothing Then mdt = Nothing
            mdt = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message) : Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds one column per comma-separated name, in order, so column index ii matches the ii-th
    ''' name. Columns.Add with only a name creates String columns, so values stored later are held
    ''' as text. A repeated name makes Add throw, which is logged and returns False.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim lstrColumns As String()
            lstrColumns = pstrColumns.Split(",")
            For ii As Integer = 0 To lstrColumns.Length - 1
                mdt.Columns.Add(lstrColumns(ii))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message) : Return False
        End Try
    End Function

    Private mstrWhse As String = ""
    Public Property strWhse() As String
        Get
            Return mstrWhse
        End Get
        Set(ByVal Value As String)
            mstrWhse = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Starts as six zeros, the same value InternalFill uses for a null ItemNum. FindViaDACLogic
    ''' builds its result strings from this field.
    ''' </summary>
    Private mstrItemNum As String = "000000"
    Public Property strItemNum() As String
        Get
            Return mstrItemNum
        End Get
        Set(ByVal Value As String)
            mstrItemNum = Value
        End Set
    End Property
    ''' <summary>
    ''' Matches the fallback InternalFill uses when Item is null.
    ''' </summary>
    Private mstrItem As String = "Not in File"
    Public Property strItem() As String
        Get
            Return mstrItem
        End Get
        Set(ByVal Value As String)
            mstrItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Initialized to "UM1", but InternalFill sets "" for a null UM1. So the property reads
    ''' differently before any load than after loading a row with no value. The same holds for the
    ''' other UM and SS fields, QM, QOH, GuReturn, SubItem, Status, StdSell and SSUQOH.
    ''' </summary>
    Private mstrUM1 As String = "UM1"
    Public Property strUM1() As String
        Get
            Return mstrUM1
        End Get
        Set(ByVal Value As String)
            mstrUM1 = Value
        End Set
    End Property
    Private mstrUM2 As String = "UM2"
    Public Property strUM2() As String
        Get
            Return mstrUM2
        End Get
        Set(ByVal Value As String)
            mstrUM2 = Value
        End Set
    End Property
    Private mstrUM3 As String = "UM3"
    Public Property strUM3() As String
        Get
            Return mstrUM3
        End Get
        Set(ByVal Value As String)
            mstrUM3 = Value
        End Set
    End Property
    Private mstrUM4 As String = "UM4"
    Public Property strUM4() As String
        Get
            Return mstrUM4
        End Get
        Set(ByVal Value As String)
            mstrUM4 = Value
        End Set
    End Property

    Private mstrU1SS As String = "Y"
    Public Property strU1SS() As String
        Get
            Return mstrU1SS
        End Get
        Set(ByVal Value As String)
            mstrU1SS = Value
        End Set
    End Property

    Private mstrU2SS As String = "Y"
    Public Property strU2SS() As String
        Get
            Return mstrU2SS
        End Get
        Set(ByVal Value As String)
            mstrU2SS = Value
        End Set
    End Property

    Private mstrU3SS As String = "N"
    Public Property strU3SS() As String
        Get
            Return mstrU3SS
        End Get
        Set(ByVal Value As String)
            mstrU3SS = Value
        End Set
    End Property

    Private mstrU4SS As String = "N"
    Public Property strU4SS() As String
        Get
            Return mstrU4SS
        End Get
        Set(ByVal Value As String)
            mstrU4SS = Value
        End Set
    End Property

    Private mstrQM1 As String = "1"
    Public Property strQM1() As String
        Get
            Return mstrQM1
        End Get
        Set(ByVal Value As String)
            mstrQM1 = Value
        End Set
    End Property

    Private mstrQM2 As String = "1"
    Public Property strQM2() As String
        Get
            Return mstrQM2
        End Get
        Set(ByVal Value As String)
            mstrQM2 = Value
        End Set
    End Property

    Private mstrQM3 As String = "1"
    Public Property strQM3() As String
        Get
            Return mstrQM3
        End Get
        Set(ByVal Value As String)
            mstrQM3 = Value
        End Set
    End Property

    Private mstrQM4 As String = "1"
    Public Property strQM4() As String
        Get
            Return mstrQM4
        End Get
        Set(ByVal Value As String)
            mstrQM4 = Value
        End Set
    End Property

    Private mstrUPC1 As String = ""
    Public Property strUPC1() As String
        Get
            Return mstrUPC1
        End Get
        Set(ByVal Value As String)
            mstrUPC1 = Value
        End Set
    End Property

    Private mstrUPC2 As String = ""
    Public Property strUPC2() As String
        Get
            Return mstrUPC2
        End Get
        Set(ByVal Value As String)
            mstrUPC2 = Value
        End Set
    End Property

    Private mstrUPC3 As String = ""
    Public Property strUPC3() As String
        Get
            Return mstrUPC3
        End Get
        Set(ByVal Value As String)
            mstrUPC3 = Value
        End Set
    End Property
    Private mstrUPC4 As String = ""
    Public Property strUPC4() As String
        Get
            Return mstrUPC4
        End Get
        Set(ByVal Value As String)
            mstrUPC4 = Value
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

    Private mstrGuReturn As String = "N"
    Public Property strGuReturn() As String
        Get
            Return mstrGuReturn
        End Get
        Set(ByVal Value As String)
            mstrGuReturn = Value
        End Set
    End Property

    Private mstrSubItem As String = "000000"
    Public Property strSubItem() As String
        Get
            Return mstrSubItem
        End Get
        Set(ByVal Value As String)
            mstrSubItem = Value
        End Set
    End Property

    Private mstrQOH1 As String = "0"
    Public Property strQOH1() As String
        Get
            Return mstrQOH1
        End Get
        Set(ByVal Value As String)
            mstrQOH1 = Value
        End Set
    End Property

    Private mstrQOH2 As String = "0"
    Public Property strQOH2() As String
        Get
            Return mstrQOH2
        End Get
        Set(ByVal Value As String)
            mstrQOH2 = Value
        End Set
    End Property

    Private mstrQOH3 As String = "0"
    Public Property strQOH3() As String
        Get
            Return mstrQOH3
        End Get
        Set(ByVal Value As String)
            mstrQOH3 = Value
        End Set
    End Property

    Private mstrQOH4 As String = "0"
    Public Property strQOH4() As String
        Get
            Return mstrQOH4
        End Get
        Set(ByVal Value As String)
            mstrQOH4 = Value
        End Set
    End Property

    Private mstrStatus As String = "A"
    Public Property strStatus() As String
        Get
            Return mstrStatus
        End Get
        Set(ByVal Value As String)
            mstrStatus = Value
        End Set
    End Property

    Private mstrStdSell As String = "2"
    Public Property strStdSell() As String
        Get
            Return mstrStdSell
        End Get
        Set(ByVal Value As String)
            mstrStdSell = Value
        End Set
    End Property

    Private mstrSSUQOH As String = "0"
    Public Property strSSUQOH() As String
        Get
            Return mstrSSUQOH
        End Get
        Set(ByVal Value As String)
            mstrSSUQOH = Value
        End Set
    End Property

    Private mstrCatNum As String = ""
    Public Property strCatNum() As String
        Get
            Return mstrCatNum
        End Get
        Set(ByVal Value As String)
            mstrCatNum = Value
        End Set
    End Property

    Private mstrSCNum As String = ""
    Public Property strSCNum() As String
        Get
            Return mstrSCNum
        End Get
        Set(ByVal Value As String)
            mstrSCNum = Value
        End Set
    End Property

    Private mstrPCNum As String = ""
    Public Property strPCNum() As String
        Get
            Return mstrPCNum
        End Get
        Set(ByVal Value As String)
            mstrPCNum = Value
        End Set
    End Property

    Private mstrBrand As String = ""
    Public Property strBrand() As String
        Get
            Return mstrBrand
        End Get
        Set(ByVal Value As String)
            mstrBrand = Value
        End Set
    End Property

    Private mstrPHNum As String = ""
    Public Property strPHNum() As String
        Get
            Return mstrPHNum
        End Get
        Set(ByVal Value As String)
            mstrPHNum = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a three-line summary of the instance counter, item number and item name. On an
    ''' exception it returns whatever lines were built so far.
    ''' </summary>
    Public Function DebugPrint() As String
        Dim lstrResp As String = ""
        Try
            lstrResp = "Instances: " + objSettings.intItemInstance.ToString + vbCrLf
            lstrResp += "Num:      " + mstrItemNum + vbCrLf
            lstrResp += "Item: " + mstrItem + vbCrLf
        Catch ex As Exception
            mstrError = ex.Message : AddToLog(mstrError)
        End Try
        Return lstrResp
    End Function

    ''' <summary>
    ''' Loads rows whose ItemNum equals the integer, filling the table column by column from the
    ''' reader instead of with DataTable.Load. Each row goes through InternalFill, so when several
    ''' rows match, the properties end with the last row's values. Returns True only when at least
    ''' one row was read.
    ''' </summary>
    Public Function LoadItem(ByVal pintItemNum As Integer) As Boolean
        LoadItem = False
        Dim lstrSQL As String = ""
        Try
            ResetDT() 'Annoying empty column!
            Using lcnDB As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                lcnDB.Open()
                Dim lcmd As SQLite.SQLiteCommand = lcnDB.CreateCommand
                ' The 34 names serve as the SELECT list and, split on commas, as the table's
                ' columns and the reader keys. Every name must be in the result because
                ' InternalFill reads each one by name.
                Dim lstrColumns As String = "Whse,ItemNum,Item,UM1,UM2,UM3,UM4,U1SS,U2SS,U3SS,U4SS,QM1,QM2,QM3,QM4"
                lstrColumns += ",UPC1,UPC2,UPC3,UPC4,RtlPak,GuReturn,SubItem,QOH1,QOH2,QOH3,QOH4,Status,StdSell,SSUQOH"
                lstrColumns += ",CatNum,SCNum,PCNum,Brand,PHNum"
                ' The integer is written straight into the SQL text; for 42 the clause reads
                ' ItemNum = 42.
                lstrSQL = "Select " + lstrColumns + " from ITEMS WHERE ItemNum = " + pintItemNum.ToString
                lcmd.CommandText = lstrSQL
                Using ldr As SQLite.SQLiteDataReader = lcmd.ExecuteReader
                ' Columns are added only once the reader is open, on the table ResetDT just
                ' created, so a failed query leaves dt with no columns.
                LoadColumns(lstrColumns)
                Dim ntwRow As DataRow
                While ldr.Read
                    ntwRow = mdt.NewRow
                    ' Copies by position into the new row and by name from the reader. Index ii
                    ' lines up because LoadColumns added the same names in the same order.
                    For ii As Integer = 0 To lstrColumns.Split(",").Length - 1
                        ntwRow(ii) = ldr(lstrColumns.Split(",")(ii))
                    Next
                    InternalFill(ntwRow)
                    mdt.Rows.Add(ntwRow)
                End While
                End Using
                AddToLog(" Loaded: " & mdt.Rows.Count)
                lcmd.Dispose() : lcmd = Nothing
            End Using
            If (mdt.Rows.Count > 0) Then Return True Else Return False
        Catch ex As Exception
            mstrError = ex.Message : AddToLog(" *** : LoadItem " + mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the item by number with any matching price row for the customer. The left join means
    ''' the item still comes back when no price exists. SELECT * lets DataTable.Load infer the
    ''' columns from the joined result, and the properties are filled from the first row only.
    ''' </summary>
    Public Function LoadItemWithPricing(ByVal pintCustNum As Integer, ByVal pintItemNum As Integer) As Boolean
        LoadItemWithPricing = False
        Dim lstrSQL As String = ""
        Try
            ResetDT()
            Using lcnDB As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                lcnDB.Open()
                Dim lcmd As SQLite.SQLiteCommand = lcnDB.CreateCommand
                lstrSQL = "Select * from ITEMS I "
                ' The customer number is zero-padded to six characters and quoted as text, for
                ' example 42 becomes '000042'. The item number is compared unquoted.
                lstrSQL += "left join price P on (P.custnum = '" + pintCustNum.ToString.PadLeft(6, "0") + "'"
                lstrSQL += " and P.itemnum = I.itemnum)"
                lstrSQL += " WHERE I.ItemNum = " + pintItemNum.ToString
                lcmd.CommandText = lstrSQL
                Dim ldr As SQLite.SQLiteDataReader = lcmd.ExecuteReader
                ' Load reads every row. InternalFill then needs the columns named in the item
                ' list. If one is missing, InternalFill stops and records the error, and this
                ' method still returns True when rows exist.
                mdt.Load(ldr)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                ' Properties are filled from the first row whenever at least one row came back.
                If mdt.Rows.Count > 0 Then
                    InternalFill(mdt.Rows(0))
                End If
                lcmd.Dispose() : lcmd = Nothing
            End Using
            If (mdt.Rows.Count > 0) Then Return True Else Return False
        Catch ex As Exception
            mstrError = ex.Message : AddToLog(" *** : LoadItem " + mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies one row into the backing fields, one column at a time in a fixed order. A null
    ''' becomes the fallback shown on its line, and a non-null value is converted to String
    ''' implicitly under Option Strict Off. If a column is missing, the exception stops the copy
    ''' part way: earlier fields hold the new row, later fields keep older values, and the message
    ''' goes to strError.
    ''' </summary>
    Private Function InternalFill(ByVal pdr As DataRow) As Boolean
        Try
            ' When Whse is null it falls back to "1", unlike the property default of "".
            If (pdr.IsNull("Whse")) Then mstrWhse = "1" Else mstrWhse = pdr("Whse")
            ' A null item number falls back to six zeros, matching the field initializer.
            If (pdr.IsNull("ItemNum")) Then mstrItemNum = "000000" Else mstrItemNum = pdr("ItemNum")
            If (pdr.IsNull("Item")) Then mstrItem = "Not in File" Else mstrItem = pdr("Item")
            If (pdr.IsNull("UM1")) Then mstrUM1 = "" Else mstrUM1 = pdr("UM1")
            If (pdr.IsNull("UM2")) Then mstrUM2 = "" Else mstrUM2 = pdr("UM2")
            If (pdr.IsNull("UM3")) Then mstrUM3 = "" Else mstrUM3 = pdr("UM3")
            If (pdr.IsNull("UM4")) Then mstrUM4 = "" Else mstrUM4 = pdr("UM4")
            If (pdr.IsNull("U1SS")) Then mstrU1SS = "" Else mstrU1SS = pdr("U1SS")
            If (pdr.IsNull("U2SS")) Then mstrU2SS = "" Else mstrU2SS = pdr("U2SS")
            If (pdr.IsNull("U3SS")) Then mstrU3SS = "" Else mstrU3SS = pdr("U3SS")
            If (pdr.IsNull("U4SS")) Then mstrU4SS = "" Else mstrU4SS = pdr("U4SS")
            If (pdr.IsNull("QM1")) Then mstrQM1 = "" Else mstrQM1 = pdr("QM1")
            If (pdr.IsNull("QM2")) Then mstrQM2 = "" Else mstrQM2 = pdr("QM2")
            If (pdr.IsNull("QM3")) Then mstrQM3 = "" Else mstrQM3 = pdr("QM3")
            If (pdr.IsNull("QM4")) Then mstrQM4 = "" Else mstrQM4 = pdr("QM4")
            If (pdr.IsNull("UPC1")) Then mstrUPC1 = "" Else mstrUPC1 = pdr("UPC1")
            If (pdr.IsNull("UPC2")) Then mstrUPC2 = "" Else mstrUPC2 = pdr("UPC2")
            If (pdr.IsNull("UPC3")) Then mstrUPC3 = "" Else mstrUPC3 = pdr("UPC3")
            If (pdr.IsNull("UPC4")) Then mstrUPC4 = "" Else mstrUPC4 = pdr("UPC4")
            If (pdr.IsNull("RtlPak")) Then mstrRtlPak = "" Else mstrRtlPak = pdr("RtlPak")
            If (pdr.IsNull("GuReturn")) Then mstrGuReturn = "" Else mstrGuReturn = pdr("GuReturn")
            If (pdr.IsNull("SubItem")) Then mstrSubItem = "" Else mstrSubItem = pdr("SubItem")
            If (pdr.IsNull("QOH1")) Then mstrQOH1 = "" Else mstrQOH1 = pdr("QOH1")
            If (pdr.IsNull("QOH2")) Then mstrQOH2 = "" Else mstrQOH2 = pdr("QOH2")
            If (pdr.IsNull("QOH3")) Then mstrQOH3 = "" Else mstrQOH3 = pdr("QOH3")
            If (pdr.IsNull("QOH4")) Then mstrQOH4 = "" Else mstrQOH4 = pdr("QOH4")
            If (pdr.IsNull("Status")) Then mstrStatus = "" Else mstrStatus = pdr("Status")
            If (pdr.IsNull("StdSell")) Then mstrStdSell = "" Else mstrStdSell = pdr("StdSell")
            If (pdr.IsNull("SSUQOH")) Then mstrSSUQOH = "" Else mstrSSUQOH = pdr("SSUQOH")
            If (pdr.IsNull("CatNum")) Then mstrCatNum = "" Else mstrCatNum = pdr("CatNum")
            If (pdr.IsNull("SCNum")) Then mstrSCNum = "" Else mstrSCNum = pdr("SCNum")
            If (pdr.IsNull("PCNum")) Then mstrPCNum = "" Else mstrPCNum = pdr("PCNum")
            If (pdr.IsNull("Brand")) Then mstrBrand = "" Else mstrBrand = pdr("Brand")
            If (pdr.IsNull("PHNum")) Then mstrPHNum = "" Else mstrPHNum = pdr("PHNum")
            Return True
        Catch ex As Exception
            mstrError = ex.Message : Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads by item number given as text. When multiple warehouses are enabled it delegates to
    ''' LoadWhseItem with the selected order's warehouse. Otherwise it queries ITEMS by item number
    ''' alone with a bound parameter and fills the properties from the first row.
    ''' </summary>
    Public Function LoadItem(ByVal pstrItemNum As String) As Boolean
        Dim lblnResponse As Boolean = False
        Dim lstrSQL As String = ""
        Try
            If (objSettings.blnMultipleWarehouse) Then
                Return LoadWhseItem(objSettings.objSelOrder.strWhse, pstrItemNum)
            Else
                ResetDT() 'Annoying empty column!
                Using lcnDB As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                    lcnDB.Open()
                    Dim lcmd As SQLite.SQLiteCommand = lcnDB.CreateCommand
                    Dim lstrColumns As String = "Whse,ItemNum,Item,UM1,UM2,UM3,UM4,U1SS,U2SS,U3SS,U4SS,QM1,QM2,QM3,QM4"
                    lstrColumns += ",UPC1,UPC2,UPC3,UPC4,RtlPak,GuReturn,SubItem,QOH1,QOH2,QOH3,QOH4,Status,StdSell,SSUQOH"
                    lstrColumns += ",CatNum,SCNum,PCNum,Brand,PHNum"
                    lstrSQL = "Select " + lstrColumns + " from ITEMS WHERE ItemNum = @ItemNum "
                    lcmd.CommandText = lstrSQL
                    ' The text is bound as given, so a zero-padded value such as "000123" from
                    ' FindViaDACLogic is sent unchanged.
                    lcmd.Parameters.AddWithValue("@ItemNum", pstrItemNum)
                    Dim ldr As SQLite.SQLiteDataReader = lcmd.ExecuteReader
                    mdt.Load(ldr)
                    AddToLog(" Loaded: " & mdt.Rows.Count)
                    ' With no matching row, Rows(0) throws. The catch records the message and
                    ' returns False, and the properties keep their previous values.
                    InternalFill(mdt.Rows(0))
                    lcmd.Dispose() : lcmd = Nothing
                End Using
                If (mdt.Rows.Count > 0) Then Return True Else Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message : AddToLog(" *** : LoadItem " + mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like the single-warehouse branch of LoadItem with an added Whse filter; both values
    ''' are bound as parameters.
    ''' </summary>
    Private Function LoadWhseItem(ByVal pstrWhse As String, ByVal pstrItemNum As String) As Boolean
        LoadWhseItem = False
        Dim lstrSQL As String = ""
        Try
            ResetDT()
            Using lcnDB As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                lcnDB.Open()
                Dim lcmd As SQLite.SQLiteCommand = lcnDB.CreateCommand
                Dim lstrColumns As String = "Whse,ItemNum,Item,UM1,UM2,UM3,UM4,U1SS,U2SS,U3SS,U4SS,QM1,QM2,QM3,QM4"
                lstrColumns += ",UPC1,UPC2,UPC3,UPC4,RtlPak,GuReturn,SubItem,QOH1,QOH2,QOH3,QOH4,Status,StdSell,SSUQOH"
                lstrColumns += ",CatNum,SCNum,PCNum,Brand,PHNum"
                lstrSQL = "Select " + lstrColumns + " from ITEMS WHERE Whse = @Whse and ItemNum = @ItemNum "
                lcmd.CommandText = lstrSQL
                lcmd.Parameters.AddWithValue("@Whse", pstrWhse)
                lcmd.Parameters.AddWithValue("@ItemNum", pstrItemNum)
                Dim ldr As SQLite.SQLiteDataReader = lcmd.ExecuteReader
                mdt.Load(ldr)
                ' InternalFill runs before the count is logged. An empty result therefore throws
                ' here, and the log gets the catch's error line instead of a count.
                InternalFill(mdt.Rows(0))
                AddToLog(" Loaded: " & mdt.Rows.Count)
                lcmd.Dispose() : lcmd = Nothing
            End Using
            If (mdt.Rows.Count > 0) Then Return True Else Return False
        Catch ex As Exception
            mstrError = ex.Message : AddToLog(" *** : LoadWhseItem " + mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a barcode to an item number through SCANS, then loads that item with
    ''' LoadItem(String), which replaces the table and properties. Returns False when no item number
    ''' is found or it is blank.
    ''' </summary>
    Public Function LoadItemFromScan(ByVal pstrUPC As String) As Boolean
        LoadItemFromScan = False
        Dim lstrSQL As String = ""
        Dim lstrItemNum As String = ""
        Try
            Using lcnDB As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                lcnDB.Open()
                Dim lcmd As SQLite.SQLiteCommand = lcnDB.CreateCommand
                lstrSQL = "Select ItemNum from SCANS WHERE UPC = @UPC "
                lcmd.CommandText = lstrSQL
                ' The exact lookup binds the code right-padded with spaces to 15 characters; for
                ' example "123456" is sent followed by nine spaces.
                lcmd.Parameters.AddWithValue("@UPC", pstrUPC.PadRight(15, " "))
                lstrItemNum = lcmd.ExecuteScalar
                ' Only a 12-character code that missed gets a second try. That try is a LIKE
                ' prefix match on the trimmed code, and ExecuteScalar keeps the first ItemNum
                ' returned.
                If (pstrUPC.Trim.Length = 12 AndAlso lstrItemNum Is Nothing) Then
                    lstrSQL = "Select ItemNum from SCANS WHERE UPC like @UPC "
                    lcmd.CommandText = lstrSQL
                    lcmd.Parameters.Clear()
                    lcmd.Parameters.AddWithValue("@UPC", pstrUPC.Trim + "%")
                    lstrItemNum = lcmd.ExecuteScalar
                End If
                lcmd.Dispose() : lcmd = Nothing
            End Using
            ' ExecuteScalar gives Nothing when no row matched; a found but blank ItemNum is also
            ' treated as not found.
            If lstrItemNum Is Nothing Then
                Return False
            ElseIf (lstrItemNum.Trim.Length > 0) Then
                Return LoadItem(lstrItemNum)
            Else
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message : AddToLog(" *** : LoadItem " + mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Searches for an item matching a scanned barcode through a length-driven sequence of lookups
    ''' on this instance, stopping at the first success. A hit returns the loaded item number plus a
    ''' label naming the rule, for example "012345-Case 6a-ExactItem". No match returns "New
    ''' Item-Case x", and a 10-character code returns an empty string. pstrBCType affects only
    ''' 8-character codes.
    ''' </summary>
    Public Function FindViaDACLogic(ByVal tstrBarcode As String, Optional ByVal pstrBCType As String = "None") As String
        Dim lstrReturn As String = ""
        Try
            ' Creates the shared item and scan collections when they are absent.
            If objSettings.objItems Is Nothing Then objSettings.objItems = New clsSQLItems
            If objSettings.objScans Is Nothing Then objSettings.objScans = New clsLANTAZOUpcs
            Dim lstrBarcodeDisplay As String = tstrBarcode

            tstrBarcode = tstrBarcode.Trim
            ' Keeps the trimmed code so each branch can restart from it after trying a transformed
            ' version.
            lstrBarcodeDisplay = tstrBarcode
            '   See if we have this item already on file AS-IS
            Dim lobjItem As New clsSQLItem
            Dim lobjUPC As New clsLANTAZOUpc
            ' The first pass tries the code as scanned. Codes shorter than six check SCANS, then
            ' ITEMS padded to six. Six-character codes check ITEMS, then SCANS. Longer codes check
            ' SCANS only.
            If tstrBarcode.Length < 6 Then
                'Try the scan file with only the digits we have
                If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 1a-Len<6-ExactInScan"
                'Try the item digits padded to 6 with zeros
                tstrBarcode = tstrBarcode.PadLeft(6, "0")
                ' For example "123" is padded to "000123" before the ITEMS lookup.
                If LoadItem(tstrBarcode) Then Return mstrItemNum + "-Case 1b-Len<6-ZFInItem"
                ' Restoring the short code means the length Select below matches no case and the
                ' search ends with "New Item-Case x".
                tstrBarcode = lstrBarcodeDisplay
            ElseIf tstrBarcode.Length = 6 Then
                'Try the Item file
                If LoadItem(tstrBarcode) Then Return mstrItemNum + "-Case 6a-ExactItem"
                'Try the scan file
                If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 6b-ExactScan"
            Else
                'This item is either more than 10 or is not 6 long --  check if it's already in the scanfile with 6 < length <> 10 digits
                If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 2a-Len<>6-ExactScan"
            End If
            '   At this point this is not in the scan file, but the BC may be ready to query the item or the UPC, let's check
            Select Case tstrBarcode.Length
                Case 6
                    'This item is 6 long and turned up nothing in the scan file and was invalid in the item file. Expand it.
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    ' Each transformed code is tried only when its helper returned something
                    ' non-empty. The order is the ExpandUPC result, then the CalculateCheckDigit
                    ' result, then ten characters from position 1 of that.
                    If tstrBarcode.Length > 0 Then
                        If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 6c-ExpandTo11"
                        ' If the code produced here is 12 characters, LoadItemFromScan also falls
                        ' back to its own prefix match.
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        If tstrBarcode.Length > 0 Then
                            If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 6d-AddChkTo12"
                            tstrBarcode = tstrBarcode.Substring(1, 10)
                            If tstrBarcode.Length > 0 Then
                                If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 6e-12Inner10"
                            End If
                        End If
                    End If
                    tstrBarcode = lstrBarcodeDisplay
                ' An 8-character code is handled by barcode type first. "UPCE" and any type not
                ' listed go straight to the expansion steps below.
                Case 8
                    'This item is 8 long and nothing in item file or scanfile -- check for 0,b4,last2 first.
                    Select Case pstrBCType.ToUpper
                        ' For EAN-8, a 0 in the seventh position means the first six characters
                        ' are tried as an item number, so "12345605" tries "123456". If that
                        ' lookup fails, the expansion steps follow. Any other seventh character
                        ' ends the search at once as a new item.
                        Case "EAN8", "EAN-8"
                            If tstrBarcode.Substring(6, 1) = "0" Then
                                tstrBarcode = tstrBarcode.Substring(0, 6)
                                If LoadItem(tstrBarcode) Then Return mstrItemNum + "-Case 8a-EAN8-7th=0-DropLast2"
                            Else
                                tstrBarcode = lstrBarcodeDisplay
                                Return "New Item-Case x"
                            End If
                        Case "UPCE"
                            'do nothing
                        Case "NONE"
                            ' Same seventh-character test when no type is given. When it fails,
                            ' Exit Select leaves only the inner Select, so the expansion steps
                            ' still run.
                            If tstrBarcode.Substring(6, 1) = "0" Then
                                tstrBarcode = tstrBarcode.Substring(0, 6)
                                If LoadItem(tstrBarcode) Then Return mstrItemNum + "-case 8b-NONE-7=0-Drop2"
                            Else
                                Exit Select 'Go to a 6 length item
                            End If
                    End Select
                    'Strip off the leading zero and pad to 11
                    tstrBarcode = lstrBarcodeDisplay.Substring(1, 6)
                    ' Characters 2 to 7 of the original code, for example "234560" from
                    ' "12345605", are expanded and tried in the same way as a six-character code.
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 8c-ExpandInner6to11"
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        If tstrBarcode.Length > 0 Then
                            If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 8d-AddChkTo12"
                        End If
                        tstrBarcode = tstrBarcode.Substring(1, 10)
                        If tstrBarcode.Length > 0 Then
                            If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 8e-X12ToInner10"
                        End If
                    End If
                    '   NEW, but will leave in. SEE IF UPC9 OF 8 DIGIT (Inner 6) IN SCAN FILE
                    tstrBarcode = lstrBarcodeDisplay
                    ' After the expansions miss, the inner six and then the first six characters
                    ' are tried directly in SCANS.
                    tstrBarcode = lstrBarcodeDisplay.Substring(1, 6)
                    If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 8f-Inner6UPC"
                    '   NEW, but will leave in. SEE IF UPC1 OF4 DIGIT (First 6) IN SCAN FILE
                    tstrBarcode = lstrBarcodeDisplay
                    tstrBarcode = tstrBarcode.Substring(0, 6)
                    If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 8g-First6UPC"
                    tstrBarcode = lstrBarcodeDisplay
                ' A 10-character code that matched nothing above returns the empty lstrReturn
                ' rather than the new-item text.
                Case 10
                    Return lstrReturn
                Case 11
                    'This item is 11 long and nothing in item file or scanfile -- check for last digit first
                    tstrBarcode = tstrBarcode.Substring(0, 10)
                    ' For an 11-character code, the first ten characters are tried, then the
                    ' CalculateCheckDigit result when it is non-empty.
                    If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 11a-DropRightTo10"
                    'Last digit was not it so check for the check digit
                    tstrBarcode = lstrBarcodeDisplay
                    tstrBarcode = CalculateCheckDigit(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 11b-AddCheckTo12"
                    End If
                    tstrBarcode = lstrBarcodeDisplay
                Case 12
                    'This item is 12 long and nothing in item file or scanfile -- check for center 10 digits first
                    tstrBarcode = tstrBarcode.Substring(1, 10)
                    ' For a 12-character code, the inner ten are tried, then the first eleven,
                    ' then the code prefixed with "00". For example "012345678905" gives
                    ' "1234567890", then "01234567890", then "00012345678905".
                    If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 12a-Inside10"
                    'That didn't work so check for the first 11.
                    tstrBarcode = lstrBarcodeDisplay.Substring(0, 11)
                    If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 12b-First11"
                    'That didn't work so add 00 to the front and check.
                    tstrBarcode = "00" + lstrBarcodeDisplay
                    If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 12c-Add00ToFront"
                Case 13
                    'This item is 13 long and nothing in item file or scanfile -- check the last 11 first
                    tstrBarcode = tstrBarcode.Substring(2, 11)
                    ' Substring(2, 11) of a 13-character code is its last eleven, so
                    ' "0012345678905" gives "12345678905".
                    If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 13a-Last11"
                Case 14
                    '   Just like 13, check the last 11
                    tstrBarcode = tstrBarcode.Substring(3, 11)
                    ' For 14 characters, Substring(3, 11) is likewise the last eleven.
                    If LoadItemFromScan(tstrBarcode) Then Return mstrItemNum + "-Case 14a-Last11"
            End Select
            ' Reached when every lookup tried has missed. This includes lengths 7, 9 and over 14,
            ' which no case handles, and codes shorter than six.
            Return "New Item-Case x"
            '   For testing only but more useful than a message box either way
        Catch ex As Exception
            ' On an exception the message is both stored in strError and returned as the result
            ' string.
            mstrError = ex.Message : Return mstrError
        End Try
    End Function
End Class
