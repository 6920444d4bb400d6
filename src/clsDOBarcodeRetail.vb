' Renders retail price labels from a DataTable of layout rows, either into a C1Pdf document or
' into a standalone GIF preview. Each row is a text field, or a barcode when its barcode type is
' not "None". For a barcode row, getBarcodeFile draws EAN8 or MSI bars into a temporary GIF under
' objSettings.strTempPath, and the caller scales that file into the row's rectangle. Text rows
' that show part of the item number take it from the first row's example number, complete it with
' the EAN8 or EAN13 check digit helpers, and write the result back into the row. Most failures are
' swallowed: the PDF methods report "T" or "F", and file saves retry under a time-stamped name.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Math
''' <summary>
''' Keeps no label data between calls except the barcode resolution field, which getBarcodeFile
''' overwrites with 180 on every call; rows passed in are modified in place and stay changed for the
''' caller.
''' </summary>
Public Class clsDOBarcodeRetail
    Private mstrError As String = ""
    ''' <summary>
    ''' Barcode boxes are twice as wide as tall: a FontSize of 70 gives a 70 x 35 image rectangle,
    ''' and getBarcodeFile sizes its bitmap with the same ratio.
    ''' </summary>
    Private mintWidthHeightRatio As Integer = 2
    ''' <summary>
    ''' Converts label sizes in inches to drawing units; a 2-inch label is 144 units wide.
    ''' </summary>
    Private mintDotsPerInch As Integer = 72
    ''' <summary>
    ''' Starts at 144, but getBarcodeFile sets it to 180 before it calls either drawing helper, so
    ''' those helpers read 180 when reached through it.
    ''' </summary>
    Private mintDotsPerInchBC As Integer = 72 * 2

    ''' <summary>
    ''' Numbers 27 label fields from 0 to 26; inteCount is defined from the last member, so it
    ''' equals the number of fields only while inteGRet stays last.
    ''' </summary>
    Public Enum enumRtlUIColumns
        inteBCItemNum = 0
        inteBCItem1st = 1
        inteBCItem2nd = 2
        inteBCItemAll = 3
        inteBCUPCNum = 4
        inteBCUPC1st = 5
        inteBCUPC2nd = 6
        inteBCUPCAll = 7
        inteMSRP = 8
        inteRetail = 9
        inteItemNum = 10
        inteItem = 11
        inteDatePrint = 12
        inteU1UM = 13
        inteU1QM = 14
        inteU2UM = 15
        inteU2QM = 16
        inteU3UM = 17
        inteU3QM = 18
        inteU4UM = 19
        inteU4QM = 20
        inteSize = 21
        inteRtlPak = 22
        inteUser1 = 23
        inteUser2 = 24
        inteUser3 = 25
        inteGRet = 26

        inteCount = inteGRet + 1
    End Enum

    ''' <summary>
    ''' Draws one label's rows from pobjLabData.dt into ppdf, using prc as the label origin. Returns
    ''' "T" when the loop finishes and "F" if anything in it throws, which also stops the remaining
    ''' rows. prc is a structure passed by value, so moving its X and Y for each row leaves the
    ''' caller's rectangle untouched, and every text box keeps the caller's width and height.
    ''' </summary>
    Public Function PrintRetailLabel(ByRef ppdf As C1.C1Pdf.C1PdfDocument,
                                     ByVal prc As RectangleF,
                                     ByVal pobjSheet As clsDOLabel,
                                     ByVal pobjLabData As clsDOLabelData,
                                     ByVal pblnReplaceExistingBC As Boolean) As String
        Dim strFilename As String
        Dim brush As SolidBrush
        Dim pen As New Pen(Color.Black, 1)
        Dim Format As New StringFormat

        Dim strCurFiletoPDF As String
        ' Row 0's Example is the item number that every derived field is built from. This read
        ' sits outside the Try, so an empty table or a missing column raises to the caller instead
        ' of returning "F".
        Dim strExample As String = pobjLabData.dt.Rows(0)("Example")
        ' Default barcode target. After each barcode row it holds the path getBarcodeFile actually
        ' saved to, and that path is reused as the target for the next barcode row.
        Dim strCurFilename As String = objSettings.strTempPath & IO.Path.DirectorySeparatorChar & strExample & ".gif"

        Try
            Dim inteStartX As Integer
            Dim inteStartY As Integer
            Dim inteWidth As Integer
            Dim inteHeight As Integer

            ' Single coordinates are rounded to whole units when stored in these Integers.
            inteStartX = prc.X
            inteStartY = prc.Y
            inteWidth = pobjSheet.sngLabWidth * mintDotsPerInch
            inteHeight = pobjSheet.sngLabHeight * mintDotsPerInch

            Dim inteCurX As Integer = 0
            Dim inteCurY As Integer = 0
            Dim inteW As Integer = 70
            Dim inteH As Integer = 35
            Dim strUPC As String = strExample
            Dim lngSneakCntr As Integer = 0

            Dim strPriceA As String = ""

            For Each objRow As DataRow In pobjLabData.dt.Rows
                ' Any BarcodeType other than "None" is treated as a barcode row; the type itself
                ' is only inspected inside getBarcodeFile.
                If objRow("BarcodeType") <> "None" Then
                    'Print Barcode File
                    strCurFilename = getBarcodeFile(strCurFilename, pobjSheet, objRow)

                    inteW = objRow("FontSize")
                    ' FontSize doubles as the barcode width. Integer rounding of the half means 70
                    ' gives 35, and 35 gives 18 because 17.5 rounds to even.
                    inteH = inteW / mintWidthHeightRatio

                    ' PosX and PosY are offsets from the label origin, so a label at 200,300 with
                    ' PosX 10 places the image at x = 210.
                    inteCurX = inteStartX + objRow("PosX")
                    inteCurY = inteStartY + objRow("PosY")

                    Dim newRec As New RectangleF(inteCurX, inteCurY, inteW, inteH)
                    ' A missing or unreadable GIF skips only this image; the other rows still
                    ' print.
                    Try
                        ' Using releases the file handle, so the next barcode row can overwrite
                        ' the same GIF path.
                        Using objBmp As New Bitmap(strCurFilename)
                            ppdf.DrawImage(objBmp, newRec)
                        End Using

                    Catch ex As Exception
                    End Try

                Else
                    ' Only the exact text "Red" gives red; any other value, including empty,
                    ' prints black.
                    Select Case objRow("FontColor")
                        Case "Red"
                            brush = New SolidBrush(Color.Red)
                        Case Else
                            brush = New SolidBrush(Color.Black)
                    End Select

                    Format.Alignment = StringAlignment.Near
                    ' NoWrap keeps each field on one line inside prc's width.
                    Format.FormatFlags = StringFormatFlags.NoWrap

                    ' An empty Example falls back to the field's name, so the field still shows
                    ' something on the label.
                    If objRow("Example").Length = 0 Then objRow("Example") = objRow("DataName")

                    ' An error while deriving the value leaves Example as it stood, and the row
                    ' still prints.
                    Try
                        ' Both halves are cut from the 8-digit form of row 0's number, not from
                        ' this row's own Example; for instance "1234" completes to "00123402".
                        If objRow("DataName") = "BC-Item#-1st" Then
                            ' The first half of the same 8-digit value, e.g. "00123402" shows
                            ' "0012".
                            CalculateCheckDigitEAN8(strExample, strUPC)
                            objRow("Example") = Mid(strUPC, 1, 4)
                        ElseIf objRow("DataName") = "BC-Item#-2nd" Then
                            CalculateCheckDigitEAN8(strExample, strUPC)
                            ' Characters 5 to 8 of the same value, e.g. "3402" for "00123402".
                            objRow("Example") = Mid(strUPC, 5, 4)
                        End If

                        ' The UPC first half is cut from the raw number without any check digit,
                        ' so "12345678901" gives "12345".
                        If objRow("DataName") = "UPC-Item#-1st" Then
                            objRow("Example") = Mid(strExample, 1, 5)
                        ElseIf objRow("DataName") = "UPC-Item#-2nd" Then
                            ' The second half takes characters 6 to 10 of the 13-digit form:
                            ' "12345678901" becomes "1234567890102" and shows "67890".
                            CalculateCheckDigitEAN13(strExample, strUPC)
                            objRow("Example") = Mid(strUPC, 6, 5)
                        End If

                        ' Pads short item numbers to six digits, e.g. "1234" to "001234"; longer
                        ' values are left unchanged.
                        If objRow("DataName") = "Item#-Zeros" Then objRow("Example") = objRow("Example").PadLeft(6, "0")

                        If objRow("DataName") = "Item#ZF" Then objRow("Example") = objRow("Example").PadLeft(6, "0")

                    Catch ex As Exception
                    End Try

                    ' Only the origin moves; the width and height from the caller still bound the
                    ' text box.
                    prc.X = inteStartX + objRow("PosX")
                    prc.Y = inteStartY + objRow("PosY")

                    ' Bold is compared as text, so only a value that converts to "True" prints
                    ' bold.
                    If objRow("Bold") = "True" Then
                        ppdf.DrawString(objRow("Example"), New Font(objRow("FontName").ToString, objRow("FontSize"), FontStyle.Bold), brush, prc, Format)
                    Else
                        ppdf.DrawString(objRow("Example"), New Font(objRow("FontName").ToString, objRow("FontSize")), brush, prc, Format)
                    End If

                End If
            Next
            ' Reached only when every row finished without an unhandled error.
            strFilename = "T"

        Catch ex As Exception
            strFilename = "F"
        End Try

        Return strFilename

    End Function

    ''' <summary>
    ''' Same drawing as the first overload, but for the dtData table with its col-prefixed columns,
    ''' and only for rows whose colPrint is "True". A failure loading a barcode GIF is not caught
    ''' per row here, so it ends the whole label with "F". pblnExcludeRtlZero and pblnRtAlignRetails
    ''' affect only the row named "Retail".
    ''' </summary>
    Public Function PrintRetailLabel(ByRef ppdf As C1.C1Pdf.C1PdfDocument,
                                     ByVal prc As RectangleF,
                                     ByVal pobjSheet As clsDOLabel,
                                     ByVal pobjLabData As clsDOLabelData,
                                     ByVal pblnReplaceExistingBC As Boolean,
                                     ByVal pblnExcludeRtlZero As Boolean,
                                     ByVal pblnRtAlignRetails As Boolean) As String
        Dim strFilename As String
        Dim brush As SolidBrush
        Dim pen As New Pen(Color.Black, 1)
        Dim Format As New StringFormat
        Dim strCurFilename As String = ""
        Dim strCurFiletoPDF As String

        ' Read before the Try, so a table without rows throws to the caller rather than returning
        ' "F".
        Dim strExample As String = pobjLabData.dtData.Rows(0)("colExample")
        strCurFilename = objSettings.strTempPath & IO.Path.DirectorySeparatorChar & strExample & ".gif"

        Try
            Dim inteStartX As Integer
            Dim inteStartY As Integer
            Dim inteWidth As Integer
            Dim inteHeight As Integer

            inteStartX = prc.X
            inteStartY = prc.Y
            inteWidth = pobjSheet.sngLabWidth * mintDotsPerInch
            inteHeight = pobjSheet.sngLabHeight * mintDotsPerInch

            Dim inteCurX As Integer = 0
            Dim inteCurY As Integer = 0
            Dim inteW As Integer = 70
            Dim inteH As Integer = 35
            Dim strUPC As String = strExample
            Dim lngSneakCntr As Integer = 0

            Dim strPriceA As String = ""

            Dim strCurFont As String

            For Each objRow As DataRow In pobjLabData.dtData.Rows
                ' Rows not marked for printing are skipped entirely; no barcode file is written
                ' for them.
                If objRow("colPrint") = "True" Then
                    If objRow("colBCType") <> "None" Then
                        'Print Barcode File
                        strCurFilename = getBarcodeFile(strCurFilename, pobjSheet, objRow)

                        inteW = objRow("colFontSize")
                        inteH = inteW / mintWidthHeightRatio

                        inteCurX = inteStartX + objRow("colPosX")
                        inteCurY = inteStartY + objRow("colPosY")

                        Dim newRec As New RectangleF(inteCurX, inteCurY, inteW, inteH)
                        ' Unlike the first overload there is no inner Try here, so an exception
                        ' goes to the outer handler and the remaining rows are not drawn.
                        Using objBmp As New Bitmap(strCurFilename)
                            ppdf.DrawImage(objBmp, newRec)
                        End Using

                    Else
                        Select Case objRow("colFontColor")
                            Case "Red"
                                brush = New SolidBrush(Color.Red)
                            Case Else
                                brush = New SolidBrush(Color.Black)
                        End Select

                        ' Resetting to Near on every text row stops the Far alignment set for the
                        ' Retail row from carrying over to later rows.
                        Format.Alignment = StringAlignment.Near
                        Format.FormatFlags = StringFormatFlags.NoWrap

                        If objRow("colExample").Length = 0 Then objRow("colExample") = objRow("colName")

                        Try
                            If objRow("colName") = "BC-Item#-1st" Then
                                CalculateCheckDigitEAN8(strExample, strUPC)
                                objRow("colExample") = Mid(strUPC, 1, 4)
                            ElseIf objRow("colName") = "BC-Item#-2nd" Then
                                CalculateCheckDigitEAN8(strExample, strUPC)
                                objRow("colExample") = Mid(strUPC, 5, 4)
                            End If

                            If objRow("colName") = "UPC-Item#-1st" Then
                                objRow("colExample") = Mid(strExample, 1, 5)
                            ElseIf objRow("colName") = "UPC-Item#-2nd" Then
                                CalculateCheckDigitEAN13(strExample, strUPC)
                                objRow("colExample") = Mid(strUPC, 6, 5)
                            End If
                            If objRow("colName") = "Item#-Zeros" Then
                                objRow("colExample") = objRow("colExample").PadLeft(6, "0")
                            End If
                            If objRow("colName") = "Retail" Then

                                ' With Far alignment the text ends at the right edge of prc, which
                                ' lies at PosX plus the caller's rectangle width from the label
                                ' origin.
                                If pblnRtAlignRetails Then Format.Alignment = StringAlignment.Far

                                ' Values below 1 lose their leading zero, so "0.99" becomes ".99".
                                ' A second pass leaves ".99" as it is, since no "0." remains. Val
                                ' of non-numeric text is 0, so such text also enters this branch.
                                If pblnExcludeRtlZero AndAlso Val(objRow("colExample")) < 1 Then
                                    objRow("colExample") = objRow("colExample").Replace("0.", ".")
                                End If
                            End If

                        Catch ex As Exception
                        End Try

                        prc.X = inteStartX + objRow("colPosX")
                        prc.Y = inteStartY + objRow("colPosY")

                        strCurFont = CStr(objRow("colFont"))

                        If objRow("colBold") = "True" Then
                            ppdf.DrawString(objRow("colExample"), New Font(strCurFont, objRow("colFontSize"), FontStyle.Bold), brush, prc, Format)
                        Else
                            ppdf.DrawString(objRow("colExample"), New Font(strCurFont, objRow("colFontSize")), brush, prc, Format)
                        End If

                    End If

                End If

            Next
            strFilename = "T"

        Catch ex As Exception
            strFilename = "F"
        End Try

        Return strFilename

    End Function

    ''' <summary>
    ''' Draws the whole label into an in-memory bitmap at 72 units per inch, with the origin at 0,0,
    ''' and saves it as a GIF named "I" plus row 0's Example in the temp folder. Returns that path
    ''' whether or not drawing and saving succeeded. Text rows here never use bold, and the UPC
    ''' halves are keyed on BC-UPC#-1st and BC-UPC#-2nd.
    ''' </summary>
    Function PrintRetailLabelExample(ByVal pobjSheet As clsDOLabel,
                            ByVal pobjLabData As clsDOLabelData,
                            ByVal pblnReplaceExistingBC As Boolean) As String
        ' Outside the Try, so an empty table throws to the caller.
        Dim strExample As String = pobjLabData.dt.Rows(0)("Example")
        Dim strRevFilename As String = "I" & strExample
        Dim strRevCurFilename As String = objSettings.strTempPath & IO.Path.DirectorySeparatorChar & strRevFilename & ".gif"
        Dim strCurFilename As String = objSettings.strTempPath & IO.Path.DirectorySeparatorChar & strExample & ".gif"
        Dim strCurFiletoPDF As String

        Try
            Dim inteStartX As Integer = 0
            Dim inteStartY As Integer = 0
            Dim inteWidth As Integer = pobjSheet.sngLabWidth * mintDotsPerInch
            Dim inteHeight As Integer = pobjSheet.sngLabHeight * mintDotsPerInch

            ' A sheet with zero height gets an 11-inch canvas of 792 units, so the Bitmap is never
            ' created with zero height.
            If inteHeight = 0 Then
                inteHeight = 11 * mintDotsPerInch
            End If

            Dim objBmp As New Bitmap(inteWidth, inteHeight)

            Dim graph As Graphics = Graphics.FromImage(objBmp)
            ' A new Bitmap starts with transparent pixels; the white fill gives the saved GIF a
            ' white background.
            graph.FillRectangle( _
                New SolidBrush(Color.White), _
                inteStartX, inteStartY, inteWidth, inteHeight)

            Dim pen As New Pen(Color.Black, 1)
            Dim brush As SolidBrush
            Dim Format As New StringFormat

            Dim inteCurX As Integer
            Dim inteCurY As Integer

            Dim inteW As Integer = 50
            Dim inteH As Integer = 25

            Dim strUPC As String = strExample


            For Each objRow As DataRow In pobjLabData.dt.Rows
                If objRow("BarcodeType") <> "None" Then
                    'Print Barcode File
                    strCurFilename = objSettings.strTempPath & IO.Path.DirectorySeparatorChar & objRow("BarcodeType") & strExample & ".gif"
                    strCurFilename = getBarcodeFile(strCurFilename, pobjSheet, objRow)

                    inteW = objRow("FontSize")
                    inteH = inteW / mintWidthHeightRatio

                    ' Val treats non-numeric positions as 0 instead of failing.
                    inteCurX = Val(objRow("PosX"))
                    inteCurY = Val(objRow("PosY"))

                    ' The barcode bitmap is scaled to FontSize by FontSize/2 at the row's position
                    ' on the canvas.
                    Using objBCBmp As New Bitmap(strCurFilename)
                        graph.DrawImage(objBCBmp, inteCurX, inteCurY, inteW, inteH)
                    End Using
                Else
                    Select Case objRow("FontColor")
                        Case "Red"
                            brush = New SolidBrush(Color.Red)
                        Case Else
                            brush = New SolidBrush(Color.Black)
                    End Select

                    Format.Alignment = StringAlignment.Near
                    Format.FormatFlags = StringFormatFlags.NoWrap

                    If objRow("Example").Length = 0 Then objRow("Example") = objRow("DataName").ToString

                    If objRow("DataName") = "BC-Item#-1st" Then
                        CalculateCheckDigitEAN8(strExample, strUPC)
                        objRow("Example") = Mid(strUPC, 1, 4)
                    ElseIf objRow("DataName") = "BC-Item#-2nd" Then
                        CalculateCheckDigitEAN8(strExample, strUPC)
                        objRow("Example") = Mid(strUPC, 5, 4)
                    End If

                    If objRow("DataName").ToString = "BC-UPC#-1st" Then
                        objRow("Example") = Mid(strExample, 1, 5)
                    ElseIf objRow("DataName") = "BC-UPC#-2nd" Then
                        CalculateCheckDigitEAN13(strExample, strUPC)
                        objRow("Example") = Mid(strUPC, 6, 5)
                    End If

                    ' Only Item#ZF is zero-padded here.
                    If objRow("DataName") = "Item#ZF" Then objRow("Example") = objRow("Example").PadLeft(6, "0")

                    ' The position is used as given, with no origin added, because the preview
                    ' label starts at 0,0. Text rows have no Try, so an exception here skips the
                    ' save through the outer handler.
                    graph.DrawString(objRow("Example"), New Font(objRow("FontName").ToString, objRow("FontSize")), brush, objRow("PosX"), objRow("PosY"), Format)


                End If
            Next

            ' Time of day without separators, e.g. "14:03:27.1234567" becomes "1403271234567"; it
            ' is used only to build an alternative file name.
            Dim strTime As String = Now.TimeOfDay.ToString
            strTime = strTime.Replace(".", "")
            strTime = strTime.Replace(":", "")

            Try
                ' If this save throws, the time is inserted before ".gif" and the image is saved
                ' under that name; a second failure goes to the outer handler.
                objBmp.Save(strRevCurFilename, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                strRevCurFilename = strRevCurFilename.Replace(".gif", strTime & ".gif")
                objBmp.Save(strRevCurFilename, System.Drawing.Imaging.ImageFormat.Gif)
            End Try

            graph.Dispose()
            objBmp.Dispose()

            PrintRetailLabelExample = strRevCurFilename

        Catch ex As Exception
            PrintRetailLabelExample = strRevCurFilename
        End Try

    End Function

    ''' <summary>
    ''' Renders one barcode row into a white bitmap and saves it as a GIF at pstrFilename, or at a
    ''' time-stamped variant when that save throws, and returns the path used. EAN13 and UPCA rows
    ''' draw nothing and produce a blank image. Every other type except EAN8 is drawn as MSI. On an
    ''' error, the path as it stands at that moment is returned, whether or not a file was written.
    ''' </summary>
    Function getBarcodeFile(ByVal pstrFilename As String, ByVal pobjSheet As clsDOLabel, ByVal pobj As DataRow) As String
        Try
            ' Overwrites the shared field on every call, before the drawing helpers below read it.
            mintDotsPerInchBC = 180

            Dim inteStartX As Integer = 0
            Dim inteStartY As Integer = 0
            Dim inteWidth As Integer
            Dim inteHeight As Integer

            ' The bitmap is half the label width at 180 per inch and half as tall as wide. A
            ' 2-inch label gives 180 x 90 pixels; a 2.625-inch label gives 236.25, stored as 236,
            ' and a height of 118.
            inteWidth = pobjSheet.sngLabWidth / 2 * mintDotsPerInchBC
            inteHeight = inteWidth / mintWidthHeightRatio

            Dim objBmp As New Bitmap(inteWidth, inteHeight)

            Dim graph As Graphics = Graphics.FromImage(objBmp)
            graph.FillRectangle( _
                New SolidBrush(Color.White), _
                inteStartX, inteStartY, inteWidth, inteHeight)

            Dim pen As New Pen(Color.Black, 1)

            ' The helpers draw from x = 0; anything past the bitmap edge is clipped, so a 1-inch
            ' label's 90-pixel bitmap cuts off an EAN8 figure that runs to 131.5.
            If pobj("BarcodeType") = "EAN8" Then
                CreateEAN8barcode(pobjSheet, pobj, graph)

            ElseIf pobj("BarcodeType") = "EAN13" OrElse pobj("BarcodeType") = "UPCA" Then
            Else
                CreateMSIbarcode(pobjSheet, pobj, graph)

            End If


            Dim strTime As String = Now.TimeOfDay.ToString
            strTime = strTime.Replace(".", "")
            strTime = strTime.Replace(":", "")

            Try
                objBmp.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                pstrFilename = pstrFilename.Replace(".gif", strTime & ".gif")
                objBmp.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            End Try

            graph.Dispose()
            objBmp.Dispose()

            Return pstrFilename

        Catch ex As Exception
            Return pstrFilename

        End Try
    End Function

    Sub CreateEAN8barcode(ByVal pobjSheet As clsDOLabel, ByRef pobj As DataRow, ByRef g As Graphics)
        'EAN8 codes are 8 numbers: XXXXXXXX
        'The first number is always 0, because of this and that the i frst digit is always 0 in the chars String
        'in stead of the number itself the defined char positions in the  String are used. A = 0, B= 1 etc.

        Dim inteItemNumber As Integer
        Dim pen As Pen

        Dim inteX As Integer
        Dim inteY As Integer
        Dim inteX1 As Integer
        Dim inteY1 As Integer
        Dim inteWidth As Integer
        Dim inteHeight As Integer
        Dim inteX2 As Integer
        Dim inteY2 As Integer
        Dim inteLineHeightShorter As Integer

        Dim sngFactor As Single
        Dim fltFac1 As Single
        Dim fltFac2 As Single
        Dim fltFac3 As Single

        Dim fltX1 As Single

        'EAN13 definitions
        Dim chars As String = "0123456789"
        ' Seven characters per digit, in the order of chars. A digit's pattern starts at (its
        ' position in chars - 1) x 7 + 1, so "3" starts at character 22.
        Dim strChars2 As String = "0001101001100100100110111101010001101100010101111011101101101110001011"

        Dim i As Integer
        Dim code, code2 As String
        Dim snippet As String

        code = pobj("Example")

        i = 0
        ' A non-digit stops the routine with a message box before anything is drawn, and
        ' getBarcodeFile then saves a blank image. An empty string passes this loop and is
        ' completed to "00000000".
        For i = 1 To code.Length
            If InStr(1, chars, Mid(code, i, 1)) = 0 Then
                MsgBox("Invalid input")
                Exit Sub
            End If
        Next

        code2 = code
        ' Short numbers are padded and completed, e.g. "1234" becomes "00123402". Values of eight
        ' or more digits are used as given, and only their first eight are drawn.
        CalculateCheckDigitEAN8(code, code2)
        ' The DataRow is shared with the caller, so after rendering its Example holds the 8-digit
        ' value.
        pobj("Example") = code2

        pen = New Pen(Color.Black, 2)

        inteX = 0
        inteY = 0
        inteWidth = pobjSheet.sngLabWidth * mintDotsPerInchBC
        inteHeight = inteWidth / mintWidthHeightRatio
        inteX2 = inteX + inteWidth
        inteY2 = inteY + inteHeight
        ' Data bars stop 10 units short of the guard lines, so the guards extend below them.
        inteLineHeightShorter = 10

        fltFac2 = 2
        fltFac3 = fltFac2 * 2

        fltX1 = inteX
        ' Replaces the bitmap-derived height: bars are FontSize/2 tall, e.g. 35 for FontSize 70.
        inteHeight = Val(pobj("FontSize")) / 2

        Dim strcrt As String = ""

        ' Drawing errors are swallowed, so the caller still saves a partly drawn barcode.
        Try
            fltFac2 = 2
            ' Guard lines sit 3.5 apart and each digit module is 2 wide; these fixed spacings, not
            ' the label size, set the barcode's width.
            fltFac3 = 3.5!

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            For inteItemNumber = 1 To 4
                'snippet = defines which part of the String is important
                snippet = Mid(strChars2, (InStr(1, chars, Mid(code2, inteItemNumber, 1), CompareMethod.Binary) - 1) * 7 + 1, 7)

                Dim count As Short
                For count = 1 To 7
                    'runs downwards, to check which bit read in string is equal to zero.
                    If Mid(snippet, CInt(count), 1) = "1" Then
                        strcrt = strcrt & "," & fltX1
                        g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight - inteLineHeightShorter)
                    End If
                    'raises x by 2 in order to go to the next vertical line.
                    fltX1 = fltX1 + fltFac2
                    'proceeds to next position in the snippet
                Next
            Next

            ' One extra module of space before the middle guards: the left digits end at x = 63,
            ' so the middle lines fall at 65 and 68.5 and the right half starts at 72.
            fltX1 = fltX1 + fltFac2
            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            ' Right-half digits draw a line for each "0", the inverse of the left half, and cover
            ' x = 72 to 128.
            For inteItemNumber = 5 To 8
                snippet = Mid(strChars2, (InStr(1, chars, Mid(code2, inteItemNumber, 1), CompareMethod.Binary) - 1) * 7 + 1, 7)

                Dim count As Short
                For count = 1 To 7
                    'runs downwards, to check which bit read in string is equal to zero.

                    If Mid(snippet, CInt(count), 1) = "0" Then
                        strcrt = strcrt & "," & fltX1
                        g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight - inteLineHeightShorter)
                    End If
                    'raises x by 2 in order to go to the next vertical line.
                    fltX1 = fltX1 + fltFac2
                    'proceeds to next position in the snippet
                Next

            Next

            ' Closing guard lines fall at 128 and 131.5, the widest point of the figure.
            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            pen.Width = 1

        Catch ex As Exception


        End Try


    End Sub

    ''' <summary>
    ''' Reads the col-prefixed columns and draws directly onto g at the row's colPosX and colPosY,
    ''' with bars the full colFontSize tall. It computes the check digit itself, and unlike
    ''' CalculateCheckDigitEAN8 it does not pad numbers shorter than six digits. Validation and the
    ''' write-back of colExample happen even when colPrint is not "True"; only the drawing is
    ''' skipped.
    ''' </summary>
    Sub BarCodeEAN8(ByVal pobjSheet As clsDOLabel, ByRef pobj As DataRow, ByRef g As Graphics)
        'EAN8 codes are 8 numbers: XXXXXXXX
        'The first number is always 0, because of this and that the i frst digit is always 0 in the chars String
        'in stead of the number itself the defined char positions in the  String are used. A = 0, B= 1 etc.
        Dim inteItemNumber, inteCheckNum As Integer
        Dim pen As Pen

        Dim inteX, inteY, inteX1, inteY1 As Integer
        Dim inteWidth As Integer
        Dim inteHeight As Integer
        Dim inteX2 As Integer
        Dim inteY2 As Integer
        Dim inteLineHeightShorter As Integer

        Dim sngFactor As Single
        Dim fltFac1 As Single
        Dim fltFac2 As Single
        Dim fltFac3 As Single

        Dim fltX1 As Single

        'EAN13 definitions
        Dim chars As String = "0123456789"
        Dim strChars2 As String = "0001101001100100100110111101010001101100010101111011101101101110001011"

        Dim i As Integer
        Dim code, code2 As String
        Dim snippet As String

        code = pobj("colExample")

        For i = 1 To code.Length
            If InStr(1, chars, Mid(code, i, 1)) = 0 Then
                MsgBox("Invalid input")
                Exit Sub
            End If
        Next

        ' A 6-digit number becomes 7 digits here so the check step applies, e.g. "123456" becomes
        ' "1234560".
        If code.Length = 6 Then
            code = code & "0"
        End If

        If code.Length = 7 Then
            For i = 1 To code.Length Step 2
                'for the odds multiply with 3
                inteCheckNum = inteCheckNum + Val(Mid(code, i, 1)) * 3
            Next

            For i = 2 To code.Length Step 2
                inteCheckNum = inteCheckNum + Val(Mid(code, i, 1))
            Next

            ' Odd positions weigh 3 and even positions 1: for "1234560", (1+3+5+0) x 3 + (2+4+6) =
            ' 39, so 39 Mod 10 = 9 and the check digit is 1, giving "12345601". A remainder of 0
            ' keeps the digit at 0.
            inteCheckNum = inteCheckNum Mod 10
            If inteCheckNum > 0 Then
                inteCheckNum = 10 - inteCheckNum
            End If
            code = code & inteCheckNum.ToString
        End If
        pobj("colExample") = code

        pen = New Pen(Color.Black, 2)

        inteX = pobj("colPosX")
        inteY = pobj("colPosY")
        inteWidth = pobjSheet.sngLabWidth * 150 / 2
        inteHeight = pobjSheet.sngLabHeight * 150 / 2
        inteX2 = inteX + inteWidth
        inteY2 = inteY + inteHeight
        inteLineHeightShorter = 10

        fltFac2 = 2
        fltFac3 = fltFac2 * 2

        fltX1 = inteX

        ' Bars here are colFontSize tall, twice the height CreateEAN8barcode uses for the same
        ' size value.
        inteHeight = pobj("colFontSize")
        Dim strcrt As String = ""

        If pobj("colPrint") = "True" Then
            fltFac2 = 2
            fltFac3 = 3.5!

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            For inteItemNumber = 1 To 4
                'snippet = defines which part of the String is important
                snippet = Mid(strChars2, (InStr(1, chars, Mid(code, inteItemNumber, 1), CompareMethod.Binary) - 1) * 7 + 1, 7)

                Dim count As Short
                For count = 1 To 7
                    'runs downwards, to check which bit read in string is equal to zero.
                    If Mid(snippet, CInt(count), 1) = "1" Then
                        strcrt = strcrt & "," & fltX1
                        g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight - inteLineHeightShorter)
                    End If
                    'raises x by 2 in order to go to the next vertical line.
                    fltX1 = fltX1 + fltFac2
                    'proceeds to next position in the snippet
                Next
            Next

            fltX1 = fltX1 + fltFac2
            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            For inteItemNumber = 5 To 8
                snippet = Mid(strChars2, (InStr(1, chars, Mid(code, inteItemNumber, 1), CompareMethod.Binary) - 1) * 7 + 1, 7)

                Dim count As Short
                For count = 1 To 7
                    'runs downwards, to check which bit read in string is equal to zero.

                    If Mid(snippet, CInt(count), 1) = "0" Then
                        strcrt = strcrt & "," & fltX1
                        g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight - inteLineHeightShorter)
                    End If
                    'raises x by 2 in order to go to the next vertical line.
                    fltX1 = fltX1 + fltFac2
                    'proceeds to next position in the snippet
                Next

            Next

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            strcrt = strcrt & "," & fltX1
            g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
            fltX1 += fltFac3

            pen.Width = 1
        End If

    End Sub

    ''' <summary>
    ''' Produces an 8-digit value in pstr8Dnum. Inputs shorter than 6 are left-padded with zeros to
    ''' 6, a 6-digit input gets "0" appended, and a 7-digit input then gets a check digit. Inputs of
    ''' 8 or more characters come back unchanged. pstrNum is ByVal, so the caller's string is not
    ''' altered; a Nothing input makes pstr8Dnum Nothing through the Catch.
    ''' </summary>
    Sub CalculateCheckDigitEAN8(ByVal pstrNum As String, ByRef pstr8Dnum As String)
        Dim inteCheckNum As Integer
        Dim i As Integer

        Try
            If pstrNum.Length = 6 Then
                pstrNum = pstrNum & "0"
            ElseIf pstrNum.Length < 6 Then
                pstrNum = pstrNum.PadLeft(6, "0")
                pstrNum = pstrNum & "0"
            End If

            If pstrNum.Length = 7 Then
                For i = 1 To pstrNum.Length Step 2
                    'for the odds multiply with 3

                    inteCheckNum = inteCheckNum + Val(Mid(pstrNum, i, 1)) * 3
                Next

                For i = 2 To pstrNum.Length Step 2
                    inteCheckNum = inteCheckNum + Val(Mid(pstrNum, i, 1))
                Next

                ' For "0012340", odd positions give (0+1+3+0) x 3 = 12 and even positions 0+2+4 =
                ' 6, a total of 18. 18 Mod 10 = 8 and 10 - 8 = 2, giving "00123402".
                inteCheckNum = inteCheckNum Mod 10
                If inteCheckNum > 0 Then
                    inteCheckNum = 10 - inteCheckNum
                End If
                pstrNum = pstrNum & inteCheckNum.ToString
            End If

            pstr8Dnum = pstrNum

        Catch ex As Exception
            pstr8Dnum = pstrNum
        End Try

    End Sub

    ''' <summary>
    ''' Same scheme for 13 digits: an 11-digit input gets "0" appended, and a 12-digit input gets a
    ''' check digit with odd positions weighted 3. Any other length, including 10 or 13, comes back
    ''' unchanged.
    ''' </summary>
    Sub CalculateCheckDigitEAN13(ByVal pstrNum As String, ByRef pstr13Dnum As String)
        Dim inteCheckNum As Integer
        Dim i As Integer

        Try

            If pstrNum.Length = 11 Then
                pstrNum = pstrNum & "0"
            End If

            If pstrNum.Length = 12 Then
                For i = 1 To pstrNum.Length Step 2
                    'for the odds multiply with 3

                    inteCheckNum = inteCheckNum + Val(Mid(pstrNum, i, 1)) * 3
                Next

                For i = 2 To pstrNum.Length Step 2
                    inteCheckNum = inteCheckNum + Val(Mid(pstrNum, i, 1))
                Next

                ' For "123456789010", the odd positions sum to 1+3+5+7+9+1 = 26, times 3 = 78; the
                ' even positions give 2+4+6+8+0+0 = 20. 98 Mod 10 = 8, so the check digit is 2 and
                ' the result is "1234567890102".
                inteCheckNum = inteCheckNum Mod 10
                If inteCheckNum > 0 Then
                    inteCheckNum = 10 - inteCheckNum
                End If
                pstrNum = pstrNum & inteCheckNum.ToString
            End If

            pstr13Dnum = pstrNum

        Catch ex As Exception
            pstr13Dnum = pstrNum
        End Try

    End Sub

    ''' <summary>
    ''' Builds a string of "1" and "0" modules and draws a line for each "1", starting at x = 0,
    ''' with bars FontSize/2 tall. The code is Example plus a mod-10 check digit, framed by
    ''' strChars1 at the start and strChars2 at the end, with twelve modules per digit. The width is
    ''' therefore 3 + 12 x digits + 4, so "1234" becomes "12344" and is 67 units wide. The row's
    ''' Example is not rewritten here.
    ''' </summary>
    Sub CreateMSIbarcode(ByVal pobjSheet As clsDOLabel, ByRef pobj As DataRow, ByRef g As Graphics)

        Dim inteItemNumber As Integer
        Dim pen As Pen

        Dim inteX As Integer
        Dim inteY As Integer
        Dim inteX1 As Integer
        Dim inteY1 As Integer
        Dim inteWidth As Integer
        Dim inteHeight As Integer
        Dim inteX2 As Integer
        Dim inteY2 As Integer
        Dim inteLineWidth As Integer

        Dim fltX1 As Single

        'MSI definitions
        Dim MSIchars As String = "0123456789"
        Dim strChars1 As String = "110"
        Dim strChars2 As String = "1001"
        Dim strChars3 As String = "0000,0001,0010,0011,0100,0101,0110,0111,1000,1001"
        ' Ten 12-character patterns indexed by digit value; astrCharsMSI2("3") picks the fourth
        ' entry through implicit conversion of the string to an index.
        Dim strChars4 As String = "100100100100,100100100110,100100110100,100100110110,100110100100,100110100110,100110110100,100110110110,110100100100,110100100110"

        Dim astrCharsMSI1() As String = strChars3.Split(",")
        Dim astrCharsMSI2() As String = strChars4.Split(",")
        Dim i As Integer
        Dim code, code2 As String
        Dim snippet As String

        code = pobj("Example")
        i = 0

        code2 = ""

        ' The check digit is appended before validation, so a non-digit input still reaches the
        ' loop below, which rejects it.
        code = code & CalculateMod10CheckDigit(code)

        code2 = strChars1

        For i = 1 To code.Length
            ' for every digit, lookup the binary pattern
            snippet = code.Substring(i - 1, 1)
            ' A non-digit shows a message and exits before any line is drawn, so getBarcodeFile
            ' saves a blank image.
            If InStr(1, MSIchars, code.Substring(i - 1, 1)) = 0 Then
                MsgBox("Invalid input")
                Exit Sub
            End If
            code2 = code2 & astrCharsMSI2(code.Substring(i - 1, 1))
        Next

        code2 = code2 & strChars2

        inteLineWidth = 2

        inteLineWidth = 1
        ' Line width and module step are both 1, so consecutive "1" modules touch and form wider
        ' bars.
        pen = New Pen(Color.Black, inteLineWidth)

        inteX = 0
        inteY = 0
        inteWidth = pobjSheet.sngLabWidth * mintDotsPerInchBC
        inteHeight = inteWidth / mintWidthHeightRatio
        inteX2 = inteX + inteWidth
        inteY2 = inteY + inteHeight

        fltX1 = inteX
        ' Bars are FontSize/2 tall, as in the EAN8 routine.
        inteHeight = Val(pobj("FontSize")) / 2

        Dim strFinal As String = ""

        Try
            Dim strDigit As String = ""

            ' for every digit above, print the bar code character
            For i = 1 To code2.Length
                strDigit = code2.Substring(i - 1, 1)
                If strDigit = "1" Then
                    g.DrawLine(pen, fltX1, inteY, fltX1, inteY + inteHeight)
                End If
                ' x advances on every module, "0" or "1", so each zero leaves a gap the width of
                ' one module.
                fltX1 = fltX1 + inteLineWidth
            Next


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Computes a check digit from the right: the rightmost digit and every second digit leftwards
    ''' are doubled and reduced to one digit, and the others are added as they are. The sum times 9,
    ''' Mod 10, is the amount needed to reach the next multiple of 10. For "1234", 8 + 3 + 4 + 1 =
    ''' 16, and 16 x 9 = 144, so the result is "4". An empty string gives "0"; an exception, such as
    ''' a Nothing input, gives an empty string.
    ''' </summary>
    Function CalculateMod10CheckDigit(ByVal pstrNum As String) As String
        Dim i, n As Integer
        Dim intDigit As Integer = 0
        Dim intCheckDigit As Integer = 0
        Dim intSum As Integer = 0
        Dim intFactor As Integer = 0
        Dim strNum As String = ""
        Dim blnOddDigit As Boolean

        blnOddDigit = True
        Try
            ' starting from the right and working back
            For n = pstrNum.Length To 1 Step -1

                ' isolate the current digit
                intDigit = Val(pstrNum.Substring(n - 1, 1))

                ' is the factor 1 or 2?
                If blnOddDigit Then
                    ' A doubled 7 is 14, which ReduceDigit turns into 5.
                    intDigit *= 2

                    ' if we multiplied by 2 and the answer is two digits,
                    '   reduce the value to a single digit be adding the digits
                    If intDigit > 9 Then
                        intDigit = ReduceDigit(intDigit)
                    End If

                    blnOddDigit = False
                Else
                    blnOddDigit = True
                End If

                ' sum the digits
                intSum += intDigit
            Next

            ' multiply the sum by 9 and then calculate mod 10
            intSum = intSum * 9
            ' The remainder is already one digit, so taking its last character below returns it
            ' unchanged.
            intSum = intSum Mod 10      ' take the units' digit
            strNum = intSum.ToString

            intCheckDigit = strNum.Substring(strNum.Length - 1, 1)

            Return intCheckDigit

        Catch ex As Exception
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Adds the decimal digits of its argument, so 14 gives 5 and 18 gives 9. The mod-10 routine
    ''' calls it only for doubled digits from 10 to 18, so there the result is 1 to 9.
    ''' </summary>
    Function ReduceDigit(ByVal pintDigit As Integer) As Integer
        Dim strNum As String
        Dim intDigit As Integer
        Dim intResults As Integer

        Try
            strNum = ""
            intDigit = 0
            intResults = 0

            strNum = pintDigit.ToString

            For i As Integer = 1 To strNum.Length
                intDigit = Val(strNum.Substring(i - 1, 1))
                intResults += intDigit
            Next

            Return intResults

        Catch ex As Exception
            Return 0

        End Try


    End Function

End Class
