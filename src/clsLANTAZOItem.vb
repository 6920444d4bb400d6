' Holds one item's attributes, filled from a DataRow by column position, created as a placeholder
' for an item not on file, or copied from another instance. Fill requires columns 0 to 28 and
' reads 29 to 34 only if present, and whether those extra columns load decides blnUseVersion2.
' blnNewItem is True after either FillNew and False after Fill, and Copy carries both flags over
' from the source. Every fill method returns False on an exception and puts the message in
' strError rather than throwing.
Imports System.Data
Imports System.Data.SQLite
Imports System.IO
Imports System.IO.StreamWriter
Imports PELNOTO.modLANTAZOGlobals
Imports ChilkatDotNet4

Public Class clsLANTAZOItem
    '------------------------------------------------------------------------------------------
    ' Class: 	clsLANTAZOItem
    '
    ' Description:	Contains everything you want to know about
    '				items.
    '
    '               Properties:
    '                   strError As String
    '------------------------------------------------------------------------------------------

    Public Sub New()

    End Sub

    Private mstrError As String = ""                    ' Contains the last error, can be read and set by the Unit object

    Public Property strError As String
        Get
            strError = mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property
    ''' <summary>
    ''' Every attribute starts at strNull until a fill method runs. FillNew sets only the warehouse,
    ''' number and description, so after it on a fresh object the other properties still read
    ''' strNull.
    ''' </summary>
    Private mstrTopic As String = strNull
    Public ReadOnly Property strTopic() As String
        Get
            strTopic = mstrTopic
        End Get
    End Property
    Private mstrWarehouseCode As String = strNull
    Public ReadOnly Property strWarehouseCode() As String
        Get
            strWarehouseCode = mstrWarehouseCode
        End Get
    End Property
    Private mstrItemNumber As String = strNull
    Public ReadOnly Property strItemNum() As String
        Get
            strItemNum = mstrItemNumber
        End Get
    End Property
    Private mstrItemDesc As String = strNull
    Public ReadOnly Property strItemDesc() As String
        Get
            strItemDesc = mstrItemDesc
        End Get
    End Property
    Private mstrUM1 As String = strNull
    Public ReadOnly Property strUM1() As String
        Get
            strUM1 = mstrUM1
        End Get
    End Property
    Private mstrUM2 As String = strNull
    Public ReadOnly Property strUM2() As String
        Get
            strUM2 = mstrUM2
        End Get
    End Property
    Private mstrUM3 As String = strNull
    Public ReadOnly Property strUM3() As String
        Get
            strUM3 = mstrUM3
        End Get
    End Property
    Private mstrUM4 As String = strNull
    Public ReadOnly Property strUM4() As String
        Get
            strUM4 = mstrUM4
        End Get
    End Property
    Private mstrU1ss As String = strNull
    Public ReadOnly Property strU1ss() As String
        Get
            strU1ss = mstrU1ss
        End Get
    End Property
    Private mstrU2ss As String = strNull
    Public ReadOnly Property strU2ss() As String
        Get
            strU2ss = mstrU2ss
        End Get
    End Property
    Private mstrU3ss As String = strNull
    Public ReadOnly Property strU3ss() As String
        Get
            strU3ss = mstrU3ss
        End Get
    End Property
    Private mstrU4ss As String = strNull
    Public ReadOnly Property strU4ss() As String
        Get
            strU4ss = mstrU4ss
        End Get
    End Property
    Private mstrQM1 As String = strNull
    Public ReadOnly Property strQM1() As String
        Get
            strQM1 = mstrQM1
        End Get
    End Property
    Private mstrQM2 As String = strNull
    Public ReadOnly Property strQM2() As String
        Get
            strQM2 = mstrQM2
        End Get
    End Property
    Private mstrQM3 As String = strNull
    Public ReadOnly Property strQM3() As String
        Get
            strQM3 = mstrQM3
        End Get
    End Property
    Private mstrQM4 As String = strNull
    Public ReadOnly Property strQM4() As String
        Get
            strQM4 = mstrQM4
        End Get
    End Property
    Private mstrUPC1 As String = strNull
    Public ReadOnly Property strUPC1() As String
        Get
            strUPC1 = mstrUPC1
        End Get
    End Property
    Private mstrUPC2 As String = strNull
    Public ReadOnly Property strUPC2() As String
        Get
            strUPC2 = mstrUPC2
        End Get
    End Property
    Private mstrUPC3 As String = strNull
    Public ReadOnly Property strUPC3() As String
        Get
            strUPC3 = mstrUPC3
        End Get
    End Property
    Private mstrUPC4 As String = strNull
    Public ReadOnly Property strUPC4() As String
        Get
            strUPC4 = mstrUPC4
        End Get
    End Property
    Private mstrRtlPakDesc As String = strNull
    Public ReadOnly Property strRtlPakDesc() As String
        Get
            strRtlPakDesc = mstrRtlPakDesc
        End Get
    End Property
    Private mstrGuaranteedReturn As String = strNull
    Public ReadOnly Property strGuaranteedReturn() As String
        Get
            strGuaranteedReturn = mstrGuaranteedReturn
        End Get
    End Property
    Private mstrSubItem As String = strNull
    Public ReadOnly Property strSubItem() As String
        Get
            strSubItem = mstrSubItem
        End Get
    End Property
    Private mstrQOH1 As String = strNull
    Public ReadOnly Property strQOH1() As String
        Get
            strQOH1 = mstrQOH1
        End Get
    End Property
    Private mstrQOH2 As String = strNull
    Public ReadOnly Property strQOH2() As String
        Get
            strQOH2 = mstrQOH2
        End Get
    End Property
    Private mstrQOH3 As String = strNull
    Public ReadOnly Property strQOH3() As String
        Get
            strQOH3 = mstrQOH3
        End Get
    End Property
    Private mstrQOH4 As String = strNull
    Public ReadOnly Property strQOH4() As String
        Get
            strQOH4 = mstrQOH4
        End Get
    End Property
    Private mstrItemStatus As String = strNull
    Public ReadOnly Property strItemStatus() As String
        Get
            strItemStatus = mstrItemStatus
        End Get
    End Property
    Private mstrStdSell As String = strNull             ' Standard Sell unit for the item
    Public ReadOnly Property strStdSell() As String
        Get
            strStdSell = mstrStdSell
        End Get
    End Property
    Private mblnUseVersion2 As Boolean = False       ' Flag to determine whether to use v1.x or v2.x qty values
    ''' <summary>
    ''' Fill sets this True only when all of columns 29 to 34 were read. Copy takes the source's
    ''' value, and a caller may also set it directly.
    ''' </summary>
    Public Property blnUseVersion2() As Boolean
        Get
            blnUseVersion2 = mblnUseVersion2
        End Get
        Set(ByVal value As Boolean)
            mblnUseVersion2 = value
        End Set
    End Property
    Private mstrQOHSSU As String = strNull
    Public ReadOnly Property strQOHSSU() As String
        Get
            strQOHSSU = mstrQOHSSU
        End Get
    End Property
    Private mstrCatNo As String = strNull                           ' This is category number
    Public ReadOnly Property strCatNo() As String
        Get
            strCatNo = mstrCatNo
        End Get
    End Property
    Private mstrSCNo As String = strNull                           ' This is the SubCategory Number
    Public ReadOnly Property strSCNo() As String
        Get
            strSCNo = mstrSCNo
        End Get
    End Property
    Private mstrPCNo As String = strNull                           ' This is the Price Category Number
    Public ReadOnly Property strPCNo() As String
        Get
            strPCNo = mstrPCNo
        End Get
    End Property
    Private mstrBrand As String = strNull                           ' This is the Brand name for this item
    Public ReadOnly Property strBrand() As String
        Get
            strBrand = mstrBrand
        End Get
    End Property
    Private mstrPHNo As String = strNull                           ' This is parent heirarchy and can be used similarly as Category Number to pull of all items grouped under Category.
    Public ReadOnly Property strPHNo() As String
        Get
            strPHNo = mstrPHNo
        End Get
    End Property
    ''' <summary>
    ''' Set by the fill methods rather than by looking up the item; Copy takes the source's value.
    ''' </summary>
    Private mblnNewItem As Boolean = False
    Public Property blnNewItem() As Boolean
        Get
            blnNewItem = mblnNewItem
        End Get
        Set(ByVal value As Boolean)
            mblnNewItem = value
        End Set
    End Property
    ''' <summary>
    ''' Columns are matched by position, not name, so the row's column order must be exactly as
    ''' assigned below. Each cell is converted to String, and a DBNull cell cannot be converted and
    ''' throws.
    ''' </summary>
    Public Function Fill(pdr As DataRow) As Boolean
        Try
            ' An exception on any of columns 0 to 28 jumps to the outer Catch. Fields before the
            ' bad column keep their new values, later ones keep their old values, and blnNewItem
            ' is left unchanged.
            mstrTopic = pdr(0)
            mstrWarehouseCode = pdr(1)
            mstrItemNumber = pdr(2)
            mstrItemDesc = pdr(3)
            mstrUM1 = pdr(4)
            mstrUM2 = pdr(5)
            mstrUM3 = pdr(6)
            mstrUM4 = pdr(7)
            mstrU1ss = pdr(8)
            mstrU2ss = pdr(9)
            mstrU3ss = pdr(10)
            mstrU4ss = pdr(11)
            mstrQM1 = pdr(12)
            mstrQM2 = pdr(13)
            mstrQM3 = pdr(14)
            mstrQM4 = pdr(15)
            mstrUPC1 = pdr(16)
            mstrUPC2 = pdr(17)
            mstrUPC3 = pdr(18)
            mstrUPC4 = pdr(19)
            mstrRtlPakDesc = pdr(20)
            mstrGuaranteedReturn = pdr(21)
            mstrSubItem = pdr(22)
            mstrQOH1 = pdr(23)
            mstrQOH2 = pdr(24)
            mstrQOH3 = pdr(25)
            mstrQOH4 = pdr(26)
            mstrItemStatus = pdr(27)
            mstrStdSell = pdr(28)
            ' A row with only 29 columns makes pdr(29) throw, which selects the version-1 layout
            ' without failing the whole Fill.
            Try
                mstrQOHSSU = pdr(29)
                mstrCatNo = pdr(30)
                mstrSCNo = pdr(31)
                mstrPCNo = pdr(32)
                mstrBrand = pdr(33)
                mstrPHNo = pdr(34)
                mblnUseVersion2 = True
            Catch ex As Exception
                ' Any failure in the six reads resets all six, including those already read. For
                ' example, a DBNull in column 33 still makes columns 29 to 32 read "0".
                mblnUseVersion2 = False
                ' Assigning the integer 0 to a String field stores "0", so the fallback values
                ' read "0", not strNull.
                mstrQOHSSU = 0
                mstrCatNo = 0
                mstrSCNo = 0
                mstrPCNo = 0
                mstrBrand = 0
                mstrPHNo = 0
            End Try
            ' Fill always marks the item as one that exists on file, whatever its state was
            ' before.
            mblnNewItem = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only columns 1 to 3 are read, and column 0 is ignored. Fields not assigned here are not
    ''' reset, so on an object filled earlier they keep that item's values.
    ''' </summary>
    Public Function FillNew(pdr As DataRow) As Boolean
        Try
            mstrWarehouseCode = pdr(1)
            mstrItemNumber = pdr(2)
            mstrItemDesc = pdr(3)
            mblnNewItem = True
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The item number is taken as given with no lookup; the warehouse comes from the default in
    ''' settings and the description is fixed placeholder text.
    ''' </summary>
    Public Function FillNew(pstrItemNum As String) As Boolean
        Try
            'Fill a itm object from a string .  eg scanned code.
            mstrWarehouseCode = objSettings.strDefaultWarehouse
            mstrItemNumber = pstrItemNum
            mstrItemDesc = "New Item Not in File"
            mblnNewItem = True
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function Copy(pobjSrcItem As clsLANTAZOItem) As Boolean
        Try
            ' Copy reads the source's private fields directly, which Visual Basic allows within
            ' the same class. If pobjSrcItem is Nothing, this first read throws, so nothing is
            ' changed and False is returned.
            mstrTopic = pobjSrcItem.mstrTopic
            mstrWarehouseCode = pobjSrcItem.mstrWarehouseCode
            mstrItemNumber = pobjSrcItem.strItemNum
            mstrItemDesc = pobjSrcItem.strItemDesc
            mstrUM1 = pobjSrcItem.mstrUM1
            mstrUM2 = pobjSrcItem.mstrUM2
            mstrUM3 = pobjSrcItem.mstrUM3
            mstrUM4 = pobjSrcItem.mstrUM4
            mstrU1ss = pobjSrcItem.mstrU1ss
            mstrU2ss = pobjSrcItem.mstrU2ss
            mstrU3ss = pobjSrcItem.mstrU3ss
            mstrU4ss = pobjSrcItem.mstrU4ss
            mstrQM1 = pobjSrcItem.mstrQM1
            mstrQM2 = pobjSrcItem.mstrQM2
            mstrQM3 = pobjSrcItem.mstrQM3
            mstrQM4 = pobjSrcItem.mstrQM4
            mstrUPC1 = pobjSrcItem.mstrUPC1
            mstrUPC2 = pobjSrcItem.mstrUPC2
            mstrUPC3 = pobjSrcItem.mstrUPC3
            mstrUPC4 = pobjSrcItem.mstrUPC4
            mstrRtlPakDesc = pobjSrcItem.mstrRtlPakDesc
            mstrGuaranteedReturn = pobjSrcItem.mstrGuaranteedReturn
            mstrSubItem = pobjSrcItem.mstrSubItem
            mstrQOH1 = pobjSrcItem.mstrQOH1
            mstrQOH2 = pobjSrcItem.mstrQOH2
            mstrQOH3 = pobjSrcItem.mstrQOH3
            mstrQOH4 = pobjSrcItem.mstrQOH4
            mstrItemStatus = pobjSrcItem.mstrItemStatus
            mstrStdSell = pobjSrcItem.mstrStdSell
            Try
                mstrQOHSSU = pobjSrcItem.mstrQOHSSU
                mstrCatNo = pobjSrcItem.mstrCatNo
                mstrSCNo = pobjSrcItem.mstrSCNo
                mstrPCNo = pobjSrcItem.mstrPCNo
                mstrBrand = pobjSrcItem.mstrBrand
                mstrPHNo = pobjSrcItem.mstrPHNo
                ' The flag is copied rather than recomputed, so a copy of a version-1 item stays
                ' version-1 and keeps the source's "0" values.
                mblnUseVersion2 = pobjSrcItem.mblnUseVersion2
            Catch ex As Exception
                mblnUseVersion2 = False
                mstrQOHSSU = 0
                mstrCatNo = 0
                mstrSCNo = 0
                mstrPCNo = 0
                mstrBrand = 0
                mstrPHNo = 0
            End Try
            ' A copy of a placeholder made by FillNew is itself marked as new.
            mblnNewItem = pobjSrcItem.mblnNewItem
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

 
End Class
