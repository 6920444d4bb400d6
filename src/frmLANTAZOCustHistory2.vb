''' <summary>
''' Opened from the order screen's history tab for the current order.
''' </summary>
Public Class frmLANTAZOCustHistory2
    Inherits System.Windows.Forms.Form

    Public frmParent As frmLANTAZOOrderEdit
End Class
