' Handles the order-edit form's shortcut buttons, its DAC Office report grid, its modal hot list
' and voids report windows, clicks on the order lines grid, and entry of item numbers. The link
' buttons pass configured strings to the operating system shell. The report grid lists the PDF
' files in objSettings.strDACOfficePath, and a click on a row opens that file or the hot list.
' Pressing Enter in the item box, or leaving it, runs ValidateItem2, which picks the order, credit
' or other lookup by objSettings.objSelOrder.intType. The order and credit lookups replace the
' shared mobjItem2, fill the description labels and the unit combo, then move focus to the
' quantity box or back to the item box. Errors are stored in mstrError and passed to strMessage
' with a level of 0 or 1.
Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hands strDCSite to the shell through Process.Start, so the program registered for that
    ''' string opens it, and Start returns without waiting for that program.
    ''' </summary>
    Private Sub btnDC_Click(sender As Object, e As System.EventArgs) Handles btnDC.Click
        Try
            ' A Win32Exception from Process.Start is shown directly. Any other failure, such as an
            ' unset link, reaches the outer Catch and is reported at level 1.
            Dim sitepath = strDCSite
            Try
                System.Diagnostics.Process.Start(sitepath)
            Catch Win32Exception As System.ComponentModel.Win32Exception
                If Win32Exception.ErrorCode = -2147467259 Then
                    MessageBox.Show(Win32Exception.Message)
                Else
                    MessageBox.Show(Win32Exception.Message)
                End If
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as btnDC_Click for strCompanySite: a Win32Exception from the shell is shown as
    ''' is, and any other exception goes to mstrError and strMessage at level 1.
    ''' </summary>
    Private Sub btnPortal_Click(sender As Object, e As System.EventArgs) Handles btnPortal.Click
        Try
            Dim sitepath = strCompanySite
            Try
                System.Diagnostics.Process.Start(sitepath)
            Catch Win32Exception As System.ComponentModel.Win32Exception
                If Win32Exception.ErrorCode = -2147467259 Then
                    MessageBox.Show(Win32Exception.Message)
                Else
                    MessageBox.Show(Win32Exception.Message)
                End If
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for strCompanyEmail; the shell decides which program handles the string.
    ''' </summary>
    Private Sub btnEmail_Click(sender As Object, e As System.EventArgs) Handles btnEmail.Click
        Try
            Dim sitepath = strCompanyEmail
            Try
                System.Diagnostics.Process.Start(sitepath)
            Catch Win32Exception As System.ComponentModel.Win32Exception
                If Win32Exception.ErrorCode = -2147467259 Then
                    MessageBox.Show(Win32Exception.Message)
                Else
                    MessageBox.Show(Win32Exception.Message)
                End If
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for strInfobateLink.
    ''' </summary>
    Private Sub btnInfobate_Click(sender As Object, e As System.EventArgs) Handles btnInfobate.Click
        Try
            Dim Link = strInfobateLink
            Try
                System.Diagnostics.Process.Start(Link)
            Catch Win32Exception As System.ComponentModel.Win32Exception
                If Win32Exception.ErrorCode = -2147467259 Then
                    MessageBox.Show(Win32Exception.Message)
                Else
                    MessageBox.Show(Win32Exception.Message)
                End If
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub dgDO_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDO.CellClick
        Dim strFilename As String

        Try
            ' Header cells report RowIndex -1, so leaving here keeps a header click from being
            ' read as a file name.
            If e.RowIndex < 0 Then Exit Sub
            ' Cell 0 is the Name column built in InternalLoadDOGrid, so the value is a bare file
            ' name with no folder.
            strFilename = dgDO.Rows(e.RowIndex).Cells(0).Value
            Try
                ' A row whose name equals strDOHotListFilename opens the hot list form instead of
                ' the file; any other name is joined to strDACOfficePath with the directory
                ' separator (folder, separator, report.pdf) and opened by its associated program.
                Select Case strFilename
                    Case objSettings.strDOHotListFilename
                        ' This exception is not a Win32Exception, so it skips the inner Catch and
                        ' is reported by the outer one at level 1.
                        If Not LoadHotListScreen() Then Throw New Exception("Hot list could not be loaded")
                    Case Else
                        System.Diagnostics.Process.Start(objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & strFilename)
                End Select
            Catch Win32Exception As System.ComponentModel.Win32Exception
                MessageBox.Show(Win32Exception.Message)
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the folder on demand; LoadDOGrid shows its own message on failure, so the result is
    ''' not checked here.
    ''' </summary>
    Private Sub btnDORefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnDORefresh.Click
        LoadDOGrid()
    End Sub

    ''' <summary>
    ''' If InternalLoadDOGrid fails, it has already sent its own error to strMessage at level 1;
    ''' this adds the fixed text at level 0 and returns False.
    ''' </summary>
    Private Function LoadDOGrid() As Boolean
        'Purpose: Calls routine to populate DAC Office Reports grid

        Try
            If Not InternalLoadDOGrid() Then Throw New Exception("Couldn't load the offline DAC Office reports.")

            Return True
        Catch ex As Exception
            strMessage(ex.Message, 0)
            Return False
        End Try
    End Function

    Private Function InternalLoadDOGrid() As Boolean
        'Purpose: Read offline DAC Office reports in Dac Office directory, populates grid

        Dim objDir As System.IO.DirectoryInfo
        Dim objFile As System.IO.FileInfo
        Dim intRows As Integer
        Dim drwRow As DataRow
        Dim dtbFiles As DataTable
        Dim ArrFIles() As System.IO.FileInfo

        Try
            ' With the DAC Office option off, the grid and the hot list button are disabled and
            ' unbound, and this counts as success, so LoadDOGrid shows no error.
            If objSettings.blnDACOffice = False Then
                btnHotList.Enabled = False
                dgDO.Enabled = False
                dgDO.DataSource = Nothing
                Return True
            End If

            ' A missing folder is created instead of failing, and a note is appended to
            ' mstrMessage; a newly created folder holds no files, so the grid ends up with no
            ' rows.
            If System.IO.Directory.Exists(objSettings.strDACOfficePath) = False Then
                mstrMessage = mstrMessage & "Creating Directory: " & objSettings.strDACOfficePath
                System.IO.Directory.CreateDirectory(objSettings.strDACOfficePath)
            End If
            btnHotList.Enabled = True
            dgDO.Enabled = True
            objDir = New System.IO.DirectoryInfo(objSettings.strDACOfficePath)
            ' The listing of every file decides whether PDFs are searched at all; rows come only
            ' from the PDF query below, so a folder holding only non-PDF files gives an empty
            ' table.
            ArrFIles = objDir.GetFiles("*.*")
            intRows = 0
            ' A new table is built on every call, so the column check always finds none and adds
            ' Name and Created, and binding it replaces the previous rows rather than adding to
            ' them.
            dtbFiles = New DataTable
            If dtbFiles.Columns.Count = 0 Then
                dtbFiles.Columns.Add("Name")
                dtbFiles.Columns.Add("Created")
            End If
            If ArrFIles.Length > 0 Then
                ' An error while listing PDFs is kept in mstrError without being shown, and the
                ' rows added before it are still bound.
                Try
                    For Each objFile In objDir.GetFiles("*.PDF")
                        drwRow = dtbFiles.NewRow()
                        drwRow("Name") = objFile.Name
                        ' The Created column holds LastWriteTime, so it shows when the file was
                        ' last modified.
                        drwRow("Created") = objFile.LastWriteTime
                        dtbFiles.Rows.Add(drwRow)
                        intRows += 1
                    Next
                Catch ex As Exception
                    mstrError = ex.Message
                End Try
            End If

            dgDO.DataSource = dtbFiles
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A False result from LoadHotListScreen becomes a level 1 message with fixed text.
    ''' </summary>
    Private Sub btnHotList_Click(sender As System.Object, e As System.EventArgs) Handles btnHotList.Click
        'Purpose: Open Hot List form to search for items to add

        Try
            If Not LoadHotListScreen() Then Throw New Exception("Hot list could not be loaded")
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the hot list modally with this form as its frmParent, then clears the field so the
    ''' next call builds a new form; returns True only when the dialog ran and closed without an
    ''' exception.
    ''' </summary>
    Private Function LoadHotListScreen() As Boolean
        'Purpose: Open Hot List form to search for items to add

        Dim blnShown As Boolean = False

        Try
            ' Clears the status message before the dialog opens.
            strMessage("", 0)
            ' The wait cursor is shown only on dgDO and is set back to the arrow in Finally,
            ' whether or not the dialog failed.
            dgDO.Cursor = Cursors.WaitCursor
            Try
                ' frmHotList is a form-level field; an existing instance is reused only if an
                ' earlier call left it set, because each successful pass sets it back to Nothing.
                If frmHotList Is Nothing Then frmHotList = New frmLANTAZOHotList
                If frmHotList.frmParent Is Nothing Then frmHotList.frmParent = Me
                ' ShowDialog blocks until the hot list closes, so Close and the reset run only
                ' after the user is finished.
                frmHotList.ShowDialog()
                frmHotList.Close()
                frmHotList = Nothing
                blnShown = True
            Catch ex As Exception
                ' A failure here is reported at level 0 and leaves blnShown False, so callers then
                ' also report their own "could not be loaded" text.
                strMessage(ex.Message, 0)
            End Try
        Catch ex As Exception
            blnShown = False
            mstrError = ex.Message
            strMessage(mstrError, 1)
        Finally
            dgDO.Cursor = Cursors.Arrow
        End Try
        Return blnShown
    End Function


    ''' <summary>
    ''' Same pattern as btnHotList_Click, using LoadVoidsReport.
    ''' </summary>
    Private Sub btnVoids_Click(sender As System.Object, e As System.EventArgs) Handles btnVoids.Click
        'Purpose: Open Voids Report form

        Try
            If Not LoadVoidsReport() Then Throw New Exception("Voids Report could not be loaded")
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as LoadHotListScreen, using the frmVoidsReport field and the voids report
    ''' form.
    ''' </summary>
    Private Function LoadVoidsReport() As Boolean
        'Purpose: Open Voids Report form

        Dim blnShown As Boolean = False

        Try
            strMessage("", 0)
            dgDO.Cursor = Cursors.WaitCursor
            Try
                If frmVoidsReport Is Nothing Then frmVoidsReport = New frmLANTAZOVoidsReport
                If frmVoidsReport.frmParent Is Nothing Then frmVoidsReport.frmParent = Me
                frmVoidsReport.ShowDialog()
                frmVoidsReport.Close()
                frmVoidsReport = Nothing
                blnShown = True
            Catch ex As Exception
                strMessage(ex.Message, 0)
            End Try
        Catch ex As Exception
            blnShown = False
            mstrError = ex.Message
            strMessage(mstrError, 1)
        Finally
            dgDO.Cursor = Cursors.Arrow
        End Try
        Return blnShown
    End Function

    ''' <summary>
    ''' An empty handler for DataError still stops the grid from showing its default error dialog
    ''' when a cell value cannot be formatted or parsed.
    ''' </summary>
    Private Sub dgLines_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgLines.DataError

    End Sub

    Private Sub dgLines_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLines.CellClick
        'Purpose: Switch to proper detail screen

        Dim strColName As String

        Try
            ' Row header cells report ColumnIndex -1, which the Columns lookup below cannot take.
            If e.ColumnIndex < 0 Then Exit Sub

            strColName = dgLines.Columns(e.ColumnIndex).Name

            ' A header click (row -1) sorts in dgLines_ColumnHeaderMouseClick.
            If e.RowIndex >= 0 Then
                Try
                    ' The Qty and UM columns both open the quantity screen and CR opens the line
                    ' edit screen; clicks on any other column do nothing.
                    Select Case strColName
                        Case "Qty"
                            ShowQtyScreen()
                        Case "CR"
                            ShowEditLineScreen()
                        Case "UM"
                            ShowQtyScreen()
                    End Select
                Catch ex As Exception
                    ' A failure while opening a detail screen shows fixed text at level 0, and the
                    ' outer Catch drops everything else.
                    strMessage("Could not open detail.", 0)
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgLines_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLines.ColumnHeaderMouseClick
        'Purpose: Sort by the clicked column. Mono raises no CellClick for a header, so the
        'header click is taken from here. Clicking the same column again flips ascending or
        'descending.

        Dim strColName As String = dgLines.Columns(e.ColumnIndex).Name

        Try
            ' A second click on the column stored in mstrPrevColName only toggles chkSortDesc;
            ' this handler changes only the combo selection and the descending checkbox.
            If strColName = mstrPrevColName Then
                chkSortDesc.Checked = Not chkSortDesc.Checked
            Else
                cboSortLinesBy.SelectedItem = strColName
                ' mstrPrevColName is updated only after the combo confirms it now holds the
                ' clicked name. For example, the first click on Qty selects Qty and the second
                ' click on Qty switches between ascending and descending.
                If cboSortLinesBy.SelectedItem = strColName Then mstrPrevColName = strColName
            End If
        Catch ex As Exception
            ' On error the combo goes back to the last accepted column.
            cboSortLinesBy.SelectedItem = mstrPrevColName
            strMessage("Can't sort by that column.", 0)
        End Try
    End Sub

    ''' <summary>
    ''' The total is recalculated every time rows are added to dgLines.
    ''' </summary>
    Private Sub dgLines_RowsAdded(sender As Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgLines.RowsAdded
        'Purpose: Show new order total

        CalculateTotal()
    End Sub

    Private Sub chkSortByNum_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSortByNum.CheckedChanged
        'Purpose: Remember choice of sort by name or number

        Try
            ' Stores the class sort key as ClsNum or ClsName in objSettings.objClasses; errors are
            ' ignored.
            If chkSortByNum.Checked = True Then
                objSettings.objClasses.strSortBy = "ClsNum"
            Else
                objSettings.objClasses.strSortBy = "ClsName"
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The quantity box can be edited only while chkQtyEntry is checked.
    ''' </summary>
    Private Sub chkQtyEntry_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkQtyEntry.CheckedChanged
        'Purpose: Set default Qty for Extra Items Ordering
        txtQty.Enabled = If(chkQtyEntry.Checked = True, True, False)
    End Sub

    Private Sub txtItemNo_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtItemNo.KeyDown
        'Purpose: Find Item and Show detail

        Dim strItm As String
        Dim strQty As String

        Try
            strItm = txtItemNo.Text.Trim
            strQty = txtQty.Text
            Select Case e.KeyCode
                Case Keys.Enter
                    ' With quantity entry on, Enter only moves focus to txtQty and selects its
                    ' text so typing replaces it; the lookup then runs from txtItemNo_Validated as
                    ' focus leaves the item box.
                    If txtQty.Enabled Then
                        txtQty.Focus()
                        txtQty.Select(0, strQty.Length)
                    Else
                        ' With quantity entry off, each entry counts as one and is looked up at
                        ' once.
                        txtQty.Text = "1"
                        ValidateItem2()
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub txtItemNo_Validated(sender As Object, e As System.EventArgs) Handles txtItemNo.Validated
        Dim strItem As String = txtItemNo.Text.Trim
        ' A blank item box is skipped, so leaving an empty field shows no error.
        If strItem.Length = 0 Then Exit Sub
        ValidateItem2()
    End Sub

#Region "OrderForm Stuff"
    ''' <summary>
    ''' Picks the lookup by intType: 0 order, 1 credit, any other value the other path. Returns True
    ''' when the chosen routine returns without throwing; the order and credit routines catch their
    ''' own errors.
    ''' </summary>
    Public Function ValidateItem2() As Boolean
        Dim pstr As String = txtItemNo.Text.Trim
        Try
            If pstr.Length = 0 Then Throw New Exception("Enter item number before pressing Enter")
            Select Case objSettings.objSelOrder.intType
                Case 0 'Order
                    ValidateItemForOrder(pstr)
                Case 1 'Credit
                    ValidateItemForCredit(pstr)
                Case Else 'CMR, Other
                    ValidateItemForOther(pstr)
            End Select
            Return True
        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            strMessage(mstrError, 1)
            ' Clears the item box and puts focus back on it so the entry can be typed again.
            FocusOnItemUPCBox(pstr)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Empties txtItemNo and focuses it for the next entry; any error is ignored.
    ''' </summary>
    Private Sub FocusOnItemUPCBox(pstr As String)
        Try
            txtItemNo.Focus()
            txtItemNo.Text = ""
            txtItemNo.Select(0, pstr.Length)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' With quantity entry on, focus moves to an emptied txtQty for typing. With it off,
    ''' ValidateQty runs at once with the quantity already in the box, which txtItemNo_KeyDown sets
    ''' to 1 on the Enter path.
    ''' </summary>
    Private Sub FocusOnQtyBox(pstr As String)
        Try
            If chkQtyEntry.Checked Then
                txtQty.Focus()
                txtQty.Text = ""
                txtQty.Select(0, pstr.Length)
            Else
                ValidateQty()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' A found item moves on to the quantity step and a failed lookup sends focus back to the item
    ''' box; errors from either step beep and are reported at level 1.
    ''' </summary>
    Public Sub ValidateItemForOrder(ByVal pstr As String)
        Try
            If GetItemDetailsForOrder(pstr) Then
                FocusOnQtyBox(pstr)
            Else
                FocusOnItemUPCBox(pstr)
            End If
        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Calls Cleanup on the previous mobjItem2, the item object the rest of the form reads,
    ''' replaces it with a new clsSQLItem, and tries two lookups in turn. Each step is appended to
    ''' objSettings.strDBCnnLog.
    ''' </summary>
    Private Function GetItemDetailsForOrder(ByVal pstr As String) As Boolean
        'Purpose: Get header and unit information

        Dim blnFound As Boolean = False
        Dim strDACResults As String = ""

        Try
            Try
                objSettings.strDBCnnLog &= "GetItemDetailsForOrder: " & vbCrLf
                If Not mobjItem2 Is Nothing Then
                    objSettings.strDBCnnLog &= "...clean up mobjItem2 " & vbCrLf
                    mobjItem2.Cleanup()
                    mobjItem2 = Nothing
                End If
                mobjItem2 = New clsSQLItem

                '-- Try to find by UPC
                If pstr.Length = 6 AndAlso mobjItem2.LoadItem(pstr) Then
                    objSettings.strDBCnnLog &= "...LoadItem: " & pstr & "." & vbCrLf
                    lblItemDescription.Text = mobjItem2.strItem.Trim
                    lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim

                    '-- Check if its active or not, substitute code 
                    If mobjItem2.strStatus = "D" Or mobjItem2.strStatus = "I" Then
                        If Val(mobjItem2.strSubItem.Trim) > 0 Then
                            Throw New Exception("This item is inactive, substitute item: " & mobjItem2.strSubItem & ".")
                        Else
                            Throw New Exception("This item is inactive and cannot added.")
                        End If

                    End If

                    '-- Show unit of measures
                    LoadUnitCBOForOrder(mobjItem2)
                    blnFound = True
                End If

                '-- Try to find item based on description, upc case and dozen
                If Not blnFound Then
                    objSettings.strDBCnnLog &= "...FindViaDACLogic: " & pstr & "." & vbCrLf
                    strDACResults = mobjItem2.FindViaDACLogic(pstr, "None")

                    ' An empty strItem after the search means nothing matched: the labels are
                    ' still refreshed with the blank values and False is returned.
                    If mobjItem2.strItem.Trim.Length > 0 Then
                        ' "Not in File" is a result the user may accept anyway; answering No
                        ' throws "Item not found."
                        If mobjItem2.strItem = "Not in File" Then
                            PlayBeep()
                            If MsgBox("Item not on file, Add anyway?", vbYesNo, "DAC Express- Add to Order?") = vbYes Then
                                objSettings.strDBCnnLog &= "...Item not on file, Add anyway? Yes." & vbCrLf
                            Else
                                Throw New Exception("Item not found.")
                            End If
                        End If

                        '-- set the item again in case it was looked up by upc, case or dozen
                        If mobjItem2.strItemNum = "000000" Then
                            mobjItem2.strItemNum = pstr
                        Else
                            txtItemNo.Text = mobjItem2.strItemNum
                        End If
                        txtItemNo.Text = mobjItem2.strItemNum
                        lblItemDescription.Text = mobjItem2.strItem.Trim
                        lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim

                        '-- Check if its active or not, substitute code 
                        If mobjItem2.strStatus = "D" Or mobjItem2.strStatus = "I" Then
                            If Val(mobjItem2.strSubItem.Trim) > 0 Then
                                Throw New Exception("This item is inactive, substitute item: " & mobjItem2.strSubItem & ".")
                            Else
                                Throw New Exception("This item is inactive and cannot added.")
                            End If
                        End If

                        '-- Show unit of measures
                        LoadUnitCBOForOrder(mobjItem2)
                        blnFound = True
                    Else
                        objSettings.strDBCnnLog &= "...Item: " & mobjItem2.strItem.Trim & "." & vbCrLf
                        lblItemDescription.Text = mobjItem2.strItem.Trim
                        lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                        blnFound = False
                    End If
                End If
            Catch ex As Exception
                mstrError = ex.Message
                objSettings.strDBCnnLog &= "***: " & mstrError & "." & vbCrLf
                strMessage(mstrError, 0)
                blnFound = False
            Finally
            End Try
        Finally
        End Try
        Return blnFound
    End Function
    ''' <summary>
    ''' Builds entries as "index-unit", always starting with 0-SSU, and adds units 1 to 4 when their
    ''' flag is Y or 1 and they are not strStdSell. For example, U1SS = Y, U2SS = 1 and strStdSell =
    ''' 2 give 0-SSU and 1-UM1.
    ''' </summary>
    Public Function LoadUnitCBOForOrder(ByVal pobjItem As clsSQLItem) As Boolean
        'Purpose: Load unit combo with valid sell units

        Try
            cboItemUnit.Items.Clear()

            '-- Units of measure
            cboItemUnit.Items.Add("0-SSU")
            If (pobjItem.strU1SS = "Y" Or pobjItem.strU1SS = "1") Then
                If pobjItem.strStdSell.Trim <> "1" Then cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
            End If
            If (pobjItem.strU2SS = "Y" Or pobjItem.strU2SS = "1") Then
                If pobjItem.strStdSell.Trim <> "2" Then cboItemUnit.Items.Add("2-" & pobjItem.strUM2)
            End If
            If (pobjItem.strU3SS = "Y" Or pobjItem.strU3SS = "1") Then
                If pobjItem.strStdSell.Trim <> "3" Then cboItemUnit.Items.Add("3-" & pobjItem.strUM3)
            End If
            If (pobjItem.strU4SS = "Y" Or pobjItem.strU4SS = "1") Then
                If pobjItem.strStdSell.Trim <> "4" Then cboItemUnit.Items.Add("4-" & pobjItem.strUM4)
            End If

            '-- Select unit same as order unit
            If cboUnit.SelectedItem = "Unit 1" Then
                cboItemUnit.SelectedIndex = 0
                Try
                    cboItemUnit.SelectedIndex = 1
                Catch ex As Exception
                End Try
            Else
                cboItemUnit.SelectedIndex = 0
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Unlike the order path, this lookup reads txtItemNo directly, and pstr is used only for the
    ''' selection lengths in the focus helpers.
    ''' </summary>
    Public Sub ValidateItemForCredit(ByVal pstr As String)
        Try
            If GetItemDetailsForCredit() Then
                FocusOnQtyBox(pstr)
            Else
                FocusOnItemUPCBox(pstr)
            End If
        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the order lookup without log entries and without the inactive-status check. When
    ''' strGuReturn is N it shows a warning but still loads the units and returns True.
    ''' </summary>
    Private Function GetItemDetailsForCredit() As Boolean
        'Purpose: Lookup item in database and unit information

        Dim blnFound As Boolean = False
        Dim strDACResults As String

        Try
            If Not mobjItem2 Is Nothing Then
                mobjItem2.Cleanup()
                mobjItem2 = Nothing
            End If
            mobjItem2 = New clsSQLItem

            '-- Try to find by UPC
            If txtItemNo.Text.Trim.Length = 6 AndAlso mobjItem2.LoadItem(txtItemNo.Text) Then
                lblItemDescription.Text = mobjItem2.strItem.Trim
                lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                If mobjItem2.strGuReturn = "N" Then MsgBox("This item is not a guaranteed return item.")
                LoadUnitCBOForCredit(mobjItem2)
                blnFound = True
            End If

            '-- Find item based on description, upc case or dozen
            If Not blnFound Then
                strDACResults = mobjItem2.FindViaDACLogic(txtItemNo.Text, "None")

                If mobjItem2.strItem.Trim.Length > 0 Then
                    If mobjItem2.strItem = "Not in File" Then
                        PlayBeep()
                        If MsgBox("Item not on file, Add anyway?", vbYesNo, "DAC Express- Add to Order?") <> vbYes Then
                            Throw New Exception("Item not found.")
                        End If
                    End If

                    '-- set the item again in case it was looked up by upc, case or dozen
                    If mobjItem2.strItemNum = "000000" Then
                        mobjItem2.strItemNum = txtItemNo.Text
                    Else
                        txtItemNo.Text = mobjItem2.strItemNum
                    End If
                    txtItemNo.Text = mobjItem2.strItemNum
                    lblItemDescription.Text = mobjItem2.strItem.Trim
                    lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    ' After the search, the guaranteed-return warning also requires intType 1.
                    If objSettings.objSelOrder.intType = 1 And mobjItem2.strGuReturn = "N" Then
                        MsgBox("This item is not a guaranteed return item.")
                    End If

                    LoadUnitCBOForCredit(mobjItem2)
                    blnFound = True
                Else
                    ' With no match, the labels show the blank values and the caller returns focus
                    ' to the item box.
                    lblItemDescription.Text = mobjItem2.strItem.Trim
                    lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    blnFound = False
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 0)
            blnFound = False
        Finally
        End Try
        Return blnFound
    End Function
#End Region

End Class
