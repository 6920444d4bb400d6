' Defines the licence, distribution, mode and settings-group enums, renders paged PDF data to a
' file and opens it, makes sure folders exist for given paths, and reports the primary screen's
' size and shape. ExportToPDF walks mobjPDFData once per page and hands each item on that page to
' mobjPDF, so the data's page count and each item's page number must agree before it is called.
' The path helpers and ExportToPDF report failure by returning False with the message in a string
' rather than by throwing.
Imports System.IO
Imports System.Data.SQLite

Partial Public Class clsLANTAZOSettings

#Region " Declarations "

#End Region

#Region " Independent Properties "

    ''' <summary>
    ''' Values start at 1, so inteCount (5) is one past the last real value and not the number of
    ''' licence types (4).
    ''' </summary>
    Public Enum enumLicenseType
        inteDEW = 1
        inteDEA = 2
        inteLANTAZO = 3
        inteDEPi = 4
        inteCount = 5
    End Enum

    ''' <summary>
    ''' Values start at 0, so inteCount (2) equals the number of real members; enumMode follows the
    ''' same pattern with 3.
    ''' </summary>
    Public Enum enumDistType
        inteDAC = 0
        inteSL = 1
        inteCount = 2
    End Enum

    Public Enum enumMode
        inteSalesman = 0
        inteCustomer = 1
        inteCorporate = 2
        inteCount = 3
    End Enum

    ''' <summary>
    ''' Zero marks an invalid group, and unlike the enums above there is no count member.
    ''' </summary>
    Public Enum genuINIGroup
        inteINIInvalid = 0
        inteINIHost = 1
        inteINIDevice = 2
        inteINIMode = 3
        inteINILibrary = 4
        inteINISheet = 5
        inteINIVersion = 6
        inteINIReasons = 7
    End Enum


#End Region

#Region " General "

    ''' <summary>
    ''' Returns True only after saving and opening the file; any exception is kept in mstrError and
    ''' gives False, possibly after part of the document has been built.
    ''' </summary>
    Public Function ExportToPDF(ByVal pstrPDFFilename As String) As Boolean

        'Create the PDF version of the invoice
        Dim intTotalPages As Integer
        Dim intCurrentPage As Integer
        Dim intIndex As Integer
        Dim objPDFDataItem As clsPDFDataItem2

        Try
            intTotalPages = mobjPDFData.intPages

            'Document Info
            mobjPDF.PrintDocmentInfo()

            ' Each page rescans every item, so 3 pages of 50 items make 150 checks; items whose
            ' intPage lies outside 1 to intPages are never printed.
            For intCurrentPage = 1 To intTotalPages
                ' Print the current page
                If intCurrentPage > 1 Then mobjPDF.NewPage()

                ' Print the header
                mobjPDF.blnHeaderCompany = False
                mobjPDF.PrintHeader("")

                'Print the lines
                For intIndex = 1 To mobjPDFData.Count()
                    objPDFDataItem = Me.mobjPDFData.Item(intIndex)

                    'Set the correct font and character spacing
                    mobjPDF.objFont = objPDFDataItem.objFont
                    mobjPDF.objBrush = objPDFDataItem.objBrush

                    'If the item is on the current page, print the item
                    If intCurrentPage = objPDFDataItem.intPage Then

                        Select Case objPDFDataItem.inteType
                            Case clsPDFReport2.enumLineType.inteText
                                mobjPDF.PrintText(objPDFDataItem.strText, objPDFDataItem.sngPosX, objPDFDataItem.sngPosY, objPDFDataItem.sngWidth, objPDFDataItem.sngHeight, objPDFDataItem.strAlign)
                            Case clsPDFReport2.enumLineType.inteLogo
                                mobjPDF.PrintGraphicFromImage(objPDFDataItem.imgImage, objPDFDataItem.sngPosX, objPDFDataItem.sngPosY)
                            Case clsPDFReport2.enumLineType.inteLine
                                mobjPDF.PrintLine(objPDFDataItem.sngPosX, objPDFDataItem.sngPosY, objPDFDataItem.sngWidth, objPDFDataItem.sngHeight)
                            Case clsPDFReport2.enumLineType.inteBox
                                mobjPDF.PrintBox(objPDFDataItem.sngPosX, objPDFDataItem.sngPosY, objPDFDataItem.sngWidth, objPDFDataItem.sngHeight)
                            ' Unknown line types fall back to text output.
                            Case Else
                                mobjPDF.PrintText(objPDFDataItem.strText, objPDFDataItem.sngPosX, objPDFDataItem.sngPosY, objPDFDataItem.sngWidth, objPDFDataItem.sngHeight, objPDFDataItem.strAlign)
                        End Select
                    End If

                Next intIndex

                'Print the footer
                mobjPDF.blnFooterPageOf = False
                ' Draws a rule at the bottom margin, from the left margin to the adjusted page
                ' width, before the footer text.
                mobjPDF.PrintLine(mobjPDF.sngPageLeftMargin, mobjPDF.sngPageBotMargin, mobjPDF.sngPageWidthAdj, mobjPDF.sngPageBotMargin)
                mobjPDF.PrintFooter()
            Next intCurrentPage

            'Save the document
            mobjPDF.objDoc.Save(pstrPDFFilename)

            'Show the PDF
            Process.Start(pstrPDFFilename)


            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates pstrPath if absent; the file test has no effect, so the result is True whenever the
    ''' folder exists or can be created, and pstrError is written only on failure.
    ''' </summary>
    Public Function PerformPathFileValidation(ByVal pstrPath As String, ByVal pstrPathFile As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""
        Try

            If Directory.Exists(pstrPath) Then
                'do nothing
            Else
                Directory.CreateDirectory(pstrPath)
            End If

            If File.Exists(pstrPathFile) Then
                'do nothing
            Else
                ''no file?:do nothing
            End If

            Return True
        Catch ex As Exception
            strError = "PerformPathFileValidation: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

    Public Function PerformPathFileValidation(ByVal pstrPathFilename As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""
        Try
            ' With no separator this is -1, Substring throws, and the method returns False.
            Dim i As Integer = pstrPathFilename.LastIndexOf(IO.Path.DirectorySeparatorChar)
            ' On Windows, "C:\data\scan.txt" gives i = 7 and strPath "C:\data"; "\scan.txt" gives
            ' an empty path, which CreateDirectory rejects, so the method returns False.
            Dim strPath As String = pstrPathFilename.Substring(0, i)

            ' A failure to create the folder is passed to the outer handler, so the method returns False.
            Try
                If Directory.Exists(strPath) Then
                    'do nothing
                Else
                    Directory.CreateDirectory(strPath)
                End If
            Catch ex As Exception
                Throw
            End Try

            ' As in the other overload, a missing file is not treated as an error.
            If File.Exists(pstrPathFilename) Then
                'do nothing
            Else
                'no file?:do nothing
            End If

            Return True
        Catch ex As Exception
            strError = "PerformPathFileValidation: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the primary screen only; a 1920 by 1080 display gives "1920 X 1080".
    ''' </summary>
    Public Function ScreenResolution() As String
        Dim width As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim height As Integer = Screen.PrimaryScreen.Bounds.Height
        Return width & " X " & height
    End Function

    Public Function Orientation() As String
        Dim height As Integer = Screen.PrimaryScreen.Bounds.Height
        Dim width As Integer = Screen.PrimaryScreen.Bounds.Width
        ' Only a strictly taller screen counts as portrait, so a square one reports "Landscape".
        If height > width Then
            Return "Portrait"
        Else
            Return "Landscape"
        End If
    End Function


#End Region

End Class
