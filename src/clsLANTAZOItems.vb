' Provides the item collection's interface: error, message and log text, an item count taken from
' the shared database settings, lazily filtered rows, and lookups by index, item number, warehouse
' or barcode. As shown, the loaders and filter return True, and every lookup returns a new
' clsLANTAZOItem whatever its input. Log text builds up through AddToLog from the constructor and
' Cleanup until ClearLog resets it. checkForValidUPCE rebuilds an eight-character UPC-E code with
' the expand, check-digit and zero-suppress helpers and compares it with the input.
Option Strict Off
Option Explicit On

''' <summary>
''' Members report failure without throwing. They put the exception text in strError and return
''' False, 0 or an empty clsLANTAZOItem.
''' </summary>
Public Class clsLANTAZOItems
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property
    Private mstrLog As String = ""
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
    ''' The parameter has no type, so under Option Strict Off it is an Object that &amp; converts to
    ''' text. Each entry ends with vbCrLf.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' This initializer runs before the constructor body and outside its Try, so objSettings must
    ''' already be set up when an instance is created.
    ''' </summary>
    Private mstrItemPathFile As String = objSettings.strItemPathFile
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsLANTAZOItems: New")
            ' The shared instance counter on objSettings goes up with each construction, and
            ' Cleanup does not decrease it.
            objSettings.intItemInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public Sub Cleanup()
        Try
            AddToLog("clsLANTAZOItems: Cleanup")
            If mdrFilteredRows IsNot Nothing Then
                AddToLog("...mdrFilteredRows: " & mdrFilteredRows.Count)
                mdrFilteredRows = Nothing
            End If
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                ' The count comes from objSettings.objDatabase, not from any rows held here. Any
                ' exception, such as objDatabase being Nothing, gives 0.
                intCount = objSettings.objDatabase.intItemCount
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property
    Public Function Filter(ByVal pstrSelect As String) As Boolean
        Try
            Filter = True
        Catch ex As Exception
            mstrError = ex.Message
            Filter = False
        End Try
    End Function
    Private mdrFilteredRows() As DataRow
    Public ReadOnly Property objFilteredRows() As DataRow()
        Get
            ' The lazy Filter call is the only step taken before returning. The Filter shown does
            ' not assign mdrFilteredRows, so the getter returns whatever the field already holds.
            If mdrFilteredRows Is Nothing Then
                Filter("")
            End If
            objFilteredRows = mdrFilteredRows
        End Get
    End Property
    Public Function LoadItems() As Boolean
        Try

            LoadItems = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadItems = False
        End Try
    End Function
    ''' <summary>
    ''' pintIndex is not read, so any value, including a negative one, yields a new empty item.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsLANTAZOItem
        Try
            Return New clsLANTAZOItem
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsLANTAZOItem
        End Try
    End Function
    ''' <summary>
    ''' Unlike most members here, this Catch and the one in FindWhseItem below leave mstrError
    ''' untouched, so an earlier error message survives.
    ''' </summary>
    Public Function FindItem(ByVal pstrItemNum As String) As clsLANTAZOItem

        Try
            Return New clsLANTAZOItem
        Catch ex As Exception

            Return New clsLANTAZOItem
        End Try
    End Function
    Public Function FindWhseItem(ByVal pstrWhseCd As String, ByVal pstrItemNum As String) As clsLANTAZOItem
        Try
            Return New clsLANTAZOItem
        Catch ex As Exception

            Return New clsLANTAZOItem
        End Try
    End Function
    Public Function FindViaDACLogic(ByVal tstrBarcode As String, Optional ByVal pstrBCType As String = "None") As clsLANTAZOItem
        Try
            Return New clsLANTAZOItem
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsLANTAZOItem
        End Try
    End Function
    Private Function checkForValidUPCE(ByVal pstr8DigitBC As String) As Boolean
        Try
            Dim strValidUPCDemo As String = pstr8DigitBC
            Dim strExpandedUPC As String
            Dim strUPC As String
            Dim strUPCE As String
            Dim strUPCCheckDig As String

            ' Substring(1, 6) needs at least seven characters, and the final comparison needs
            ' eight. A seven-character input therefore gets through the helper calls and then
            ' fails at Substring(0, 8), which returns False through the Catch.
            strUPC = pstr8DigitBC.Substring(1, 6)

            strExpandedUPC = ExpandUPC(strUPC)

            strUPCCheckDig = CalculateCheckDigit(strExpandedUPC)

            strUPCE = ZeroSuppressUPC(strUPCCheckDig)

            ' The first character of the input is kept unchanged in front of the rebuilt
            ' six-character body before the check digit is computed again.
            strValidUPCDemo = pstr8DigitBC.Substring(0, 1) & strUPCE

            Dim strValidUPCActual As String = CalculateCheckDigit(strValidUPCDemo)

            ' Only the first eight characters are compared, with both sides trimmed, so anything
            ' after the eighth character of the input does not affect the result.
            If pstr8DigitBC.Substring(0, 8).Trim = strValidUPCActual.Trim Then
                checkForValidUPCE = True
            Else
                checkForValidUPCE = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            checkForValidUPCE = False
        End Try
    End Function
    Private Function FindScan(ByVal pstrBarcode As String) As clsLANTAZOItem

        Try
            Return New clsLANTAZOItem
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsLANTAZOItem
        End Try
    End Function

    Private Function InternalLoadItems() As Boolean
        Try

            Return True
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems  " & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The three stages run in order with their own messages. A failure in the first only records
    ''' its error and continues, while a failure in the second or third returns False.
    ''' </summary>
    Private Function InternalLoadItemsNoClasses() As Boolean
        Try

        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with columns. " & ex.Message
        End Try

        Try

        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & ex.Message
            Return False
        End Try

        Try

        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & ex.Message
            Return False
        End Try

        Return True

    End Function
End Class
