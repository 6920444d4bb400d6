' Stand-in for the Symbol CS1504 scanner on a serial port, a device that is not rebuilt here. It
' answers as a scanner that is not connected, unless a test's own call has loaded scans with
' LoadScans; it then reads those back as the device would, and forgets them on clear.
Public Class clsSymbol
    Private Shared mcolScans As List(Of String)
    Private mblnOpen As Boolean = False

    ''' A test's own call: connects the stand-in holding these barcodes.
    Public Shared Sub LoadScans(ByVal ParamArray pstrScans() As String)
        mcolScans = New List(Of String)(pstrScans)
    End Sub

    Public Sub Load(ByRef pstrMessage As String)
        pstrMessage = "Scan library loaded."
    End Sub

    Public Sub OpenCom(ByVal plngPort As Long, ByRef pstrMessage As String)
        mblnOpen = mcolScans IsNot Nothing
        pstrMessage = If(mblnOpen, "Port " & plngPort & " opened.", "No scanner found at port " & plngPort & ".")
    End Sub

    Public Sub ReadBarCode(ByRef pstrMessage As String)
        If Not mblnOpen Then
            pstrMessage = "Port not open."
        ElseIf mcolScans.Count = 0 Then
            pstrMessage = "No barcodes on the scanner."
        Else
            pstrMessage = mcolScans.Count & " barcodes: " & String.Join(", ", mcolScans)
        End If
    End Sub

    Public Sub ClearBarcodes(ByRef pstrMessage As String)
        If Not mblnOpen Then
            pstrMessage = "Port not open."
        Else
            mcolScans.Clear()
            pstrMessage = "Barcodes cleared."
        End If
    End Sub

    Public Sub CloseCom(ByRef pstrMessage As String)
        mblnOpen = False
        pstrMessage = "Port closed."
    End Sub
End Class
