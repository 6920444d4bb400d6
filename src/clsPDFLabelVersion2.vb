' Renders a retail shelf label as a GIF image. ShowRetailLabel walks a table of layout rows (field
' name, position, size, font, colour, alignment) for one retail item row, and in each row's
' rectangle on a bitmap sized from the label sheet it draws either a barcode or a text value. Each
' barcode is first drawn onto its own bitmap by a Create…BarcodeFile method, which calls the
' matching Draw… routine, saves the result as a GIF in the retail labels folder and returns the
' path; the label then loads that file and scales it into place. The Convert… functions and check
' digit helpers turn item numbers and stored UPCs into the fixed-length digit strings the drawing
' routines require. The Determine… functions pick the UPC, UM or QM column for a unit number.
' Failures are not thrown: methods record the message in strError and return a fallback string,
' path or False, and a save that fails is retried under a time-stamped name, so callers must use
' the returned path.
Imports C1.C1Pdf
Imports System.IO

Public Class clsPDFLabelVersion2


    ' Properties with private variables
    Private mstrDialog As String = "PDFLabelVersion"
    ''' <summary>
    ''' Holds the last failure message. Nearly every method here catches its own exceptions, writes
    ''' the message here and returns a fallback value instead of throwing. These methods only ever
    ''' assign it and never clear it, so a caller that wants to know whether one call failed should
    ''' reset strError before the call and check it afterwards.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""

    ' Properties with public variables
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property


    ''' <summary>
    ''' Creates the clsPDFLabel2 instance kept in mobjSheet. A failure while doing so is recorded in
    ''' strError rather than thrown, so a constructed object may still carry an error message.
    ''' </summary>
    Public Sub New()
        Try
            If mobjSheet Is Nothing Then
                mobjSheet = New clsPDFLabel2
            End If
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub


#Region "Properties"
    Private mintSheetID As Int32 = 0
    Public Property intSheetID() As Int32
        Get
            Return mintSheetID
        End Get
        Set(ByVal Value As Int32)
            mintSheetID = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by the constructor. The field is declared after the constructor, but that makes no
    ''' difference to when it is initialised.
    ''' </summary>
    Private mobjSheet As clsPDFLabel2
    Private mintVersionID As Int32 = 0
    Public Property intVersionID() As Int32
        Get
            intVersionID = mintVersionID
        End Get
        Set(ByVal Value As Int32)
            mintVersionID = Value
        End Set
    End Property

    Private mstrName As String = ""
    Public Property strName() As String
        Get
            strName = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Private mstrType As String = ""
    Public Property strType() As String
        Get
            strType = mstrType
        End Get
        Set(ByVal Value As String)
            mstrType = Value
        End Set
    End Property


    ''' <summary>
    ''' Private auto-properties act as the backing store for the two public exclusion flags below;
    ''' both start False, so prices and the logo are drawn unless a caller opts out.
    ''' </summary>
    Private Property mblnExcludeRetail() As Boolean = False
    Private Property mblnExcludeLogo() As Boolean = False
    ''' <summary>
    ''' When True, ShowRetailLabel leaves the "Retail Price", "U2Price" and "Retail Price-X0" fields
    ''' empty, so no text is drawn in their rectangles.
    ''' </summary>
    Public Property blnExcludeRetail() As Boolean
        Get
            blnExcludeRetail = mblnExcludeRetail
        End Get
        Set(ByVal Value As Boolean)
            mblnExcludeRetail = Value
        End Set
    End Property
    ''' <summary>
    ''' When True, ShowRetailLabel skips only the layout field "Graphic:logo.png" (compared without
    ''' regard to case); other graphic fields are still drawn.
    ''' </summary>
    Public Property blnExcludeLogo() As Boolean
        Get
            blnExcludeLogo = mblnExcludeLogo
        End Get
        Set(ByVal Value As Boolean)
            mblnExcludeLogo = Value
        End Set
    End Property

    Private Property mintUPCUnitIndex() As Integer = 0
    ''' <summary>
    ''' Unit number (1 to 4) used by the "UPC#-SSU-UPCA" and "UPC#-SSU-AllTwelve" fields. Zero, or a
    ''' unit whose UPC comes back empty, makes those fields fall back to the unit named by the row's
    ''' StdSell value.
    ''' </summary>
    Public Property intUPCUnitIndex() As Integer
        Get
            intUPCUnitIndex = mintUPCUnitIndex
        End Get
        Set(ByVal Value As Integer)
            mintUPCUnitIndex = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Builds one label image and returns the path of the saved GIF. pobjSheet supplies the label
    ''' size in pixels, pdtVerData holds one layout row per printed element, and pdrRetailData is
    ''' the item being labelled. Rows are drawn in table order, so later rows paint over earlier
    ''' ones where rectangles overlap. Any exception not caught inside a case ends the loop early;
    ''' the method then returns the temp path with strError set, and the image may not have been
    ''' saved for this call.
    ''' </summary>
    Public Function ShowRetailLabel(ByVal pobjSheet As clsPDFLabelSheet2, _
                                    ByVal pdtVerData As DataTable, _
                                    ByVal pdrRetailData As DataRow) As String

        ' Every call writes to this same fixed file name, so each new label overwrites the
        ' previous one unless that save fails and the time-stamped fallback name is used.
        Dim strTempGraphic As String = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "RSLVersion.gif"
        Try
            Dim objBrush As SolidBrush
            Dim objBackground As Bitmap
            Dim objGraphic As Graphics
            Dim objPen As Pen
            Dim objFont As Font
            Dim intBarcodeHeight, intBarcodeWidth As Integer


            Dim intBCWidthBC As Integer = 0
            Dim intBCHeightBC As Integer = 0



            ' The sheet gives the label size as pixel values; CInt rounds them to whole pixels for
            ' the bitmap size, e.g. 287.6 becomes 288.
            Dim sngLabWidth As Integer = CInt(pobjSheet.sngLabWidthPixels)
            Dim sngLabHeight As Integer = CInt(pobjSheet.sngLabHeightPixels)
            objBackground = New Bitmap(sngLabWidth, sngLabHeight)
            objGraphic = Graphics.FromImage(objBackground)

            ' --> Fill an area of my graphic with the color
            '     white.
            objGraphic.FillRectangle(New SolidBrush(Color.White), intBCWidthBC, intBCHeightBC, sngLabWidth, sngLabHeight)

            ' --> Allow me to draw on the graphic with a black
            '     pencil of width 1.
            objPen = New Pen(Color.Black, 1)

            ' One StringFormat is shared by all text rows. Its alignment is reset for every text
            ' row, so no row inherits another row's setting.
            Dim objFormat As New StringFormat()
            Dim strFontStyle As String = "Arial"
            Dim sngFontSize As Single = 10
            Dim strBCFile As String = ""
            Dim strBarCodeVal As String
            Dim intWidth As Integer = 50

            Dim intHeight As Integer = 25
            Dim intNumbers As Integer
            Dim strString, strBC, strText, strVal As String


            Dim intIndex As Integer
            Dim rowData As DataRow


            ' The item number feeds every Item# barcode and text field. A null ItemNum makes CStr
            ' raise here, which stops the whole label through the outer Catch.
            strBC = CStr(pdrRetailData("ItemNum"))
            strBarCodeVal = ""
            strText = ""

            intNumbers = pdtVerData.Rows.Count
            strVal = ""
            ' Each layout row must carry Field, XPos, YPos, Width and Height; text rows also need
            ' FontColor, Align, Font and FontSize.
            For intIndex = 0 To intNumbers - 1
                rowData = pdtVerData.Rows(intIndex)

                Select Case rowData("Field")
                    Case "Item#-CDREAN8"
                        ' strBarCodeVal outlives this row. The Item#-FirstFour, LastFour and
                        ' AllEight text fields reuse it instead of recomputing it, so whichever of
                        ' the CDREAN8 or MSI rows ran last decides the digits those text fields
                        ' show.
                        strBarCodeVal = ConvertToCDREAN8Barcode(strBC)
                        strBCFile = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "xCDREAN8-" & strBarCodeVal & ".gif"
                        intBarcodeWidth = rowData("Width")
                        intBarcodeHeight = rowData("Height")

                        ' The barcode file is named after its value, so labels with the same item
                        ' share one file. The returned name may carry a time suffix if the plain
                        ' name could not be written, which is why the returned path is the one
                        ' loaded.
                        strBCFile = CreateEAN8BarcodeFile(strBCFile, strBarCodeVal, intBarcodeWidth, intBarcodeHeight)
                        ' Disposing the Bitmap at the end of the Using block releases the file it
                        ' was loaded from, so the next label can overwrite that file. DrawImage
                        ' scales the barcode image to the row's Width and Height.
                        Using objBmp As New Bitmap(strBCFile)
                            objGraphic.DrawImage(objBmp, rowData("XPos"), rowData("YPos"), rowData("Width"), rowData("Height"))
                        End Using

                    Case "Item#-3OF9"
                        ' Code 3 of 9 uses the raw item number, with no conversion and no check
                        ' digit; Draw3OF9barcode adds the asterisks around it.
                        strBCFile = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "x3OF9-" & strBC & ".gif"
                        intBarcodeWidth = rowData("Width")
                        intBarcodeHeight = rowData("Height")

                        strBCFile = Create3OF9BarcodeFile(strBCFile, strBC, intBarcodeWidth, intBarcodeHeight)
                        Using objBmp As New Bitmap(strBCFile)
                            objGraphic.DrawImage(objBmp, rowData("XPos"), rowData("YPos"), rowData("Width"), rowData("Height"))
                        End Using

                    Case "Item#-MSIPlessey"
                        ' The MSI value is the item number padded to seven digits plus a Mod 10
                        ' check digit, e.g. "1234567" becomes "12345674". The value also replaces
                        ' strBarCodeVal for the Item# text fields below.
                        strBarCodeVal = ConvertToMSIBarcode(strBC)
                        strBCFile = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "xMSI-" & strBarCodeVal & ".gif"
                        intBarcodeWidth = rowData("Width")
                        intBarcodeHeight = rowData("Height")

                        strBCFile = CreateMSIBarcodeFile(strBCFile, strBarCodeVal, intBarcodeWidth, intBarcodeHeight)
                        Using objBmp As New Bitmap(strBCFile)
                            objGraphic.DrawImage(objBmp, rowData("XPos"), rowData("YPos"), rowData("Width"), rowData("Height"))
                        End Using

                    Case "UPC#-UPCA"
                        ' This field always uses unit 1's UPC, normalised by
                        ' DetermineRetailUPCNumber to a twelve-digit code where possible.
                        strText = DetermineRetailUPCNumber(1, pdrRetailData)
                        strBCFile = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "xUPCA-" & strText & ".gif"
                        intBarcodeWidth = rowData("Width")
                        intBarcodeHeight = rowData("Height")

                        strBCFile = CreateUPCABarcodeFile(strBCFile, strText, intBarcodeWidth, intBarcodeHeight)
                        Using objBmp As New Bitmap(strBCFile)
                            objGraphic.DrawImage(objBmp, rowData("XPos"), rowData("YPos"), rowData("Width"), rowData("Height"))
                        End Using

                    Case "UPC#-SSU-UPCA"
                        'Added 16 March 2012 for Enhanced Retail Labels project
                        strText = ""
                        ' Tries the unit chosen through intUPCUnitIndex first; an empty result
                        ' falls back to unit 0, which DetermineRetailUPCNumber resolves through
                        ' the row's StdSell value.
                        If mintUPCUnitIndex > 0 Then
                            strText = DetermineRetailUPCNumber(mintUPCUnitIndex, pdrRetailData)
                        End If
                        If strText.Trim.Length = 0 Then
                            strText = DetermineRetailUPCNumber(0, pdrRetailData)
                        End If
                        strBCFile = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & "xUPCA-" & strText & ".gif"
                        intBarcodeWidth = rowData("Width")
                        intBarcodeHeight = rowData("Height")

                        strBCFile = CreateUPCABarcodeFile(strBCFile, strText, intBarcodeWidth, intBarcodeHeight)
                        Using objBmp As New Bitmap(strBCFile)
                            objGraphic.DrawImage(objBmp, rowData("XPos"), rowData("YPos"), rowData("Width"), rowData("Height"))
                        End Using


                    Case Else
                        ' Any FontColor other than "Red" draws in black, including a null or
                        ' misspelt value.
                        Select Case rowData("FontColor")
                            Case "Red" : objBrush = New SolidBrush(Color.Red)
                            Case Else : objBrush = New SolidBrush(Color.Black)
                        End Select

                        ' "R" right-aligns and "C" centres text inside the row's rectangle;
                        ' anything else left-aligns.
                        Select Case rowData("Align")
                            Case "R" : objFormat.Alignment = StringAlignment.Far
                            Case "C" : objFormat.Alignment = StringAlignment.Center
                            Case Else : objFormat.Alignment = StringAlignment.Near
                        End Select
                        ' With NoWrap set, text that is too long for its rectangle is clipped
                        ' instead of flowing onto a second line.
                        objFormat.FormatFlags = StringFormatFlags.NoWrap

                        strFontStyle = rowData("Font")
                        sngFontSize = rowData("FontSize")


                        Select Case rowData("Field")
                            Case "Item Number" : strVal = CStr(pdrRetailData("ItemNum"))
                            Case "Item#-FirstFour"
                                strVal = CStr(pdrRetailData("ItemNum"))
                                ' The first four characters need an eight-character value. For
                                ' item "12345" the EAN-8 value is "01234503", so FirstFour shows
                                ' "0123", LastFour shows "4503" and AllEight shows all eight
                                ' digits.
                                If strBarCodeVal.Trim.Length = 0 Then strBarCodeVal = ConvertToCDREAN8Barcode(strBC)
                                strVal = strBarCodeVal.Substring(0, 4)
                            Case "Item#-LastFour"
                                strVal = CStr(pdrRetailData("ItemNum"))
                                If strBarCodeVal.Trim.Length = 0 Then strBarCodeVal = ConvertToCDREAN8Barcode(strBC)
                                strVal = strBarCodeVal.Substring(4, 4)
                            Case "Item#-AllEight"
                                strVal = CStr(pdrRetailData("ItemNum"))
                                If strBarCodeVal.Trim.Length = 0 Then strBarCodeVal = ConvertToCDREAN8Barcode(strBC)
                                strVal = strBarCodeVal
                            Case "UPC#-FirstSix"
                                strVal = DetermineRetailUPCNumber(1, pdrRetailData)
                                ' Needs a UPC of at least six characters. "036000291452" gives
                                ' "036000" here and "291452" under "UPC#-LastSix"; an empty UPC
                                ' makes Substring raise, which ends the label through the outer
                                ' Catch.
                                strVal = strVal.Substring(0, 6)
                                objFont = New Font(strFontStyle, sngFontSize)
                            Case "UPC#-LastSix"
                                strVal = DetermineRetailUPCNumber(1, pdrRetailData)
                                strVal = strVal.Substring(6, 6)
                                objFont = New Font(strFontStyle, sngFontSize)
                            Case "UPC#-AllTwelve"
                                strVal = DetermineRetailUPCNumber(1, pdrRetailData)
                                objFont = New Font(strFontStyle, sngFontSize)
                            Case "UPC#-SSU-AllTwelve"
                                'Added 16 March 2012 for Enhanced Retail Labels project
                                strVal = ""
                                ' Same unit choice as the "UPC#-SSU-UPCA" barcode field, so the
                                ' printed digits match the bars drawn from the same settings.
                                If mintUPCUnitIndex > 0 Then
                                    strVal = DetermineRetailUPCNumber(mintUPCUnitIndex, pdrRetailData)
                                End If
                                If strVal.Trim.Length = 0 Then
                                    strVal = DetermineRetailUPCNumber(0, pdrRetailData)
                                End If
                                objFont = New Font(strFontStyle, sngFontSize)

                            Case "Item Description" : strVal = pdrRetailData("Item").ToString.Trim

                            Case "Class"
                                strVal = "Class"
                                Try
                                    strVal = pdrRetailData("Class").ToString.Trim
                                    ' Keeps the text after the first dash, e.g. "12-Produce"
                                    ' prints "Produce". Without a dash IndexOf returns -1 and the
                                    ' whole value is kept. Any error leaves the literal "Class" or
                                    ' the trimmed value already read.
                                    Dim intDash As Short = strVal.IndexOf("-")
                                    strVal = strVal.Substring(intDash + 1, strVal.Length - intDash - 1)
                                Catch ex As Exception
                                    'No special handling required
                                End Try
                            Case "Retail Pack Description", "RtlPak" : strVal = pdrRetailData("RtlPakDesc").ToString.Trim
                            Case "UPC-Unit1" : strVal = pdrRetailData("UPC1").ToString.Trim
                            Case "UPC-Unit2", "UPC2" : strVal = pdrRetailData("UPC2").ToString.Trim
                            Case "UM-Unit1" : strVal = pdrRetailData("UM1").ToString.Trim
                            Case "UM-Unit2" : strVal = pdrRetailData("UM2").ToString.Trim
                            Case "QM-Unit1" : strVal = pdrRetailData("QM1").ToString.Trim
                            Case "QM-Unit2" : strVal = pdrRetailData("QM2").ToString.Trim
                            Case "UM-Unit2", "UM2" : strVal = pdrRetailData("UM2").ToString.Trim
                            Case "Retail Price"
                                strVal = ""
                                ' FormatNumber gives two decimals, e.g. "3.5" prints "3.50".
                                If Not blnExcludeRetail Then strVal = FormatNumber(pdrRetailData("Retail").ToString.Trim, 2)
                            Case "U2Price"
                                strVal = ""
                                If Not blnExcludeRetail Then strVal = FormatNumber(pdrRetailData("U2Price").ToString.Trim, 2)
                            Case "Retail Price-X0"
                                strVal = ""
                                If Not blnExcludeRetail Then
                                    strVal = FormatNumber(pdrRetailData("Retail").ToString.Trim, 2)
                                    ' Drops the leading zero of amounts under one, so "0.79"
                                    ' prints ".79"; amounts of one or more keep their formatting.
                                    If Val(strVal) < 1 Then
                                        strVal = strVal.Replace("0.", ".")
                                    End If
                                End If
                            ' Today's date as two-digit month and day with a four-digit year, e.g.
                            ' 03/07/2024 style.
                            Case "Print Date" : strVal = Now.Date.ToString("MM/dd/yyyy")
                            Case "Guaranteed Return" : strVal = pdrRetailData("GRet").ToString.Trim
                            Case Else
                                ' Any field not named above is treated as free text or an image
                                ' reference. Unless the name starts with "User", it must be at
                                ' least seven characters long, because Substring(0, 7) runs on it;
                                ' a shorter name raises and stops the label through the outer
                                ' Catch.
                                strVal = rowData("Field").ToString.Trim
                                If strVal.Substring(0, 4) = "User" Then
                                    ' Drops the "User" prefix and the one separator character
                                    ' after it, so "User:Fresh Daily" prints "Fresh Daily".
                                    strVal = strVal.Substring(5, strVal.Length - 5)
                                ElseIf strVal.Substring(0, 7) = "Graphic" Then
                                    ' The exclusion test compares the whole field in upper case,
                                    ' so "Graphic:Logo.png" is also skipped when blnExcludeLogo is
                                    ' set, but "Graphic:logo2.png" is not.
                                    If strVal.ToUpper = "GRAPHIC:LOGO.PNG" AndAlso blnExcludeLogo = True Then
                                        'Don't draw the logo
                                    Else
                                        'Load Version Graphic
                                        Dim pstrLogoPath As String
                                        ' Drops "Graphic" and its separator, e.g.
                                        ' "Graphic:bread.png" leaves "bread.png".
                                        strVal = strVal.Substring(8, strVal.Length - 8)
                                        'Check if absolute or relative path
                                        pstrLogoPath = strVal
                                        ' A colon at index 1 or later marks an absolute path, e.g.
                                        ' "C:\img\a.png". Names without one are looked up in the
                                        ' retail labels folder.
                                        If strVal.IndexOf(":") <= 0 Then
                                            pstrLogoPath = objSettings.strRetailLabelsPath & IO.Path.DirectorySeparatorChar & strVal
                                        End If
                                        Try
                                            ' A missing or unreadable image is skipped silently,
                                            ' and the rest of the label is still drawn.
                                            objGraphic.DrawImage(New Bitmap(pstrLogoPath), rowData("XPos"), rowData("YPos"), rowData("Width"), rowData("Height"))
                                        Catch ex As Exception
                                            'Unable to load graphic
                                        End Try
                                    End If
                                    ' Cleared so the graphic's name is not also drawn as text
                                    ' below.
                                    strVal = ""
                                Else
                                    ' A field this code does not recognise is printed in red under
                                    ' its own name, which makes layout rows the code cannot handle
                                    ' visible on the label.
                                    objBrush = New SolidBrush(Color.Red)
                                End If
                        End Select

                        ' Empty values draw nothing. This is how excluded prices, graphics and
                        ' missing data leave their rectangles blank.
                        If strVal.Length > 0 Then
                            objFont = New Font(strFontStyle, sngFontSize)
                            Dim rectangleMain As New RectangleF( _
                                CSng(rowData("XPos")), CSng(rowData("YPos")), _
                                CSng(rowData("Width")), CSng(rowData("Height")))
                            objGraphic.DrawString(strVal, objFont, objBrush, rectangleMain, objFormat)

                        End If
                End Select

            Next


            ' Time of day with its separators removed, e.g. "13:45:07.1234567" becomes
            ' "1345071234567". It is appended to the file name only when the first save fails.
            strString = Now.TimeOfDay.ToString
            strString = strString.Replace(".", "")
            strString = strString.Replace(":", "")

            Try
                objBackground.Save(strTempGraphic, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                mstrError = ex.Message
                ' The first save usually fails because the file is still held open, for example by
                ' a viewer of the previous label. The retry writes a new, time-stamped file, and
                ' that name is what the method returns.
                strTempGraphic = strTempGraphic.Replace(".gif", strString & ".gif")
                objBackground.Save(strTempGraphic, System.Drawing.Imaging.ImageFormat.Gif)
            End Try

            ' Disposed only on the success path; the graphic is released before the bitmap it
            ' draws on.
            objGraphic.Dispose()
            objBackground.Dispose()


            ShowRetailLabel = strTempGraphic


        Catch ex As Exception
            ' Returns the expected path even though the file may not have been written for this
            ' label; callers should check strError.
            mstrError = ex.Message
            ShowRetailLabel = strTempGraphic
            Exit Function
        End Try


    End Function


    ''' <summary>
    ''' Replaces the bracketed tokens [UM2], [QM2], [UM1], [Width], [Depth] and [ItemNum] in a
    ''' template with the row's trimmed values, e.g. "[QM2] per [UM2]" with QM2 "12" and UM2 "CS"
    ''' becomes "12 per CS". Unknown tokens are left as written.
    ''' </summary>
    Public Function CalculateRetailDataString(ByVal pstrData As String, ByVal prow As DataRow) As String
        ' This Function Will take the string value of the passed field and if possible
        ' substitute any variables with values from the appropriate retail record
        Dim strDataString As String
        Dim intQms As Integer
        strDataString = pstrData
        intQms = 0
        Try
            ' Replacements run in this order. If a column is missing, the exception stops at that
            ' token, keeps the replacements already made and records the message in strError.
            strDataString = strDataString.Replace("[UM2]", prow("UM2").ToString.Trim)
            strDataString = strDataString.Replace("[QM2]", prow("QM2").ToString.Trim)
            strDataString = strDataString.Replace("[UM1]", prow("UM1").ToString.Trim)
            strDataString = strDataString.Replace("[Width]", prow("LocWidth").ToString.Trim)
            strDataString = strDataString.Replace("[Depth]", prow("LocDepth").ToString.Trim)
            strDataString = strDataString.Replace("[ItemNum]", prow("ItemNum").ToString.Trim)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
        CalculateRetailDataString = strDataString
    End Function

    ''' <summary>
    ''' Returns the twelve-digit UPC for unit 1 to 4, taken from columns UPC1 to UPC4. Unit 0 means
    ''' the unit named in the row's stdsell column; other units give an empty string. A stored value
    ''' that is not already twelve characters is passed through ConvertToUPCABarcode, so ten or
    ''' eleven digits gain a check digit and anything else becomes an empty string.
    ''' </summary>
    Public Function DetermineRetailUPCNumber(ByVal pintUnit As Integer, ByVal pdr As DataRow) As String
        ' Determines the UPC Number to Use

        DetermineRetailUPCNumber = ""
        Try
            Select Case pintUnit
                Case 0
                    ' Unit 0 takes the unit number from the stdsell column and calls this function
                    ' again with it. A stdsell of 0 names no unit and gives no UPC.
                    If Val(pdr("stdsell").ToString) <> 0 Then DetermineRetailUPCNumber = DetermineRetailUPCNumber(pdr("stdsell").ToString.Trim, pdr)
                Case 1 : DetermineRetailUPCNumber = pdr.Item("UPC1").ToString.Trim
                Case 2 : DetermineRetailUPCNumber = pdr.Item("UPC2").ToString.Trim
                Case 3 : DetermineRetailUPCNumber = pdr.Item("UPC3").ToString.Trim
                Case 4 : DetermineRetailUPCNumber = pdr.Item("UPC4").ToString.Trim
                Case Else : DetermineRetailUPCNumber = ""
            End Select

            ' Example: a stored "3600029145" is ten digits, so it becomes "036000291452". A
            ' twelve-character value is returned as stored, and its check digit is not recomputed.
            If DetermineRetailUPCNumber.Trim.Length <> 12 Then 'Ensure length is correct
                DetermineRetailUPCNumber = ConvertToUPCABarcode(DetermineRetailUPCNumber)
            End If

        Catch ex As Exception
            ' Errors such as a missing column give an empty UPC. Callers such as the UPC#-SSU
            ' fields treat that as "try the fallback unit".
            mstrError = ex.Message
            DetermineRetailUPCNumber = ""
        End Try

    End Function


    ''' <summary>
    ''' Same token substitution as the DataRow overload, for callers that hold a DataRowView, such
    ''' as a row of a bound DataView.
    ''' </summary>
    Public Function CalculateRetailDataString(ByVal pstrData As String, ByVal prow As DataRowView) As String
        ' This Function Will take the string value of the passed field and if possible
        ' substitute any variables with values from the appropriate retail record
        Dim strDataString As String
        Dim intQms As Integer
        strDataString = pstrData
        intQms = 0
        Try
            strDataString = strDataString.Replace("[UM2]", prow("UM2").ToString.Trim)
            strDataString = strDataString.Replace("[QM2]", prow("QM2").ToString.Trim)
            strDataString = strDataString.Replace("[UM1]", prow("UM1").ToString.Trim)
            strDataString = strDataString.Replace("[Width]", prow("LocWidth").ToString.Trim)
            strDataString = strDataString.Replace("[Depth]", prow("LocDepth").ToString.Trim)
            strDataString = strDataString.Replace("[ItemNum]", prow("ItemNum").ToString.Trim)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
        CalculateRetailDataString = strDataString
    End Function

    ''' <summary>
    ''' DataRowView twin of the UPC lookup above, with the same unit rules and the same twelve-digit
    ''' normalisation.
    ''' </summary>
    Public Function DetermineRetailUPCNumber(ByVal pintUnit As Integer, ByVal pdr As DataRowView) As String
        ' Determines the UPC Number to Use

        DetermineRetailUPCNumber = ""
        Try
            Select Case pintUnit
                Case 0
                    ' The StdSell text is converted to the Integer unit parameter for the nested
                    ' call, e.g. "2" selects UPC2.
                    If Val(pdr("StdSell").ToString) <> 0 Then DetermineRetailUPCNumber = DetermineRetailUPCNumber(pdr("StdSell").ToString.Trim, pdr)
                Case 1 : DetermineRetailUPCNumber = pdr.Item("UPC1").ToString.Trim
                Case 2 : DetermineRetailUPCNumber = pdr.Item("UPC2").ToString.Trim
                Case 3 : DetermineRetailUPCNumber = pdr.Item("UPC3").ToString.Trim
                Case 4 : DetermineRetailUPCNumber = pdr.Item("UPC4").ToString.Trim
                Case Else : DetermineRetailUPCNumber = ""
            End Select

            If DetermineRetailUPCNumber.Trim.Length <> 12 Then 'Ensure length is correct
                DetermineRetailUPCNumber = ConvertToUPCABarcode(DetermineRetailUPCNumber)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            DetermineRetailUPCNumber = ""
        End Try

    End Function


    ''' <summary>
    ''' Returns the raw trimmed UPC stored for unit 1 to 4, with no length check or check digit.
    ''' Unit 0 and any other value give an empty string here, unlike the DataRowView overload.
    ''' </summary>
    Public Function DetermineUPC(ByVal pintUnit As Integer, ByVal pdr As DataRow) As String
        ' Determines the UPC Number to Use
        'Used  when there is not an SSU Value
        DetermineUPC = CStr(pintUnit)
        Try
            Select Case pintUnit
                Case 1 : DetermineUPC = pdr.Item("UPC1").ToString.Trim
                Case 2 : DetermineUPC = pdr.Item("UPC2").ToString.Trim
                Case 3 : DetermineUPC = pdr.Item("UPC3").ToString.Trim
                Case 4 : DetermineUPC = pdr.Item("UPC4").ToString.Trim
                Case Else : DetermineUPC = ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            DetermineUPC = ""
        End Try
    End Function


    ''' <summary>
    ''' Returns the trimmed UM1 to UM4 value for units 1 to 4. Any other unit, including 0, gives an
    ''' empty string, and a missing column gives an empty string with strError set.
    ''' </summary>
    Public Function DetermineUM(ByVal pintUnit As Integer, ByVal pdr As DataRow) As String
        'Used  when there is not an SSU Value
        DetermineUM = CStr(pintUnit)
        Try
            Select Case pintUnit
                Case 1 : DetermineUM = pdr.Item("UM1").ToString.Trim
                Case 2 : DetermineUM = pdr.Item("UM2").ToString.Trim
                Case 3 : DetermineUM = pdr.Item("UM3").ToString.Trim
                Case 4 : DetermineUM = pdr.Item("UM4").ToString.Trim
                Case Else : DetermineUM = ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            DetermineUM = ""
        End Try
    End Function


    ''' <summary>
    ''' Returns the trimmed QM1 to QM4 value for units 1 to 4. Any other unit, including 0, gives an
    ''' empty string, and a missing column gives an empty string with strError set.
    ''' </summary>
    Public Function DetermineQM(ByVal pintUnit As Integer, ByVal pdr As DataRow) As String
        DetermineQM = CStr(pintUnit)
        Try
            'Used  when there is not an SSU Value
            Select Case pintUnit
                Case 1 : DetermineQM = pdr.Item("QM1").ToString.Trim
                Case 2 : DetermineQM = pdr.Item("QM2").ToString.Trim
                Case 3 : DetermineQM = pdr.Item("QM3").ToString.Trim
                Case 4 : DetermineQM = pdr.Item("QM4").ToString.Trim
                Case Else : DetermineQM = ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            DetermineQM = ""
        End Try
    End Function


    ''' <summary>
    ''' Returns the raw trimmed UPC for a unit, with no length normalisation. Unlike the DataRow
    ''' overload, unit 0 is first resolved through StdSell.
    ''' </summary>
    Public Function DetermineUPC(ByVal pintUnit As Integer, ByVal pdr As DataRowView) As String
        ' Determines the UPC Number to Use
        DetermineUPC = CStr(pintUnit)
        Try
            ' Unit 0 is replaced by the row's StdSell value. A non-numeric or out-of-range StdSell gives
            ' an empty string.
            If pintUnit = 0 Then
                'If Unit is 0, then pull StdSell and determine unit
                pintUnit = Val(pdr("StdSell").ToString.Trim)
            End If
            Select Case pintUnit
                Case 1 : DetermineUPC = pdr.Item("UPC1").ToString.Trim
                Case 2 : DetermineUPC = pdr.Item("UPC2").ToString.Trim
                Case 3 : DetermineUPC = pdr.Item("UPC3").ToString.Trim
                Case 4 : DetermineUPC = pdr.Item("UPC4").ToString.Trim
                Case Else : DetermineUPC = ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            DetermineUPC = ""
        End Try
    End Function


    ''' <summary>
    ''' UM lookup for a DataRowView; unit 0 is resolved through StdSell before the column is chosen.
    ''' </summary>
    Public Function DetermineUM(ByVal pintUnit As Integer, ByVal pdr As DataRowView) As String
        'Pulls the appropriate UM for the specified Unit
        DetermineUM = CStr(pintUnit)
        Try
            ' Unit 0 is replaced by the row's StdSell value. A non-numeric or out-of-range StdSell gives
            ' an empty string.
            If pintUnit = 0 Then
                'If Unit is 0, then pull StdSell and determine unit
                pintUnit = Val(pdr("StdSell").ToString.Trim)
            End If

            Select Case pintUnit
                Case 1 : DetermineUM = pdr.Item("UM1").ToString.Trim
                Case 2 : DetermineUM = pdr.Item("UM2").ToString.Trim
                Case 3 : DetermineUM = pdr.Item("UM3").ToString.Trim
                Case 4 : DetermineUM = pdr.Item("UM4").ToString.Trim
                Case Else : DetermineUM = ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            DetermineUM = ""
        End Try
    End Function


    ''' <summary>
    ''' QM lookup for a DataRowView; unit 0 is resolved through StdSell before the column is chosen.
    ''' </summary>
    Public Function DetermineQM(ByVal pintUnit As Integer, ByVal pdr As DataRowView) As String
        'Pulls the appropriate QM for the specified Unit
        DetermineQM = CStr(pintUnit)
        Try
            ' Unit 0 is replaced by the row's StdSell value. A non-numeric or out-of-range StdSell gives
            ' an empty string.
            If pintUnit = 0 Then
                'If Unit is 0, then pull StdSell and determine unit
                pintUnit = Val(pdr("StdSell").ToString.Trim)
            End If
            Select Case pintUnit
                Case 1 : DetermineQM = pdr.Item("QM1").ToString.Trim
                Case 2 : DetermineQM = pdr.Item("QM2").ToString.Trim
                Case 3 : DetermineQM = pdr.Item("QM3").ToString.Trim
                Case 4 : DetermineQM = pdr.Item("QM4").ToString.Trim
                Case Else : DetermineQM = ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            DetermineQM = ""
        End Try
    End Function


    ''' <summary>
    ''' Turns an item number of up to eight digits into the eight-digit value for an EAN-8 barcode
    ''' by way of CalculateCheckDigitEAN8. Non-digits or more than eight digits set strError and
    ''' return an empty string.
    ''' </summary>
    Public Function ConvertToCDREAN8Barcode(ByVal pstrNumToBarcode As String) As String
        Dim strNumbers As String = "0123456789"
        Dim strBarCode, strNum8Barcode As String
        Dim intLen, a As Integer
        strBarCode = pstrNumToBarcode.Trim
        intLen = strBarCode.Length
        strNum8Barcode = ""
        a = 0
        Try

            For a = 1 To strBarCode.Length
                ' InStr returns 0 for any character outside "0123456789", which also rejects
                ' embedded spaces and signs. Leading and trailing spaces were trimmed above.
                If InStr(1, strNumbers, Mid$(strBarCode, a, 1)) = 0 Then
                    mstrError = "Barcode must contain only digits 0-9. (" & strBarCode & ")."
                    Throw New Exception(mstrError)
                End If
            Next a


            If intLen > 8 Then
                mstrError = "Barcode 8 digits or less (" & strBarCode & ")."
                Throw New Exception(mstrError)
            End If

            strNum8Barcode = strBarCode
            ' The check digit routine pads and extends the digits in place through its ByRef
            ' argument, e.g. "12345" becomes "01234503". A seven-digit input gets only a check
            ' digit, and an eight-digit input is returned unchanged.
            CalculateCheckDigitEAN8(strBarCode, strNum8Barcode)

            ConvertToCDREAN8Barcode = strNum8Barcode
        Catch ex As Exception
            mstrError = ex.Message
            ConvertToCDREAN8Barcode = strNum8Barcode
        End Try
    End Function

    ''' <summary>
    ''' Draws an EAN-8 barcode on a white bitmap of the given size and saves it as a GIF at
    ''' pstrFilename. Returns the path actually written, which carries a time suffix when the
    ''' requested file could not be written. A drawing failure is only noted in strError, and the
    ''' file is still saved.
    ''' </summary>
    Public Function CreateEAN8BarcodeFile(ByVal pstrFilename As String, ByVal pstr8DigitBC As String, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer) As String
        ' Accepts a numeric String And creates a SELTAVOEa8 formatted Barcode has a string value including start and stop character
        Dim objBackground As Bitmap
        Dim objGraphic As Graphics
        Dim objPen As Pen
        Dim intBarcodeHeight, intBarcodeWidth As Integer
        Dim intBCWidthBC As Integer = 0
        Dim intBCHeightBC As Integer = 0
        Dim strString As String


        Try

            'Add background
            intBarcodeWidth = pintBCWidth
            intBarcodeHeight = pintBCHeight
            ' The bitmap is exactly the layout row's size. DrawEAN8barcode places its bars at
            ' fixed one-pixel steps, so a narrower bitmap clips the right-hand bars rather than
            ' squeezing them.
            objBackground = New Bitmap(intBarcodeWidth, intBarcodeHeight)
            objGraphic = Graphics.FromImage(objBackground)

            ' --> Fill an area of my graphic with the color
            '     white.
            objGraphic.FillRectangle(New SolidBrush(Color.White), intBCWidthBC, intBCWidthBC, intBarcodeWidth, intBarcodeHeight)

            ' --> Allow me to draw on the graphic with a black
            '     pencil of width 1.
            objPen = New Pen(Color.Black, 1)

            ' Make sure we could draw the barcode and add it to the graphic without errors.
            If DrawEAN8barcode(objGraphic, pstr8DigitBC, pintBCWidth, pintBCHeight) = False Then
                mstrError = "Could not print the barcode on the graphic"
            End If

            ' Time-of-day digits used only to build a fallback file name, e.g. "x.gif" becomes
            ' "x1345071234567.gif".
            strString = Now.TimeOfDay.ToString
            strString = strString.Replace(".", "")
            strString = strString.Replace(":", "")

            Try
                ' The first save goes to the requested name; if that fails, the retry below uses
                ' the time-stamped name.
                objBackground.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                pstrFilename = pstrFilename.Replace(".gif", strString & ".gif")
                objBackground.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            End Try


            objGraphic.Dispose()
            objBackground.Dispose()

            ' If the fallback save also fails, the outer Catch returns the fallback name even
            ' though nothing was written.
            CreateEAN8BarcodeFile = pstrFilename
        Catch ex As Exception
            CreateEAN8BarcodeFile = pstrFilename
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Draws EAN-8 bars from x = 0 at one pixel per module: two guard lines, four left digits, two
    ''' centre lines and four right digits, then two guard lines. The guard lines run the full
    ''' height; data bars stop five pixels short of it. The guard lines land at x = 0, 1.5, 32,
    ''' 33.5, 63 and 64.5, so the bitmap needs about 66 pixels of width. A non-digit makes Mid$
    ''' raise, and the method returns False.
    ''' </summary>
    Private Function DrawEAN8barcode(ByRef g As Graphics, ByVal pstr8DigitBC As String, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer) As Boolean
        ' Accepts a numeric string and creates a SELTAVOEa8 formatted Barcode has a string value including start and stop character
        Dim strNumbers As String = "0123456789"
        ' Read in seven-character slices: the slice for digit d starts at character 7d + 1, with d
        ' being the digit's place in strNumbers.
        Dim strQuiet As String = "0001101001100100100110111101010001101100010101111011101101101110001011"
        Try
            Dim strBarcodeChar As String
            Dim intIndex, intIndexChar, intLeft, intLeftB, intTop, intBarcodeSpace As Integer
            Dim intBarcodeWidth, intBarcodeHeight As Integer
            Dim intBarWidthW, intBarWidthN As Single
            Dim sngLeftStart As Single
            Dim objPen As Pen
            Dim strBarCodeSave As String = pstr8DigitBC

            objPen = New Pen(Color.Black, 1)

            intTop = 0
            intLeft = 0

            intBarcodeWidth = pintBCWidth
            intBarcodeHeight = pintBCHeight
            intLeftB = intLeft + intBarcodeWidth
            intBarcodeSpace = 5

            ' Data bars end here, five pixels above the full height, leaving the guard lines
            ' taller than the data bars.
            intTop = pintBCHeight - intBarcodeSpace
            intBarWidthW = 1
            ' The guard lines advance by 1.5 pixels and the data modules by 1 pixel.
            intBarWidthN = 1.5
            sngLeftStart = intLeft
            strBarcodeChar = ""


            '--Draw the left guard bars
            g.DrawLine(objPen, sngLeftStart, intLeft, sngLeftStart, intLeft + intBarcodeHeight)
            sngLeftStart += intBarWidthN
            g.DrawLine(objPen, sngLeftStart, intLeft, sngLeftStart, intLeft + intBarcodeHeight)
            sngLeftStart += intBarWidthN


            For intIndex = 1 To 4
                ' For a non-digit, InStr gives 0, so the start becomes -6. Mid$ raises on that,
                ' and the Catch returns False.
                strBarcodeChar = Mid$(strQuiet, (InStr(1, strNumbers, Mid$(strBarCodeSave, intIndex, 1)) - 1) * 7 + 1, 7)

                For intIndexChar = 1 To 7
                    ' Draw the left half of the barcode
                    If Mid$(strBarcodeChar, intIndexChar, 1) = "1" Then
                        ' The left half draws a line for each "1" in the digit's slice.
                        g.DrawLine(objPen, sngLeftStart, intLeft, sngLeftStart, intLeft + intTop)
                    End If
                    sngLeftStart += intBarWidthW
                Next
            Next


            '--draw the center guard bars
            sngLeftStart += intBarWidthW
            ' One extra module of space precedes the centre guard lines.
            g.DrawLine(objPen, sngLeftStart, intLeft, sngLeftStart, intLeft + intBarcodeHeight)
            sngLeftStart += intBarWidthN
            g.DrawLine(objPen, sngLeftStart, intLeft, sngLeftStart, intLeft + intBarcodeHeight)
            sngLeftStart += intBarWidthN

            ' --draw data for right half of barcode
            For intIndex = 5 To 8
                strBarcodeChar = Mid$(strQuiet, (InStr(1, strNumbers, Mid$(strBarCodeSave, intIndex, 1)) - 1) * 7 + 1, 7)
                '--read in the data one at a time

                For intIndexChar = 1 To 7
                    ' The right half draws a line for each "0" in the same slice, which inverts
                    ' the left-half pattern without needing a second table.
                    If Mid$(strBarcodeChar, intIndexChar, 1) = "0" Then
                        g.DrawLine(objPen, sngLeftStart, intLeft, sngLeftStart, intLeft + intTop)

                    End If
                    sngLeftStart += intBarWidthW
                Next
            Next

            '--draw the right guard bars
            g.DrawLine(objPen, sngLeftStart, intLeft, sngLeftStart, intLeft + intBarcodeHeight)
            sngLeftStart += intBarWidthN
            g.DrawLine(objPen, sngLeftStart, intLeft, sngLeftStart, intLeft + intBarcodeHeight)
            sngLeftStart += intBarWidthN


            ' Success means only that the drawing calls ran; the saved bitmap is not checked.
            DrawEAN8barcode = True
        Catch ex As Exception
            mstrError = ex.Message
            DrawEAN8barcode = False
        End Try

    End Function

    ''' <summary>
    ''' Same create, draw, save and fallback-name flow as CreateEAN8BarcodeFile, using the Code 3 of
    ''' 9 drawing routine. The text is drawn as given, without a check digit.
    ''' </summary>
    Public Function Create3OF9BarcodeFile(ByVal pstrFilename As String, ByVal pstr8DigitBC As String, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer) As String
        Dim objBackground As Bitmap
        Dim objGraphic As Graphics
        Dim objPen As Pen
        Dim intBarcodeHeight, intBarcodeWidth As Integer
        Dim intBCWidthBC As Integer = 0
        Dim intBCHeightBC As Integer = 0
        Dim strString As String


        Try

            'Add background
            intBarcodeWidth = pintBCWidth
            intBarcodeHeight = pintBCHeight
            objBackground = New Bitmap(intBarcodeWidth, intBarcodeHeight)
            objGraphic = Graphics.FromImage(objBackground)

            ' --> Fill an area of my graphic with the color
            '     white.
            objGraphic.FillRectangle(New SolidBrush(Color.White), intBCWidthBC, intBCWidthBC, intBarcodeWidth, intBarcodeHeight)

            ' --> Allow me to draw on the graphic with a black
            '     pencil of width 1.
            objPen = New Pen(Color.Black, 1)

            ' Make sure we could draw the barcode and add it to the graphic without errors.
            If Draw3OF9barcode(objGraphic, pstr8DigitBC, pintBCWidth, pintBCHeight) = False Then
                mstrError = "Could not print the barcode on the graphic"
            End If

            strString = Now.TimeOfDay.ToString
            strString = strString.Replace(".", "")
            strString = strString.Replace(":", "")

            Try
                objBackground.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                pstrFilename = pstrFilename.Replace(".gif", strString & ".gif")
                objBackground.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            End Try


            objGraphic.Dispose()
            objBackground.Dispose()

            Create3OF9BarcodeFile = pstrFilename
        Catch ex As Exception
            Create3OF9BarcodeFile = pstrFilename
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Draws a Code 3 of 9 barcode as sixteen one-pixel columns per character, with asterisks added
    ''' at each end when missing. For example, "123" becomes "*123*", five characters and 80 pixels
    ''' wide. Every bar runs the full height. A character outside strNumbers sets strError and
    ''' returns False before anything is drawn.
    ''' </summary>
    Private Function Draw3OF9barcode(ByRef g As Graphics, ByVal pstrBC As String, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer) As Boolean
        ' The position of a character in this list selects its five-character slice of strQuiet.
        Dim strNumbers As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
        Dim strQuiet As String = "4191459566472786097041902596264733841710595784729059950476626106644590602984801043246599624767444602600464775861090446866032248034439186013047842447705803036526582823575858090365863556658042365383495434978353624150635770"
        Dim strTheBC As String
        Dim intIndex As Integer
        Dim objPen As Pen
        Dim intLeft, intLeftB, intTop, intBarcodeSpace As Integer
        Dim intBarcodeWidth, intBarcodeHeight As Integer
        Dim sngLoc As Single
        Dim intBarcodeChunk As Integer
        Dim i As Short

        Try
            strTheBC = pstrBC.Trim

            ' --No start/end asterisk.  Check for them.

            For intIndex = 1 To strTheBC.Length
                ' Validation runs before UCase, so lowercase letters are rejected here even though
                ' the drawn text is upper-cased below.
                If InStr(1, strNumbers, Mid$(strTheBC, intIndex, 1)) = 0 Then
                    mstrError = "Invalid character in barcode: " & Mid(strTheBC, intIndex, 1)
                    Draw3OF9barcode = False
                    Exit Function
                End If
            Next intIndex


            ' Adds a leading "*" only if the text does not start with one, and a trailing "*" only
            ' if it does not end with one, so text already wrapped in asterisks is not doubled.
            strTheBC = UCase(IIf(Left(strTheBC, 1) = "*", "", "*") & strTheBC & IIf(Right(strTheBC, 1) = "*", "", "*"))

            ' --Define a pencil...
            objPen = New Pen(Color.Black, 1)

            intTop = 0
            intLeft = 0

            intBarcodeWidth = pintBCWidth
            intBarcodeHeight = pintBCHeight
            intLeftB = intLeft + intBarcodeWidth
            intBarcodeSpace = 5

            sngLoc = intLeft
            Try
                For intIndex = 1 To strTheBC.Length
                    ' --convert from text to the 33 bit binary value used for printing.
                    Try
                        ' The slice for the character at position p in strNumbers starts at
                        ' character 5(p - 1) + 1, and Val turns those five characters into a
                        ' number whose bits are drawn below.
                        intBarcodeChunk = Val(Mid$(strQuiet, (InStr(1, strNumbers, Mid$(strTheBC, intIndex, 1)) - 1) * 5 + 1, 5))

                        ' --Turns "0" (which cannot be converted to anything but "0") to a
                        '   value that DOES have a 33 bit code.
                        intBarcodeChunk = IIf(intBarcodeChunk = 0, 36538, intBarcodeChunk)


                        ' Tests bits 15 down to 0 by subtracting powers of two from the chunk.
                        ' Each set bit draws a full-height line, and every bit advances one pixel
                        ' whether it is set or not.
                        For i = 15 To 0 Step -1
                            ' --Is the current bit a "1"?
                            If intBarcodeChunk >= ((2 ^ i)) Then
                                ' --Draw a stripe
                                g.DrawLine(objPen, sngLoc, intLeft, sngLoc, intLeft + intBarcodeHeight)

                                intBarcodeChunk = CInt(intBarcodeChunk - ((2 ^ i)))
                            End If
                            sngLoc += 1

                        Next  ' i
                    Catch
                        ' --Can't trap for a value not in the list or not present, unless
                        '   you put in a ton of code to iterate thru strNumbers.
                    End Try
                Next  ' intIndex
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Errors caught inside the loop still end here with True, so a partly drawn barcode
            ' reports success with the message left in strError.
            Draw3OF9barcode = True
        Catch ex As Exception
            mstrError = ex.Message
            Draw3OF9barcode = False
        End Try
    End Function

    ''' <summary>
    ''' Turns ten to twelve digits into a twelve-digit UPC-A value with a freshly computed check
    ''' digit. Ten digits gain a leading zero, eleven are used as they are, and twelve are cut to
    ''' their first eleven and the last digit is recomputed. Other lengths or non-digits set
    ''' strError and return an empty string.
    ''' </summary>
    Public Function ConvertToUPCABarcode(ByVal pstrNumToBarcode As String) As String
        Dim strNumbers As String = "0123456789"
        Dim strBarCode, strUPCABarcode As String
        Dim intLen, a, k As Integer
        strBarCode = pstrNumToBarcode.Trim
        intLen = strBarCode.Length
        strUPCABarcode = ""
        a = 0
        k = 0
        Try

            For a = 1 To strBarCode.Length
                If InStr(1, strNumbers, Mid$(strBarCode, a, 1)) = 0 Then
                    mstrError = "Barcode must contain only digits 0-9. (" & strBarCode & ")."
                    Throw New Exception(mstrError)
                End If
            Next a


            ' Length is checked after the digit test, so "12AB" is reported as containing
            ' non-digits, not as too short.
            If intLen > 12 Then
                mstrError = "Barcode too long, 12 digits or less (" & strBarCode & ")."
                Throw New Exception(mstrError)
            End If
            If intLen < 10 Then
                mstrError = "Barcode too short, should be 10 -12 (" & strBarCode & ")."
                Throw New Exception(mstrError)
            End If


            ' This needs to be a 12 digit ( last one is the check digit ) 
            ' There are only 11 preceeding digits
            If strBarCode.Length = 10 Then
                ' Example: "3600029145" becomes "03600029145" before the check digit is added.
                strBarCode = "0" & strBarCode
            ElseIf strBarCode.Length = 11 Then
                ' Do nothing here
            Else
                ' The existing twelfth digit is dropped and recomputed below, so a wrong stored
                ' check digit is corrected rather than kept.
                strBarCode = Mid(strBarCode, 1, 11)
            End If

            ' Digits in odd positions count three times and digits in even positions once. For
            ' "03600029145" that gives (0+6+0+2+1+5) × 3 + (3+0+0+9+4) = 58, so the check digit is
            ' 10 - 8 = 2 and the result is "036000291452".
            For a = 1 To strBarCode.Length Step 2
                'calculate sum of the odd positions
                k += (Val(Mid$(strBarCode, a, 1)) * 3)
            Next a

            For a = 2 To strBarCode.Length Step 2 'calculate sum of the even positions
                k += Val(Mid$(strBarCode, a, 1))
            Next a

            ' A remainder of 0 gives check digit 0, not 10, because the subtraction runs only for
            ' a remainder above zero.
            k = k Mod 10
            If k > 0 Then
                k = 10 - k
            End If
            strBarCode = strBarCode & CStr(k)

            strUPCABarcode = strBarCode

            ConvertToUPCABarcode = strUPCABarcode
        Catch ex As Exception
            mstrError = ex.Message
            ConvertToUPCABarcode = strUPCABarcode
        End Try
    End Function


    ''' <summary>
    ''' Same create, draw, save and fallback-name flow as CreateEAN8BarcodeFile, using the UPC-A
    ''' drawing routine. The value must already be twelve digits, or drawing fails and a blank white
    ''' file is saved.
    ''' </summary>
    Public Function CreateUPCABarcodeFile(ByVal pstrFilename As String, ByVal pstr12DigitBC As String, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer) As String
        Dim objBackground As Bitmap
        Dim objGraphic As Graphics
        Dim objPen As Pen
        Dim intBarcodeHeight, intBarcodeWidth As Integer
        Dim intBCWidthBC As Integer = 0
        Dim intBCHeightBC As Integer = 0
        Dim strString As String


        Try

            'Add background
            intBarcodeWidth = pintBCWidth
            intBarcodeHeight = pintBCHeight
            objBackground = New Bitmap(intBarcodeWidth, intBarcodeHeight)
            objGraphic = Graphics.FromImage(objBackground)

            ' --> Fill an area of my graphic with the color
            '     white.
            objGraphic.FillRectangle(New SolidBrush(Color.White), intBCWidthBC, intBCWidthBC, intBarcodeWidth, intBarcodeHeight)

            ' --> Allow me to draw on the graphic with a black
            '     pencil of width 1.
            objPen = New Pen(Color.Black, 1)

            ' Make sure we could draw the barcode and add it to the graphic without errors.
            If DrawUPCAbarcode(objGraphic, pstr12DigitBC, pintBCWidth, pintBCHeight) = False Then
                mstrError = "Could not print the barcode on the graphic"
            End If

            strString = Now.TimeOfDay.ToString
            strString = strString.Replace(".", "")
            strString = strString.Replace(":", "")

            Try
                objBackground.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                pstrFilename = pstrFilename.Replace(".gif", strString & ".gif")
                objBackground.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            End Try


            objGraphic.Dispose()
            objBackground.Dispose()

            CreateUPCABarcodeFile = pstrFilename
        Catch ex As Exception
            CreateUPCABarcodeFile = pstrFilename
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Draws a twelve-digit UPC-A barcode at one pixel per module. After a three-pixel margin come
    ''' guard bars "101", six left digits, the centre pattern "01010", six right digits and guard
    ''' bars "101". The guard bars, the first digit and the last digit run the full height; the
    ''' other digits stop five pixels short. The last bar falls at x = 97, so the bitmap needs at
    ''' least 98 pixels of width to show every bar.
    ''' </summary>
    Private Function DrawUPCAbarcode(ByRef g As Graphics, ByVal pstr12DigitBC As String, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer) As Boolean
        Dim strDigits As String = "0123456789"
        ' Read in seven-character slices: the slice for digit d starts at character 7d + 1.
        Dim strNumbers As String = "0001101001100100100110111101010001101100010101111011101101101110001011"
        Dim strQuiet As String = "101"
        Dim strQuietRight, strSpace As String
        Dim astrNumbers, astrReverse As String()
        Dim strConvert As String
        Dim strBarcode, strBarcodeChar, strTotal As String
        Dim intIndex, intLeft, intLeftB, intTop, intTopB, intBarcodeSpace, intLineEnd As Integer
        Dim intBarcodeWidth, intBarcodeHeight, intFullHeight, intShortHeight As Integer
        Dim sngLeftStart, sngFN, sngFS, sngFQ As Single
        Dim objPen As Pen
        Dim intIndexChar As Short
        Dim i As Integer

        'left half - odd 5 center 6
        ' these numbers are suitable for the left side
        astrNumbers = New String(9) {"0001101", "0011001", "0010011", _
           "0111101", "0100011", "0110001", _
           "0101111", "0111011", "0110111", _
           "0001011"}

        strSpace = "01010"
        ' these numbers should be reversed for the right side
        astrReverse = New String(9) {"1110010", _
           "1100110", _
           "1101100", _
           "1000010", _
           "1011100", _
           "1001110", _
           "1010000", _
           "1000100", _
           "1001000", _
           "1110100"}

        strQuietRight = "101"

        intIndex = 0
        strBarcode = pstr12DigitBC

        Try
            'Make sure string is 12 digits

            If strBarcode.Length <> 12 Then
                ' Any length other than twelve, including an empty string from a failed UPC
                ' lookup, ends here with False and a message prefixed "BarCodeUPCA: ".
                Throw New Exception("UPC needs to be 12 digits: " & strBarcode & ".")
            End If

            objPen = New Pen(Color.Black, 1)
            intLeft = 0
            intTop = 0
            intBarcodeWidth = pintBCWidth
            intBarcodeHeight = pintBCHeight
            intLeftB = intLeft + intBarcodeWidth
            intTopB = intTop + intBarcodeHeight
            intBarcodeSpace = 5
            sngFN = 1 'Width of narrow bar
            sngFS = 2 'width of space between narrow bars
            sngFQ = 3 'width of the quiet zone

            sngLeftStart = intLeft

            strTotal = ""
            strBarcodeChar = ""
            intLineEnd = 0
            intIndexChar = 0
            i = 0
            strConvert = ""

            intFullHeight = intBarcodeHeight
            ' Data bars of the inner digits end five pixels above the full height.
            intShortHeight = intBarcodeHeight - intBarcodeSpace

            ' Leaves a three-pixel blank margin before the first guard bar.
            intLeft += sngFQ

            '-- draw left quiet zone
            For intIndex = 1 To strQuiet.Length
                If Mid$(strQuiet, intIndex, 1) = "1" Then
                    g.DrawLine(objPen, intLeft, intTop, intLeft, intTop + intFullHeight)
                End If
                intLeft += sngFN
            Next

            '-- draw data for left half of barcode
            For intIndex = 1 To 6
                '-- read in the data one at a time
                strConvert = Mid$(strBarcode, intIndex, 1)
                strBarcodeChar = Mid$(strNumbers, (InStr(1, strDigits, strConvert) - 1) * 7 + 1, 7)
                intLineEnd = intTop + intShortHeight
                ' The first digit is drawn full height, like the guard bars, so its bars reach the
                ' bottom edge.
                If intIndex = 1 Then intLineEnd = intTop + intFullHeight


                For intIndexChar = 1 To 7
                    If Mid$(strBarcodeChar, intIndexChar, 1) = "1" Then
                        g.DrawLine(objPen, intLeft, intTop, intLeft, intLineEnd)
                    End If
                    intLeft += sngFN
                Next
            Next
            '- draw center guard bars


            For intIndex = 1 To strSpace.Length

                ' The centre pattern "01010" puts lines at its second and fourth modules, which
                ' with one-pixel modules is x = 49 and 51.
                If Mid$(strSpace, intIndex, 1) = "1" Then
                    g.DrawLine(objPen, intLeft, intTop, intLeft, intTop + intFullHeight)
                End If
                intLeft += sngFN
            Next

            '--draw data for right half of barcode
            For intIndex = 7 To 12
                strBarcodeChar = Mid$(strNumbers, (InStr(1, strDigits, Mid$(strBarcode, intIndex, 1)) - 1) * 7 + 1, 7)
                intLineEnd = intTop + intShortHeight
                If intIndex = 12 Then intLineEnd = intTop + intFullHeight
                For intIndexChar = 1 To 7
                    ' The right half draws each "0" of the left-half slice, giving the inverted
                    ' patterns without a second table.
                    If Mid$(strBarcodeChar, intIndexChar, 1) = "0" Then
                        g.DrawLine(objPen, intLeft, intTop, intLeft, intLineEnd)
                    End If
                    intLeft += sngFN
                Next
            Next

            '-- draw right quiet zone

            For intIndex = 1 To strQuietRight.Length
                If Mid$(strQuietRight, intIndex, 1) = "1" Then
                    g.DrawLine(objPen, intLeft, intTop, intLeft, intTop + intFullHeight)
                End If
                intLeft += sngFN
            Next
            ' The trailing margin advance has no drawing after it; it only mirrors the leading
            ' three pixels.
            intLeft += sngFQ

            DrawUPCAbarcode = True
            Exit Function
        Catch ex As Exception
            mstrError = "BarCodeUPCA: " & ex.Message
            DrawUPCAbarcode = False
        End Try

    End Function

    ''' <summary>
    ''' Builds the eight-digit value drawn by DrawMSIBarcode: the item number, zero-padded on the
    ''' left to seven digits, followed by its Mod 10 check digit. For example, "123" becomes
    ''' "0000123" and then "00001236". Non-digits or more than eight digits set strError and return
    ''' an empty string.
    ''' </summary>
    Public Function ConvertToMSIBarcode(ByVal pstrNumToBarcode As String) As String
        Dim strNumbers As String = "0123456789"
        Dim strBarCode, strMSIBarcode As String
        Dim intLen, a As Integer
        strBarCode = pstrNumToBarcode.Trim
        intLen = strBarCode.Length
        strMSIBarcode = ""
        a = 0
        Try

            For a = 1 To strBarCode.Length
                If InStr(1, strNumbers, Mid$(strBarCode, a, 1)) = 0 Then
                    mstrError = "Barcode must contain only digits 0-9. (" & strBarCode & ")."
                    Throw New Exception(mstrError)
                End If
            Next a


            If intLen > 8 Then
                mstrError = "Barcode 8 digits or less (" & strBarCode & ")."
                Throw New Exception(mstrError)
            End If
            If intLen < 7 Then
                ' Inputs of seven digits or fewer come out eight characters long once the check
                ' digit is added, which is the only length DrawMSIBarcode accepts.
                strBarCode = strBarCode.PadLeft(7, "0")
            End If

            ' Example: for "1234567" the check digit is 4, so the value is "12345674".
            strMSIBarcode = strBarCode & CalculateMod10CheckDigit(strBarCode)

            ConvertToMSIBarcode = strMSIBarcode
        Catch ex As Exception
            mstrError = ex.Message
            ConvertToMSIBarcode = strMSIBarcode
        End Try
    End Function


    ''' <summary>
    ''' Same create, draw, save and fallback-name flow as CreateEAN8BarcodeFile, using
    ''' DrawMSIBarcode. A value that is not eight digits leaves a blank white image on disk, with
    ''' strError set.
    ''' </summary>
    Public Function CreateMSIBarcodeFile(ByVal pstrFilename As String, ByVal pstr8DigitBC As String, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer) As String
        Dim objBackground As Bitmap
        Dim objGraphic As Graphics
        Dim objPen As Pen
        Dim intBarcodeHeight, intBarcodeWidth As Integer
        Dim intBCWidthBC As Integer = 0
        Dim intBCHeightBC As Integer = 0
        Dim strString As String


        Try

            'Add background
            intBarcodeWidth = pintBCWidth
            intBarcodeHeight = pintBCHeight
            objBackground = New Bitmap(intBarcodeWidth, intBarcodeHeight)
            objGraphic = Graphics.FromImage(objBackground)

            ' --> Fill an area of my graphic with the color
            '     white.
            objGraphic.FillRectangle(New SolidBrush(Color.White), intBCWidthBC, intBCWidthBC, intBarcodeWidth, intBarcodeHeight)

            ' --> Allow me to draw on the graphic with a black
            '     pencil of width 1.
            objPen = New Pen(Color.Black, 1)

            ' Make sure we could draw the barcode and add it to the graphic without errors.
            If DrawMSIBarcode(objGraphic, pstr8DigitBC, pintBCWidth, pintBCHeight) = False Then
                mstrError = "Could not print the barcode on the graphic"
            End If

            strString = Now.TimeOfDay.ToString
            strString = strString.Replace(".", "")
            strString = strString.Replace(":", "")

            Try
                objBackground.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                pstrFilename = pstrFilename.Replace(".gif", strString & ".gif")
                objBackground.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            End Try


            objGraphic.Dispose()
            objBackground.Dispose()

            CreateMSIBarcodeFile = pstrFilename
        Catch ex As Exception
            CreateMSIBarcodeFile = pstrFilename
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Builds a string of bits, with start "110", a twelve-bit pattern per digit and stop "1001",
    ''' then draws a full-height one-pixel line for each "1". Eight digits give 3 + 96 + 4 = 103
    ''' columns. A bitmap narrower than that clips the right-hand bars and sets a warning in
    ''' strError, but the method still returns True.
    ''' </summary>
    Public Function DrawMSIBarcode(ByRef g As Graphics, ByVal pstr8DigitBC As String, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer) As Boolean
        Dim strTheBC As String = pstr8DigitBC.Trim
        Dim astrMSICode() As String
        Dim strStart, strPatternChar, strStop As String

        Dim astrMSICode2() As String
        Dim strNumbers As String = "0123456789"
        Dim lngCounter As Integer
        Dim objPen As Pen
        Dim intLeft, intLeftB, intTop, intBarcodeSpace As Integer
        Dim intBarcodeWidth, intBarcodeHeight As Integer
        Dim sngLoc As Single
        Dim intIndexChar As Integer

        strStart = "110"
        strStop = "1001"

        Dim strMsiCodeNumber As String = "0000,0001,0010,0011,0100,0101,0110,0111,1000,1001"

        astrMSICode2 = strMsiCodeNumber.Split(",")
        ' Entry d of this list is the twelve-bit pattern for digit d, so CInt of a digit character
        ' indexes it directly.
        Dim strMsiCodePatterns As String = "100100100100,100100100110,100100110100,100100110110,100110100100,100110100110,100110110100,100110110110,110100100100,110100100110"
        astrMSICode = strMsiCodePatterns.Split(",")
        objPen = New Pen(Color.Black, 1)

        strPatternChar = ""
        lngCounter = 0

        '--Check that the barcode is only characters that can be converted

        Try

            ' The length test comes first, so a short value is reported as a length error even if
            ' it also holds non-digits.
            If strTheBC.Length <> 8 Then
                Throw New Exception("MSI barcode needs to be 8-digits")
            End If

            strPatternChar = strStart

            For lngCounter = 1 To strTheBC.Length
                Dim strNumber As String = strTheBC.Substring(lngCounter - 1, 1)
                If InStr(1, strNumbers, strTheBC.Substring(lngCounter - 1, 1)) = 0 Then
                    Throw New Exception("MSI barcode can only contain digits: 0-9")
                End If
                ' Only digits reach this line, so CInt gives an index from 0 to 9.
                strPatternChar = strPatternChar & astrMSICode(CInt(strTheBC.Substring(lngCounter - 1, 1)))
            Next lngCounter


            strPatternChar = strPatternChar & strStop

            intLeft = 0
            intTop = 0
            intBarcodeWidth = pintBCWidth
            intBarcodeHeight = pintBCHeight
            intLeftB = intLeft + intBarcodeWidth
            intBarcodeSpace = 5
            sngLoc = intLeft
            Try
                Dim strBit As String = ""
                For intIndexChar = 1 To strPatternChar.Length
                    ' --convert from binary to font usable value
                    strBit = strPatternChar.Substring(intIndexChar - 1, 1)
                    ' Draw line if bit is one
                    If strBit = "1" Then
                        ' Each bit occupies one pixel column whether it draws a line or not.
                        g.DrawLine(objPen, sngLoc, intTop, sngLoc, intTop + intBarcodeHeight)
                    End If
                    sngLoc += 1
                    ' --Run off the paper
                    If sngLoc > intBarcodeWidth Then
                        ' Only a warning: drawing continues off the right edge and the result is
                        ' still True.
                        mstrError = "Barcode may not fit on the label"
                    End If
                Next
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            DrawMSIBarcode = True
        Catch ex As Exception
            mstrError = ex.Message
            DrawMSIBarcode = False
        End Try

    End Function


    ''' <summary>
    ''' Luhn-style check digit. Starting from the rightmost digit, every other digit is doubled and
    ''' reduced by ReduceDigit when above 9, then all digits are summed. Multiplying the sum by 9
    ''' and taking mod 10 gives the digit that brings the total to a multiple of ten. For "1234567"
    ''' the parts are 5, 6, 1, 4, 6, 2 and 2, summing to 26, and 26 × 9 = 234 gives 4. Any error
    ''' gives an empty string.
    ''' </summary>
    Private Function CalculateMod10CheckDigit(ByVal pstrNum As String) As String
        Dim intNumOdd As Integer = 0
        Dim intNum As Integer = 0
        Dim j As Integer = 0
        Dim intMod10 As Integer = 0
        Dim strNum As String = ""
        Dim blnOdd As Boolean = True

        Try

            ' blnOdd starts True, so the rightmost digit is always one of the doubled digits,
            ' whatever the input length.
            For j = pstrNum.Length To 1 Step -1
                intNum = Val(pstrNum.Substring(j - 1, 1))
                If blnOdd = True Then
                    ' For every other digit from right to left, Multiply by 2
                    intNum = intNum * 2
                    ' If the answer is > 9, then subtract 9
                    If intNum > 9 Then intNum = ReduceDigit(intNum)
                    blnOdd = False
                Else
                    blnOdd = True
                End If
                ' now add them up
                intMod10 = intMod10 + intNum
            Next j

            ' multiply by 9
            intMod10 = intMod10 * 9

            ' Get Mod10 of answer
            intMod10 = intMod10 Mod 10

            ' intMod10 is already a single digit here, so taking the last character of its text
            ' leaves it unchanged.
            strNum = intMod10.ToString
            intNum = strNum.Substring(strNum.Length - 1, 1)

            CalculateMod10CheckDigit = CStr(intNum)

        Catch ex As Exception
            CalculateMod10CheckDigit = ""
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Sums the decimal digits of a number. For a doubled digit, which is at most 18, this gives 1
    ''' + 8 = 9 at most, so the result stays a single digit.
    ''' </summary>
    Private Function ReduceDigit(ByVal pintDigit As Integer) As Integer
        'This Function is used for determining the mod 10 check sum digit of an ISBN number
        ' For the purposes of calculating the digit, take digit > 9
        ' Calculate sum of it's digits 
        ' For instance, 16 -> 1+6 = 7
        ' This reduces any digit to a digit between 0 and 9
        Dim strNum As String
        Dim intNum As Integer
        Dim intTotal As Integer
        Dim i As Integer

        Try
            strNum = ""
            intNum = 0
            intTotal = 0
            strNum = pintDigit.ToString
            For i = 1 To strNum.Length
                intNum = Val(strNum.Substring(i - 1, 1))
                intTotal = intTotal + intNum
            Next
            ReduceDigit = intTotal
        Catch ex As Exception
            ReduceDigit = 0
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Writes an eight-digit EAN-8 value into pstr8Dnum. Inputs shorter than six digits are
    ''' zero-padded on the left to six, six digits gain a trailing "0", and seven digits get a check
    ''' digit appended. Example: "12345" becomes "0123450", then (0+2+4+0) × 3 + (1+3+5) = 27 gives
    ''' check digit 3, so the result is "01234503". Inputs of eight or more characters are passed
    ''' through unchanged.
    ''' </summary>
    Sub CalculateCheckDigitEAN8(ByVal pstrNum As String, ByRef pstr8Dnum As String)
        Dim strIn As String
        Dim intTotal As Integer
        Dim intLen As Integer
        Dim i As Integer

        strIn = pstrNum
        Try
            '---add zeros if needed - this formula is not designed for less than 6 digits
            If strIn.Length = 6 Then
                strIn = strIn & "0"
            ElseIf strIn.Length < 6 Then
                strIn = strIn.PadLeft(6, "0")
                strIn = strIn & "0"
            End If
            ' Only a seven-character value is given a check digit; the padding above ensures every
            ' input shorter than seven reaches this length.
            If strIn.Length = 7 Then
                '--zero out totals
                For i = 1 To strIn.Length Step 2
                    intTotal = intTotal + (Val(strIn.Substring(i - 1, 1)) * 3)
                Next i

                For i = 2 To strIn.Length Step 2
                    intTotal = intTotal + Val(strIn.Substring(i - 1, 1))
                Next i
                '--get modulus

                intTotal = intTotal Mod 10
                '--subtract modulus from 10
                If intTotal > 0 Then intTotal = 10 - intTotal
                strIn = strIn & intTotal.ToString
            End If
            pstr8Dnum = strIn
        Catch ex As Exception
            pstr8Dnum = strIn
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Writes a thirteen-digit value into pstr13Dnum. Eleven digits gain a trailing "0" and twelve
    ''' digits get a check digit, with odd positions weighted three and even positions one. For
    ''' "123456789012" that is 26 × 3 + 22 = 100, so the check digit is 0. Other lengths are passed
    ''' through unchanged.
    ''' </summary>
    Sub CalculateCheckDigitEAN13(ByVal pstrNum As String, ByRef pstr13Dnum As String)

        Dim strIn As String
        Dim intTotal As Integer
        Dim intLen As Integer
        Dim i As Integer

        strIn = pstrNum
        Try
            '---add zeros if needed
            If strIn.Length = 11 Then
                strIn = strIn & "0"
            End If
            If strIn.Length = 12 Then
                '--zero out totals
                For i = 1 To strIn.Length Step 2
                    intTotal = intTotal + (Val(strIn.Substring(i - 1, 1)) * 3)
                Next i

                For i = 2 To strIn.Length Step 2
                    intTotal = intTotal + Val(strIn.Substring(i - 1, 1))
                Next i
                '--get modulus

                intTotal = intTotal Mod 10
                '--subtract modulus from 10
                If intTotal > 0 Then intTotal = 10 - intTotal
                strIn = strIn & intTotal.ToString
            End If
            pstr13Dnum = strIn
        Catch ex As Exception
            pstr13Dnum = strIn
            Exit Sub
        End Try
    End Sub


End Class
