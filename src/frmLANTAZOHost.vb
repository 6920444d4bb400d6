''' <summary>
''' The screen for the host settings.
''' </summary>
Public Class frmLANTAZOHost
    Inherits System.Windows.Forms.Form
End Class
