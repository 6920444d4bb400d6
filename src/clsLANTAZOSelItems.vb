''' <summary>
''' Keeps a customer's selected order lines in an in-memory DataTable keyed on warehouse, item
''' number and unit, and prices each line from the main or alternate price file held in
''' gobjSettings. The table is built on first use, either empty through dtItems or LoadItems, or
''' from saved order lines through LoadItemLines. The add, find, quantity and price methods then all
''' read and write that one table. Customer and salesman numbers should be set before lines are
''' added, because they decide which price file getRegularPrice searches and form the
''' "customer,item" lookup key. Failures are not thrown to callers: methods put the message in
''' strError and return False, 0 or an empty clsLANTAZOSelItem.
''' </summary>
Public Class clsLANTAZOSelItems

#Region " private variables "

    ''' <summary>
    ''' Holds the last failure message. Most methods overwrite it, but both Add overloads and AddNew
    ''' append to it with an "::Add-" prefix, so clear it between operations when a single message
    ''' is needed.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrLog As String = ""

    ' DataTable Selected Items Columns 
    Private mstrDTColumns As String = "Line,Whse,Item#,Unit,Qty,UM,Item,RtlPak,Price,UP,Extended,CR"
    ''' <summary>
    ''' Column names by position; the order must match enumDTColumns, since every row access indexes
    ''' by those enum values.
    ''' </summary>
    Private mstrDTColumn() As String = CType(mstrDTColumns.Split(","), String())
    ''' <summary>
    ''' Ordinals into the DataTable columns and into the name and length arrays; inteColCount (12)
    ''' bounds the column-building loops and must equal the number of names listed.
    ''' </summary>
    Private Enum enumDTColumns
        inteColLine = 0
        inteColWhseCd = 1
        inteColItem = 2
        inteColUnit = 3
        inteColQty = 4
        inteColUM = 5
        inteColItemDesc = 6
        inteColRtlPakDesc = 7
        inteColPrice = 8
        inteColUP = 9
        inteColExtended = 10
        inteColCR = 11
        inteColCount = 12
    End Enum
    ' String for Length of Each Column
    Private mstrDTColumnLengths As String = "3,6,6,1,3,3,35,15,5,5,5,6"
    ''' <summary>
    ''' Widths per column in the same order. Only the Whse and Item# entries (6 and 6) are read, to
    ''' pad search keys: item "123" becomes "000123", and a two-character warehouse gets four
    ''' trailing spaces.
    ''' </summary>
    Private mstrDTColumnLength() As String = CType(mstrDTColumnLengths.Split(","), String())

    ' DataTable for Selected Items
    Private mdtItems As DataTable

    ' boolean to determine if the alternate salesman pricing file should be used
    Private mblnUseAltSRPriceFile As Boolean = False

    ' salesman and customer numbers
    Private mstrCustSRNum As String = ""
    ''' <summary>
    ''' Used as the customer part of the "customer,item" key passed to the price file lookups.
    ''' </summary>
    Private mstrCustNum As String = ""

    ' orders total
    Private msngTotalOrder As Single = 0

#End Region

#Region " properties "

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
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' The parameter is untyped, so any value is concatenated as text, followed by a line break.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Counts live instances in the shared settings object; any error there is ignored, so
    ''' construction never fails.
    ''' </summary>
    Public Sub New()
        Try
            ' increment instance 
            objSettings.intSelItemsInstance += 1
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Leaves the table Nothing, so the next dtItems read rebuilds an empty table with columns and
    ''' key; errors, such as calling this twice, are swallowed.
    ''' </summary>
    Public Sub CleanUp()
        Try
            mdtItems.Clear()
            mdtItems.Dispose()
            mdtItems = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' In salesman mode with objSettings.strSlsmnNo "12", assigning "15" switches pricing to the
    ''' alternate file, while "12" keeps the main file. Outside salesman mode the main file is used.
    ''' The comparison is an exact string match, so padding differences also select the alternate
    ''' file.
    ''' </summary>
    Public Property strCustSRNum() As String
        Get
            strCustSRNum = mstrCustSRNum
        End Get
        Set(ByVal value As String)
            ' initialise all booleans to false
            mblnUseAltSRPriceFile = False
            mstrCustSRNum = value
            If objSettings.blnSalesmanMode Then
                If Not mstrCustSRNum = objSettings.strSlsmnNo Then mblnUseAltSRPriceFile = True
            End If
        End Set
    End Property
    Public Property strCustNum() As String
        Get
            strCustNum = mstrCustNum
        End Get
        Set(ByVal value As String)
            mstrCustNum = value
        End Set
    End Property
    ''' <summary>
    ''' The first read creates the table with its columns and key through LoadItems but adds no
    ''' rows. The setter swaps in any table as is, and the other methods then assume the same column
    ''' order and a three-column primary key.
    ''' </summary>
    Public Property dtItems() As DataTable
        Get
            If mdtItems Is Nothing Then
                ' new datatable
                mdtItems = New DataTable
                LoadItems()
            End If
            Return mdtItems
        End Get
        Set(ByVal value As DataTable)
            mdtItems = value
        End Set
    End Property
    ''' <summary>
    ''' With no table yet, the row access throws; the handler catches it, so the count reads 0 and
    ''' strError carries the message.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                intCount = mdtItems.Rows.Count

            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property

#End Region

#Region " public methods "

    ''' <summary>
    ''' Columns and key are created only when the table has no rows; a populated table is left as is
    ''' and True returned. A failed build comes back as False with strError set.
    ''' </summary>
    Public Function LoadItems() As Boolean
        Try
            If mdtItems Is Nothing Then mdtItems = New DataTable()
            If mdtItems.Rows.Count = 0 Then
                If Not InternalLoadItems() Then
                    Throw New Exception(mstrError)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' pblnForceReload drops the current table so the lines are reloaded; otherwise lines load only
    ''' into an empty table, and existing rows are kept.
    ''' </summary>
    Public Function LoadItemLines(ByVal pobjLines As clsLANTAZOOrderLines, Optional ByVal pblnForceReload As Boolean = False) As Boolean
        Try
            ' new datatable
            If pblnForceReload Then
                If Not mdtItems Is Nothing Then
                    mdtItems = Nothing
                End If
            End If
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                If Not InternalLoadItemLines(pobjLines) Then
                    Throw New Exception(mstrError)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' pintIndex is the zero-based row position, not the Line value. An index out of range returns
    ''' an empty clsLANTAZOSelItem with strError set.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsLANTAZOSelItem
        Try
            ' this function will retrieve the selected order item from the inventory file for this item-unit
            Dim objItem As New clsLANTAZOSelItem
            If mdtItems Is Nothing Then
                ' new datatable
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                ' The table is built on demand here so the index lookup below has a schema to
                ' read; an out-of-range index then throws and lands in the handler.
                LoadItems()
            End If
            Dim datRow As DataRow = Me.mdtItems.Rows(pintIndex)
            objItem.Fill(datRow)
            Item = objItem
        Catch ex As Exception
            mstrError = ex.Message
            Item = New clsLANTAZOSelItem
        End Try
    End Function
    ''' <summary>
    ''' The key always uses the default warehouse, whatever warehouse the line was added with.
    ''' Errors return an empty clsLANTAZOSelItem without setting strError.
    ''' </summary>
    Public Function FindItemUnit(ByVal pstrItemNum As String, ByVal pstrUnit As String) As clsLANTAZOSelItem
        Try
            ' load the key array
            Dim objItem As New clsLANTAZOSelItem
            objItem.strCustNum = mstrCustNum
            objItem.strCustSRNum = mstrCustSRNum
            ' Key values must be in primary-key order: warehouse, item, unit. The unit is used as
            ' passed, so "01" will not match a row stored with unit "1".
            Dim aryKey(2) As String
            aryKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
            aryKey(2) = pstrUnit
            ' this function will retrieve the selected order item from the inventory file for this item-unit
            If mdtItems Is Nothing Then
                ' new datatable
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            ' Rows.Find depends on the primary key set when the table was built; on a table
            ' assigned through dtItems without a key it throws, and an empty item is returned.
            Dim datRow As DataRow = Me.mdtItems.Rows.Find(aryKey)
            ' A miss builds a detached placeholder row for the caller. It is never added to the
            ' table, so a lookup does not change the selection.
            If datRow Is Nothing Then
                datRow = mdtItems.NewRow
                datRow(enumDTColumns.inteColWhseCd) = aryKey(0)
                ' The padded item is stored numerically: "000123" becomes 123 in the row handed to
                ' FillNew.
                datRow(enumDTColumns.inteColItem) = Val(aryKey(1))
                datRow(enumDTColumns.inteColItemDesc) = "New Item Not in Item File"
                objItem.FillNew(datRow)
            Else
                objItem.Fill(datRow)
            End If
            FindItemUnit = objItem
        Catch ex As Exception
            FindItemUnit = New clsLANTAZOSelItem
        End Try

    End Function
    Public Function RemoveItemUnit(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Try
            ' load the key array
            Dim strItemNum As String = pstrItemNum
            Dim aryKey(2) As String
            aryKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
            ' The unit is normalised through Val, so "01" and "1" both look up unit "1".
            aryKey(2) = CStr(Val(pstrUnit))
            ' this function will retrieve the selected order item from the inventory file for this item-unit
            If mdtItems Is Nothing Then
                ' new datatable
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            Dim datRow As DataRow
            ' Any failure inside, including no row matching either key, is swallowed, so the
            ' method returns True whether or not a line was removed.
            Try
                datRow = Me.mdtItems.Rows.Find(aryKey)
                If datRow Is Nothing Then
                    ' Second attempt with the item number stripped of leading zeros: "000123" is
                    ' tried as "123", matching lines stored without padding.
                    aryKey(1) = Val(strItemNum)
                    datRow = Me.mdtItems.Rows.Find(aryKey)
                    datRow.Delete()
                End If
                datRow.Delete()
                ' Commits the deletion, so the row leaves Rows and no longer counts toward line
                ' numbers or totals.
                mdtItems.AcceptChanges()
            Catch ex As Exception
                ' do nothing
            End Try
            RemoveItemUnit = True
        Catch ex As Exception
            RemoveItemUnit = False
        End Try
    End Function
    ''' <summary>
    ''' The table must be built first through dtItems, LoadItems or LoadItemLines. With mdtItems
    ''' Nothing, NewRow fails and an empty clsLANTAZOSelItem comes back with "::Add-" and the message
    ''' appended to strError.
    ''' </summary>
    Public Function Add(ByVal pobj As clsLANTAZOSelItem) As clsLANTAZOSelItem
        Try
            Dim objItem As New clsLANTAZOSelItem
            objItem.strCustNum = pobj.strCustNum
            Dim datRow As DataRow = mdtItems.NewRow
            ' A new line takes the Line of the last row plus one; see getLastLineNumber.
            datRow(enumDTColumns.inteColLine) = getLastLineNumber()
            datRow(enumDTColumns.inteColWhseCd) = pobj.strWarehouseCode
            datRow(enumDTColumns.inteColItem) = pobj.strItemNum
            datRow(enumDTColumns.inteColUnit) = pobj.strUnit
            ' A quantity equal to strNull defaults to 1, and the change is written back to the
            ' caller's object.
            If pobj.strQty = strNull Then pobj.strQty = 1
            datRow(enumDTColumns.inteColQty) = pobj.strQty
            datRow(enumDTColumns.inteColUM) = getUM(pobj.strItemNum, CStr(Val(pobj.strUM)))
            ' Unit 1 to 4 picks that unit's UM from the item. Any other value, such as an empty
            ' unit, falls back to the standard selling unit: unit "" with strStdSell "2" gives
            ' strUM2. If that is not 1 to 4 either, UM is "0".
            Select Case Val(pobj.strUnit)
                Case 1
                    datRow(enumDTColumns.inteColUM) = pobj.objDEItem.strUM1
                Case 2
                    datRow(enumDTColumns.inteColUM) = pobj.objDEItem.strUM2
                Case 3
                    datRow(enumDTColumns.inteColUM) = pobj.objDEItem.strUM3
                Case 4
                    datRow(enumDTColumns.inteColUM) = pobj.objDEItem.strUM4
                Case Else
                    ' if the UM is not specified use the standard selling unit of the item
                    Select Case Val(pobj.objDEItem.strStdSell)
                        Case 1
                            datRow(enumDTColumns.inteColUM) = pobj.objDEItem.strUM1
                        Case 2
                            datRow(enumDTColumns.inteColUM) = pobj.objDEItem.strUM2
                        Case 3
                            datRow(enumDTColumns.inteColUM) = pobj.objDEItem.strUM3
                        Case 4
                            datRow(enumDTColumns.inteColUM) = pobj.objDEItem.strUM4
                        Case Else
                            datRow(enumDTColumns.inteColUM) = "0"
                    End Select
            End Select

            datRow(enumDTColumns.inteColItemDesc) = pobj.strItemDesc.Trim
            datRow(enumDTColumns.inteColRtlPakDesc) = pobj.objDEItem.strRtlPakDesc.Trim
            datRow(enumDTColumns.inteColPrice) = pobj.strPrice
            ' UP is the regular price from the price file for this customer and item. It is kept
            ' even when an override price is given, so later quantity changes can fall back to it.
            datRow(enumDTColumns.inteColUP) = getRegularPrice(mstrCustNum.Trim & "," & pobj.strItemNum.Trim, pobj.strUnit)

            ' A positive entered price wins over UP for the extended value: qty "3" at price
            ' "2.50" gives 7.5. Otherwise qty times UP is used.
            If Val(pobj.strPrice) > 0 Then
                datRow(enumDTColumns.inteColExtended) = getExtendedPrice(CStr(Val(pobj.strQty)), CStr(Val(pobj.strPrice)))
            Else
                datRow(enumDTColumns.inteColExtended) = getExtendedPrice(pobj.strQty, CStr(datRow(enumDTColumns.inteColUP)))
            End If

            datRow(enumDTColumns.inteColCR) = pobj.strCR
            ' A row whose warehouse, item and unit already exist violates the primary key. The
            ' exception is caught, so the caller gets an empty item and "::Add-" plus the message
            ' in strError.
            mdtItems.Rows.Add(datRow)
            objItem.Fill(datRow)
            Add = objItem
        Catch ex As Exception
            mstrError &= "::Add-" & ex.Message
            Add = New clsLANTAZOSelItem
        End Try

    End Function
    ''' <summary>
    ''' Builds a line from an item record rather than a selected item, with no override price, so
    ''' its extended value comes from the regular price.
    ''' </summary>
    Public Function Add(ByVal pobj As clsLANTAZOItem, ByVal pstrUnit As String, ByVal pstrQty As String) As clsLANTAZOSelItem
        Try
            ' Create the clsDESelItem class object
            Dim objItem As New clsLANTAZOSelItem
            Dim blnUseStandardSellUnit As Boolean = False

            objItem.strCustNum = mstrCustNum
            objItem.strCustSRNum = mstrCustSRNum

            ' populate the DataRow
            Dim datRow As DataRow = mdtItems.NewRow

            datRow(enumDTColumns.inteColLine) = Me.getLastLineNumber()
            datRow(enumDTColumns.inteColWhseCd) = pobj.strWarehouseCode
            ' Padding to six digits matches the key format used by FindItemUnit and the quantity
            ' methods.
            datRow(enumDTColumns.inteColItem) = pobj.strItemNum.PadLeft(6, "0"c)
            datRow(enumDTColumns.inteColUnit) = pstrUnit
            datRow(enumDTColumns.inteColQty) = pstrQty
            Select Case Val(pstrUnit)
                Case 1
                    datRow(enumDTColumns.inteColUM) = pobj.strUM1
                Case 2
                    datRow(enumDTColumns.inteColUM) = pobj.strUM2
                Case 3
                    datRow(enumDTColumns.inteColUM) = pobj.strUM3
                Case 4
                    datRow(enumDTColumns.inteColUM) = pobj.strUM4
                Case Else
                    ' if the UM is not specified use the standard selling unit of the item
                    Select Case Val(pobj.strStdSell)
                        Case 1
                            datRow(enumDTColumns.inteColUM) = pobj.strUM1
                        Case 2
                            datRow(enumDTColumns.inteColUM) = pobj.strUM2
                        Case 3
                            datRow(enumDTColumns.inteColUM) = pobj.strUM3
                        Case 4
                            datRow(enumDTColumns.inteColUM) = pobj.strUM4
                        Case Else
                            datRow(enumDTColumns.inteColUM) = "0"
                    End Select
                    blnUseStandardSellUnit = True
            End Select
            datRow(enumDTColumns.inteColItemDesc) = pobj.strItemDesc
            datRow(enumDTColumns.inteColRtlPakDesc) = pobj.strRtlPakDesc
            datRow(enumDTColumns.inteColPrice) = "0"
            If blnUseStandardSellUnit Then
                datRow(enumDTColumns.inteColUP) = getRegularPrice(mstrCustNum.Trim & "," & pobj.strItemNum.Trim, pstrUnit)
            Else
                datRow(enumDTColumns.inteColUP) = getRegularPrice(mstrCustNum.Trim & "," & pobj.strItemNum.Trim, pstrUnit)
            End If
            ' Qty "4" with a regular price of 1.25 gives an extended value of 5.
            datRow(enumDTColumns.inteColExtended) = getExtendedPrice(pstrQty, CStr(datRow(enumDTColumns.inteColUP)))
            mdtItems.Rows.Add(datRow)
            objItem.Fill(datRow)
            Add = objItem
        Catch ex As Exception
            mstrError &= "::Add-" & ex.Message
            Add = New clsLANTAZOSelItem
        End Try

    End Function
    ''' <summary>
    ''' Returns the next line number, not the last: the Line of the final row in table order plus
    ''' one, so rows numbered 1, 2, 5 give 6. An empty table gives 1; a missing table is caught and
    ''' also gives 1.
    ''' </summary>
    Private Function getLastLineNumber() As Integer
        Try
            Dim intNextLineNumber As Integer = 1
            If mdtItems.Rows.Count > 0 Then
                intNextLineNumber = mdtItems.Rows(mdtItems.Rows.Count - 1)(enumDTColumns.inteColLine) + 1
            Else
                intNextLineNumber = 1
            End If
            getLastLineNumber = intNextLineNumber
        Catch ex As Exception
            mstrError = ex.Message
            getLastLineNumber = 1
        End Try
    End Function
    ''' <summary>
    ''' Adds a placeholder line for an item absent from the item file. It stores the default
    ''' warehouse and the item number exactly as given, reuses the unit number as UM, and sets zero
    ''' prices, so it adds nothing to sngTotalOrder.
    ''' </summary>
    Public Function AddNew(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String) As clsLANTAZOSelItem
        Try
            ' Create the clsDESelItem class object
            Dim objItem As New clsLANTAZOSelItem

            ' populate the DataRow
            Dim datRow As DataRow = mdtItems.NewRow
            datRow(enumDTColumns.inteColLine) = Me.getLastLineNumber()
            datRow(enumDTColumns.inteColWhseCd) = objSettings.strDefaultWarehouse
            datRow(enumDTColumns.inteColItem) = pstrItemNo
            datRow(enumDTColumns.inteColRtlPakDesc) = ""
            datRow(enumDTColumns.inteColUnit) = pstrUnit
            datRow(enumDTColumns.inteColQty) = pstrQty
            datRow(enumDTColumns.inteColUM) = pstrUnit
            datRow(enumDTColumns.inteColPrice) = ""
            datRow(enumDTColumns.inteColUP) = "0.00"
            datRow(enumDTColumns.inteColExtended) = "0.00"
            datRow(enumDTColumns.inteColCR) = ""
            datRow(enumDTColumns.inteColItemDesc) = "New Item Not in Item File"


            mdtItems.Rows.Add(datRow)
            ' fill the DESelItem class with row values
            objItem.Fill(datRow)

            AddNew = objItem

        Catch ex As Exception
            mstrError &= "::Add-" & ex.Message
            AddNew = New clsLANTAZOSelItem
        End Try

    End Function
    Public Function UpdateQty(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        Try
            ' load the key
            Dim aryKey(2) As String
            Dim sngNewExtended As Single = 0
            ' Same padded key as FindItemUnit; the unit is not normalised.
            aryKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
            aryKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            Dim datRow As DataRow = mdtItems.Rows.Find(aryKey)
            ' Retry with the unpadded default warehouse but the padded item, for rows whose
            ' warehouse was stored without padding.
            If datRow Is Nothing Then
                aryKey(0) = objSettings.strDefaultWarehouse
                aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
                aryKey(2) = pstrUnit
                datRow = mdtItems.Rows.Find(aryKey)
                If datRow Is Nothing Then
                    Throw New Exception("not found")
                End If
            End If
                ' The passed quantity is added to the current one: 2 plus "3" gives 5, and with no
                ' override price and UP 1.5 the extended value becomes "7.50". N2 may insert group
                ' separators, which CalculateTotalOrder strips before summing.
                datRow(enumDTColumns.inteColQty) = Val(datRow(enumDTColumns.inteColQty)) + Val(pstrQty)
                If Val(datRow(enumDTColumns.inteColPrice)) = 0 Then
                    sngNewExtended = Val(datRow(enumDTColumns.inteColQty)) * Val(datRow(enumDTColumns.inteColUP))
                Else
                    sngNewExtended = Val(datRow(enumDTColumns.inteColQty)) * Val(datRow(enumDTColumns.inteColPrice))
                End If
                datRow(enumDTColumns.inteColExtended) = sngNewExtended.ToString("N2")

            ' Commits the edit so the row is Unchanged for later lookups and deletions.
            mdtItems.AcceptChanges()
            UpdateQty = True
        Catch ex As Exception
            mstrError = ex.Message
            UpdateQty = False
        End Try
    End Function
    ''' <summary>
    ''' Subtracts from the quantity of the line found with the padded key only; there is no fallback
    ''' lookup as in UpdateQty.
    ''' </summary>
    Public Function RemoveQty(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        Try
            ' load the key
            Dim aryKey(2) As String
            Dim sngNewExtended As Single = 0
            aryKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
            aryKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            Dim datRow As DataRow = mdtItems.Rows.Find(aryKey)
            If datRow Is Nothing Then
                Throw New Exception("Not found.")
            Else
                datRow(enumDTColumns.inteColQty) = Val(datRow(enumDTColumns.inteColQty)) - Val(pstrQty)
                ' A result of zero or below deletes the line, as with 5 minus "5" or minus "7";
                ' AcceptChanges below then removes it from the table.
                If datRow(enumDTColumns.inteColQty) <= 0 Then
                    datRow.Delete()
                Else
                    If Val(datRow(enumDTColumns.inteColPrice)) = 0 Then
                        sngNewExtended = Val(datRow(enumDTColumns.inteColQty)) * Val(datRow(enumDTColumns.inteColUP))
                    Else
                        sngNewExtended = Val(datRow(enumDTColumns.inteColQty)) * Val(datRow(enumDTColumns.inteColPrice))
                    End If
                    datRow(enumDTColumns.inteColExtended) = sngNewExtended.ToString("N2")
                End If
            End If
            mdtItems.AcceptChanges()
            RemoveQty = True
        Catch ex As Exception
            mstrError = ex.Message
            RemoveQty = False
        End Try
    End Function
    ''' <summary>
    ''' Sets the quantity outright instead of adding, then reprices with the override price if
    ''' non-zero, otherwise with UP.
    ''' </summary>
    Public Function ReplaceQty(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        Try
            ' load the key
            Dim aryKey(2) As String
            Dim sngNewExtended As Single = 0
            aryKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
            aryKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            Dim datRow As DataRow = mdtItems.Rows.Find(aryKey)
            If datRow Is Nothing Then
                Throw New Exception("Not found.")
            Else
                ' Val turns a blank or non-numeric quantity into 0, which is stored; the line is
                ' not deleted.
                datRow(enumDTColumns.inteColQty) = Val(pstrQty)
                If Val(datRow(enumDTColumns.inteColPrice)) = 0 Then
                    sngNewExtended = Val(datRow(enumDTColumns.inteColQty)) * Val(datRow(enumDTColumns.inteColUP))
                Else
                    sngNewExtended = Val(datRow(enumDTColumns.inteColQty)) * Val(datRow(enumDTColumns.inteColPrice))
                End If
                datRow(enumDTColumns.inteColExtended) = sngNewExtended.ToString("N2")
            End If
            mdtItems.AcceptChanges()
            ReplaceQty = True
        Catch ex As Exception
            mstrError = ex.Message
            ReplaceQty = False
        End Try
    End Function
    ''' <summary>
    ''' Also replaces the override price; passing "0" or blank clears the override, so the extended
    ''' value returns to qty times UP.
    ''' </summary>
    Public Function ReplaceQtyPrice(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrQty As String, ByVal pstrPrice As String) As Boolean
        Try
            ' load the key
            Dim aryKey(2) As String
            Dim sngNewExtended As Single = 0
            aryKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
            aryKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            Dim datRow As DataRow = mdtItems.Rows.Find(aryKey)
            If datRow Is Nothing Then
                Throw New Exception("Not found.")
            Else
                datRow(enumDTColumns.inteColQty) = Val(pstrQty)
                datRow(enumDTColumns.inteColPrice) = Val(pstrPrice)

                If Val(datRow(enumDTColumns.inteColPrice)) = 0 Then
                    sngNewExtended = Val(datRow(enumDTColumns.inteColQty)) * Val(datRow(enumDTColumns.inteColUP))
                Else
                    sngNewExtended = Val(datRow(enumDTColumns.inteColQty)) * Val(datRow(enumDTColumns.inteColPrice))
                End If
                datRow(enumDTColumns.inteColExtended) = sngNewExtended.ToString("N2")
            End If
            mdtItems.AcceptChanges()
            ReplaceQtyPrice = True
        Catch ex As Exception
            mstrError = ex.Message
            ReplaceQtyPrice = False
        End Try
    End Function
    ''' <summary>
    ''' Edits a line and can move it to another unit. The old-unit row is deleted and its Line and
    ''' ItemDesc are carried to the new-unit row, so the line keeps its position and its description
    ''' text (held in strReason).
    ''' </summary>
    Public Function ReplaceQtyPriceCR(ByVal pstrItemNum As String, ByVal pstrOldUnit As String, ByVal pstrNewUnit As String, ByVal pstrQty As String, ByVal pstrPrice As String, ByVal pstrCR As String) As Boolean
        Dim aryKey(2) As String
        Dim objRow As DataRow
        Try
            ' load the key
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            Dim strReason As String = ""
            Dim intLine As Integer = 0
            ' Only a unit change touches the old row. If no row has the old unit, objRow is
            ' Nothing, the access throws, and False is returned.
            If pstrOldUnit <> pstrNewUnit Then
                ' find the old and delete it.
                aryKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
                aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
                aryKey(2) = pstrOldUnit
                objRow = mdtItems.Rows.Find(aryKey)
                strReason = CStr(objRow(enumDTColumns.inteColItemDesc))
                intLine = CInt(objRow(enumDTColumns.inteColLine))
                objRow.Delete()
            End If
            Dim sngNewExtended As Single = 0
            aryKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            aryKey(1) = pstrItemNum.PadLeft(CInt((Val(mstrDTColumnLength(enumDTColumns.inteColItem)))), "0"c)
            aryKey(2) = pstrNewUnit
            ' Looks for a line already on the new unit, which decides between creating a row and
            ' updating the existing one.
            objRow = mdtItems.Rows.Find(aryKey)
            If objRow Is Nothing Then
                objRow = mdtItems.NewRow
                If intLine = 0 Then intLine = mdtItems.Rows.Count + 1
                objRow(enumDTColumns.inteColLine) = intLine
                objRow(enumDTColumns.inteColWhseCd) = aryKey(0)
                ' Key values are stored padded, so this row matches the padded keys the other
                ' methods build.
                objRow(enumDTColumns.inteColItem) = aryKey(1)
                objRow(enumDTColumns.inteColUnit) = aryKey(2)
                objRow(enumDTColumns.inteColQty) = Val(pstrQty)
                objRow(enumDTColumns.inteColUM) = getUM(CStr(aryKey(1)), CStr(Val(aryKey(2))))
                objRow(enumDTColumns.inteColPrice) = Val(pstrPrice)
                objRow(enumDTColumns.inteColUP) = getRegularPrice(mstrCustNum.Trim & "," & aryKey(1).Trim, aryKey(2))
                If Val(pstrPrice) > 0 Then
                    objRow(enumDTColumns.inteColExtended) = getExtendedPrice(pstrQty, CStr(Val(pstrPrice)))
                Else
                    objRow(enumDTColumns.inteColExtended) = getExtendedPrice(pstrQty, CStr(objRow(enumDTColumns.inteColUP)))
                End If
                objRow(enumDTColumns.inteColCR) = pstrCR
                objRow(enumDTColumns.inteColItemDesc) = strReason
                mdtItems.Rows.Add(objRow)
            Else
                ' When a unit change lands on an existing line, the quantities merge: existing "2"
                ' plus 3 gives 5, since the stored text is converted numerically. Otherwise the
                ' quantity is replaced.
                If pstrOldUnit <> pstrNewUnit Then
                    objRow(enumDTColumns.inteColQty) += Val(pstrQty)
                Else
                    objRow(enumDTColumns.inteColQty) = Val(pstrQty)
                End If
                objRow(enumDTColumns.inteColPrice) = Val(pstrPrice)
                If Val(objRow(enumDTColumns.inteColPrice)) = 0 Then
                    sngNewExtended = Val(objRow(enumDTColumns.inteColQty)) * Val(objRow(enumDTColumns.inteColUP))
                Else
                    sngNewExtended = Val(objRow(enumDTColumns.inteColQty)) * Val(objRow(enumDTColumns.inteColPrice))
                End If
                objRow(enumDTColumns.inteColExtended) = sngNewExtended.ToString("N2")
                objRow(enumDTColumns.inteColCR) = pstrCR
            End If
            ' Commits the old row's deletion and the new or updated row together.
            mdtItems.AcceptChanges()
            ReplaceQtyPriceCR = True
        Catch ex As Exception
            mstrError = ex.Message
            ReplaceQtyPriceCR = False
        End Try
    End Function
    ''' <summary>
    ''' Recomputed from the rows on every read, so it matches the current table.
    ''' </summary>
    Public ReadOnly Property sngTotalOrder() As Single
        Get
            Return CalculateTotalOrder()
        End Get
    End Property
    Private Function CalculateTotalOrder() As Single
        Try
            msngTotalOrder = 0
            Dim intCounter As Integer
            For intCounter = 0 To mdtItems.Rows.Count - 1
                ' Commas are removed first because Extended may hold N2 text; Val stops at a
                ' comma, so "1,234.50" would count as 1 instead of 1234.5.
                msngTotalOrder += Val(mdtItems.Rows(intCounter).Item(enumDTColumns.inteColExtended).ToString.Replace(",", ""))
            Next intCounter
            Return msngTotalOrder
        Catch ex As Exception
            mstrError = ex.Message
            Return 0
        End Try
    End Function

#End Region

#Region " private methods "
    ''' <summary>
    ''' Builds the empty schema. Line is typed Int32 so getLastLineNumber can add to it, and every
    ''' other column defaults to String. The two Try blocks report column and key failures with
    ''' different messages.
    ''' </summary>
    Private Function InternalLoadItems() As Boolean
        Try

            Dim intCounter As Integer
            ' load the column names
            For intCounter = 0 To enumDTColumns.inteColCount - 1
                If intCounter = enumDTColumns.inteColLine Then
                    mdtItems.Columns.Add(mstrDTColumn(intCounter), Type.GetType("System.Int32"))
                Else
                    mdtItems.Columns.Add(mstrDTColumn(intCounter))
                End If
            Next intCounter
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with columns. " & ex.Message
            Return False
        End Try
        Try
            ' set the key
            Dim aryKey(2) As DataColumn
            ' The key column order (warehouse, item, unit) fixes the order of the values every
            ' Rows.Find call must pass.
            aryKey(0) = mdtItems.Columns(enumDTColumns.inteColWhseCd)
            aryKey(1) = mdtItems.Columns(enumDTColumns.inteColItem)
            aryKey(2) = mdtItems.Columns(enumDTColumns.inteColUnit)
            mdtItems.PrimaryKey = aryKey

        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & ex.Message
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Same schema as InternalLoadItems, then one row per order line before the key is set.
    ''' </summary>
    Private Function InternalLoadItemLines(ByVal pobj As clsLANTAZOOrderLines) As Boolean
        msngTotalOrder = 0

        Try

            Dim intCounter As Integer
            ' load the column names
            For intCounter = 0 To enumDTColumns.inteColCount - 1
                If intCounter = enumDTColumns.inteColLine Then
                    mdtItems.Columns.Add(mstrDTColumn(intCounter), Type.GetType("System.Int32"))
                Else
                    mdtItems.Columns.Add(mstrDTColumn(intCounter))
                End If
            Next intCounter
        Catch ex As Exception
            mstrError = "Error: InternalLoadItemLines - problem with columns. " & ex.Message
            Return False
        End Try
        ' load the rows

        Try
            Dim datRow As DataRow
            Dim intCounter As Integer
            Dim strItem As String = ""
            Dim sngExtended As Single = 0

            ' Order lines are read with 1-based indexes from 1 to Count.
            For intCounter = 1 To pobj.Count
                datRow = mdtItems.NewRow
                ' Line numbers run 1, 2, 3 in load order, since each row takes the count before it
                ' is added.
                datRow(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
                datRow(enumDTColumns.inteColWhseCd) = objSettings.strDefaultWarehouse
                ' The item column holds the item number followed by its filler text, while the
                ' price key below uses the item number alone.
                strItem = pobj.Item(intCounter).mstrItemNo & pobj.Item(intCounter).mstrFiller
                datRow(enumDTColumns.inteColItem) = strItem
                ' Val normalises the unit: "02" is stored as "2".
                datRow(enumDTColumns.inteColUnit) = Val(pobj.Item(intCounter).mstrUnit)
                datRow(enumDTColumns.inteColQty) = Val(pobj.Item(intCounter).mstrQty)
                datRow(enumDTColumns.inteColUM) = getUM(strItem, CStr(Val(pobj.Item(intCounter).mstrUnit)))
                datRow(enumDTColumns.inteColPrice) = pobj.Item(intCounter).msngPrice.ToString("N2")
                datRow(enumDTColumns.inteColUP) = getRegularPrice(strCustNum & "," & pobj.Item(intCounter).mstrItemNo, pobj.Item(intCounter).mstrUnit)

                ' A positive saved price is used for Extended, otherwise UP; with price 0, UP 2
                ' and qty 3, Extended is "6.00".
                If pobj.Item(intCounter).msngPrice > 0 Then
                    sngExtended = pobj.Item(intCounter).msngPrice * Val(datRow(enumDTColumns.inteColQty))
                Else
                    sngExtended = Val(datRow(enumDTColumns.inteColUP)) * Val(datRow(enumDTColumns.inteColQty))

                End If
                datRow(enumDTColumns.inteColExtended) = sngExtended.ToString("N2")

                datRow(enumDTColumns.inteColCR) = pobj.Item(intCounter).mstrCReason
                mdtItems.Rows.Add(datRow)
                datRow = Nothing
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & ex.Message
            Return False
        End Try
        Try
            ' set the key
            Dim aryKey(2) As DataColumn
            aryKey(0) = mdtItems.Columns(enumDTColumns.inteColWhseCd)
            aryKey(1) = mdtItems.Columns(enumDTColumns.inteColItem)
            aryKey(2) = mdtItems.Columns(enumDTColumns.inteColUnit)
            ' The key is set after the rows are in, so two lines with the same warehouse, item and
            ' unit make this fail, and the load returns False.
            mdtItems.PrimaryKey = aryKey

        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Looks up the item through clsSQLItem and picks the UM for unit 1 to 4, falling back to the
    ''' standard selling unit and finally to "0". This is the same rule the Add overloads apply
    ''' inline.
    ''' </summary>
    Private Function getUM(ByVal pstrItem As String, ByVal pstrUnit As String) As String
        Try
            Dim objItem As New clsSQLItem
            objItem.LoadItem(pstrItem)
            If Val(pstrUnit) = 1 Then
                getUM = objItem.strUM1
            ElseIf Val(pstrUnit) = 2 Then
                getUM = objItem.strUM2
            ElseIf Val(pstrUnit) = 3 Then
                getUM = objItem.strUM3
            ElseIf Val(pstrUnit) = 4 Then
                getUM = objItem.strUM4
            Else
                ' if the UM is not specified use the standard selling unit of the item
                If Val(objItem.strStdSell) = 1 Then
                    getUM = objItem.strUM1
                ElseIf Val(objItem.strStdSell) = 2 Then
                    getUM = objItem.strUM2
                ElseIf Val(objItem.strStdSell) = 3 Then
                    getUM = objItem.strUM3
                ElseIf Val(objItem.strStdSell) = 4 Then
                    getUM = objItem.strUM4
                Else
                    getUM = "0"
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            getUM = "0"
        End Try
    End Function
    ''' <summary>
    ''' pstrCustItem is "customer,item", and the part after the comma is reused for the item lookup.
    ''' Units 2 to 4 return that unit's price; any unit outside 1 to 4 returns the price of the
    ''' standard selling unit.
    ''' </summary>
    Public Function getRegularPrice(ByVal pstrCustItem As String, ByVal pstrUnit As String) As Single
        Try
            Dim objPriceLine As New clsLANTAZOPriceLine
            Dim sngPrice As Single = 0

            ' look up the price based on which sell unit is selected
            If mblnUseAltSRPriceFile Then
                objPriceLine = gobjSettings.objAltPrice.FindItem(pstrCustItem)
            Else
                objPriceLine = gobjSettings.objPrice.FindItem(pstrCustItem)
            End If

            If Val(pstrUnit) = 1 Then
                ' if u1 is blank
                If Not objPriceLine.sngU1Price = 0 Then
                    Return objPriceLine.sngU1Price
                Else
                    Dim objItem As New clsSQLItem
                    objItem.LoadItem(pstrCustItem.Split(","c)(1))
                    Select Case objPriceLine.intSSUnit
                        Case 1
                            Return objPriceLine.sngU1Price
                        Case 2
                            Return objPriceLine.sngU2Price / Val(objItem.strQM2)
                        Case 3
                            Return objPriceLine.sngU3Price / (Val(objItem.strQM2) * Val(objItem.strQM3))
                        Case 4
                            Return objPriceLine.sngU4Price / Val(Val(objItem.strQM2) * Val(objItem.strQM3) * Val(objItem.strQM4))
                        Case Else
                            Return 0
                    End Select
                End If
            ElseIf Val(pstrUnit) = 2 Then
                Return objPriceLine.sngU2Price
            ElseIf Val(pstrUnit) = 3 Then
                Return objPriceLine.sngU3Price
            ElseIf Val(pstrUnit) = 4 Then
                Return objPriceLine.sngU4Price
            Else
                ' if the UM is not specified use the standard selling unit of the item
                Select Case objPriceLine.intSSUnit
                    Case 1
                        Return objPriceLine.sngU1Price
                    Case 2
                        Return objPriceLine.sngU2Price
                    Case 3
                        Return objPriceLine.sngU3Price
                    Case 4
                        Return objPriceLine.sngU4Price
                    Case Else
                        Return 0
                End Select

            End If

        Catch ex As Exception
            mstrError = ex.Message
            getRegularPrice = 0
        End Try
    End Function
    ''' <summary>
    ''' Reads the unit 1 retail price from the main price file, whatever the alternate-file setting.
    ''' </summary>
    Public Function getRetailPrice(ByVal pstrCustItem As String) As Single
        Try
            Dim objPriceLine As New clsLANTAZOPriceLine
            Dim sngPrice As Single = 0
            objPriceLine = modLANTAZOGlobals.gobjSettings.objPrice.FindItem(pstrCustItem)
            sngPrice = objPriceLine.sngU1Retail
            objPriceLine = Nothing
            Return sngPrice
        Catch ex As Exception
            mstrError = ex.Message
            getRetailPrice = 0
        End Try
    End Function
    ''' <summary>
    ''' Val reads only the leading number, so "" gives 0 and "1,234" gives 1; the product is not
    ''' rounded.
    ''' </summary>
    Private Function getExtendedPrice(ByVal pstrQty As String, ByVal pstrPrice As String) As Single
        Try
            getExtendedPrice = Val(pstrQty) * Val(pstrPrice)
        Catch ex As Exception
            mstrError = ex.Message
            getExtendedPrice = 0.0
        End Try
    End Function

#End Region

End Class
