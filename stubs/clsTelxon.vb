' Stand-in for the Telxon hand-held on a serial port, a device that is not rebuilt here. It answers
' as a device that is not connected, unless a test's own call has loaded the text the device sends
' with LoadData; OpenCom then hands that text back once, as the device would.
Public Class clsTelxon
    Private Shared mstrData As String
    Private mblnOpen As Boolean = False
    Public intVersion As Integer = 0

    ''' A test's own call: connects the stand-in with the text the device sends.
    Public Shared Sub LoadData(ByVal pstrData As String)
        mstrData = pstrData
    End Sub

    Public Sub OpenCom(ByVal plngPort As Long, ByRef pstrData As String)
        mblnOpen = mstrData IsNot Nothing
        If mblnOpen Then
            pstrData = mstrData
            mstrData = ""
        Else
            pstrData = "No device found at port " & plngPort & "."
        End If
    End Sub

    Public Sub CloseCom(ByRef pstrData As String)
        mblnOpen = False
        pstrData = "Port closed."
    End Sub

    Public Function isClosed(ByRef pstrError As String) As Boolean
        If Not mblnOpen Then pstrError = "Port is closed."
        Return Not mblnOpen
    End Function
End Class
