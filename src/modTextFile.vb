''' <summary>
''' The program's own scan-file readers. Each returns the scans found (never Nothing) and sets
''' plngReturn: 0 data, 1 file not found, 2 empty.
''' </summary>
Public Module modTextFile

    ''' One barcode a line.
    Public Function getBarcodesViaText(ByVal pstrPath As String, ByVal pstrFile As String, ByRef plngReturn As Long) As clsSELTAVOBarcodes
        Return ReadScanFile(IO.Path.Combine(pstrPath, pstrFile), False, plngReturn)
    End Function

    ''' Barcode and symbology a line, separated by a comma.
    Public Function getBarcodesViaCSV(ByVal pstrPath As String, ByVal pstrFile As String, ByRef plngReturn As Long) As clsSELTAVOBarcodes
        Return ReadScanFile(IO.Path.Combine(pstrPath, pstrFile), True, plngReturn)
    End Function

    ''' A few test scans from the test barcodes of modLANTAZOGlobals.
    Public Function getTestBarcodes() As clsSELTAVOBarcodes
        Dim objCodes As New clsSELTAVOBarcodes
        For intID As Integer = 1 To 14
            If getTestBarcodeSELTAVO(intID).Length > 0 Then objCodes.barCodes.Add(NewBarcode(getTestBarcodeSELTAVO(intID), ""))
        Next
        Return objCodes
    End Function

    Friend Function ReadScanFile(ByVal pstrPathFile As String, ByVal pblnCSV As Boolean, ByRef plngReturn As Long) As clsSELTAVOBarcodes
        Dim objCodes As New clsSELTAVOBarcodes
        If Not IO.File.Exists(pstrPathFile) Then
            plngReturn = 1
            Return objCodes
        End If
        For Each strLine As String In IO.File.ReadAllLines(pstrPathFile)
            If strLine.Trim.Length = 0 Then Continue For
            Dim strParts() As String = strLine.Split(","c)
            objCodes.barCodes.Add(NewBarcode(strParts(0).Trim, If(pblnCSV And strParts.Length > 1, strParts(1).Trim, "")))
        Next
        plngReturn = If(objCodes.barCodes.Count = 0, 2, 0)
        Return objCodes
    End Function

    Private Function NewBarcode(ByVal pstrBarcode As String, ByVal pstrSymbology As String) As clsSELTAVOBarCode
        Return New clsSELTAVOBarCode With {.barCode = pstrBarcode, .readableSymbology = pstrSymbology, .dateTime = Now.ToString}
    End Function
End Module
