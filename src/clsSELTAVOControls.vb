''' <summary>
''' Made for a form's controls; the forms construct it with Me and use nothing else.
''' </summary>
Public Class clsSELTAVOControls
    Public Sub New(ByVal pfrm As Form)
    End Sub
End Class
