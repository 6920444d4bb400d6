''' <summary>
''' Stores barcode reads in an untyped Collection, each with symbology code, readable name, text and
''' time.
''' </summary>
Public Class clsSELTAVOBarcodes

    Public barCodes As New Microsoft.VisualBasic.Collection

End Class
#Region " clsSELTAVOBarCode "

Public Class clsSELTAVOBarCode

    Public barCodeSymbology As Long
    Public readableSymbology As String
    Public barCode As String
    Public dateTime As String

End Class

#End Region
