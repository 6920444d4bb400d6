' Runs the main screen's order-sending flow, shows how current the delivery-order file is, and
' writes status messages to a label and a notes log, along with tablet, ticker, handheld-import,
' FTP-progress and database-tool handlers. Most handlers clear the status line with
' strMessage(""), do their work, then reload the order grid through LoadGrid or RefreshUI. The
' last exception text is kept in mstrError before it is shown. objSettings carries the shared
' state: the selected order, the database, the host-server connection and the saved mode settings.
' Sending needs a checked row, passes an expiry check and account activation, then asks for
' confirmation.
Option Strict Off
Option Explicit On
Imports Opticon.csp2.net
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms.TextBox
Imports C1.C1Pdf

Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

#Region "Column Definitions"
    ''' <summary>
    ''' Ordinal positions of the order grid's columns; btnExport_Click uses inteColSend (0) to read
    ''' each row's send checkbox cell.
    ''' </summary>
    Private Enum enumGridColumns
        inteColSend = 0
        inteColStatus = 1
        inteColSR = 2
        inteColCustNo = 3
        inteColCustomer = 4
        inteColOrderNo = 5
        inteColOrdered = 6

        inteColType = 7
        inteColLines = 8
        inteColQty = 9
        inteColCount = 10
    End Enum

    ''' <summary>
    ''' Uses the same positions 0 to 10 as enumGridColumns under query-oriented names, so a column
    ''' index means the same cell in either enum.
    ''' </summary>
    Private Enum enumGridSQLColumns
        inteColSelect = 0
        inteColStatus = 1
        inteColSlsrep = 2
        inteColCustNo = 3
        inteColCustomer = 4
        inteColOrderID = 5
        inteColOrdered = 6

        inteColType = 7
        inteColLines = 8
        inteColQty = 9
        inteColCount = 10
    End Enum
#End Region

#Region "Form level variables"
#End Region

    'Moved this function to seperate the UI refresh dsorders from re-downloading files every
    Private Function RefreshDOUI() As Boolean
        ' aStale starts True, so if the delivery-order file entry cannot be read, the labels show
        ' "Never", turn red, and an automatic report load is still tried.
        Try
            Dim aStale As Boolean = True

            strMessage("")

            ' On a failed load the database log is shown and then cleared, so the next failure's
            ' message is not mixed with this one; the method keeps going either way.
            If objSettings.objDatabase.LoadFilesFromDB() = False Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If


            'See if the downlaod delivery orders screen should appear
            If (objSettings.blnDACOffice = True) Then

                btnDOUpdate.Visible = True
                lblDOHdr.Visible = True
                lblDODate.Visible = True
                lblDOCnt.Visible = True

                Try
                    ' Indexes the database's file collection by the delivery-order filename; any
                    ' exception here, such as a missing entry, is handled by the inner Catch and
                    ' leaves aStale True.
                    lblDODate.Text = objSettings.objDatabase(objSettings.strDOSRFilename).strModified
                    lblDOCnt.Text = objSettings.objDatabase(objSettings.strDOSRFilename).intLines
                    aStale = Not objSettings.objDatabase((objSettings.strDOSRFilename)).blnIsCurrent()
                Catch ex As Exception
                    lblDODate.Text = "Never"
                    lblDOCnt.Text = ""
                End Try

            Else
                btnDOUpdate.Visible = False
                lblDOHdr.Visible = False
                lblDODate.Visible = False
                lblDOCnt.Visible = False
            End If

            'Highlight the text color if too old.
            If objSettings.blnDACOffice = True Then
                If aStale Then
                    ' When the file is stale and auto-loading is on, the reports are reloaded
                    ' before the labels are coloured red.
                    If mblnAutoLoadFiles Then InternalLoadDOReports()

                    lblDODate.ForeColor = Color.Red
                    lblDOCnt.ForeColor = Color.Red
                Else
                    lblDODate.ForeColor = Color.Green
                    lblDOCnt.ForeColor = Color.Green
                End If

            End If

            strMessage("")

            ' Returns True on success; on any exception it logs the error, shows a message box,
            ' and returns False with mstrError set.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshDOUI : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Releases any previously selected order, creates an empty one and clears mstrSelOrderNo
    ''' before opening the order editor in new-order mode. The grid is then reloaded, and a LoadGrid
    ''' failure is rethrown using the mstrError it left behind.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Try
            strMessage("")

            'Clean memory
            If Not (objSettings.objSelOrder Is Nothing) Then
                objSettings.objSelOrder.Cleanup()
                objSettings.objSelOrder = Nothing
            End If

            'Setup memory
            objSettings.objSelOrder = New clsSQLOrder

            'Call form to get the customer
            Dim frmOrderEdit As New frmLANTAZOOrderEdit

            mstrSelOrderNo = ""
            frmOrderEdit.Dialog_Load_New()

            'Reload grid
            If LoadGrid() = False Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            strMessage("")

            Me.Cursor = Cursors.WaitCursor

            'Get a list of all selected orders
            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("No orders are ready for exporting.")
            End If

            'If the select send box isnt checked - tell user
            Dim blnFound As Boolean = False
            For Each aRow As DataGridViewRow In dgOrders.Rows
                ' A row counts only when its send cell compares equal to "true"; the loop stops at
                ' the first match because one checked row is enough to go on.
                If aRow.Cells(enumGridColumns.inteColSend).Value = "true" Then
                    blnFound = True
                    Exit For
                End If
            Next
            If blnFound = False Then
                Throw New Exception("No orders are ready for exporting.")
            End If

            Try
                ' Expiry has two tiers: for example, 70 days past dateToExpire takes this branch
                ' and blocks sending, while 30 days past takes the Else branch and only warns. In
                ' both cases, a True result from TestDeviceCnnForSend skips the message and lets
                ' the flow continue.
                If DateAdd(DateInterval.Day, 60, dateToExpire) < Today Then
                    ' if its past 60 days, they really need to update.
                    If Not (objSettings.objHostServer.TestDeviceCnnForSend) Then
                        strMessage("An update is required. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                        btnExport.Enabled = False
                        ' Jumps past activation and sending straight to cursor restoration,
                        ' leaving the Send button disabled.
                        GoTo updateWindow
                    End If
                Else
                    If dateToExpire < Today Then
                        ' if its past today but not past 60 days, let them send but recommend updating.
                        If Not (objSettings.objHostServer.TestDeviceCnnForSend) Then
                            strMessage("It's recommended that you update your version. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                            btnExport.Enabled = True
                            ' This jump lands on the very next statement, so the warning path
                            ' reaches activation exactly as the other paths do.
                            GoTo importfinished
                        End If
                    Else
                        btnExport.Enabled = True
                    End If
                End If

            Catch ex As Exception
                ' Errors from the expiry check are only stored in mstrError and are not shown; the
                ' flow goes on to account activation.
                mstrError = ex.Message
            End Try
importfinished:
            ' If activation fails, the user gets one Retry. Choosing Cancel, or a second failure,
            ' skips sending and goes to updateWindow.
            If Not objSettings.objHostServer.ActivateAccount(False) Then
                'can't connect
                If MsgBox("There is a problem with this connection. Verify you have an active internet connection and click Retry to try again. ", MsgBoxStyle.RetryCancel, "Verify Internet Connection") = MsgBoxResult.Retry Then
                    'After retry test again, if can not connect, then move on.
                    If Not objSettings.objHostServer.ActivateAccount(False) Then
                        MsgBox("Verify you have an active account and contact your host for activation support. ", MsgBoxStyle.Information, "Verify Active Account")
                        GoTo updateWindow
                    End If
                Else
                    GoTo updateWindow
                End If
            End If


            'Send current orders if any.
            If MsgBox("Are you sure you want to send all selected orders?  No changes can be made to the orders after sending. Click OK to send the orders, Cancel to return without sending.", MsgBoxStyle.OkCancel, gstrAppName & " - Send Orders?") = MsgBoxResult.Ok Then
                ' The receive counter is incremented and the mode settings are saved only after a
                ' successful send; a failed send leaves both unchanged and shows the error.
                If Not mobjSQLOrders.SendCurrentOrders Then
                    'error
                    strMessage("Couldn't send orders", 1)
                Else
                    MsgBox("Orders send successfully and have been moved to history.", MsgBoxStyle.Information, "CALRODOR Express - Orders Sent")
                    objSettings.strRCVCode += 1
                    objSettings.SaveModeSettings()
                End If

            End If

            'Relaod the grid
            RefreshUI()

' Every early exit from the send flow jumps here, so the wait cursor is always reset to the arrow.
updateWindow:
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception

            ' Any unhandled error also restores the cursor, shows the message, and marks the
            ' connection status as disconnected.
            Me.Cursor = Cursors.Arrow

            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            DisplayCnnStatus(False)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the notes box with the instance counters kept in objSettings and the database
    ''' connection log, then asks the database to build the order-line indexes.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        rtbNotes.Text = ""
        rtbNotes.Text += "Customer Instances:" & CStr(objSettings.intCustInstance) & vbNewLine
        rtbNotes.Text += "Class Instances:" & CStr(objSettings.intClassInstance) & vbNewLine
        rtbNotes.Text += "Product Instances:" & CStr(objSettings.intItemInstance) & vbNewLine
        rtbNotes.Text += "UPC Instances:" & CStr(objSettings.intUPCInstance) & vbNewLine
        rtbNotes.Text += "Price Instances:" & CStr(objSettings.intPriceInstance) & vbNewLine
        rtbNotes.Text += "Order Instances:" & CStr(objSettings.intOrderInstance) & vbNewLine
        rtbNotes.Text += "Order Lines Instances:" & CStr(objSettings.intOrdLinesInstance) & vbNewLine
        rtbNotes.Text += "Selected Items Instances:" & CStr(objSettings.intSelItemsInstance) & vbNewLine
        rtbNotes.Text += "Selected Item Instances:" & CStr(objSettings.intSelItemInstance) & vbNewLine
        rtbNotes.Text += "Auth Instances:" & CStr(objSettings.intAuthServerInstance) & vbNewLine
        rtbNotes.Text += "Event Log Instances:" & CStr(objSettings.intEventLogInstance) & vbNewLine
        rtbNotes.Text += "10 Key form Instances:" & CStr(objSettings.intFrm10KeyInstance) & vbNewLine
        rtbNotes.Text += "**********************************" & vbNewLine
        rtbNotes.Text += objSettings.strDBCnnLog & vbNewLine
        objSettings.objDatabase.CreateOrderLineIndexes()

    End Sub

    ''' <summary>
    ''' Starts the notes log with a greeting and the current screen resolution and orientation text.
    ''' </summary>
    Private Sub InitLog()
        Try
            rtbNotes.Text = "Welcome to CALRODOR Express" & vbCrLf
            rtbNotes.Text += objSettings.ScreenResolution() & vbCrLf
            rtbNotes.Text += objSettings.Orientation() & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Always sets the status label, even to an empty string, which is how callers clear it. Only
    ''' non-blank messages are appended to the notes log. For example, strMessage("Bad", 1) shows
    ''' "Bad" and logs "Error : Bad", while strMessage("") clears the label and logs nothing.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim aColor As System.Drawing.Color

        aColor = System.Drawing.Color.Black

        lblInst.Text = pstrMessage
        ' Any value above zero marks the message as an error. The default is zero.
        If pintColor > 0 Then
            aColor = System.Drawing.Color.Red
            If pstrMessage.Trim.Length > 0 Then
                Try
                    ' Failures while appending to the notes box are ignored, so a logging problem
                    ' never hides the status message.
                    rtbNotes.Text += "Error : " & pstrMessage & vbCrLf
                Catch ex As Exception
                End Try
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                Try
                    rtbNotes.Text += pstrMessage & vbCrLf
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does nothing for a blank message, and unlike strMessage it leaves the status label
    ''' unchanged. Otherwise it shows a modal box whose title depends on whether pintColor is above
    ''' zero, then appends the message to the notes log.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim aColor As System.Drawing.Color

        aColor = System.Drawing.Color.Black

        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            MsgBox(pstrMessage, MsgBoxStyle.Information, "CALRODOR Express - Error")
            Try
                rtbNotes.Text += "Error : " & pstrMessage & vbCrLf
            Catch ex As Exception
            End Try
        Else
            MsgBox(pstrMessage, MsgBoxStyle.Information, "CALRODOR Express - Message")
            Try
                rtbNotes.Text += pstrMessage & vbCrLf
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The rotation handler is attached only when screen rotation is enabled in settings; otherwise
    ''' the log just records that rotation is off.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            rtbNotes.Text += "Initializing Tablet Functions..." & vbCrLf

            'Check the screen orientation if user wants to
            If objSettings.blnScreenRotate = False Then
                rtbNotes.Text += "...Screen rotation is turned off." & vbCrLf
            Else
                'Detect screen rotation changes
                AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Raised through SystemEvents on each display-settings change, and appends the orientation
    ''' text reported by objSettings to the notes log.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Dim aBounds As Rectangle


        aBounds = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        rtbNotes.Text += "Screen Rotation Detected: " & objSettings.Orientation() & vbCrLf
    End Sub

    Private Sub InitTickerSettings()
        Try
            If objSettings.blnDisplayTicker Then
                strMessage("Loading ... Display ticker is on")

                ' A 50 ms interval drives the ticker animation for as long as the timer stays
                ' enabled.
                tmrTicker.Interval = 50
                tmrTicker.Enabled = True
            Else
                tmrTicker.Enabled = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub InitTelxonSettings()
        Try
            ' Only makes the handheld-import button visible; its click handler does the actual
            ' import.
            btnTelxon.Visible = True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the import form modally, then reloads the grid so imported orders appear, reporting a
    ''' LoadGrid failure through mstrError.
    ''' </summary>
    Private Sub btnTelxon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelxon.Click
        Try
            strMessage("")

            Dim aForm As New frmLANTAZOTelxonImport

            aForm.ShowDialog()

            'Reload grid
            If LoadGrid() = False Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    ' suggested by chilkat

    Private Sub ftp_OnPercentDone(ByVal sender As Object, ByVal args As Chilkat.PercentDoneEventArgs) Handles ftp.OnPercentDone
        ' At 100 percent or more the bar is hidden and completion is shown. At exactly 1 percent
        ' the bar is shown and the server's last reply is read. For any other value the label is
        ' set to aStatus, which is still empty in that branch, so at 50 percent the label is
        ' cleared.
        Dim percent As Integer = args.PercentDone
        Dim aStatus As String = ""

        Dim myFTP As Chilkat.Ftp2 = CType(sender, Chilkat.Ftp2)

        pbar.Value = percent

        If percent >= 100 Then
            pbar.Visible = False
            lblInst.Text = "Download complete."
            lblPbar.Text = ""
        ElseIf percent = 1 Then
            lblPbar.Visible = True
            lblInst.Text = "Download started..."
            aStatus = myFTP.LastReply
            ' String.Replace is case-sensitive, so only the upper-case form of the host folder
            ' name is removed from the reply text.
            aStatus = aStatus.Replace(objSettings.strHostDACFolder.ToUpper, "")
            pbar.Visible = True
        Else
            lblInst.Text = aStatus
        End If

        ' DoEvents lets the progress bar and labels repaint while the transfer holds the UI
        ' thread.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Appends the FTP server's last reply to the notes log for each progress-info event, then
    ''' pumps messages so the log repaints.
    ''' </summary>
    Private Sub ftp_OnProgressInfo(ByVal sender As Object, ByVal args As Chilkat.ProgressInfoEventArgs) Handles ftp.OnProgressInfo
        Dim name As String = args.Name
        Dim value As String = args.Value

        Dim myFTP As Chilkat.Ftp2 = CType(sender, Chilkat.Ftp2)
        rtbNotes.Text += myFTP.LastReply & vbCrLf
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Opens the labels dialog modally and refreshes the screen afterwards, since label settings
    ''' may have changed.
    ''' </summary>
    Private Sub LabelsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LabelsToolStripMenuItem.Click
        Dim aDia As New diaLANTAZOLabels
        aDia.ShowDialog()

        RefreshUI()
    End Sub

    ''' <summary>
    ''' A False result from Vacuum is turned into an exception carrying the database's error text,
    ''' so both failure paths end in the same "DB Maintenance Failed" message.
    ''' </summary>
    Private Sub VacuumDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VacuumDatabaseToolStripMenuItem.Click
        Try
            If objSettings.objDatabase.Vacuum() = False Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If

            MsgBox("Completed database maintenance!")
        Catch ex As Exception
            MsgBox("*** DB Maintenance Failed: " & ex.Message)
        End Try
    End Sub


End Class
