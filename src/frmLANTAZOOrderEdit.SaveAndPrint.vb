' Handles saving, deleting, closing and printing for the order-edit form. A numeric keypad dialog
' is opened from here, and the public Update*Box methods let outside code push customer, item,
' quantity and unit values into the form. LoadTotalTab recomputes the line, piece and
' unpriced-line counts from the dgLines grid and decides whether export is offered. PerformSave
' copies form fields into the shared objSettings.objSelOrder and persists it. Printing saves,
' reloads the order, sets up objSettings.objPDF for the chosen format, fills it through a
' LoadDataFromUI routine, and exports to objSettings.strPDFOrder.
Option Explicit On

Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the keypad in item-entry mode; any error is shown on the status line at level 0 rather
    ''' than propagated.
    ''' </summary>
    Private Sub btn10Key_Click(sender As Object, e As EventArgs) Handles btn10Key.Click
        Try
            Load10Key("Item")

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the keypad form on demand, sets this form as its frmParent, and tells it which field
    ''' it fills. In "Qty" mode the current item number is prefilled. ShowDialog blocks until the
    ''' keypad is dismissed; the form is then closed and frm10Key set to Nothing, so the next call
    ''' builds a fresh instance.
    ''' </summary>
    Private Sub Load10Key(pstrField As String)
        Try
            If frm10Key Is Nothing Then frm10Key = New frmLANTAZO10keyLg
            If frm10Key.frmParent Is Nothing Then frm10Key.frmParent = Me
            frm10Key.strField = pstrField
            If pstrField = "Qty" Then frm10Key.txtItem.Text = txtItemNo.Text.Trim
            frm10Key.ShowDialog()
            frm10Key.Close()
            frm10Key = Nothing

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Same setup as Load10Key, but after ShowDialog returns the keypad is neither closed nor
    ''' released, so a later call reuses the same instance with its existing frmParent.
    ''' </summary>
    Private Sub Load10KeyOld(pstrField As String)
        Try
            If frm10Key Is Nothing Then frm10Key = New frmLANTAZO10keyLg
            If frm10Key.frmParent Is Nothing Then frm10Key.frmParent = Me
            frm10Key.strField = pstrField
            If pstrField = "Qty" Then frm10Key.txtItem.Text = txtItemNo.Text.Trim
            frm10Key.ShowDialog()

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the customer number in txtCustNo and validates it. The order controls are enabled only
    ''' when ValidateCustomer succeeds and disabled otherwise, and that same outcome is returned. An
    ''' exception is reported on the status line and yields False.
    ''' </summary>
    Public Function UpdateCustBox(pstr As String) As Boolean
        Try
            txtCustNo.Text = pstr
            If ValidateCustomer() Then
                EnableOrder(True)
                Return True
            Else
                EnableOrder(False)
                Return False
            End If
        Catch ex As Exception
            strMessage(ex.Message, 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets txtItemNo and returns whatever ValidateItem2 decides; an exception is reported and
    ''' yields False.
    ''' </summary>
    Public Function UpdateItemBox(pstr As String) As Boolean
        Try
            txtItemNo.Text = pstr
            If ValidateItem2() Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            strMessage(ex.Message, 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets txtQty and returns whatever ValidateQty2 decides; an exception is reported and yields
    ''' False.
    ''' </summary>
    Public Function UpdateQtyBox(pstr As String) As Boolean
        Try
            txtQty.Text = pstr
            If ValidateQty2() Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            strMessage(ex.Message, 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True selects the first unit entry and False the second, so the combo must hold at least two
    ''' entries in that order. A failure, such as an index beyond the list, returns False without
    ''' any message.
    ''' </summary>
    Public Function UpdateUnitBox(pblnSSU As Boolean) As Boolean
        Try
            If pblnSSU Then
                cboItemUnit.SelectedIndex = 0
            Else
                cboItemUnit.SelectedIndex = 1
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' While the keypad is showing, a quantity change switches it to quantity-entry mode and
    ''' redraws it through LoadUI. Any exception is swallowed, including the one raised when
    ''' frm10Key is Nothing, so typing in the box carries on normally.
    ''' </summary>
    Private Sub txtQty_TextChanged(sender As Object, e As EventArgs) Handles txtQty.TextChanged
        Try
            If frm10Key.Visible Then
                frm10Key.blnEnterItem = False
                frm10Key.blnEnterQty = True
                frm10Key.LoadUI()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Public entry point for recomputing the totals; the Boolean result of LoadTotalTab is
    ''' discarded.
    ''' </summary>
    Public Sub RefreshTotals()
        LoadTotalTab()
    End Sub

    ''' <summary>
    ''' Walks every grid row once. Qty values are summed into the piece count, and a line counts as
    ''' unpriced when its Price is DBNull or Val gives 0. Example: three rows with Qty 2, DBNull, 5
    ''' and Price 1.50, 0, DBNull give 3 lines, 7 pieces and 2 lines without pricing.
    ''' </summary>
    Private Function LoadTotalTab() As Boolean
        Dim i As Integer
        Dim intTotQty As Integer
        Dim sngTotVal As Single
        Dim intProblemItemCnt As Integer

        Try
            intProblemItemCnt = 0
            ' Clears any earlier status message so only a failure from this pass is shown.
            strMessage("", 0)
            ''get count of item lines
            lblItemCnt.Text = CStr(dgLines.RowCount)
            ''get total piece count
            lblPieceCnt.Text = "0"
            intTotQty = 0

            sngTotVal = 0

            For i = 0 To dgLines.RowCount - 1
                If dgLines.Rows(i).Cells("Qty").Value Is DBNull.Value Then
                Else
                    ' The cell Object is converted to a number implicitly, so a non-numeric Qty
                    ' throws and ends the whole refresh through the Catch below.
                    intTotQty = intTotQty + dgLines.Rows(i).Cells("Qty").Value
                End If
                If dgLines.Rows(i).Cells("Price").Value Is DBNull.Value Then
                    intProblemItemCnt += 1
                Else
                    ' Val reads only leading numeric text, so "0", "0.00" or a non-numeric string
                    ' all count as unpriced.
                    If Val(dgLines.Rows(i).Cells("Price").Value) = 0 Then
                        intProblemItemCnt += 1
                    Else
                        sngTotVal = sngTotVal + dgLines.Rows(i).Cells("Price").Value
                    End If
                End If
            Next i
            lblPieceCnt.Text = intTotQty.ToString
            ''report problems if any
            If intProblemItemCnt > 0 Then
                lblProblemItems.Text = "Lines without pricing: " & intProblemItemCnt
                lblProblemItems.Visible = True
            Else
                lblProblemItems.Text = "Lines without pricing: "
                lblProblemItems.Visible = False
            End If
            ''adjust the export order checkbox
            If Val(lblItemCnt.Text) = 0 Then
                ' An empty grid, like a zero piece count below, unticks and disables export, so
                ' PerformSave stores status 0 for such an order; every other case re-ticks it.
                chkExportOrder.Checked = False
                chkExportOrder.Enabled = False
            ElseIf Val(lblPieceCnt.Text) = 0 Then
                chkExportOrder.Checked = False
                chkExportOrder.Enabled = False
            Else
                chkExportOrder.Checked = True
                chkExportOrder.Enabled = True
            End If

            checkBatteryLife()
            Return True
        Catch ex As Exception
            ' Errors are kept in mstrError and shown at level 1, in contrast to the level-0
            ' informational messages.
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the form state into objSettings.objSelOrder and persists it with SaveOrder. The order
    ''' ID comes from txtRemoteOrderNo before the save, and the value held by the order object
    ''' afterwards is written back to the same box. Any failure is shown on the status line and
    ''' returns False.
    ''' </summary>
    Private Function PerformSave() As Boolean
        Dim strShipDate As String
        Dim strShipDay As String
        Dim strShipMonth As String
        Dim strShipYear As String

        Try
            strMessage("", 0)
            ''SAVE SETTINGS FIRST JUST IN CASE ORDER SAVE FAILS
            ''AND USER QUITS APP.
            objSettings.blnAudioFeedback = chkAudio.Checked
            objSettings.blnQtyEntry = chkQtyEntry.Checked
            objSettings.SaveSettings()
            objSettings.objSelOrder.strCustNum = txtCustNo.Text
            ' CType to Integer throws on blank or non-numeric text, which abandons the save
            ' through the Catch before the order fields are set.
            objSettings.objSelOrder.intOrderID = CType(txtRemoteOrderNo.Text, Integer)

            ''set the order type and route to be saved
            Select Case cboOrderType.Text
                ' The combo text picks the order type. Text matching none of the five cases
                ' becomes type 5 with the plain route.
                Case "0-Order"
                    objSettings.objSelOrder.intType = 0
                    objSettings.objSelOrder.strRoute = txtRoute.Text
                Case "1-Credit"
                    objSettings.objSelOrder.intType = 1
                    ' Credit routes are "CR" plus the first character of the default reason, e.g.
                    ' a reason starting with "D" gives "CRD". An empty reason text makes Substring
                    ' throw and stops the save.
                    objSettings.objSelOrder.strRoute = "CR" & cboDefReason.Text.Substring(0, 1)
                Case "3-Pre-book"
                    objSettings.objSelOrder.intType = 3
                    strShipDate = CType(dtpShipDate.Value, String)
                    strShipYear = CType(Year(dtpShipDate.Value), String)
                    strShipMonth = CType(Month(dtpShipDate.Value), String)
                    ' DatePart with DateInterval.Day returns the day of the month; the week
                    ' arguments have no effect on that interval.
                    strShipDay = CType(DatePart(DateInterval.Day, dtpShipDate.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), String)
                    ' Example: month 3 and day 7 pad to "03" and "07", and the year's last two
                    ' digits follow, giving a six-character route such as "0307" plus "YY".
                    objSettings.objSelOrder.strRoute = strShipMonth.PadLeft(2, "0"c) & strShipDay.PadLeft(2, "0"c) & strShipYear.Substring(2, 2)
                    ''route calced from delivery date: MM, DD, YY
                Case "2-Labels"
                    objSettings.objSelOrder.intType = 2
                    objSettings.objSelOrder.strRoute = txtRoute.Text
                Case "4-Retail Inventory"
                    objSettings.objSelOrder.intType = 4
                    objSettings.objSelOrder.strRoute = txtRoute.Text
                Case Else
                    objSettings.objSelOrder.intType = 5
                    objSettings.objSelOrder.strRoute = txtRoute.Text
            End Select
            objSettings.objSelOrder.strMessage = txtMessage.Text
            objSettings.objSelOrder.strPONum = txtPO.Text
            ' A ticked export box marks the order with status 1; otherwise it is saved with status
            ' 0.
            If chkExportOrder.Checked Then
                objSettings.objSelOrder.intStatus = 1
            Else
                objSettings.objSelOrder.intStatus = 0
            End If
            ''NOW SAVE THE ROOT ORDER INFO
            If Not objSettings.objSelOrder.SaveOrder() Then
                ' A failed SaveOrder surfaces its strError through the shared Catch, so
                ' txtRemoteOrderNo keeps its old value.
                Throw New Exception(objSettings.objSelOrder.strError)
            End If
            strMessage("Order saved.", 0)
            ''SET THE REMOTE ORDER NUMBER ON THE UI.
            txtRemoteOrderNo.Text = CType(objSettings.objSelOrder.intOrderID, String)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Closes without saving; PerformClose releases the selected customer and order first.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Try
            strMessage("", 0)
            PerformClose()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 0)
        End Try
    End Sub

    ''' <summary>
    ''' All three OK/Cancel prompts must be confirmed before deleting, and cancelling any one leaves
    ''' the order untouched. When txtCustNo is blank the prompts are skipped and the order is
    ''' deleted and the form closed at once.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try

            ''Issue warning msg to user that updates will be lost if they quit
            If txtCustNo.Text.Trim <> "" Then
                PlayBeep()
                If MsgBox("Are you sure you want to delete this order?  Click OK to delete the order, cancel to return to the order.", _
                            MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
                PlayBeep()
                If MsgBox("DELETE IS PERMANENT!  ARE YOU SURE YOU WANT TO DELETE THIS ORDER?", _
                            MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
                PlayBeep()
                If MsgBox("LAST CHANCE! CLICK OK TO PERMANENTLY DELETE THIS ORDER FROM THE DEVICE.", _
                            MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            End If

            objSettings.objSelOrder.DeleteOrder()
            PerformClose()

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the shared selected customer and calls Cleanup on the selected order before closing
    ''' the form. Errors go to a message box instead of the status line.
    ''' </summary>
    Private Sub PerformClose()
        Try
            If objSettings.objCustomers.objSelCustomer IsNot Nothing Then objSettings.objCustomers.objSelCustomer = Nothing
            If objSettings.objSelOrder IsNot Nothing Then objSettings.objSelOrder.Cleanup()
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Saves, reloads the order through LoadPreviousOrder, then builds the report for the chosen
    ''' format. Formats 0 to 3 set the page to 8.5, 4, 3 or 2 wide by 11, with narrower margins on
    ''' the smaller pages and a 6-point font on the narrowest. Formats 4 to 6 only load the matching
    ''' layout into the new report. Any other index, including -1 when nothing is selected, uses the
    ''' wide layout without page setup.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            ''save the order
            PerformSave()
            ''reload the original order for reporting data
            LoadPreviousOrder()
            ''export the previous order to a pdf file
            If IO.File.Exists(objSettings.strPDFOrder) Then IO.File.Delete(objSettings.strPDFOrder)
            If IO.File.Exists(objSettings.strPDFOrder) = True Then
                ''SHOW THE PDF ON THE DEVICE
                Process.Start(objSettings.strPDFOrder)
                Exit Sub
            End If

            ' New report and data objects are made for each print, so nothing from an earlier
            ' printout carries over in objPDF or objPDFData.
            objSettings.objPDF = New clsPDFReport2
            objSettings.objPDFData = New clsPDFData2

            Select Case cboPrintFormat.SelectedIndex
                Case 0
                    objSettings.objPDF.SetPageSize(8.5, 11)
                    objSettings.objPDF.objFont = New Font("Arial", 8)
                    objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25, False)
                    LoadDataFromUI8(dgLines)
                Case 1
                    objSettings.objPDF.SetPageSize(4, 11)
                    objSettings.objPDF.objFont = New Font("Arial", 8)
                    objSettings.objPDF.SetMargin(0.15, 0.15, 0.25, 0.25, False)
                    LoadDataFromUI4(dgLines)
                Case 2
                    objSettings.objPDF.SetPageSize(3, 11)
                    objSettings.objPDF.objFont = New Font("Arial", 8)
                    objSettings.objPDF.SetMargin(0.1, 0.1, 0.25, 0.25, False)
                    LoadDataFromUI3(dgLines)
                Case 3
                    objSettings.objPDF.SetPageSize(2, 11)
                    objSettings.objPDF.objFont = New Font("Arial", 6)
                    objSettings.objPDF.SetMargin(0.1, 0.1, 0.25, 0.25, False)
                    LoadDataFromUI2(dgLines)
                Case 4
                    LoadDataFromUI4(dgLines)
                Case 5
                    LoadDataFromUI3(dgLines)
                Case 6
                    LoadDataFromUI2(dgLines)
                Case Else
                    LoadDataFromUI8(dgLines)
            End Select
            If objSettings.ExportToPDF(objSettings.strPDFOrder) Then
            Else

                ' Only an export failure sets mstrMessage here.
                mstrMessage = "Could not export " & objSettings.strPDFOrder & "."
            End If

            ' Shows mstrMessage whenever it holds text, including the export failure text set just
            ' above.
            If mstrMessage.Length > 0 Then MsgBox(mstrMessage)
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub

    ''' <summary>
    ''' Left-pads trimmed text with zeros to exactly pintMaxLen characters, e.g. ("42", 5) gives
    ''' "00042", and Nothing gives all zeros because Trim returns an empty string for it. pintMaxLen
    ''' must be at least 1: the StringBuilder is created before the Try with that maximum capacity,
    ''' so a smaller value throws to the caller.
    ''' </summary>
    Private Function FormatFixedLenStringZF(pstr As String, pintMaxLen As Integer) As String
        ' Text longer than pintMaxLen is cut to it, e.g. ("1234567", 6) gives "123456".
        Dim objSB As New System.Text.StringBuilder(pintMaxLen, pintMaxLen)
        Dim intRemLen As Integer
        Dim strBlank As String

        Try
            ''remove any leading and trailing spaces
            pstr = Trim(pstr)
            ''get the length of the str without spaces
            intRemLen = pintMaxLen - Len(pstr)
            ' A negative remainder means the text is too long; it is cut to pintMaxLen and no
            ' padding is added.
            If intRemLen < 0 Then
                ''str is too long, truncate it
                pstr = Mid(pstr, 1, pintMaxLen)
                intRemLen = 0
            End If
            ''create a string of remaining zeros
            strBlank = New String("0"c, intRemLen)

            Try
                ' The inner Try swallows an Append failure, in which case the empty builder yields
                ' an empty string.
                If intRemLen > 0 Then
                    ''add the zeros followed by the text
                    objSB.Append(strBlank & pstr)
                Else
                    ''simply append the str
                    objSB.Append(pstr)
                End If
            Catch ex As Exception

            End Try

            Return objSB.ToString

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Right-pads trimmed text with spaces to exactly pintMaxLen characters, e.g. ("Qty", 6) gives
    ''' "Qty   ". As in the zero-filled version, pintMaxLen must be at least 1, or the builder
    ''' constructor throws to the caller.
    ''' </summary>
    Private Function FormatFixedLenString(pstr As String, pintMaxLen As Integer) As String
        ' As with the zero-filled version, text longer than pintMaxLen is cut to it.
        Dim objSB As New System.Text.StringBuilder(pintMaxLen, pintMaxLen)
        Dim intRemLen As Integer
        Dim strBlank As String

        Try
            ''remove any leading and trailing spaces
            pstr = Trim(pstr)
            ''get the length of the str without spaces
            intRemLen = pintMaxLen - Len(pstr)
            If intRemLen < 0 Then
                ''str is too long, truncate it
                pstr = Mid(pstr, 1, pintMaxLen)
                intRemLen = 0
            End If
            ''create a string of remaining spaces
            strBlank = New String(" "c, intRemLen)
            If intRemLen > 0 Then
                ''add the text followed by the spaces
                objSB.Append(pstr & strBlank)
            Else
                ''simply append the str
                objSB.Append(pstr)
            End If
            Return objSB.ToString

        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Formats the number with the "N2" pattern, which gives two decimals and group separators in
    ''' the current culture, then right-pads with spaces. Example: 1234.5 at width 10 gives
    ''' "1,234.50  " under comma grouping. Overlong text is cut from the right, so at width 6 the
    ''' same value prints as "1,234.".
    ''' </summary>
    Private Function FormatFixedLenString(pdbl As Double, pintMaxLen As Integer, pintDec As Integer) As String
        Dim objSB As New System.Text.StringBuilder(pintMaxLen, pintMaxLen)
        Dim intRemLen As Integer
        Dim strBlank As String
        Dim str As String = ""

        Try
            ''convert the double into a string with two decimals
            str = pdbl.ToString("N2")

            ''get the length of the str
            intRemLen = pintMaxLen - Len(str)
            If intRemLen < 0 Then
                ''str is too long, truncate it
                str = Mid(str, 1, pintMaxLen)
                intRemLen = 0
            End If
            ''create a string of remaining spaces
            strBlank = New String(" "c, intRemLen)
            If intRemLen > 0 Then
                ''add the text followed by the spaces
                objSB.Append(str & strBlank)
            Else
                ''simply append the str
                objSB.Append(str)
            End If
            Return objSB.ToString

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Lays out the wide report: the page header through PrintHeader, then a row of column titles,
    ''' then one row per grid line, stepping 10 down the page each time. When sngTop passes the
    ''' adjusted page height, a new page is started and its header printed. The printed extended
    ''' prices are summed into a Total row, followed by a footnote explaining the asterisk marker.
    ''' </summary>
    Private Function LoadDataFromUI8(pdgLines As DataGridView) As Boolean
        Dim intPage As Integer
        Dim sngLeft As Single
        Dim sngTopLine As Single
        Dim sngTop As Single
        Dim sngWidth As Single
        Dim intItemCol As Integer
        Dim intItemDescCol As Integer
        Dim intUnitCol As Integer
        Dim intQtyCol As Integer
        Dim intPriceCol As Integer
        Dim intXPriceCol As Integer
        Dim intItemColW As Integer
        Dim intItemDescColW As Integer
        Dim intUnitColW As Integer
        Dim intQtyColW As Integer
        Dim intPriceColW As Integer
        Dim intXPriceColW As Integer
        Dim intItemLen As Integer
        Dim intItemDescLen As Integer
        Dim intUnitLen As Integer
        Dim intQtyLen As Integer
        Dim intPriceLen As Integer
        Dim intXPriceLen As Integer
        Dim strItem As String
        Dim strItemDesc As String
        Dim strUnit As String
        Dim strQty As String
        Dim strPrice As String
        Dim strXPrice As String
        Dim sngLineTot As Single

        Try
            ''start page one
            intPage = 1
            ''load the header lines
            sngLeft = objSettings.objPDF.sngPageLeftMargin
            sngTop = objSettings.objPDF.sngPageTopMargin
            sngWidth = objSettings.objPDF.sngPageWidthAdj
            PrintHeader(intPage, sngLeft, sngTop, sngWidth)

            ''load fields into a formatted string
            intItemLen = 6
            strItem = FormatFixedLenString("Item", intItemLen)
            intItemDescLen = 35
            strItemDesc = FormatFixedLenString("Description", intItemDescLen)
            intUnitLen = 6
            strUnit = FormatFixedLenString("Unit", intUnitLen)
            intQtyLen = 6
            strQty = FormatFixedLenString("Qty", intQtyLen)
            intPriceLen = 6
            strPrice = FormatFixedLenString("Price", intPriceLen)
            intXPriceLen = 10
            strXPrice = FormatFixedLenString("XPrice", intXPriceLen)

            ''print lines
            intItemCol = CType(objSettings.objPDF.sngPageLeftMargin, Integer)
            intItemColW = 30
            intUnitCol = 51
            intUnitColW = 18

            intQtyCol = 72
            intQtyColW = 15

            intPriceCol = 90
            intPriceColW = 30

            intXPriceCol = 125
            intXPriceColW = 30

            intItemDescCol = 160
            intItemDescColW = 200
            ' Replaces the 200 set above: the description column runs from x 160 to the adjusted
            ' page width, e.g. a width of 576 leaves 416.
            intItemDescColW = CType(sngWidth - intItemDescCol, Integer)

            ''print the table header
            objSettings.SetText(strItem, intPage, intItemCol, sngTop, intItemColW, objSettings.objPDF.objFont.Height, "L")
            objSettings.SetText(strUnit, intPage, intUnitCol, sngTop, intUnitColW, objSettings.objPDF.objFont.Height, "L")
            objSettings.SetText(strQty, intPage, intQtyCol, sngTop, intQtyColW, objSettings.objPDF.objFont.Height, "L")
            objSettings.SetText(strPrice, intPage, intPriceCol, sngTop, intPriceColW, objSettings.objPDF.objFont.Height, "L")
            objSettings.SetText(strXPrice, intPage, intXPriceCol, sngTop, intXPriceColW, objSettings.objPDF.objFont.Height, "L")
            objSettings.SetText(strItemDesc, intPage, intItemDescCol, sngTop, intItemDescColW, objSettings.objPDF.objFont.Height, "L")

            sngLeft = objSettings.objPDF.sngPageLeftMargin
            ' Remembers the y of the column title row; rows on later pages start from this same y.
            sngTopLine = sngTop 'used for line under header
            sngTop += 10

            sngLineTot = 0
            For Each objrow As DataGridViewRow In pdgLines.Rows
                ''Check if the Y is more than the pageheight.
                If sngTop > objSettings.objPDF.sngPageHeightAdj Then
                    intPage += 1
                    objSettings.objPDFData.NewPage()
                    ''load the header lines
                    sngLeft = objSettings.objPDF.sngPageLeftMargin
                    sngTop = objSettings.objPDF.sngPageTopMargin
                    PrintHeader(intPage, sngLeft, sngTop, sngWidth)

                    ' Rows on the new page resume at the y of page one's title row; PrintHeader is
                    ' called, but the column titles are not drawn again.
                    sngTop = sngTopLine
                End If

                ''format each field
                Try
                    ' Each field has its own Try, so a DBNull or unconvertible cell prints a
                    ' placeholder instead of stopping the report.
                    strItem = FormatFixedLenString(CType(objrow.Cells("Item").Value, String), intItemLen)
                Catch ex As Exception
                    strItem = FormatFixedLenString("******", intItemLen)
                End Try
                Try
                    strItemDesc = FormatFixedLenString(CType(objrow.Cells("ItemDesc").Value, String), intItemDescLen)
                Catch ex As Exception
                    strItemDesc = FormatFixedLenString("Problem with item description", intItemDescLen)
                End Try
                Try
                    strUnit = FormatFixedLenString(CType(objrow.Cells("UM").Value, String), intUnitLen)
                Catch ex As Exception
                    strUnit = FormatFixedLenString("***", intUnitLen)
                End Try
                Try
                    strQty = FormatFixedLenString(CType(objrow.Cells("Qty").Value, String), intQtyLen)
                Catch ex As Exception
                    strQty = FormatFixedLenString("000", intQtyLen)
                End Try
                Try
                    ' Price takes precedence when nonzero, then Override when nonzero, and
                    ' otherwise "0.00" is printed.
                    If Val(objrow.Cells("Price").Value) <> 0 Then
                        strPrice = FormatFixedLenString(CType(objrow.Cells("Price").Value, Double), intPriceLen, 2)
                    Else
                        ''show price override
                        If Val(objrow.Cells("Override").Value) <> 0 Then
                            strPrice = FormatFixedLenString(CType(objrow.Cells("Override").Value, Double), intPriceLen, 2)
                        Else
                            ''item not priced on the order
                            strPrice = FormatFixedLenString("0.00", intPriceLen)
                        End If
                    End If
                Catch ex As Exception
                    strPrice = FormatFixedLenString("0.00", intPriceLen)
                End Try
                Try
                    ' A zero or unreadable extended price prints "* 0.00", and the asterisk points
                    ' to the footnote at the end of the report.
                    If Val(objrow.Cells("Extended").Value) <> 0 Then
                        strXPrice = FormatFixedLenString(CType(objrow.Cells("Extended").Value, Double), intXPriceLen, 2)
                    Else
                        strXPrice = FormatFixedLenString("* 0.00", intXPriceLen)
                    End If
                Catch ex As Exception
                    strXPrice = FormatFixedLenString("* 0.00", intXPriceLen)
                End Try

                ' The total is rebuilt from the printed text with commas stripped; "* 0.00" gives 0
                ' from Val, so unpriced lines add nothing.
                sngLineTot = CType(sngLineTot + Val(Replace(strXPrice, ",", "")), Single)

                ''print row to page
                objSettings.SetText(strItem, intPage, intItemCol, sngTop, intItemColW, objSettings.objPDF.objFont.Height, "L")
                objSettings.SetText(strUnit, intPage, intUnitCol, sngTop, intUnitColW, objSettings.objPDF.objFont.Height, "L")
                ' Data rows centre Qty and right-align both price columns, while the title row
                ' above left-aligns all columns.
                objSettings.SetText(strQty, intPage, intQtyCol, sngTop, intQtyColW, objSettings.objPDF.objFont.Height, "C")
                objSettings.SetText(strPrice, intPage, intPriceCol, sngTop, intPriceColW, objSettings.objPDF.objFont.Height, "R")
                objSettings.SetText(strXPrice, intPage, intXPriceCol, sngTop, intXPriceColW, objSettings.objPDF.objFont.Height, "R")
                objSettings.SetText(strItemDesc, intPage, intItemDescCol, sngTop, intItemDescColW, objSettings.objPDF.objFont.Height, "L")
                sngLeft = objSettings.objPDF.sngPageLeftMargin
                sngTop += 10
            Next

            ''print order total
            sngTop += 10
            ' Draws a rule across the page at the total's y, then prints the label in the item
            ' column and the sum in the description column.
            objSettings.SetLine(intPage, intItemCol, sngTop, sngWidth, sngTop)
            objSettings.SetText("Total", intPage, intItemCol, sngTop, intItemColW, objSettings.objPDF.objFont.Height, "L")
            ' The Single total is converted without fixed decimals, so a sum of 12.5 prints as
            ' "12.5".
            objSettings.SetText(CType(sngLineTot, String), intPage, intItemDescCol, sngTop, intItemDescColW, objSettings.objPDF.objFont.Height, "L")
            sngTop += 10
            ' The footnote spans the full adjusted width and is always printed, whether or not any
            ' line carries the asterisk.
            objSettings.SetText("* Item price could not be determined and will be set at warehouse.", _
            intPage, intItemCol, sngTop, sngWidth, objSettings.objPDF.objFont.Height, "L")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

End Class
