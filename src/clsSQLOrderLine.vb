' Holds one order line as plain fields, most kept as text, with an integer order ID and a Single
' extended amount. Fill copies every field from a DataRow. Exceptions in the class are caught,
' their message is stored in strError, and the caller sees a False return or an empty result
' instead of an exception. AddToLog builds a text log and ClearLog resets it. DebugPrint also
' reads an instance counter from objSettings. Option Strict Off lets Fill assign each Object
' column value straight into typed fields, converting it at run time.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Public Class clsSQLOrderLine

    ''' <summary>
    ''' Holds the message of the most recent caught exception. A later successful call does not
    ''' reset it, so read it only after a False return, or clear it first through strError.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrLog As String = ""

    Private mintOrderID As Integer = 0
    Private mstrLineNum As String = ""
    Private mstrWhse As String = ""
    Private mstrItem As String = ""
    Private mstrUnit As String = ""
    Private mstrQty As String = ""
    Private mstrUM As String = ""
    Private mstrItemDesc As String = ""
    Private mstrRtlPak As String = ""
    Private mstrPrice As String = ""
    Private mstrCR As String = ""
    Private mstrOverride As String = ""
    Private mcurExtended As Single = 0

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property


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
    ''' pstrMessage has no declared type, so it is an Object, and &amp; turns it into text. Each
    ''' call appends one line ending in CRLF; for example, "a" then "b" gives "a" CRLF "b" CRLF.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog = mstrLog + (pstrMessage & vbCrLf)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Public Property intOrderID() As Integer
        Get
            intOrderID = mintOrderID
        End Get
        Set(ByVal Value As Integer)
            mintOrderID = Value
        End Set
    End Property

    Public Property strLineNum() As String
        Get
            strLineNum = mstrLineNum
        End Get
        Set(ByVal Value As String)
            mstrLineNum = Value
        End Set
    End Property

    Public Property strWhse() As String
        Get
            strWhse = mstrWhse
        End Get
        Set(ByVal Value As String)
            mstrWhse = Value
        End Set
    End Property

    Public Property strItem() As String
        Get
            strItem = mstrItem
        End Get
        Set(ByVal Value As String)
            mstrItem = Value
        End Set
    End Property

    Public Property strUnit() As String
        Get
            strUnit = mstrUnit
        End Get
        Set(ByVal Value As String)
            mstrUnit = Value
        End Set
    End Property

    Public Property strQty() As String
        Get
            strQty = mstrQty
        End Get
        Set(ByVal Value As String)
            mstrQty = Value
        End Set
    End Property

    Public Property strUM() As String
        Get
            strUM = mstrUM
        End Get
        Set(ByVal Value As String)
            mstrUM = Value
        End Set
    End Property

    Public Property strItemDesc() As String
        Get
            strItemDesc = mstrItemDesc
        End Get
        Set(ByVal Value As String)
            mstrItemDesc = Value
        End Set
    End Property

    Public Property strRtlPak() As String
        Get
            strRtlPak = mstrRtlPak
        End Get
        Set(ByVal Value As String)
            mstrRtlPak = Value
        End Set
    End Property

    Public Property strPrice() As String
        Get
            strPrice = mstrPrice
        End Get
        Set(ByVal Value As String)
            mstrPrice = Value
        End Set
    End Property

    Public Property strCR() As String
        Get
            strCR = mstrCR
        End Get
        Set(ByVal Value As String)
            mstrCR = Value
        End Set
    End Property

    Public Property strOverride() As String
        Get
            strOverride = mstrOverride
        End Get
        Set(ByVal Value As String)
            mstrOverride = Value
        End Set
    End Property

    Public Property curExtended() As Single
        Get
            curExtended = mcurExtended
        End Get
        Set(ByVal Value As Single)
            mcurExtended = Value
        End Set
    End Property

    Public Function DebugPrint() As String
        Dim strTmp As String = ""

        Try
            ' If objSettings or its counter cannot be read, the exception skips both lines, so the
            ' caller gets an empty string. The message is then stored in strError and also
            ' appended to the log.
            strTmp = "Instances: " + CStr(objSettings.intOrdLinesInstance) + vbCrLf
            strTmp = strTmp + "OrderID:   " + mintOrderID.ToString() + vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
        Return strTmp
    End Function


    ''' <summary>
    ''' Returns True only if every column is read. The DataRow must have columns with exactly these
    ''' names. A missing column, a DBNull value or text that will not convert throws, and Fill
    ''' returns False.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean

        Try
            ' The assignments run in this order and are not rolled back. If, say, Qty fails,
            ' OrderID, Whse, LineNum, Item and Unit already hold the row's values, while Qty and
            ' the fields after it keep their previous ones.
            mintOrderID = pdr.Item("OrderID")
            mstrWhse = pdr.Item("Whse")
            mstrLineNum = pdr.Item("LineNum")
            mstrItem = pdr.Item("Item")
            mstrUnit = pdr.Item("Unit")
            mstrQty = pdr.Item("Qty")
            mstrUM = pdr.Item("UM")
            mstrItemDesc = pdr.Item("ItemDesc")
            mstrRtlPak = pdr.Item("RtlPak")
            mstrPrice = pdr.Item("Price")
            mstrCR = pdr.Item("CR")
            mstrOverride = pdr.Item("Override")
            ' Extended is converted to Single at run time, so a Decimal column value such as
            ' 12.345 is stored as the nearest Single value.
            mcurExtended = pdr.Item("Extended")
            Fill = True
        Catch ex As Exception
            mstrError = ex.Message
            Fill = False
        End Try
    End Function

    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        Try
            FillNew = True
        Catch ex As Exception
            mstrError = ex.Message
            FillNew = False
        End Try
    End Function

    Public Function Copy(ByVal pobjSrcItem As clsLANTAZOItem) As Boolean
        Try

            Copy = True
        Catch ex As Exception
            mstrError = ex.Message
            Copy = False
        End Try
    End Function

    Function CalculatePrice() As Boolean
        Try
            CalculatePrice = True
        Catch ex As Exception
            mstrError = ex.Message
            CalculatePrice = False
        End Try
    End Function

    Private Function getRegularPrice(ByVal pstrCustItem As String, pstrUnit As String) As Single
        Try
            Return 0
        Catch ex As Exception
            mstrError = ex.Message
            Return 0
        End Try
    End Function

End Class
