''' <summary>
''' The Motorola CS3070 scanner shows as a drive holding the file named by
''' objSettings.strPathFileLoadCS3070, one barcode a line. Shared members, so that the unqualified
''' getBarcodes of modOpticon stays unambiguous.
''' </summary>
Public Class modMotorola

    ''' The scans in the scanner's file; none when the file is missing or empty.
    Public Shared Function getBarcodes() As clsSELTAVOBarcodes
        Return modTextFile.ReadScanFile(objSettings.strPathFileLoadCS3070, False, 0)
    End Function

    ''' Clearing the scanner deletes its file.
    Public Shared Function clearScanner() As Boolean
        Try
            If IO.File.Exists(objSettings.strPathFileLoadCS3070) Then IO.File.Delete(objSettings.strPathFileLoadCS3070)
            Return Not IO.File.Exists(objSettings.strPathFileLoadCS3070)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
