' Startup, order-grid handling, settings menus and host-file downloads for the main form. The form
' builds its host and orders objects, and on Load it sets up logging, loads settings into the UI
' (LoadUI), then refreshes data and controls (RefreshUI). The orders grid is rebuilt from
' mobjSQLOrders by LoadGrid after every change. The grid's mouse, keyboard and button handlers
' first record the chosen order in mstrSelOrderNo, mintSelOrderRow and mintSelOrderCol, and the
' hold, send, edit and delete actions then act on that order. The download section tests the host
' connection and then pulls each data file in turn, showing progress on pbar and lblPbar.
Imports System.IO
Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared error text. Helper functions set this and return False, and their callers rethrow it
    ''' as an exception message.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Set to True when a connection test fails.
    ''' </summary>
    Private mblnDebug As Boolean = False
    Private mblnAutoLoadFiles As Boolean = False
    ''' <summary>
    ''' A selection counter of -1 means no row or column is selected. MouseUp resets all three to
    ''' that state when the click misses a row.
    ''' </summary>
    Private mintTries As Integer = 0

    Private mstrSelOrderNo As String = ""
    Private mintSelOrderRow As Integer = -1
    Private mintSelOrderCol As Integer = -1

    ''' <summary>
    ''' Download flags, one per data file. In this file only mblnDLCustFile is set, by the
    ''' single-file customer update.
    ''' </summary>
    Private mblnDLCustFile As Boolean = False
    Private mblnDLItemFile As Boolean = False
    Private mblnDLScanFile As Boolean = False
    Private mblnDLPriceFile As Boolean = False

    ''' <summary>
    ''' Because this field is declared WithEvents, its events can be handled by methods elsewhere in
    ''' the class that use Handles clauses.
    ''' </summary>
    Private WithEvents ftp As Chilkat.Ftp2 = New Chilkat.Ftp2

    ''' <summary>
    ''' Caption for the file currently being downloaded. It starts as "Customers", which is the
    ''' first file in the update-all order.
    ''' </summary>
    Private mstrDLMessage As String = "Customers"

    Public Sub New()
        InitializeComponent()
        mobjHost = New clsSELTAVOHostServer()
        mobjSQLOrders = New clsSQLOrders()
    End Sub

#Region "Main Start Here"

    ''' <summary>
    ''' Startup runs as three separate Try blocks, so a failure to open the log or to wire the
    ''' tablet events still lets the UI load. Those first two failures only go to strMessage. A
    ''' failure in LoadUI skips RefreshUI and is shown in a message box.
    ''' </summary>
    Private Sub frmDEPmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            InitLog()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

        Try
            ' The control helper is constructed with the form and not kept in a variable.
            Dim objCDRC As New clsSELTAVOControls(Me)
            InitTabletEvents()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

        Try
            If Not LoadUI() Then Throw New Exception(mstrError)
            If Not RefreshUI() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the startup settings into the form and tests the host connection if that option is
    ''' on. It then sets the ticker timer and the visibility of the scan-type controls.
    ''' </summary>
    Private Function LoadUI() As Boolean
        Try
            strMessage("", 0)
            lblInst.Text = ""

            mblnAutoLoadFiles = objSettings.blnAutoUpdateFiles
            If objSettings.blnTestCnnOnStart Then
                If Not RefreshCnn() Then
                    strMessage("Loading ... Problem testing connection", 0)
                End If
            Else
                DisplayCnnStatus(False)
            End If

            InitTickerSettings()

            ' Scan type 4 polls with tmrTickerLoad every 10000 ms, which is 10 seconds. Type 5
            ' leaves the choice to InitTelxonSettings. Any other type turns the timer off and
            ' hides both scan-type controls. RefreshUI repeats this choice and shows btnTelxon for
            ' type 5.
            Select Case objSettings.intScanType
                Case 4
                    strMessage("Loading ... auto load is on", 0)
                    tmrTickerLoad.Interval = 10000
                    tmrTickerLoad.Enabled = True
                    chkAutoLoad.Visible = True
                    btnTelxon.Visible = False
                Case 5
                    InitTelxonSettings()
                Case Else
                    tmrTickerLoad.Enabled = False
                    chkAutoLoad.Visible = False
                    btnTelxon.Visible = False
            End Select

            lblVersion.Text = "Version: " + Me.ProductVersion

            strMessage("Settings loaded.", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds everything the settings can change: the order grid, the expiry check, the local
    ''' database, each file summary and the timer controls. Every settings dialog in the toolbar
    ''' calls it after closing.
    ''' </summary>
    Private Function RefreshUI() As Boolean
        Try
            strMessage("", 0)
            LoadGrid()

            ' Errors from the expiry check are stored and otherwise ignored, so a bad date does
            ' not stop the rest of the refresh.
            Try

                ' There are three outcomes. For example, with dateToExpire = X, a run on X+61 or
                ' later disables Export and demands an upgrade. A run from X+1 to X+60 only
                ' recommends an update and leaves Export enabled. A run on X or earlier simply
                ' enables Export.
                If DateAdd(DateInterval.Day, 60, dateToExpire) < (Today) Then
                    MsgBox("Upgrade required. Please contact your host for details on updating. " + vbNewLine + _
                           "www.vendor-support.example", , "" + gstrAppName + " - " + "Update Required")
                    btnExport.Enabled = False
                ElseIf dateToExpire < (Today) Then
                    MsgBox("It's recommended that you update your version. Please contact your host for details on updating. " + vbNewLine + _
                           "www.vendor-support.example", , "" + gstrAppName + " - " + "Update Recommended")
                    btnExport.Enabled = True
                Else
                    btnExport.Enabled = True
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' If the stored files cannot be loaded from the database, a new database is created so
            ' the refresh calls below have something to read.
            If Not objSettings.objDatabase.LoadFilesFromDB() Then
                objSettings.objDatabase.CreateNewDatabase()
            End If


            RefreshItemUI()
            RefreshCustUI()
            RefreshScanUI()
            RefreshPriceUI()

            RefreshDOUI()

            If objSettings.intScanType = 4 Then
                tmrTickerLoad.Interval = 10000
                tmrTickerLoad.Enabled = True
                chkAutoLoad.Visible = True
                btnTelxon.Visible = False
            ElseIf objSettings.intScanType = 5 Then
                tmrTickerLoad.Enabled = False
                chkAutoLoad.Visible = False
                btnTelxon.Visible = True
            Else
                tmrTickerLoad.Enabled = False
                chkAutoLoad.Visible = False
                btnTelxon.Visible = False
            End If

            strMessage("", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshUI : " + mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Binds the grid to the orders table that mobjSQLOrders just loaded, then hides the internal
    ''' columns. If the load fails, a message is shown but binding still goes ahead with whatever
    ''' the table holds.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        Try
            If Not mobjSQLOrders.LoadCurrentOrders() Then strMessage("Couldn't load orders", 1)
            dgOrders.DataSource = mobjSQLOrders.dt

            dgOrders.Columns("Selected").Visible = False
            dgOrders.Columns("Created").Visible = False
            dgOrders.Columns("Type").Visible = False

            ' The stored Selected flag is text ("1" means chosen). It is copied into the Send
            ' checkbox column so the grid shows it as ticked or unticked.
            For intIndex = 0 To dgOrders.Rows.Count - 1
                If dgOrders.Rows(intIndex).Cells("Selected").Value = "1" Then
                    dgOrders.Rows(intIndex).Cells("Send").Value = True
                Else
                    dgOrders.Rows(intIndex).Cells("Send").Value = False
                End If
            Next

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows progress text raised by the orders object in the instruction label.
    ''' </summary>
    Private Sub mobjSQLOrders_DisplayUIMessage(ByVal pstrMessage As String) Handles mobjSQLOrders.DisplayUIMessage
        Try
            lblInst.Text = pstrMessage
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 0)
        End Try
    End Sub

#End Region

#Region "Main Options"

    ''' <summary>
    ''' When the grid gains focus, the row under the current cell becomes the selected order. If the
    ''' grid is empty, a message box explains why.
    ''' </summary>
    Private Sub dgOrders_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgOrders.Enter
        Try
            strMessage("", 0)
            If Not SelectOrder() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Only Space and Enter are handled. Any other key falls through the Select Case and does
    ''' nothing.
    ''' </summary>
    Private Sub dgOrders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgOrders.KeyDown

        Try

            Select Case e.KeyCode
                Case Keys.Space, Keys.Enter

                    Try
                        If Not SelectOrder() Then Throw New Exception(mstrError)

                        ' Cell 0 is compared with the text "true". A checked order is put on hold
                        ' and an unchecked one with items is marked ready to send, so Space or Enter toggles
                        ' the order's state.
                        If dgOrders.Rows(mintSelOrderRow).Cells(enumGridColumns.inteColSend).Value = "true" Then
                            HoldOrder()
                        ElseIf dgOrders.Rows(mintSelOrderRow).Cells("LineCnt").Value.ToString() = "0" Then
                            MsgBox("Add items to order before sending")
                        Else
                            CompleteOrder()
                        End If

                    Catch ex As Exception
                        Throw New Exception(ex.Message)
                    End Try

            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Both left and right clicks record the clicked row and column as the current selection. The
    ''' Delete and context-menu Edit commands act on that recorded order.
    ''' </summary>
    Private Sub dgOrders_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgOrders.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Or e.Button = Windows.Forms.MouseButtons.Left Then

                Dim hti As DataGridView.HitTestInfo = dgOrders.HitTest(e.X, e.Y)

                If hti.RowIndex < 0 Then
                    mstrSelOrderNo = strNull
                    mintSelOrderRow = -1
                    mintSelOrderCol = -1
                    Exit Sub
                End If

                mstrSelOrderNo = dgOrders.Rows(hti.RowIndex).Cells(enumGridColumns.inteColOrderNo).Value
                mintSelOrderRow = hti.RowIndex
                mintSelOrderCol = hti.ColumnIndex

                ' A click on the Send cell toggles the order the same way as Space or Enter:
                ' ticked becomes held, and unticked becomes ready to send unless LineCnt is "0".
                If hti.Type = DataGridViewHitTestType.Cell And hti.ColumnIndex = enumGridColumns.inteColSend Then
                    If dgOrders.Rows(mintSelOrderRow).Cells(mintSelOrderCol).Value = "true" Then
                        HoldOrder()
                    ElseIf dgOrders.Rows(mintSelOrderRow).Cells("LineCnt").Value.ToString() = "0" Then
                        MsgBox("Add items to order before sending")
                    Else
                        CompleteOrder()
                    End If
                End If

                ' A right click also highlights the row. It opens the orders menu only when the
                ' click lands on a cell past column 0.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    dgOrders.Rows(mintSelOrderRow).Selected = True
                    If hti.Type = DataGridViewHitTestType.Cell And hti.ColumnIndex >= 1 Then
                        mnuOrders.Show(dgOrders, New System.Drawing.Point(e.X, e.Y))
                    End If
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' The grid is reloaded after every state change so the Send checkbox matches the stored order.
    ''' </summary>
    Private Sub HoldOrder()

        Try
            mobjSQLOrders.PlaceOnHold(mstrSelOrderNo)
            LoadGrid()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub CompleteOrder()

        Try
            ' The order number text is converted to an integer, so "000042" is sent as 42. Text
            ' that is not a number throws, and the error is shown in the status message.
            mobjSQLOrders.ReadyToSend(CInt(mstrSelOrderNo))
            LoadGrid()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' The new order number is the last saved number plus one, padded to six digits with leading
    ''' zeros. For example, 41 becomes 42, then "    42", then "000042". The incremented counter is
    ''' saved after the grid reloads.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            strMessage("", 0)
            Dim intCopyOrder As Integer = objSettings.intLastOrderNumber + 1
            Dim strCopyOrderNo As String = intCopyOrder.ToString.PadLeft(6)
            strCopyOrderNo = strCopyOrderNo.Replace(" ", "0")

            strMessage("not available yet", 0)

            LoadGrid()

            objSettings.intLastOrderNumber = intCopyOrder
            objSettings.SaveDACordSettings()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the order last recorded by a mouse click. Unlike btnEdit, it does not call SelectOrder
    ''' first.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        Try
            strMessage("", 0)
            Dim frmOrderEdit As New frmLANTAZOOrderEdit

            ' Only one order is loaded at a time. Any previous order is cleaned up before a new
            ' one is stored in objSettings.objSelOrder, which is where the edit dialog finds it.
            If Not objSettings.objSelOrder Is Nothing Then
                objSettings.objSelOrder.Cleanup()
                objSettings.objSelOrder = Nothing
            End If

            objSettings.objSelOrder = New clsSQLOrder

            If Not objSettings.objSelOrder.LoadOrder(mstrSelOrderNo) Then Throw New Exception(objSettings.objSelOrder.strError)

            ' Dialog_Load receives the order number, and the dialog is disposed here as soon as it
            ' returns.
            frmOrderEdit.Dialog_Load(mstrSelOrderNo)
            frmOrderEdit.Dispose()
            frmOrderEdit = Nothing

            ' After editing, the grid is rebuilt and FindOrder moves the highlight back to the
            ' edited order.
            If Not LoadGrid() Then Throw New Exception(mstrError)
            FindOrder(mstrSelOrderNo)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        Try
            ' Deletes the order recorded by the last mouse click on the grid.
            mobjSQLOrders.DeleteOrder(mstrSelOrderNo)
            LoadGrid()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            strMessage("", 0)
            ' SelectOrder takes the order from the grid's current cell, so this button works
            ' without a prior mouse click. It fails when there are no rows.
            If Not SelectOrder() Then Throw New Exception(mstrError)

            Dim frmOrderEdit As New frmLANTAZOOrderEdit

            If Not objSettings.objSelOrder Is Nothing Then
                objSettings.objSelOrder.Cleanup()
                objSettings.objSelOrder = Nothing
            End If
            objSettings.objSelOrder = New clsSQLOrder()

            If Not objSettings.objSelOrder.LoadOrder(mstrSelOrderNo) Then Throw New Exception(objSettings.objSelOrder.strError)

            frmOrderEdit.Dialog_Load(mstrSelOrderNo)
            frmOrderEdit.Dispose()
            frmOrderEdit = Nothing

            If Not LoadGrid() Then Throw New Exception(mstrError)

            FindOrder(mstrSelOrderNo)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the selection fields from the grid's current cell, and reads the order number from the
    ''' order-number column. It returns False with mstrError set when the grid has no rows or no
    ''' current cell.
    ''' </summary>
    Private Function SelectOrder() As Boolean
        Try
            Dim intSelRow As Integer

            If mintSelOrderRow < 0 Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            End If

            intSelRow = dgOrders.CurrentCellAddress.Y

            If dgOrders.Rows.Count = 0 Then Throw New Exception("There are no orders to edit.")
            If intSelRow < 0 Then Throw New Exception("There are no orders to edit.")

            If intSelRow >= 0 Then
                mintSelOrderRow = intSelRow
                mintSelOrderCol = enumGridColumns.inteColOrderNo
                mstrSelOrderNo = dgOrders.Rows(mintSelOrderRow).Cells(mintSelOrderCol).Value
            End If

            If mintSelOrderRow >= 0 And mintSelOrderRow < dgOrders.Rows.Count Then
                dgOrders.Rows(mintSelOrderRow).Selected = True
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Compares each row's OrderID with the given number and highlights the matching row. If
    ''' several rows match, the last one becomes the recorded selection. If none match, the earlier
    ''' selection stays and the function still returns True.
    ''' </summary>
    Private Function FindOrder(ByVal pstrSelOrderNo As String) As Boolean

        Try
            For intRow As Integer = 0 To dgOrders.Rows.Count - 1
                If dgOrders.Rows(intRow).Cells("OrderID").Value = pstrSelOrderNo Then
                    mstrSelOrderNo = pstrSelOrderNo
                    mintSelOrderRow = intRow
                    dgOrders.Rows(mintSelOrderRow).Selected = True
                End If
            Next

            Return True
        Catch ex As Exception
            strMessage(ex.Message, 0)
            Return False
        End Try

    End Function

#End Region

#Region "Tool bar options"

    ''' <summary>
    ''' Each toolbar item below opens its dialog modally, disposes it, and then calls RefreshUI so
    ''' any changed settings show up at once.
    ''' </summary>
    Private Sub HostConnectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HostConnectToolStripMenuItem.Click
        Dim objHost As New frmLANTAZOHost

        objHost.ShowDialog()
        objHost.Dispose()
        Me.RefreshUI()
    End Sub

    Private Sub CollectionDeviceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollectionDeviceToolStripMenuItem.Click
        Dim objCDev As New frmLANTAZOCollection

        objCDev.ShowDialog()
        objCDev.Dispose()

        Me.RefreshUI()
    End Sub

    Private Sub ModeSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModeSettingsToolStripMenuItem.Click
        Dim objMode As New frmLANTAZOMode

        objMode.ShowDialog()
        objMode.Dispose()
        Me.RefreshUI()
    End Sub

    Private Sub ViewHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewHistoryToolStripMenuItem.Click
        Dim objHist As New frmLANTAZOHistory

        objHist.ShowDialog()
        objHist.Dispose()
        Me.RefreshUI()
    End Sub

    Private Sub InitialSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InitialSettingsToolStripMenuItem.Click
        Dim objInitial As New frmLANTAZOInitialSettings

        ' The flag is set before ShowDialog so the dialog can tell it was opened from the main
        ' form.
        objInitial.mblnComingFromMain = True
        objInitial.ShowDialog()
        objInitial.Dispose()
        Me.RefreshUI()
    End Sub

    Private Sub PassthroughToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PassthroughToolStripMenuItem.Click
        Dim objPass As New frmLANTAZOPassthrough

        objPass.ShowDialog()
        objPass.Dispose()
        Me.RefreshUI()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("DAC Express with Pricing" + vbNewLine + "Version " + gstrVersion, MsgBoxStyle.Information, "DAC Express - About")
    End Sub

    Private Sub GettingStartedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GettingStartedToolStripMenuItem.Click
        Try
            ' The install path is joined straight to the folder name, so it must already end with
            ' a directory separator. Process.Start opens the PDF with whatever program the system
            ' has for that file type.
            Dim strHelpFile As String = objSettings.strInstallPath + "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOStart.pdf"

            If File.Exists(strHelpFile) Then
                System.Diagnostics.Process.Start(strHelpFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            ' The cursor is reset here in case something further up left it as a wait cursor.
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#End Region

#Region "Download DAT Files"

    Private Sub btnTestCnn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestCnn.Click

        Try
            strMessage("", 0)
            btnTestCnn.Cursor = Cursors.WaitCursor


            ' RefreshCnn returns False instead of throwing when the test fails, so the failure is
            ' turned into an exception here with the host server's error text.
            If Not RefreshCnn() Then Throw New Exception(objSettings.objHostServer.strError)

            strMessage("Connection established.", 0)

        Catch ex As Exception
            ' A failed test turns on the debug flag and writes the error to the event log, as well
            ' as showing it to the user.
            mblnDebug = True
            mstrError = ex.Message
            strMessage("Connection could not be established. " + mstrError, 0)
            objEvents.WriteToLog(genuEventLog.inteDEError, "Start - TestCnn : " + mstrError)
            strMessageBox(mstrError, 1)
        Finally
            ' The Finally block restores the button cursor whether the test passed or failed.
            btnTestCnn.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Tests the FTP connection through the host server object and updates the online and offline
    ''' icons. On failure it shows the host error in a message box itself before returning False.
    ''' </summary>
    Private Function RefreshCnn() As Boolean
        Try
            If objSettings.objHostServer.TestFTPConnection() Then
                DisplayCnnStatus(True)
                strMessage(objSettings.objHostServer.strMessage, 0)
                Return True
            End If

            DisplayCnnStatus(False)
            strMessageBox(objSettings.objHostServer.strError, 1)
            Return False
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Start - RefreshCNN E : " + mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub DisplayCnnStatus(ByVal pbln As Boolean)
        Try
            ' Only one of the two status pictures is visible at a time.
            picCnnOnline.Visible = pbln
            picCnnOffline.Visible = Not (pbln)
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Start - RefreshCNN E : " + mstrError)
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnUpdateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAll.Click
        Try
            UpdateAllDATFiles()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Downloads every enabled data file in a fixed order: customers, scans, classes, items,
    ''' pricing with its alternate file, and then the DO reports. Each file has its own Try, so a
    ''' failure only posts a message naming that file and the rest still load. The function returns
    ''' True even if single files failed, and False only when the connection test or the code
    ''' outside those blocks fails.
    ''' </summary>
    Private Function UpdateAllDATFiles() As Boolean

        Dim strDATLog As String = ""

        Try

            If Not RefreshCnn() Then
                strMessage("Connection could not be established.", 0)
                Throw New Exception("Connection could not be established.")
            End If

            strMessage("Downloading DAT files... please wait.", 0)
            btnUpdateAll.Cursor = Cursors.WaitCursor
            ' The host log is cleared first, so strDATLog, which is shown at the end, covers only
            ' this run.
            mobjHost.ClearLog()

            'customer file
            Try
                lblPbar.Visible = True
                pbar.Visible = True
                lblPbar.Text = "Customers"
                pbar.Value = 0

                InternalLoadCusts()

            Catch ex As Exception
                strMessage("*** problem with customer file.", 0)
            End Try

            'scan file

            Try
                lblPbar.Visible = True
                pbar.Visible = True
                lblPbar.Text = "Scans"
                pbar.Value = 0

                InternalLoadScans()

            Catch ex As Exception
                strMessage("*** problem with scan file.", 0)
            End Try


            'classes file 
            If objSettings.blnDACClasses Then
                Try
                    lblPbar.Visible = True
                    pbar.Visible = True
                    lblPbar.Text = "Classes"
                    pbar.Value = 0

                    InternalLoadClasses()
                Catch ex As Exception
                    strMessage("*** problem with classes file.", 0)
                End Try
            End If

            'item file 
            Try
                lblPbar.Visible = True
                pbar.Visible = True
                lblPbar.Text = "Items"
                pbar.Value = 0

                InternalLoadItems()
            Catch ex As Exception
                strMessage("*** problem with item file.", 0)
            End Try

            'price file
            If objSettings.blnShowPricing Then
                Try

                    ' Ticking chkExcludePricing skips both the price files here and the DO reports
                    ' below.
                    If Not chkExcludePricing.Checked Then
                        lblPbar.Visible = True
                        pbar.Visible = True
                        lblPbar.Text = "Pricing"
                        pbar.Value = 0

                        InternalLoadPrice()

                        ' The alternate price file is loaded only when its file name is set. The
                        ' progress label calls it "Alternate".
                        If objSettings.strAltPriceFilename.Trim.Length > 0 Then 'group names as Pricing and Alternate
                            lblPbar.Visible = True
                            pbar.Visible = True
                            lblPbar.Text = "Alternate"
                            pbar.Value = 0

                            InternalLoadAltPrice()
                        End If
                    Else
                        strMessage("Price file skipped.", 0)
                    End If
                Catch ex As Exception
                    strMessage("*** problem with price file.", 0)
                End Try

            End If

            strMessage("DAT files updated.", 0)
            strDATLog = mobjHost.strDATLog

            ' DO reports are loaded only when the office option is on, and only after the DAT log
            ' has been read, so the box shown next holds the DAT file results only.
            If objSettings.blnDACOffice Then
                Try
                    If Not chkExcludePricing.Checked Then
                        InternalLoadDOReports()
                    Else
                        strMessage("DO files skipped.", 0)
                    End If
                Catch ex As Exception
                    strMessage("*** problem with do files.", 0)
                End Try
            End If

            strMessageBox(strDATLog, 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        Finally
            btnUpdateAll.Cursor = Cursors.Arrow
        End Try

    End Function

    ''' <summary>
    ''' Downloads only the customer file, with no connection test first. It sets the customer flag
    ''' and caption and resets the progress bar before loading.
    ''' </summary>
    Private Sub btnCustUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustUpdate.Click

        mblnDLCustFile = True
        mstrDLMessage = "Customers"
        pbar.Value = 0

        InternalLoadCusts()

    End Sub

#End Region

End Class
