''' <summary>
''' Keeps the form whose controls it was made for; the forms construct it with Me and use nothing
''' else.
''' </summary>
Public Class clsSELTAVOControls
    Private mfrm As Form

    Public Sub New(ByVal pfrm As Form)
        mfrm = pfrm
    End Sub
End Class
