''' <summary>
''' Runs a pass-through order: scans come from a collection device on a comm port, or from DEItems
''' text or CSV files, and are turned into order lines, saved as a numbered order and, when chosen,
''' sent and cleared from their source. btnRetrieve_Click drives that path. ClearUI resets state, a
''' receive method fills mclsBarCodes, and ProcessScanCodes builds mobjSelItems from it. SaveData,
''' SendData and ClearData then run in that order, and each failure stops the chain. Helpers report
''' failure by returning False with text in mstrError, which callers often rethrow and show through
''' strMessage, while objSettings.intScanType (0 device, 1 text, 2 CSV) chooses both the receive and
''' the clear method. Separately, the print handler builds a PDF scan sheet of quantity and unit
''' barcodes, and the form follows display changes for screen rotation while open.
''' </summary>
Public Class frmLANTAZOPassthrough
#Region "Variables"
    ''' <summary>
    ''' Last error text. Every catch block writes it, and a caller that gets False from a helper
    ''' often throws a new exception with it, so the text reaches the top handler.
    ''' </summary>
    Dim mstrError As String = ""
    ''' <summary>
    ''' Extra text that btnPrint_Click shows in a message box whenever it is not empty;
    ''' FindItemInItemsFile also writes it.
    ''' </summary>
    Dim mstrMessage As String = ""
    Dim mobjCustomer As New clsLANTAZOCustomer
    Dim mobjUPC As New clsLANTAZOUpc
    Dim mobjItem As clsLANTAZOItem
    ''' <summary>
    ''' Order lines built from the scans. ClearUI sets it to Nothing and ProcessScanCodes creates it
    ''' again, so it only holds the lines of the current retrieve.
    ''' </summary>
    Dim mobjSelItems As New clsLANTAZOSelItems
    ''' <summary>
    ''' Scans from the last receive; its barCodes collection is read from index 1 to Count.
    ''' </summary>
    Dim mclsBarCodes As clsSELTAVOBarcodes
    ''' <summary>
    ''' Comm port of the collection device; ReceiveData reads from it and ProcessReturnCode names it
    ''' in its error texts.
    ''' </summary>
    Dim mlngCommPort As Long
    Dim mintItemIndex As Integer = -1
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Uses two separate Try blocks, so a failure while sizing the form or wiring tablet events
    ''' still lets the mode check below run and set up the screen.
    ''' </summary>
    Private Sub frmLANTAZOPassthrough_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Salesman or corporate mode narrows the form to a width of 460 and keeps its current
            ' height.
            If objSettings.blnSalesmanMode = True Or objSettings.blnCorporateMode Then
                Me.Size = New Drawing.Size(460, Me.Size.Height)
            End If
            Dim objSELTAVOControls As New clsSELTAVOControls(Me)
            InitTabletEvents()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        Try
            strMessage("")
            btnOrdSheet.Visible = False

            ' Salesman mode disables retrieval. Any other mode loads the device settings and the
            ' customer label.
            If objSettings.blnSalesmanMode = True Then
                strMessage("Pass-through is only available in Customer Mode.")
                HideCustomerUI()
            Else
                LoadCustomerUI()
                strMessage("Customer Mode.")
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the retrieve controls for customer mode. Returns False, with the error shown, if
    ''' the device settings or the customer cannot be loaded.
    ''' </summary>
    Private Function LoadCustomerUI() As Boolean
        Try
            strMessage("")
            Me.lblSeqNo.Text = ""
            Me.grpRetrieve.Enabled = True
            Me.grpMessages.Visible = True
            ' The inner Try keeps a failure in the date check from stopping the settings load; its
            ' error goes only into mstrError and is not shown.
            Try
                ' Compare is below zero only when dateToExpire is earlier than today, and then
                ' Retrieve is disabled; on that date itself it stays enabled.
                If DateTime.Compare(dateToExpire, Today()) < 0 Then
                    MsgBox("This demo version of " & gstrAppName & " has expired. Please contact your distributor for details on activating your version. " & vbCrLf & "www.vendor.example", , gstrAppName & " - Activation Required")
                    Me.btnRetrieve.Enabled = False
                Else
                    Me.btnRetrieve.Enabled = True
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            ' Device settings must load before the port is read. On failure the exception carries
            ' objSettings.strError and the function returns False.
            If Not objSettings.LoadCollectionDeviceSettings() Then
                Throw New Exception("Could not get collection device settings. " & objSettings.strError)
            End If

            ' Val reads leading digits only, so "3" gives port 3, while a value starting with a
            ' letter, such as "COM3", gives 0.
            mlngCommPort = Val(objSettings.strColDevPort)


            ' The label shows the customer number, a dash and the customer name from the loaded
            ' record.
            Dim objCustomer As New clsSQLCustomer
            objCustomer.LoadCustomer(objSettings.strCustNo)
            Me.lblCustomer.Text = objSettings.strCustNo & "-" & objCustomer.strCustomer

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Used in salesman mode: blanks the sequence label, disables the retrieve group and hides the
    ''' message list.
    ''' </summary>
    Private Function HideCustomerUI() As Boolean
        Try
            strMessage("")
            Me.lblSeqNo.Text = ""
            Me.grpRetrieve.Enabled = False
            Me.grpMessages.Visible = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Closing the form triggers FormClosed, which removes the display settings handler.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            strMessage("")
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#Region "Print"
    ''' <summary>
    ''' Opens the scan sheet PDF if it exists, or else builds it at objSettings.strPDFFilename. With
    ''' chkDeleteAndRecreate checked, the old file is deleted first, so the sheet is rebuilt with
    ''' the current unit settings.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If chkDeleteAndRecreate.Checked = True Then
                If IO.File.Exists(objSettings.strPDFFilename) Then IO.File.Delete(objSettings.strPDFFilename)
            End If
            ' An existing file is opened through the shell, and nothing is rebuilt.
            If IO.File.Exists(objSettings.strPDFFilename) Then
                Process.Start(objSettings.strPDFFilename)
                Return
            Else
                ' New report and data objects on objSettings start an empty 8.5 by 11 document.
                ' The layout methods below draw into it through objSettings.
                objSettings.objPDF = New clsPDFReport2
                objSettings.objPDFData = New clsPDFData2
                objSettings.objPDF.SetPageSize(8.5, 11)
                objSettings.objPDF.objFont = New System.Drawing.Font("Arial", 16)
                objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25, False)
                ' chkPrefixQ chooses codes with a Q or U prefix, such as Q20, or bare numbers such
                ' as 20. ProcessScanCodes treats only a Code 39 scan starting with Q as a
                ' quantity.
                If chkPrefixQ.Checked Then
                    LoadDataFromUI()
                Else
                    LoadDataFromUINoPrefix()
                End If
                ' A failed export puts its reason in mstrMessage, which is shown below. A
                ' successful export does not open the new file.
                If objSettings.ExportToPDF(objSettings.strPDFFilename) = False Then
                    mstrMessage = "Could not export the scan sheet.  " & objSettings.strError
                End If
            End If
            If mstrMessage.Length > 0 Then MsgBox(mstrMessage)
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub
    ''' <summary>
    ''' Lays out page 1 in this order: a title, a red heading with a rule, two columns of quantity
    ''' barcodes, the allowed unit barcodes and the scanning instructions. fltTopMargin moves down
    ''' as each row is drawn. Each image comes from the path that getQtyBarcodeFile returns.
    ''' </summary>
    Private Function LoadDataFromUI() As Boolean
        Try
            Dim intPage As Integer = 1
            Dim fltLeftMargin As Single = objSettings.objPDF.sngPageLeftMargin
            Dim fltTopMargin As Single = objSettings.objPDF.sngPageTopMargin
            Dim objImage As Drawing.Image

            ' Font and brush are set before the text that uses them; after the heading, nothing
            ' later in this method sets them again.
            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(System.Drawing.Brushes.Black)
            objSettings.SetText(gstrAppName, intPage, fltLeftMargin, fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")

            ' The heading sits 17 below the top margin, and the rule sits another 17 below the
            ' heading.
            fltTopMargin = objSettings.objPDF.sngPageTopMargin + 17
            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(System.Drawing.Brushes.Red)
            objSettings.SetText("Quantity Scan Codes", intPage, fltLeftMargin, fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetLine(intPage, fltLeftMargin, fltTopMargin, objSettings.objPDF.sngPageWidthAdj, fltTopMargin)
            '0 to 9
            Dim strPath As String = ""

            ' First column holds Q1 to Q9, each row 30 below the one before. Each label starts 20
            ' before the right edge of its image, on the same row.
            For i As Integer = 1 To 9
                strPath = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & "Q" & i.ToString & ".gif"
                ' getQtyBarcodeFile takes the code and a suggested GIF path in the local export
                ' folder, and returns the path that is then loaded.
                strPath = objSettings.objPDF.getQtyBarcodeFile("Q" & i.ToString, strPath)
                fltTopMargin += 30
                objImage = Drawing.Image.FromFile(strPath)
                objSettings.SetImage(objImage, intPage, fltLeftMargin, fltTopMargin)
                objSettings.SetText("Q" & i.ToString, intPage, fltLeftMargin + (objImage.Width - 20), fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            ' An extra 60 separates the ones from the tens.
            fltTopMargin += 60
            'tens
            For i As Integer = 10 To 90 Step 10
                strPath = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & "Q" & i.ToString & ".gif"
                strPath = objSettings.objPDF.getQtyBarcodeFile("Q" & i.ToString, strPath)
                fltTopMargin += 30
                objImage = Drawing.Image.FromFile(strPath)
                objSettings.SetImage(objImage, intPage, fltLeftMargin, fltTopMargin)
                objSettings.SetText("Q" & i.ToString, intPage, fltLeftMargin + (objImage.Width - 20), fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            'hundreds
            fltLeftMargin = 350
            ' The second column restarts at a fixed top of 52, with the left edge of 350 set just
            ' above, so Q100 lands at 82 and Q900 at 322.
            fltTopMargin = 52
            For i As Integer = 100 To 900 Step 100
                strPath = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & "Q" & i.ToString & ".gif"
                strPath = objSettings.objPDF.getQtyBarcodeFile("Q" & i.ToString, strPath)
                fltTopMargin += 30
                objImage = Drawing.Image.FromFile(strPath)
                objSettings.SetImage(objImage, intPage, fltLeftMargin, fltTopMargin)
                objSettings.SetText("Q" & i.ToString, intPage, fltLeftMargin + (objImage.Width - 20), fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            Next

            ' Units follow the hundreds after a gap of 60: 322 + 60 = 382, so with all four units
            ' allowed, U1 to U4 sit at 412, 442, 472 and 502.
            fltTopMargin += 60
            For i As Integer = 1 To 4
                Select Case i
                    Case 1
                        ' Continue For skips a unit whose blnAllowUnit flag is off. A skipped unit
                        ' takes no row, so the allowed units close up.
                        If Not objSettings.blnAllowUnit1 Then Continue For
                    Case 2
                        If Not objSettings.blnAllowUnit2 Then Continue For
                    Case 3
                        If Not objSettings.blnAllowUnit3 Then Continue For
                    Case 4
                        If Not objSettings.blnAllowUnit4 Then Continue For
                End Select
                strPath = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & "U" & i.ToString & ".gif"
                strPath = objSettings.objPDF.getQtyBarcodeFile("U" & i.ToString, strPath)
                fltTopMargin += 30
                objImage = Drawing.Image.FromFile(strPath)
                objSettings.SetImage(objImage, intPage, fltLeftMargin, fltTopMargin)
                objSettings.SetText("U" & i.ToString, intPage, fltLeftMargin + (objImage.Width - 20), fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            Next


            ' Instructions start 60 below the last unit row in the same column, with 17 between
            ' lines and 34 before the example.
            fltTopMargin += 60
            objSettings.SetText("NOTE:  Scan ITEM and then Quantity. *", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("       More that one quantity will be added together.", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 34
            objSettings.SetText("Example:", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("       Scan item number:  00141307 ", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("       Scan quantity:           20 ", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("       Scan quantity:            4 ", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            ' The worked example matches ProcessScanCodes: an item scan followed by Q20 and Q4
            ' adds up to 24.
            objSettings.SetText("The above scan will order 24 units of the item. ", intPage, fltLeftMargin, fltTopMargin, 400, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("* Scan Unit after Item and before Quantity. ", intPage, fltLeftMargin, fltTopMargin, 400, objSettings.objPDF.objFont.Height, "L")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same layout and spacing as LoadDataFromUI, but every code and file name is the bare number,
    ''' unit rows included, which use 1 to 4 with no U.
    ''' </summary>
    Private Function LoadDataFromUINoPrefix() As Boolean
        Try
            Dim intPage As Integer = 1
            Dim fltLeftMargin As Single = objSettings.objPDF.sngPageLeftMargin
            Dim fltTopMargin As Single = objSettings.objPDF.sngPageTopMargin
            Dim objImage As Drawing.Image

            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(System.Drawing.Brushes.Black)
            objSettings.SetText(gstrAppName, intPage, fltLeftMargin, fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")

            fltTopMargin = objSettings.objPDF.sngPageTopMargin + 17
            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(System.Drawing.Brushes.Red)
            objSettings.SetText("Quantity Scan Codes", intPage, fltLeftMargin, fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetLine(intPage, fltLeftMargin, fltTopMargin, objSettings.objPDF.sngPageWidthAdj, fltTopMargin)
            '0 to 9
            Dim strPath As String = ""

            For i As Integer = 1 To 9
                ' The file is named after the bare number, for example 5.gif, in the same export
                ' folder.
                strPath = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & i.ToString & ".gif"
                strPath = objSettings.objPDF.getQtyBarcodeFile(i.ToString, strPath)
                fltTopMargin += 30
                objImage = Drawing.Image.FromFile(strPath)
                objSettings.SetImage(objImage, intPage, fltLeftMargin, fltTopMargin)
                objSettings.SetText(i.ToString, intPage, fltLeftMargin + (objImage.Width - 20), fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            fltTopMargin += 60
            'tens
            For i As Integer = 10 To 90 Step 10
                strPath = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & i.ToString & ".gif"
                strPath = objSettings.objPDF.getQtyBarcodeFile(i.ToString, strPath)
                fltTopMargin += 30
                objImage = Drawing.Image.FromFile(strPath)
                objSettings.SetImage(objImage, intPage, fltLeftMargin, fltTopMargin)
                objSettings.SetText(i.ToString, intPage, fltLeftMargin + (objImage.Width - 20), fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            'hundreds
            fltLeftMargin = 350
            fltTopMargin = 52
            For i As Integer = 100 To 900 Step 100
                strPath = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & i.ToString & ".gif"
                strPath = objSettings.objPDF.getQtyBarcodeFile(i.ToString, strPath)
                fltTopMargin += 30
                objImage = Drawing.Image.FromFile(strPath)
                objSettings.SetImage(objImage, intPage, fltLeftMargin, fltTopMargin)
                objSettings.SetText(i.ToString, intPage, fltLeftMargin + (objImage.Width - 20), fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            Next

            fltTopMargin += 60
            For i As Integer = 1 To 4
                Select Case i
                    Case 1
                        If Not objSettings.blnAllowUnit1 Then Continue For
                    Case 2
                        If Not objSettings.blnAllowUnit2 Then Continue For
                    Case 3
                        If Not objSettings.blnAllowUnit3 Then Continue For
                    Case 4
                        If Not objSettings.blnAllowUnit4 Then Continue For
                End Select
                strPath = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & i.ToString & ".gif"
                strPath = objSettings.objPDF.getQtyBarcodeFile(i.ToString, strPath)
                fltTopMargin += 30
                objImage = Drawing.Image.FromFile(strPath)
                objSettings.SetImage(objImage, intPage, fltLeftMargin, fltTopMargin)
                objSettings.SetText(i.ToString, intPage, fltLeftMargin + (objImage.Width - 20), fltTopMargin, 200, objSettings.objPDF.objFont.Height, "L")
            Next


            fltTopMargin += 60
            objSettings.SetText("NOTE:  Scan ITEM and then Quantity. *", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("       More that one quantity will be added together.", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 34
            objSettings.SetText("Example:", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("       Scan item number:  00141307 ", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("       Scan quantity:           20 ", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("       Scan quantity:            4 ", intPage, fltLeftMargin, fltTopMargin, 300, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("The above scan will order 24 units of the item. ", intPage, fltLeftMargin, fltTopMargin, 400, objSettings.objPDF.objFont.Height, "L")
            fltTopMargin += 17
            objSettings.SetText("* Scan Unit after Item and before Quantity. ", intPage, fltLeftMargin, fltTopMargin, 400, objSettings.objPDF.objFont.Height, "L")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Copies the check state to objSettings.blnEnableOrderPrinting and tells the user in a message
    ''' box what the Order Edit screen will offer.
    ''' </summary>
    Private Sub chkEnableOrderPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableOrderPrint.CheckedChanged
        Try
            objSettings.blnEnableOrderPrinting = Me.chkEnableOrderPrint.Checked
            If objSettings.blnEnableOrderPrinting Then
                strMessageBox("A Print button will be available on the Order Edit screen.", 0)
            Else
                strMessageBox("Printing on the Order Edit screen will not be available.", 0)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Retrieve"
    ''' <summary>
    ''' Runs one full pass: receive according to intScanType (0 device, 1 text file, 2 CSV file),
    ''' save, then optionally send and clear the source. A failing step throws, so all later steps
    ''' are skipped. The source is therefore cleared only after the order was saved and, if chosen,
    ''' sent; otherwise the scans stay for a retry.
    ''' </summary>
    Private Sub btnRetrieve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieve.Click
        Try
            Dim strMsg As String = ""
            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            ' ClearUI drops the previous scans and lines, so this pass builds a new order.
            ClearUI()
            Select Case objSettings.intScanType
                Case 0
                    If Not ReceiveData() Then Throw New Exception(mstrError)
                    strMsg = "Scanner data was received"

                Case 1
                    If Not ReceiveDataViaText() Then Throw New Exception(mstrError)
                    strMsg = "Text file was received"
                Case 2
                    If Not ReceiveDataViaCSV() Then Throw New Exception(mstrError)
                    strMsg = "CSV file was received"
                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select

            ' strMsg collects the outcome, for example "CSV file was received and saved. Select
            ' Start to edit or review."
            If Not SaveData() Then Throw New Exception("Could not save order.")
            strMsg &= " and saved."
            If Me.chkSend.Checked Then
                ' The host connection is checked before sending. If the check fails, the pass
                ' stops with the order already saved.
                If Not objSettings.objHostServer.TestDeviceCnnForSend() Then Throw New Exception("There seems to be a problem with your activation. Make sure you are connected to the internet.  Contact your distributor if you need help.")
                If Not SendData() Then Throw New Exception("Could not send data.")
                strMsg &= " Order has been sent and moved to history."
            Else
                strMsg &= " Select Start to edit or review."
            End If
            ' Clearing goes through ClearData, which uses the same intScanType mapping as the
            ' receive step.
            If chkClear.Checked Then
                If Not ClearData() Then Throw New Exception(mstrError)
            End If
            strMessage(strMsg)
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Reads scans from the device on mlngCommPort, or test scans when chkTest is on, turns them
    ''' into order lines and fills the item and piece counts. lngRCode starts at -1, so a device
    ''' read that leaves it unchanged falls to the lost-connection message.
    ''' </summary>
    Private Function ReceiveData() As Boolean
        Try
            Dim lngRCode As Long = -1
            strMessage("")

            lbxCommMessages.Items.Clear()
            If Me.chkTest.Checked Then
                lbxCommMessages.Items.Add("READING TEST DATA")
                mclsBarCodes = getTestBarcodes()
                lbxCommMessages.Items.Add("...DATA: " & mclsBarCodes.barCodes.Count.ToString & " UPCs.")
                ' Test data has no device step, so its return code is set to 0.
                lngRCode = 0
            Else
                lbxCommMessages.Items.Add("READING SCANNER INPUT")
                mclsBarCodes = getBarcodes(mlngCommPort, lngRCode)
                lbxCommMessages.Items.Add("...DATA: " & mclsBarCodes.barCodes.Count.ToString & " UPCs.")

            End If

            ' ProcessReturnCode returns False for every nonzero code, and that is thrown here, so
            ' the block below only runs with code 0.
            If Not ProcessReturnCode("R", lngRCode) Then Throw New Exception(mstrError)
            If lngRCode = 0 Then
                lbxCommMessages.Items.Add("PROCESSING UPCs")
                If Not ProcessScanCodes() Then

                    MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                    Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                End If
                ' Item count is the number of lines. Piece count sums Val of each quantity, so
                ' lines of 24 and 3 give 27, and a non-numeric quantity adds 0.
                Me.lblItemCnt.Text = mobjSelItems.intCount
                Dim intTotalQty As Integer = 0
                For i As Integer = 0 To mobjSelItems.intCount - 1
                    If mobjSelItems.Item(i).strItemDesc = strNull Then
                        mobjSelItems.Item(i).strItemDesc = "Item Not In File"
                    End If
                    If mobjSelItems.Item(i).strUnit = strNull Then
                        mobjSelItems.Item(i).strUnit = "0"
                    End If
                    intTotalQty += Val(mobjSelItems.Item(i).strQty)
                Next

                Me.lblPieceCnt.Text = intTotalQty

                lbxCommMessages.Items.Add("...Processing complete.")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lbxCommMessages.Items.Add(mstrError)
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads DEItems.txt in the DAC folder. getBarcodesViaText returns 0 when data was read, 1
    ''' when the file is missing and 2 when it is empty. Every nonzero code shows a message box and
    ''' returns False.
    ''' </summary>
    Private Function ReceiveDataViaText() As Boolean
        Try
            Dim lngRCode As Long = -1
            Dim strFilePath As String = objSettings.strDACPath
            Dim strFileName As String = "DEItems.txt"
            strMessage("")

            lbxCommMessages.Items.Clear()
            ' getBarcodesViaText sets lngRCode by reference; if it were left at -1, the Select
            ' would take Case Else.
            mclsBarCodes = getBarcodesViaText(strFilePath, strFileName, lngRCode)


            Select Case lngRCode
                Case 0
                    lbxCommMessages.Items.Add("PROCESSING UPCs")
                    If Not ProcessScanCodes() Then

                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    Me.lblItemCnt.Text = mobjSelItems.intCount
                    Dim intTotalQty As Integer = 0
                    For i As Integer = 0 To mobjSelItems.intCount - 1
                        If mobjSelItems.Item(i).strItemDesc = strNull Then
                            mobjSelItems.Item(i).strItemDesc = "Item Not In File"
                        End If
                        If mobjSelItems.Item(i).strUnit = strNull Then
                            mobjSelItems.Item(i).strUnit = "0"
                        End If

                        lbxCommMessages.Items.Add("..." & mobjSelItems.Item(i).strItemNum)
                        intTotalQty += Val(mobjSelItems.Item(i).strQty)

                    Next
                    Me.lblPieceCnt.Text = intTotalQty
                    lbxCommMessages.Items.Add("...Processing complete.")
                Case 1
                    MsgBox("The text file could not be found at " & strFilePath & "\" & strFileName & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strFilePath & "\" & strFileName & ".")
                Case 2
                    MsgBox("There is no data in the file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                ' Any other code shows a box and fails with the file path in the error text.
                Case Else
                    MsgBox("Problem with file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. " & "(" & strFilePath & "\" & strFileName & ")")

            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same flow and return codes as ReceiveDataViaText, reading DEItems.csv from strDACPath
    ''' through getBarcodesViaCSV. Code 0 processes the scans, 1 means no file, 2 an empty file and
    ''' anything else a file problem. Every nonzero code shows a box and returns False.
    ''' </summary>
    Private Function ReceiveDataViaCSV() As Boolean
        Try
            Dim lngRCode As Long = -1
            Dim strFilePath As String = objSettings.strDACPath
            Dim strFileName As String = "DEItems.csv"
            strMessage("")

            lbxCommMessages.Items.Clear()
            mclsBarCodes = getBarcodesViaCSV(strFilePath, strFileName, lngRCode)


            Select Case lngRCode
                Case 0
                    lbxCommMessages.Items.Add("PROCESSING UPCs")
                    If Not ProcessScanCodes() Then

                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    Me.lblItemCnt.Text = mobjSelItems.intCount
                    Dim intTotalQty As Integer = 0
                    For i As Integer = 0 To mobjSelItems.intCount - 1
                        If mobjSelItems.Item(i).strItemDesc = strNull Then
                            mobjSelItems.Item(i).strItemDesc = "Item Not In File"
                        End If
                        If mobjSelItems.Item(i).strUnit = strNull Then
                            mobjSelItems.Item(i).strUnit = "0"
                        End If
                        lbxCommMessages.Items.Add("..." & mobjSelItems.Item(i).strItemNum)
                        intTotalQty += Val(mobjSelItems.Item(i).strQty)
                    Next
                    Me.lblPieceCnt.Text = intTotalQty
                    lbxCommMessages.Items.Add("...Processing complete.")
                Case 1
                    MsgBox("The CSV file could not be found at " & strFilePath & "\" & strFileName & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strFilePath & "\" & strFileName & ".")
                Case 2
                    MsgBox("There is no data in the CSV file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with CSV file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. " & "(" & strFilePath & "\" & strFileName & ")")

            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Walks the scans in order and builds mobjSelItems. A scan that is not Code 39 is an item and
    ''' adds 1 to its line, and a Code 39 scan starting with Q is a quantity for the last item. Any
    ''' other Code 39 scan adds 0 to a matching line and ends the quantity run. blnQty records that
    ''' an item was matched, blnQty2 that a quantity run is open, and objItem carries the last item
    ''' across scans. Returns False only when an exception is caught.
    ''' </summary>
    Private Function ProcessScanCodes() As Boolean
        Try
            If mobjSelItems Is Nothing Then mobjSelItems = New clsLANTAZOSelItems
            ' Lines are priced for the customer the order is saved for.
            mobjSelItems.strCustNum = objSettings.strCustNo
            Dim objItem As New clsLANTAZOSelItem
            Dim blnQty As Boolean = False
            Dim blnQty2 As Boolean = False
            Dim strBarCode As String = ""
            Dim strItemNum As String = ""
            Dim strSymbology As String = ""
            Dim intQty As Integer = 0
            Dim intQtyBoxPack As Integer = 1
            ' barCodes is indexed from 1 to Count.
            For i As Integer = 1 To mclsBarCodes.barCodes.Count
                strBarCode = mclsBarCodes.barCodes(i).barcode
                strSymbology = mclsBarCodes.barCodes(i).readableSymbology


                ' An item scan looks itself up; for a quantity scan, the last item's number is
                ' swapped in below.
                strItemNum = strBarCode
                Select Case strSymbology.ToUpper
                    Case "CODE 39" 'Is Quantity Barcode
                        If strBarCode.Substring(0, 1) = "Q" Then 'It says 'Q'
                            If blnQty Then 'First found the item, this next is the qty
                                If Not blnQty2 Then 'First time try.
                                    ' The text after the Q is the amount, so Q20 gives 20.
                                    intQty = Val(strBarCode.Substring(1, strBarCode.Length - 1))
                                    blnQty2 = True
                                Else
                                    ' Later quantity scans for the same item add up, so Q20 then Q4
                                    ' gives 24 as in the example printed on the scan sheet. The
                                    ' line adds intQty less the 1 of the item scan, so that 1 is
                                    ' added back here.
                                    intQty = Val(strBarCode.Substring(1, strBarCode.Length - 1)) + 1
                                End If
                            Else
                                'No Item, was an error processing. Make it clear and go to the next one in the file.
                                intQty = 0
                                Continue For
                            End If
                        Else 'Else it is a different code 39.
                            ' A Code 39 scan that is not a quantity ends any open run, so the next
                            ' Q scan starts a new run.
                            intQty = 0
                            blnQty2 = False
                        End If
                    Case Else
                        intQty = 1 'Set a default qty in case the item barcode is first so the item will still be saved.

                        blnQty2 = False
                End Select

                ' Outside a quantity run, each scan gets a new objItem. Inside one, strItemNum
                ' becomes the previous item's number, so the quantity lands on that line.
                If Not blnQty2 Then
                    objItem = New clsLANTAZOSelItem
                Else
                    strItemNum = objItem.strItemNum
                End If

                Dim intOuter As Integer = 0
                Dim intPack As Integer = 0
                Dim blnUnit As Boolean = False

                ' Lookups always use unit "0". A scan that matches no item is skipped without
                ' error.
                If FindItemInSelItems(strItemNum, "0", objItem) Then
                    blnQty = True
                    ' Item gives a copy of the row, counted from 0, so the new quantity is written
                    ' back with ReplaceQty.
                    For iSel As Integer = 0 To mobjSelItems.intCount - 1
                        Dim objSel As clsLANTAZOSelItem = mobjSelItems.Item(iSel)
                        If objSel.strItemNum = objItem.strItemNum Then
                            ' Trace for an item scan, then Q20, then Q4: the item adds 1 to a new
                            ' line at 0, giving 1. Q20 opens the run with intQty 20 and adds 19,
                            ' giving 20. Q4 gives intQty 5 and adds 4, giving 24.
                            If objSel.strUnit = objItem.strUnit Then
                                If Not blnQty2 Then
                                    With objSel
                                        ' strQty is text, and VB converts it for +, so the
                                        ' addition is numeric: "1" + 19 gives 20, which is stored
                                        ' back as text.
                                        .strQty = .strQty + intQty
                                    End With
                                Else
                                    ' A line still at 0 takes intQty as it stands, instead of
                                    ' adding intQty less 1.
                                    If Val(objSel.strQty) > 0 Then
                                        With objSel
                                            .strQty = .strQty + (intQty - 1)
                                        End With
                                    Else
                                        objSel.strQty = intQty
                                    End If
                                End If
                                ' Exit For stops at the first line updated, so one scan changes
                                ' one line.
                                mobjSelItems.ReplaceQty(objSel.strItemNum, objSel.strUnit, objSel.strQty)
                                Exit For
                            Else
                                ' A line with a different unit is updated only when its unit is
                                ' "0"; otherwise the search goes on to later lines.
                                If objSel.strUnit = "0" Then
                                    If Not blnQty2 Then
                                        With objSel
                                            .strQty = .strQty + intQty
                                        End With
                                    Else
                                        If Val(objSel.strQty) > 0 Then
                                            With objSel
                                                .strQty = .strQty + (intQty - 1)
                                            End With
                                        Else
                                            objSel.strQty = intQty
                                        End If
                                    End If
                                    mobjSelItems.ReplaceQty(objSel.strItemNum, objSel.strUnit, objSel.strQty)
                                    Exit For

                                End If
                                blnUnit = True

                            End If

                        End If
                    Next
                End If
            Next
            ' Sets both count labels from the new lines; the receive methods compute the same
            ' values again after this returns.
            Me.lblItemCnt.Text = mobjSelItems.intCount
            Dim intTotalQty As Integer = 0
            For i As Integer = 0 To mobjSelItems.intCount - 1
                If mobjSelItems.Item(i).strItemDesc = strNull Then
                    mobjSelItems.Item(i).strItemDesc = "Item Not In File"
                End If
                If mobjSelItems.Item(i).strUnit = strNull Then
                    mobjSelItems.Item(i).strUnit = "0"
                End If
                intTotalQty += Val(mobjSelItems.Item(i).strQty)
            Next
            Me.lblPieceCnt.Text = intTotalQty
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False at the first character that IsNumeric rejects, and True otherwise. "00141307"
    ''' gives True and "Q20" gives False, while an empty or all-space code gives True.
    ''' </summary>
    Private Function ValidateBarcode(pstrbarcode As String) As Boolean
        Try
            Dim kar As Char
            For i As Integer = 0 To pstrbarcode.Trim.Length - 1

                kar = pstrbarcode.Substring(i, 1)
                If Not IsNumeric(kar) Then Return False
            Next
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function FindBarcodeInSelItems(pstrBarcode As String, pstrUnit As String, ByRef pobjItem As clsLANTAZOSelItem) As Boolean
        Try
            Dim strBarCode As String = pstrBarcode
            Dim strUnit As String = pstrUnit
            Dim objItem As New clsLANTAZOSelItem
            Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Matches the scan to an item by the UPC rules. The item-unit line is found in the selected
    ''' items, or added with quantity 0 and priced for the customer, and handed back in pobjItem.
    ''' A scan that matches no item adds nothing and returns False.
    ''' </summary>
    Private Function FindItemInSelItems(pstrBarcode As String, pstrUnit As String, ByRef pobjItem As clsLANTAZOSelItem) As Boolean
        Try
            Dim strBarCode As String = pstrBarcode
            Dim strUnit As String = pstrUnit
            Dim objItem As New clsLANTAZOSelItem
            Dim intIndex As Integer = -1
            Dim objSQLItem As New clsSQLItem
            ' FindViaDACLogic returns text and fills objSQLItem. A match needs that text to start
            ' with the found item number and a dash, so item 00141307 needs text starting
            ' "00141307-".
            Dim strFound As String = objSQLItem.FindViaDACLogic(strBarCode)
            If Not strFound.StartsWith(objSQLItem.strItemNum & "-") Then Return False
            ' FindItemUnit returns the line for this item and unit, or one marked with blnNewItem
            ' when the item and unit have no line yet.
            objItem = mobjSelItems.FindItemUnit(objSQLItem.strItemNum, strUnit)
            If objItem.blnNewItem Then
                objItem.strItemNum = objSQLItem.strItemNum
                objItem.strItemDesc = objSQLItem.strItem
                objItem.strUnit = strUnit
                objItem.strQty = "0"
                objItem.strPrice = "0"
                ' The object that Add returns replaces objItem, and that object is what the caller
                ' gets back.
                objItem = mobjSelItems.Add(objItem)
            End If
            pobjItem = objItem
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function FindItemInItemsFile(pstrBarcode As String, pstrUnit As String, ByRef pobjItem As clsLANTAZOSelItem) As Boolean
        Try
            Dim strBarCode As String = pstrBarcode
            Dim strUnit As String = pstrUnit
            Dim objItem As New clsLANTAZOSelItem
            Dim intIndex As Integer = -1
            ' Only an 8-character code with 0 in its seventh position is cut to its first six
            ' characters; any other code sets mstrMessage and returns False. And evaluates both
            ' sides, so a code shorter than 7 characters throws in Substring and the catch returns
            ' False.
            If pstrBarcode.Length = 8 And pstrBarcode.Substring(6, 1) = "0" Then
                strBarCode = pstrBarcode.Substring(0, 6)
            Else  'Look for scancoded items
                mstrMessage = "Not in CALRODOR Number format so try and find it as is."
                Return False
            End If
            pobjItem = New clsLANTAZOSelItem

            Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves mobjSelItems as a new order for objSettings.strCustNo, numbered one past
    ''' objSettings.intLastOrderNumber. The number is persisted with SaveSettings only after the
    ''' order itself saved.
    ''' </summary>
    Private Function SaveData() As Boolean
        Try
            ' The sequence number is the last number plus one and is shown in lblSeqNo. For example,
            ' last number 41 gives 42.
            objSettings.intLastOrderNumber += 1
            lblSeqNo.Text = objSettings.intLastOrderNumber

            Dim objOrder As New clsLANTAZOOrder

            objOrder.mstrCustNumber = objSettings.strCustNo
            objOrder.mstrOrderNumber = lblSeqNo.Text
            objOrder.mstrOrderType = "Order"
            objOrder.mstrRoute = ""
            objOrder.mstrMessage = "Pass-through"
            ' Fixed header values mark the order: type "Order", message "Pass-through", export
            ' status "X" and no route. The counts come from the labels the receive step filled.
            objOrder.mstrExportStatus = "X"
            objOrder.mstrOrderItemCnt = lblItemCnt.Text
            objOrder.mstrOrderPieceCnt = lblPieceCnt.Text
            If Not objOrder.SaveOrder(mobjSelItems) Then Throw New Exception(objOrder.strError)

            strMessage("Saved order number " & lblSeqNo.Text & ". ")

            ' lblSeqNo.Text holds the new number, so this writes the same value back before
            ' SaveSettings persists it.
            objSettings.intLastOrderNumber = lblSeqNo.Text
            objSettings.SaveSettings()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    Private Function SendData() As Boolean
        Try
            strMessage("")
            ' The order SaveData saved goes out as the order screen sends it, with its lines.
            objSettings.objSelOrder.LoadLines()
            If Not objSettings.objSelOrder.SendCurrentOrder() Then Throw New Exception(objSettings.objSelOrder.strError)
            ' After a successful send, strRCVCode goes up by one and stays text: "7" becomes 8,
            ' and a non-numeric code becomes 1 because Val gives 0.
            objSettings.strRCVCode = Val(objSettings.strRCVCode) + 1
            objSettings.SaveModeSettings()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Resets scans, lines and labels at the start of each retrieve; ProcessScanCodes rebuilds
    ''' mobjSelItems.
    ''' </summary>
    Private Function ClearUI() As Boolean
        Try
            mclsBarCodes = Nothing
            mobjSelItems = Nothing
            lblItemCnt.Text = "0"
            lblPieceCnt.Text = "0"
            lblSeqNo.Text = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "Clear"
    ''' <summary>
    ''' Clears the source the order came from, using the same intScanType mapping as
    ''' btnRetrieve_Click: device memory for 0, the text file for 1 and the CSV file for 2.
    ''' </summary>
    Private Function ClearData() As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            Select Case objSettings.intScanType
                Case 0
                    If Not Clear() Then Throw New Exception(mstrError)
                Case 1
                    If Not ClearDataViaText() Then Throw New Exception(mstrError)
                Case 2
                    If Not ClearDataViaCSV() Then Throw New Exception(mstrError)
                Case Else
                    Throw New Exception("Load Method not available.")
            End Select


            Me.Cursor = Cursors.Arrow
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Asks clearDevice to empty the device on the port read from objSettings.strColDevPort. Code 0
    ''' is success, 1 a failed initialize and any other code a failed clear. Each failure is thrown
    ''' with the port number.
    ''' </summary>
    Private Function Clear() As Boolean
        Try
            Dim lngComPort As Long = Val(objSettings.strColDevPort)
            Dim lngRCode As Long = -1
            strMessage("")
            lngRCode = clearDevice(lngComPort)
            Select Case lngRCode
                Case 0
                    strMessage("Data clear successfully!")
                Case 1
                    Throw New Exception("Could not initialize the device at comm port " & lngComPort)
                Case 2
                    Throw New Exception("Could not clear the data on the device at comm port " & lngComPort)
                Case Else
                    Throw New Exception("Could not clear the data on the device at comm port " & lngComPort)
            End Select

            ' Only code 0 gets this far, so ProcessReturnCode just writes the success message for
            ' mode "C".
            ProcessReturnCode("C", lngRCode)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Deletes the file at objSettings.strPathFileLoadText. File.Delete does not throw when only
    ''' the file itself is missing, so an absent file counts as cleared. Other failures become
    ''' "Could not delete file" with the path.
    ''' </summary>
    Private Function ClearDataViaText() As Boolean
        Try

            Dim lngRCode As Long = -1
            Dim strPath As String = objSettings.strPathFileLoadText
            strMessage("")
            Try
                IO.File.Delete(strPath)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strPath)
            End Try


            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same as ClearDataViaText, for the path in objSettings.strPathFileLoadCSV.
    ''' </summary>
    Private Function ClearDataViaCSV() As Boolean
        Try

            Dim lngRCode As Long = -1
            Dim strPath As String = objSettings.strPathFileLoadCSV
            strMessage("")
            Try
                IO.File.Delete(strPath)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strPath)
            End Try


            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "Return Codes"
    ''' <summary>
    ''' Maps a device return code to a result. Code 0 writes a success message chosen by mode: "R"
    ''' for receive, "C" for clear, "Success." for anything else. Codes 1 and 2 fail with fixed
    ''' texts, and any other code fails with the code in the text, so 5 gives "(Error#: 5)".
    ''' Failures return False with the text in mstrError and show nothing themselves.
    ''' </summary>
    Private Function ProcessReturnCode(pstrMode As String, plngRCode As Long) As Boolean
        Try
            Select Case plngRCode
                Case 0
                    Select Case pstrMode
                        Case "R"
                            strMessage("Data received successfully!")
                        Case "C"
                            strMessage("Data clear successfully!")
                        Case Else
                            strMessage("Success.")
                    End Select

                Case 1
                    Throw New Exception("Scanner is not connected at port " & mlngCommPort & ".")
                Case 2
                    Throw New Exception("No data exists on scanner.")
                Case Else
                    Throw New Exception("Scanner lost connection, restart " & gstrAppName & ". (Error#: " & plngRCode & ")")
            End Select


            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' The button is hidden on load; if shown, it only reports that order sheets are unavailable.
    ''' </summary>
    Private Sub btnOrdSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdSheet.Click
        Try

            strMessage("Order sheets are unavailable in this version.")


        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub
    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        Try
            ' No separator is added between strInstallPath and the folder name, so strInstallPath
            ' must end with one.
            Dim strFullPathName As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOPassthrough.pdf"
            If IO.File.Exists(strFullPathName) Then
                Process.Start(strFullPathName)
            Else
                ' A missing help file is reported in the message label as an error.
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(sender As Object, e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")

        Catch ex As Exception
            strMessage("")
        End Try
    End Sub


    Private Sub btnHelp_MouseLeave(sender As Object, e As System.EventArgs) Handles btnHelp.MouseLeave
        Try

            strMessage("")

        Catch ex As Exception
            strMessage("")
        End Try
    End Sub


#Region "Message Functions"
    ''' <summary>
    ''' Writes status text to lblMessage. A pintColor above 0 marks an error and adds the prefix
    ''' "Error : ". A blank or all-space message leaves the label as it was, so calls with "" do not
    ''' clear earlier text.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional pintColor As Integer = 0)
        Dim objColor As Drawing.Color = Drawing.Color.Black
        If pintColor > 0 Then
            objColor = Drawing.Color.Red

            If pstrMessage.Trim.Length > 0 Then Me.lblMessage.Text = "Error : " & pstrMessage
        Else
            If pstrMessage.Trim.Length > 0 Then Me.lblMessage.Text = pstrMessage
        End If

    End Sub
    ''' <summary>
    ''' Like strMessage, but also shows a message box; a blank message returns before anything is
    ''' shown. An error gets the "Error : " prefix in the label and a box title ending in "- Error";
    ''' other messages get a title ending in "- Message".
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional pintColor As Integer = 0)
        Dim objColor As Drawing.Color = Drawing.Color.Black
        If pstrMessage.Trim.Length = 0 Then Return
        If pintColor > 0 Then
            Me.lblMessage.Text = "Error : " & pstrMessage

            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Else
            Me.lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End If
    End Sub
#End Region
#Region "Tablet Functions"
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...")

            ' The display handler is added only when screen rotation is turned on in settings;
            ' FormClosed removes it again.
            If Not objSettings.blnScreenRotate Then Return
            AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub
    ''' <summary>
    ''' SystemEvents is static and holds its subscribers, so without this removal the closed form
    ''' would stay referenced and keep receiving display changes. Removing a handler that was never
    ''' added has no effect.
    ''' </summary>
    Private Sub frmLANTAZOPassthrough_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub

    ''' <summary>
    ''' Runs on each display settings change and shows the orientation that gobjSettings.Orientation
    ''' returns.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())

            Dim rect = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region
End Class
