' Holds one selected order line (warehouse, item, unit, quantity, unit of measure, descriptions
' and price text) and prices it from shared price lists. The line is filled from a DataRow by
' column position, or copied from a clsLANTAZOItem. CalculatePrice looks up a regular price by
' customer and item number and rewrites the price, unit price and extended strings. Set
' strCustSRNum before pricing, because its setter decides whether getRegularPrice reads the main
' price list or the alternate one. Reading strUP or sngExtended can start that pricing. The column
' enum and width list describe a fixed row layout, and the length properties expose it to callers.
Imports VB = Microsoft.VisualBasic
Public Class clsLANTAZOSelItem
    ''' <summary>
    ''' Column ordinals that Fill and FillNew use to read the DataRow, and also indexes into
    ''' mstrDTColumnLength. Line is 0 and CR is 11, so inteColCount is 12, the number of columns. A
    ''' row whose columns are in another order is read wrongly.
    ''' </summary>
    Private Enum enumDTColumns
        inteColLine = 0
        inteColWhseCd
        inteColItem
        inteColUnit
        inteColQty
        inteColUM
        inteColItemDesc
        inteColRtlPakDesc
        inteColPrice
        inteColUP
        inteColExtended
        inteColCR
        inteColCount
    End Enum
    Public mstrError As String = ""
    Private mstrDTColumns As String = "Line,WhseCd,ItemNum,Unit,Qty,UM,ItemDesc,RtlPakDesc,Price,UP,Extended,CR"
    Private mstrDTColumn() As String = mstrDTColumns.Split(",")
    ''' <summary>
    ''' Column widths in the same order as mstrDTColumns. For example, index 6 (ItemDesc) gives 35
    ''' and index 1 (WhseCd) gives 6.
    ''' </summary>
    Private mstrDTColumnLengths As String = "3,6,6,1,3,3,35,10,5,5,5,6"
    Private mstrDTColumnLength() As String = mstrDTColumnLengths.Split(",")
    Private mstrCustSRNum As String = strNull
    Private mstrCustNum As String = strNull
    Private mstrWarehouseCode As String = strNull
    Private mstrItemNumber As String = strNull
    Private mstrItemDesc As String = strNull
    Private mstrRtlPakDesc As String = strNull
    Private mstrUnit As String = strNull
    Private mstrQty As String = strNull
    Private mstrUM As String = strNull
    Private mstrPrice As String = strNull
    Private mstrUP As String = strNull
    Private mstrCR As String = strNull
    Private mstrExtended As String = strNull
    Private mblnNewItem As Boolean = False
    Private mclsLANTAZOItem As clsLANTAZOItem
    ''' <summary>
    ''' Set only by the strCustSRNum setter and read by getRegularPrice to choose objAltPrice over
    ''' objPrice.
    ''' </summary>
    Private mblnUseAltSRPriceFile As Boolean = False
    Public Sub New()
        Try
            ' Counts instances on the shared settings object; any failure here is swallowed so
            ' construction still succeeds.
            objSettings.intSelItemInstance += 1
        Catch exIgnore As Exception

        End Try
    End Sub
    Public Sub CleanUp()
        Try
            mclsLANTAZOItem = Nothing
        Catch exIgnore As Exception
        End Try
    End Sub
    Public Property strCustSRNum() As String
        Get
            Return mstrCustSRNum
        End Get
        Set(ByVal value As String)
            ' The flag is reset before the check, so assigning a matching number clears an earlier
            ' alternate choice. In salesman mode with strSlsmnNo "12", setting "07" selects the
            ' alternate list, and then setting "12" goes back to the main list.
            mblnUseAltSRPriceFile = False
            mstrCustSRNum = value
            If objSettings.blnSalesmanMode Then
                If mstrCustSRNum <> objSettings.strSlsmnNo Then
                    mblnUseAltSRPriceFile = True
                End If
            End If
        End Set
    End Property
    Public Property strCustNum() As String
        Get
            Return mstrCustNum
        End Get
        Set(ByVal value As String)
            mstrCustNum = value
        End Set
    End Property
    Public Property strWarehouseCode() As String
        Get
            Return mstrWarehouseCode
        End Get
        Set(ByVal value As String)
            mstrWarehouseCode = value
        End Set
    End Property
    Public Property strItemNum() As String
        Get
            Return mstrItemNumber
        End Get
        Set(ByVal value As String)
            mstrItemNumber = value
        End Set
    End Property
    Public Property strUnit() As String
        Get
            Return mstrUnit
        End Get
        Set(ByVal value As String)
            mstrUnit = value
        End Set
    End Property
    Public Property strQty() As String
        Get
            Return mstrQty
        End Get
        Set(ByVal value As String)
            mstrQty = value
        End Set
    End Property
    Public Property strUM() As String
        Get
            Return mstrUM
        End Get
        Set(ByVal value As String)
            mstrUM = value
        End Set
    End Property
    Public Property strItemDesc() As String
        Get
            Return mstrItemDesc
        End Get
        Set(ByVal value As String)
            mstrItemDesc = value
        End Set
    End Property
    Public Property strRtlPakDesc() As String
        Get
            Return mstrRtlPakDesc
        End Get
        Set(ByVal value As String)
            mstrRtlPakDesc = value
        End Set
    End Property
    Public Property strPrice() As String
        Get
            Return mstrPrice
        End Get
        Set(ByVal value As String)
            mstrPrice = value
        End Set
    End Property
    ''' <summary>
    ''' Reading this property has side effects. When the stored unit price is zero, it recalculates
    ''' the price. That rewrites the price and unit price strings as "F2" text and the extended
    ''' string as "N2" text.
    ''' </summary>
    Public Property strUP() As String
        Get
            ' Val gives 0 for empty or non-numeric text and for "00000". An unset unit price is
            ' therefore recalculated on read, and this repeats on every read while the lookup
            ' keeps returning zero.
            If Val(mstrUP) = 0 Then
                CalculatePrice()
            End If
            Return mstrUP
        End Get
        Set(ByVal value As String)
            mstrUP = value
        End Set
    End Property
    Public ReadOnly Property sngExtended() As Single
        Get
            ' An explicit price wins over the unit price. For price "0", unit price "2.50" and
            ' quantity "4" the result is 10. Taking the else branch reads strUP, which may
            ' recalculate every price string.
            If Val(strPrice) <> 0 Then
                Return Val(strPrice) * Val(strQty)
            Else
                Return Val(strUP) * Val(strQty)
            End If
        End Get
    End Property
    Public Property strCR() As String
        Get
            Return mstrCR
        End Get
        Set(ByVal value As String)
            mstrCR = value
        End Set
    End Property
    Public Property blnNewItem() As Boolean
        Get
            Return mblnNewItem
        End Get
        Set(ByVal value As Boolean)
            mblnNewItem = value
        End Set
    End Property
    Public ReadOnly Property objDEItem() As clsLANTAZOItem
        Get
            ' Created lazily on first read. After CleanUp releases it, the next read makes a fresh
            ' empty instance.
            If mclsLANTAZOItem Is Nothing Then
                mclsLANTAZOItem = New clsLANTAZOItem
            End If
            Return mclsLANTAZOItem
        End Get
    End Property
    Public ReadOnly Property intWarehouseCodeLen() As Integer
        Get
            ' Converts that column's width text, so this returns 6. The other length properties
            ' read their own entry the same way.
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColWhseCd))
        End Get
    End Property
    Public ReadOnly Property intItemNumLen() As Integer
        Get
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColItem))
        End Get
    End Property
    Public ReadOnly Property intItemDescLen() As Integer
        Get
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColItemDesc))
        End Get
    End Property
    Public ReadOnly Property intRtlPakDescLen() As Integer
        Get
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColRtlPakDesc))
        End Get
    End Property
    Public ReadOnly Property intUnitLen() As Integer
        Get
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColUnit))
        End Get
    End Property
    Public ReadOnly Property intUmLen() As Integer
        Get
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColUM))
        End Get
    End Property
    Public ReadOnly Property intQtyLen() As Integer
        Get
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColQty))
        End Get
    End Property
    Public ReadOnly Property intPriceLen() As Integer
        Get
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColPrice))
        End Get
    End Property
    Public ReadOnly Property intCRLen() As Integer
        Get
            Return CInt(mstrDTColumnLength(enumDTColumns.inteColCR))
        End Get
    End Property
    ''' <summary>
    ''' Reads the row by ordinal. A failure on warehouse, item, description, unit or UM makes the
    ''' call return False with the message in mstrError. Fields assigned before the failure keep
    ''' their new values. The later columns fall back to defaults when they are missing or can't
    ''' convert to text, for example DBNull.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            mstrWarehouseCode = pdr(enumDTColumns.inteColWhseCd)
            mstrItemNumber = pdr(enumDTColumns.inteColItem)
            ' Goes through the property setters, which only store the value.
            strItemDesc = pdr(enumDTColumns.inteColItemDesc)
            Try
                strRtlPakDesc = pdr(enumDTColumns.inteColRtlPakDesc)
            Catch ex As Exception
                strRtlPakDesc = ""
            End Try
            mstrUnit = pdr(enumDTColumns.inteColUnit)
            mstrUM = pdr(enumDTColumns.inteColUM)
            Try
                mstrQty = pdr(enumDTColumns.inteColQty)
            Catch ex As Exception
                ' The zero-filled defaults parse to 0 with Val. strUP and CalculatePrice therefore
                ' treat them as unset, and a defaulted unit price is looked up on its next read.
                mstrQty = "000"
            End Try
            Try
                mstrPrice = pdr(enumDTColumns.inteColPrice)
            Catch ex As Exception
                mstrPrice = "00000"

            End Try
            Try
                mstrUP = pdr(enumDTColumns.inteColUP)
            Catch ex As Exception
                mstrUP = "00000"
            End Try
            Try
                mstrExtended = pdr(enumDTColumns.inteColExtended)
            Catch ex As Exception
                mstrExtended = "00000"
            End Try
            Try
                mstrCR = pdr(enumDTColumns.inteColCR)
            Catch ex As Exception
                mstrCR = " "
            End Try
            ' A filled line counts as existing, unlike FillNew and Copy.
            mblnNewItem = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets only the identity fields and the description. Unit, quantity and the prices keep
    ''' whatever this instance held before.
    ''' </summary>
    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        Try
            mstrWarehouseCode = pdr(enumDTColumns.inteColWhseCd)
            mstrItemNumber = pdr(enumDTColumns.inteColItem)
            mstrItemDesc = pdr(enumDTColumns.inteColItemDesc)
            mblnNewItem = True
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function Copy(ByVal pobjSrcItem As clsLANTAZOItem) As Boolean
        Try
            mstrWarehouseCode = pobjSrcItem.strWarehouseCode
            mstrItemNumber = pobjSrcItem.strItemNum
            ' The integer 0 becomes the text "0". Val("0") is 0, so getRegularPrice takes its Case
            ' Else branch and prices by the substitution unit.
            mstrUnit = 0
            mstrItemDesc = pobjSrcItem.strItemDesc
            mblnNewItem = True
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Missing quantity or price becomes 0, and the unit price always comes from a fresh lookup,
    ''' replacing any stored value. The results are written back as text. Returns False only when
    ''' formatting fails, with the message in mstrError.
    ''' </summary>
    Public Function CalculatePrice() As Boolean
        Try
            Dim intQty As Integer = 0
            Dim sngPrice As Single = 0
            Dim sngUP As Single = 0
            Dim sngExtndPrice As Single = 0
            Try
                intQty = Val(mstrQty)
            Catch ex As Exception
                intQty = 0
            End Try
            Try
                sngPrice = Val(mstrPrice)
            Catch ex As Exception
                sngPrice = 0
            End Try
            Try
                ' The lookup key is customer number, a comma, then item number; getRegularPrice
                ' trims it. The result also depends on mstrUnit and on mblnUseAltSRPriceFile.
                sngUP = getRegularPrice(mstrCustNum & "," & mstrItemNumber, mstrUnit)
            Catch ex As Exception
                sngUP = 0
            End Try

            ' Same rule as sngExtended. For quantity 3, price 0 and unit price 1.5, the extended
            ' value is 4.5.
            If sngPrice <> 0 Then
                sngExtndPrice = intQty * sngPrice
            Else
                sngExtndPrice = intQty * sngUP
            End If
            ' Price and unit price use invariant "F2", so Val reads them back with a dot decimal.
            ' Extended uses "N2" in the current culture, which adds group separators: 1234.5
            ' becomes "1,234.50" under en-US.
            mstrPrice = sngPrice.ToString("F2", Globalization.CultureInfo.InvariantCulture)
            mstrUP = sngUP.ToString("F2", Globalization.CultureInfo.InvariantCulture)
            mstrExtended = sngExtndPrice.ToString("N2")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads the price line from the alternate or main list. Units 1 to 4 return that unit's price.
    ''' Any other unit value, including 0 or non-numeric text, returns the price of the line's
    ''' substitution unit. An exception records mstrError and returns 0.
    ''' </summary>
    Private Function getRegularPrice(ByVal pstrCustItem As String, ByVal pstrUnit As String) As Single
        Try
            Dim clsPriceLine As New clsLANTAZOPriceLine
            If mblnUseAltSRPriceFile Then
                clsPriceLine = gobjSettings.objAltPrice.FindItem(pstrCustItem.Trim)
            Else
                clsPriceLine = gobjSettings.objPrice.FindItem(pstrCustItem.Trim)
            End If
            ' Val turns the unit text into a number. " 2" and "2" both select Case 2, and ""
            ' selects Case Else.
            Select Case Val(pstrUnit)
                Case 1
                    If clsPriceLine.sngU1Price <> 0 Then
                        Return clsPriceLine.sngU1Price
                    Else
                        ' Calculate from Simple Substitution Unit
                        Dim objItem As New clsSQLItem
                        ' The item record supplies the pack multipliers used to turn a larger
                        ' unit's price into a unit-1 price.
                        objItem.LoadItem(mstrItemNumber)
                        Select Case clsPriceLine.intSSUnit
                            Case 1
                                Return clsPriceLine.sngU1Price
                            Case 2
                                Return clsPriceLine.sngU2Price / Val(objItem.strQM2)
                            Case 3
                                ' Divides by the number of unit-1 units in a unit 3. With a unit-3
                                ' price of 24, QM2 of 2 and QM3 of 6, the result is 24 / 12 = 2.
                                Return (clsPriceLine.sngU3Price / (Val(objItem.strQM2) * Val(objItem.strQM3)))
                            Case 4
                                ' Same approach, with QM4 added to the divisor. With a unit-4
                                ' price of 48 and multipliers 2, 3 and 4, the result is 48 / 24 =
                                ' 2.
                                Return clsPriceLine.sngU4Price / Val(Val(objItem.strQM2) * Val(objItem.strQM3) * Val(objItem.strQM4))
                            Case Else
                                Return 0
                        End Select
                    End If
                Case 2
                    Return clsPriceLine.sngU2Price
                Case 3
                    Return clsPriceLine.sngU3Price
                Case 4
                    Return clsPriceLine.sngU4Price
                Case Else
                    Select Case clsPriceLine.intSSUnit
                        Case 1
                            Return clsPriceLine.sngU1Price
                        Case 2
                            Return clsPriceLine.sngU2Price
                        Case 3
                            Return clsPriceLine.sngU3Price
                        Case 4
                            Return clsPriceLine.sngU4Price
                        Case Else
                            Return 0
                    End Select
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            Return 0
        End Try
    End Function

End Class
