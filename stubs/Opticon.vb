' Stand-in for the Opticon scanner on a serial port and its csp2 library, a device that is not
' rebuilt here. It answers as a scanner that is not connected, unless a test's own call has loaded
' scans with LoadScans; it then hands those back as the device would, and forgets them on clear.
Namespace Global.Opticon
    Public Class csp2
        Public Shared Function SetTime(ByVal pdate As Date) As Integer
            Return If(PELNOTO.modOpticon.colScans Is Nothing, -1, 0)
        End Function
    End Class
End Namespace

Public Module modOpticon
    Public blnValidPort As Boolean = False
    ''' Scans held by the device; Nothing while no scanner is connected.
    Friend colScans As List(Of clsSELTAVOBarCode)

    ''' A test's own call: connects the stand-in holding these barcode and symbology pairs.
    Public Sub LoadScans(ByVal ParamArray pstrScans() As String)
        colScans = New List(Of clsSELTAVOBarCode)
        For intIndex As Integer = 0 To pstrScans.Length - 2 Step 2
            colScans.Add(New clsSELTAVOBarCode With {.barCode = pstrScans(intIndex), .readableSymbology = pstrScans(intIndex + 1), .dateTime = Now.ToString})
        Next
    End Sub

    Public Function TestInitialize(ByVal plngPort As Long) As String
        blnValidPort = colScans IsNot Nothing
        Return If(blnValidPort, "Port " & plngPort & " initialized.", "Could not initialize port " & plngPort & ".")
    End Function

    Public Function TestDebugMode() As String
        Return "Debug mode: off"
    End Function

    Public Function TestDLLVersion() As String
        Return "Device library: stand-in"
    End Function

    Public Function TestGetTime() As String
        Return "Device time: " & Now.ToString
    End Function

    Public Function TestSetTime() As String
        Return If(Opticon.csp2.SetTime(Now) = 0, "Device time set.", "Device time could not be set.")
    End Function

    ''' rc 0 data, 1 no scanner, 2 empty.
    Public Function getBarcodes(ByVal plngPort As Long, ByRef plngReturn As Long) As clsSELTAVOBarcodes
        Dim objCodes As New clsSELTAVOBarcodes
        If colScans Is Nothing Then
            plngReturn = 1
        ElseIf colScans.Count = 0 Then
            plngReturn = 2
        Else
            For Each objCode As clsSELTAVOBarCode In colScans
                objCodes.barCodes.Add(objCode)
            Next
            plngReturn = 0
        End If
        Return objCodes
    End Function

    ''' 0 cleared, 1 no init.
    Public Function clearDevice(ByVal plngPort As Long) As Long
        If colScans Is Nothing Then Return 1
        colScans.Clear()
        Return 0
    End Function
End Module
