' Stand-in for the Windows Media Player control (AxWMPLib.AxWindowsMediaPlayer), a host program that
' is not rebuilt here: a plain control that keeps its URL and plays nothing.
Namespace Global.AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control

        Public Property URL As String = ""
    End Class
End Namespace
