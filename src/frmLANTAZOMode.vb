' Lets the user view and edit mode, license, connection and device-feature settings, which are
' held on the shared objSettings object. On open, LoadUI blanks both tabs with the Init routines
' and has objSettings load its saved mode settings. The Display routines then copy those values
' into the controls while mblnInitialLoad holds off three change handlers. Editing is unlocked
' through btnEdit, which may show a login dialog first, and SetButtons switches the groups and
' buttons between view and edit states. SaveUI copies every control back into objSettings and can
' persist it, and the test, save, activate and clear paths all reuse it. Status text and errors
' reach lblMessage through strMessage and strMessageBox.
Imports System.Drawing.Color
Imports Microsoft.Win32

''' <summary>
''' The form keeps no copy of the settings itself. Values move only between controls and
''' objSettings, and the four fields below track load state, pending edits and the last error text.
''' </summary>
Public Class frmLANTAZOMode
    ''' <summary>
    ''' Last error text. Helper functions set it and return False, and callers such as the Load
    ''' handler and PerformSave rethrow it as an exception message.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Set by the mode, customer and salesman handlers once loading has finished. PerformSave reads
    ''' it to warn about the customer file, and SetButtons(False) clears it.
    ''' </summary>
    Private mblnModeChanged As Boolean = False
    ''' <summary>
    ''' Set by most checkbox handlers and by the device and sequence handlers, and cleared by
    ''' SetButtons(False).
    ''' </summary>
    Private mblnChanged As Boolean = False
    ''' <summary>
    ''' Starts True, so events raised before the first LoadUI are ignored by the guarded handlers.
    ''' LoadUI sets it again while filling controls and clears it on both the success and the
    ''' failure path.
    ''' </summary>
    Private mblnInitialLoad As Boolean = True

    ''' <summary>
    ''' Uses two separate Try blocks, so a failure building the controls helper or wiring rotation
    ''' events only shows in the label and loading still goes ahead. InitTabletEvents runs before
    ''' LoadUI, so it reads whatever blnScreenRotate value objSettings holds at that moment.
    ''' </summary>
    Private Sub frmLANTAZOMode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objSELTAVO As clsSELTAVOControls
        Try
            objSELTAVO = New clsSELTAVOControls(Me)
            InitTabletEvents()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        Try
            strMessage("", 0)
            ' A False result leaves its text in mstrError. The text is turned into an exception so
            ' the catch below reports it.
            If Not LoadUI() Then Throw New Exception(mstrError)
            strMessage("Mode settings loaded.", 0)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the whole form from objSettings in this order: Init routines, LoadModeSettings,
    ''' Display routines, then SetButtons(False) to return to read-only view. The Init step runs
    ''' first so the combo lists exist before Display sets SelectedIndex and SelectedItem.
    ''' PerformCancel calls this to discard edits, and btnActivate calls it after a successful
    ''' initialization.
    ''' </summary>
    Private Function LoadUI() As Boolean
        Try
            strMessage("", 0) : mblnInitialLoad = True
            InitModeTab() : InitFunctionalityTab()
            ' LoadModeSettings refreshes objSettings. Its failure text comes from
            ' objSettings.strError and is shown in a message box by the catch below.
            If Not objSettings.LoadModeSettings Then Throw New Exception(objSettings.strError)
            DisplayModeTab() : DisplayFunctionalityTab()
            ' SetButtons(False) also clears both change flags, so flags set by unguarded handlers
            ' during loading are discarded.
            strMessage(objSettings.strMessage, 0) : SetButtons(False)
            mblnInitialLoad = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message : strMessageBox(mstrError, 1)
            mblnInitialLoad = False
            Return False
        End Try
    End Function
#Region "Mode Tab"
    ''' <summary>
    ''' Fills the mode, license-type and distribution-type lists through objSettings, then blanks
    ''' the mode-tab fields. The first list that fails stops the routine with its text in mstrError
    ''' and skips the resets after it. cboDevice, txtCustNo, txtSlsmnNo and nudSeq are not set here.
    ''' </summary>
    Private Function InitModeTab() As Boolean
        Try
            If Not objSettings.LoadModeCBO(Me.cboMode) Then Throw New Exception(objSettings.strError)
            If Not objSettings.LoadLicenseTypeCBO(Me.cboLicenseType) Then Throw New Exception(objSettings.strError)
            If Not objSettings.LoadDistTypeCBO(Me.cboDistType) Then Throw New Exception(objSettings.strError)
            Me.lblDistributorName.Text = ""
            Me.txtAltSRNos.Text = "" : Me.chkDACConnect.Checked = False : Me.txtDCSite.Text = ""
            Me.chkCompanyWeb.Checked = False : Me.txtCompanyWeb.Text = ""
            Me.chkCompanyEmail.Checked = False : Me.txtCompanyEmail.Text = ""
            Me.chkInfobatePortal.Checked = False : Me.txtInfobatePortal.Text = ""
            Me.chkDOReporting.Checked = False : Me.txtDOSRPath.Text = ""
            Me.chkVoidsReport.Checked = False
            Me.txtCorpCustNos.Text = ""

            ' License and distribution type are preselected from the values objSettings holds at
            ' this moment. DisplayModeTab assigns them again after LoadModeSettings has run.
            Me.cboLicenseType.SelectedItem = objSettings.strLicenseType
            Me.cboDistType.SelectedItem = objSettings.strDistType
            Me.txtLicenseKey.Text = ""
            Me.txtLicenseUser.Text = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message : Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies objSettings into the mode tab. Assigning cboMode, txtCustNo and txtSlsmnNo raises
    ''' their change handlers, which stay quiet only because LoadUI holds mblnInitialLoad True. The
    ''' cboDevice and nudSeq handlers have no such guard and write their values straight back into
    ''' objSettings.
    ''' </summary>
    Private Function DisplayModeTab() As Boolean
        Try
            Me.lblDistributorName.Text = objSettings.strDistributorName
            ' SelectedIndex must lie between -1 and the item count minus one, or WinForms throws.
            ' If it throws, every field below stays in its Init state and the function returns
            ' False.
            Me.cboMode.SelectedIndex = objSettings.intModeIndex
            Me.txtCustNo.Text = objSettings.strCustNo
            Me.txtSlsmnNo.Text = objSettings.strSlsmnNo
            Me.cboDevice.SelectedIndex = objSettings.intDeviceIndex
            ' strRCVCode is stored as text, so "3" becomes 3D here. CDec throws on text that is
            ' not a number, and nudSeq throws on a value outside its Minimum and Maximum; either
            ' one stops the display at this line.
            Me.nudSeq.Value = CDec(objSettings.strRCVCode)

            Me.txtAltSRNos.Text = objSettings.strAltSRNos.Trim
            Me.chkDACConnect.Checked = objSettings.blnDACConnect
            ' The user name is shown in parentheses, so site "abc" with user "u1" displays
            ' "abc(u1)". SaveUI later reads this whole text back into strDCSite, suffix included.
            If objSettings.strDCUser.Trim <> "" Then
                Me.txtDCSite.Text = objSettings.strDCSite & "(" & objSettings.strDCUser & ")"
            Else
                Me.txtDCSite.Text = objSettings.strDCSite
            End If
            Me.chkCompanyWeb.Checked = objSettings.blnCompanyWeb
            Me.txtCompanyWeb.Text = objSettings.strCompanySite
            Me.chkCompanyEmail.Checked = objSettings.blnCompanyEmail
            Me.txtCompanyEmail.Text = objSettings.strCompanyEmail
            Me.chkInfobatePortal.Checked = objSettings.blnInfobate
            Me.txtInfobatePortal.Text = objSettings.strInfobateSite
            Me.chkDOReporting.Checked = objSettings.blnDACOffice
            Me.txtDOSRPath.Text = objSettings.strDOSRPath
            Me.chkVoidsReport.Checked = objSettings.blnVoidsReport
            Me.txtCorpCustNos.Text = objSettings.strCorpCustNos

            Me.cboLicenseType.SelectedItem = objSettings.strLicenseType
            Me.cboDistType.SelectedItem = objSettings.strDistType
            Me.txtLicenseKey.Text = objSettings.strLicenseKey
            Me.txtLicenseUser.Text = objSettings.strLicenseUser

            Return True
        Catch ex As Exception
            mstrError = ex.Message : Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the mode index into objSettings immediately, before any save. PerformCancel undoes it
    ''' by reloading through LoadUI, which asks objSettings to load its mode settings again.
    ''' </summary>
    Private Sub cboMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMode.SelectedIndexChanged
        Try
            If mblnInitialLoad Then Exit Sub
            mblnModeChanged = True

            objSettings.intModeIndex = Me.cboMode.SelectedIndex
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on each keystroke, copying the text into objSettings and marking the mode changed. That
    ''' mark later triggers the customer-file warning in PerformSave.
    ''' </summary>
    Private Sub txtCustNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.TextChanged
        Try
            If mblnInitialLoad Then Exit Sub
            mblnModeChanged = True
            objSettings.strCustNo = Me.txtCustNo.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub txtSlsmnNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSlsmnNo.TextChanged
        Try
            If mblnInitialLoad Then Exit Sub
            mblnModeChanged = True
            objSettings.strSlsmnNo = Me.txtSlsmnNo.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region
#Region "Functionality Tab"
    ''' <summary>
    ''' Resets every functionality control. Both list boxes get an empty DataTable with no columns,
    ''' which DisplayFunctionalityTab replaces with a filled one. Unchecking a box that was checked
    ''' raises its CheckedChanged handler, and those handlers do not check mblnInitialLoad.
    ''' </summary>
    Private Function InitFunctionalityTab() As Boolean
        Try
            Me.chkMultipleWarehouse.Checked = False : Me.lbxWarehouses.DataSource = New DataTable
            Me.txtDefWhse.Text = "" : Me.txtWhseFile.Text = ""

            Me.chkAllowedCR.Checked = False : Me.lbxCreditReasons.DataSource = New DataTable
            Me.chkDefaultCreditToUM1.Checked = False

            Me.chkClearScanner.Checked = False
            Me.chkUnit1.Checked = False : Me.chkUnit2.Checked = False
            Me.chkUnit3.Checked = False : Me.chkUnit4.Checked = False
            Me.chkAllowPriceChg.Checked = False : Me.chkAllowLabels.Checked = False
            Me.chkAllowRoutes.Checked = False : Me.chkAutoUpdateFiles.Checked = False
            Me.chkAllowRetailInv.Checked = False
            Me.chkAllowPrebooks.Checked = False : Me.chkAllowPO.Checked = False
            Me.chkScreenRotate.Checked = False : Me.chkShowPricing.Checked = False
            Me.chkLabelPrinting.Checked = False
            Me.chkAllowAutoLabels.Checked = False
            Me.txtSheets.Text = "" : Me.txtVersions.Text = ""

            Me.txtCatsToExclude.Text = "" : Me.chkUseClasses.Checked = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies objSettings into the functionality tab. Each list box is bound to a table built from
    ''' a comma-separated string, and DisplayMember names the single column that builder creates.
    ''' </summary>
    Private Function DisplayFunctionalityTab() As Boolean
        Try
            Me.chkMultipleWarehouse.Checked = objSettings.blnMultipleWarehouse
            ' LoadWarehouses reads objSettings.blnMultipleWarehouse, not this checkbox. The list
            ' therefore fills only when the loaded flag is set.
            Me.lbxWarehouses.DataSource = LoadWarehouses(objSettings.strWarehouses.Trim) : Me.lbxWarehouses.DisplayMember = "Warehouse"
            Me.txtDefWhse.Text = objSettings.strDefaultWarehouse : Me.txtWhseFile.Text = objSettings.strItemFile

            Me.chkAllowedCR.Checked = objSettings.blnAllowCR
            Me.chkDefaultCreditToUM1.Checked = objSettings.blnDefaultCreditsToUM1
            Me.lbxCreditReasons.DataSource = LoadCreditReasons(objSettings.strReasons.Trim) : Me.lbxCreditReasons.DisplayMember = "Reason"

            Me.chkClearScanner.Checked = objSettings.blnClearScanner
            Me.chkUnit1.Checked = objSettings.blnAllowUnit1 : Me.chkUnit2.Checked = objSettings.blnAllowUnit2
            Me.chkUnit3.Checked = objSettings.blnAllowUnit3 : Me.chkUnit4.Checked = objSettings.blnAllowUnit4
            Me.chkAllowLabels.Checked = objSettings.blnAllowLabels : Me.chkAllowRetailInv.Checked = objSettings.blnAllowRetailInv
            Me.chkAllowPrebooks.Checked = objSettings.blnAllowPrebooks : Me.chkAllowPriceChg.Checked = objSettings.blnAllowPriceChg
            Me.chkAllowRoutes.Checked = objSettings.blnAllowRoutes : Me.chkAllowPO.Checked = objSettings.blnAllowPOs
            Me.chkAutoUpdateFiles.Checked = objSettings.blnAutoUpdateFiles
            Me.chkScreenRotate.Checked = objSettings.blnScreenRotate : Me.chkShowPricing.Checked = objSettings.blnShowPricing
            Me.chkLabelPrinting.Checked = objSettings.blnLabelPrinting
            Me.chkAllowAutoLabels.Checked = objSettings.blnAllowAutoLabels
            Me.txtSheets.Text = objSettings.strSheets : Me.txtVersions.Text = objSettings.strVersions

            Me.txtCatsToExclude.Text = objSettings.strCatsToExclude
            Me.chkUseClasses.Checked = objSettings.blnDACClasses

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns a comma-separated reason string into a one-column table with one row per piece, but
    ''' only while objSettings.blnAllowCR is set. When the flag is off or the input is empty, the
    ''' table has the column and no rows. Split keeps empty and untrimmed pieces, so "A, B,,C" gives
    ''' rows "A", " B", "" and "C". On an exception, the partly filled table is returned and the
    ''' text goes to mstrError.
    ''' </summary>
    Private Function LoadCreditReasons(ByVal pstrReasons As String) As DataTable
        Dim dtReturn As New DataTable
        Dim arrCreditReasons() As String
        Try
            If dtReturn.Columns.Count = 0 Then dtReturn.Columns.Add("Reason")
            If objSettings.blnAllowCR Then
                If pstrReasons.Length > 0 Then
                    arrCreditReasons = pstrReasons.Split(","c)
                    For intPtr As Integer = 0 To arrCreditReasons.Length - 1
                        ' Rows.Add with no arguments appends a row and returns it, and its Reason
                        ' cell is then set.
                        dtReturn.Rows.Add()("Reason") = arrCreditReasons(intPtr)
                    Next
                End If
            End If
            Return dtReturn
        Catch ex As Exception
            mstrError = ex.Message : Return dtReturn
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as LoadCreditReasons but depends on objSettings.blnMultipleWarehouse. For
    ''' example, "01,02" yields two Warehouse rows. The caller trims the whole string, but spaces
    ''' inside it are kept.
    ''' </summary>
    Private Function LoadWarehouses(ByVal pstrWarehouses As String) As DataTable
        Dim dtReturn As New DataTable
        Dim arrWhses() As String
        Try
            If dtReturn.Columns.Count = 0 Then dtReturn.Columns.Add("Warehouse")
            If objSettings.blnMultipleWarehouse Then
                If pstrWarehouses.Length > 0 Then
                    arrWhses = pstrWarehouses.Split(","c)
                    For intPtr As Integer = 0 To arrWhses.Length - 1
                        dtReturn.Rows.Add()("Warehouse") = arrWhses(intPtr)
                    Next
                End If
            End If
            Return dtReturn
        Catch ex As Exception
            mstrError = ex.Message : Return dtReturn
        End Try
    End Function
#End Region

    ''' <summary>
    ''' True switches to edit mode and False to view mode. View mode disables the mode, license,
    ''' other-function and scanning groups, turns the cancel button into Exit and clears both change
    ''' flags. PerformCancel reads the button caption to choose between closing the form and
    ''' reloading it.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)
        Try
            If pblnChange Then
                Me.grpMode.Enabled = True : Me.grpLicense.Enabled = True
                ' Without super admin rights, the line above still leaves grpMode enabled, so its
                ' other controls stay usable while cboMode itself is disabled. grpLicense is
                ' disabled in that case.
                If objSettings.blnSuperAdmin Then
                    Me.grpMode.Enabled = True
                    Me.grpLicense.Enabled = True
                Else
                    Me.cboMode.Enabled = False
                    Me.grpLicense.Enabled = False
                End If
                Me.btnEdit.Enabled = False : Me.btnSave.Enabled = True : Me.btnCancel.Enabled = True
                ' This caption, ampersand included, and the Exit caption below must match the
                ' literal that PerformCancel compares against.
                Me.btnCancel.Text = "&Cancel"
            Else
                Me.grpMode.Enabled = False : Me.grpLicense.Enabled = False
                Me.grpOtherFunc.Enabled = False : Me.grpScanning.Enabled = False
                Me.btnEdit.Enabled = True : Me.btnSave.Enabled = False : Me.btnCancel.Enabled = True
                Me.btnCancel.Text = "E&xit"
                ' This is where the flags are reset after a load, a save and a declined login.
                mblnModeChanged = False : mblnChanged = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

#Region "Checkbox changed Setting Flags"
    ''' <summary>
    ''' Each handler in this region only raises flags; the checkbox values themselves reach
    ''' objSettings in SaveUI. The credit, label, retail-inventory and prebook handlers also set
    ''' objSettings.blnOrderTypesChanged. None of these handlers check mblnInitialLoad, so they also
    ''' fire when Init and Display change the boxes, and SetButtons does not reset
    ''' blnOrderTypesChanged.
    ''' </summary>
    Private Sub chkAllowedCR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowedCR.CheckedChanged
        Try
            mblnChanged = True : objSettings.blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowLabels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowLabels.CheckedChanged
        Try
            mblnChanged = True : objSettings.blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowRetailInv_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowRetailInv.CheckedChanged
        Try
            mblnChanged = True : objSettings.blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPrebooks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowPrebooks.CheckedChanged
        Try
            mblnChanged = True : objSettings.blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnit1.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnit2.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnit3.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnit4.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPriceChg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowPriceChg.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowRoutes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowRoutes.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowPO.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkMultipleWarehouse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMultipleWarehouse.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkClearScanner_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkClearScanner.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAutoUpdateFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoUpdateFiles.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Has no mblnInitialLoad guard, so the SelectedIndex assignment in DisplayModeTab writes the
    ''' index and the displayed item text straight back into objSettings.
    ''' </summary>
    Private Sub cboDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDevice.SelectedIndexChanged
        Try
            mblnChanged = True

            objSettings.intDeviceIndex = Me.cboDevice.SelectedIndex
            objSettings.strDeviceCode = Me.cboDevice.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the value as text, the reverse of the CDec in DisplayModeTab. For example, a value of
    ''' 3 becomes "3".
    ''' </summary>
    Private Sub nudSeq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudSeq.ValueChanged
        Try
            mblnChanged = True
            objSettings.strRCVCode = CStr(Me.nudSeq.Value)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other checkbox handlers, this one also copies its value into objSettings at once.
    ''' SaveUI later writes the same field again.
    ''' </summary>
    Private Sub chkAllowAutoLabels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowAutoLabels.CheckedChanged
        Try
            mblnChanged = True
            objSettings.blnAllowAutoLabels = Me.chkAllowAutoLabels.Checked
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Calls SaveUI(False), which copies the on-screen values into objSettings without calling
    ''' SaveModeSettings. objSettings therefore holds any unsaved edits when TestDeviceCnn runs. The
    ''' arrow cursor is restored on both the success and the error path.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            strMessage("", 0)
            Me.Cursor = Cursors.WaitCursor
            If Not SaveUI(False) Then Throw New Exception(mstrError)
            If Not objSettings.objHostServer.TestDeviceCnn Then Throw New Exception(objSettings.objHostServer.strError)
            strMessageBox("Test file sent.", 0)
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    'Save mode settings
    Private Sub PerformSave()
        ' Persists the values through SaveUI(True). On failure the exception skips the warning and
        ' SetButtons, so the form stays in edit mode.
        Try
            strMessage("", 0)
            If Not SaveUI(True) Then Throw New Exception(mstrError)
            ' All three guarded handlers set this same flag. Any mode, customer or salesman edit
            ' made after loading therefore brings up the warning.
            If mblnModeChanged Then MsgBox("If you made changes to the customer or salesman number, you'll need to download a fresh customer file. ", MsgBoxStyle.OkOnly, "Customer File Out-Of-Date")
            strMessage(objSettings.strMessage, 0)
            SetButtons(False)
            mblnModeChanged = False
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformCancel()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    'Exit button will be shown until a license edit is selected, then it will be cancel.
    Private Sub PerformCancel()
        ' Closes the form when the button reads Exit, which means view mode. Otherwise it reloads
        ' everything through LoadUI, replacing values that handlers had already written into
        ' objSettings with the reloaded settings.
        Try
            strMessage("", 0)
            ' Exit Sub on the same line is needed; without it, LoadUI would run on a form that is
            ' closing.
            If btnCancel.Text = "E&xit" Then Me.Close() : Exit Sub

            LoadUI()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every editable control into objSettings in one pass. SaveModeSettings is called only
    ''' when pblnSaveToRegistry is True: btnTest passes False, while PerformSave and ClearExisting
    ''' pass True. Errors are shown here, left in mstrError and reported as a False result.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try
            strMessage("", 0)
            ' These five are read again even though their handlers already wrote them, so values
            ' set while the handlers were guarded are still captured.
            objSettings.intModeIndex = Me.cboMode.SelectedIndex
            objSettings.strCustNo = Me.txtCustNo.Text
            objSettings.strSlsmnNo = Me.txtSlsmnNo.Text
            objSettings.intDeviceIndex = Me.cboDevice.SelectedIndex
            objSettings.strDeviceCode = Me.cboDevice.Text
            objSettings.strRCVCode = CStr(Me.nudSeq.Value)

            ' The license key is trimmed, but the license user is copied exactly as typed.
            objSettings.strLicenseKey = Me.txtLicenseKey.Text.Trim
            objSettings.strLicenseUser = Me.txtLicenseUser.Text.ToString
            objSettings.strAltSRNos = Me.txtAltSRNos.Text.Trim
            objSettings.blnDACConnect = Me.chkDACConnect.Checked
            ' An empty site box also clears the stored DC user and password. When a site is
            ' present, user and password keep their earlier values in objSettings.
            objSettings.strDCSite = Me.txtDCSite.Text.Trim
            If objSettings.strDCSite.Trim = "" Then
                objSettings.strDCUser = "" : objSettings.strDCPass = ""
            End If
            objSettings.blnCompanyWeb = Me.chkCompanyWeb.Checked
            objSettings.strCompanySite = Me.txtCompanyWeb.Text.Trim
            objSettings.blnCompanyEmail = Me.chkCompanyEmail.Checked
            objSettings.strCompanyEmail = Me.txtCompanyEmail.Text.Trim
            objSettings.blnInfobate = Me.chkInfobatePortal.Checked
            objSettings.strInfobateSite = Me.txtInfobatePortal.Text.Trim
            objSettings.blnDACOffice = Me.chkDOReporting.Checked
            objSettings.blnVoidsReport = Me.chkVoidsReport.Checked
            objSettings.strCorpCustNos = Me.txtCorpCustNos.Text.Trim

            objSettings.blnMultipleWarehouse = Me.chkMultipleWarehouse.Checked
            ' The warehouse and reason strings are set to empty text instead of being read from
            ' the list boxes.
            objSettings.strWarehouses = ""
            objSettings.blnAllowCR = Me.chkAllowedCR.Checked
            objSettings.strReasons = ""
            objSettings.blnDefaultCreditsToUM1 = Me.chkDefaultCreditToUM1.Checked

            objSettings.blnAllowPriceChg = Me.chkAllowPriceChg.Checked
            objSettings.blnAllowLabels = Me.chkAllowLabels.Checked
            objSettings.blnAllowRoutes = Me.chkAllowRoutes.Checked
            objSettings.blnAllowRetailInv = Me.chkAllowRetailInv.Checked
            objSettings.blnAllowPrebooks = Me.chkAllowPrebooks.Checked
            objSettings.blnAllowPOs = Me.chkAllowPO.Checked
            objSettings.blnAutoUpdateFiles = Me.chkAutoUpdateFiles.Checked

            objSettings.blnScreenRotate = Me.chkScreenRotate.Checked
            objSettings.blnLabelPrinting = Me.chkLabelPrinting.Checked
            objSettings.blnAllowAutoLabels = Me.chkAllowAutoLabels.Checked
            ' Sheets and versions are stored untrimmed, unlike most of the text fields above.
            objSettings.strSheets = Me.txtSheets.Text : objSettings.strVersions = Me.txtVersions.Text

            objSettings.blnClearScanner = Me.chkClearScanner.Checked
            objSettings.blnAllowUnit1 = Me.chkUnit1.Checked : objSettings.blnAllowUnit2 = Me.chkUnit2.Checked
            objSettings.blnAllowUnit3 = Me.chkUnit3.Checked : objSettings.blnAllowUnit4 = Me.chkUnit4.Checked
            objSettings.blnDACClasses = Me.chkUseClasses.Checked : objSettings.strCatsToExclude = Me.txtCatsToExclude.Text.Trim
            objSettings.blnShowPricing = Me.chkShowPricing.Checked

            ' With False, the values live only in objSettings until a later save.
            If pblnSaveToRegistry Then
                If Not objSettings.SaveModeSettings Then Throw New Exception(objSettings.strError)
            End If
            strMessage(objSettings.strMessage, 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Goes straight to edit mode when objSettings is already in admin mode. Otherwise it shows the
    ''' login dialog: an OK result enables editing and sets blnAdminMode, so later presses skip the
    ''' dialog. Any other result calls SetButtons(False), which also clears the change flags.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            strMessage("", 0)
            If objSettings.blnAdminMode Then
                strMessage("Currently in Administrative mode.", 0)
                SetButtons(True) : Exit Sub
            End If
            If objSettings.blnAdminMode Then
                SetButtons(True)
            Else
                Dim fLogin As New frmLANTAZOLogin, DLRes As DialogResult
                DLRes = fLogin.ShowDialog
                If DLRes = System.Windows.Forms.DialogResult.OK Then
                    SetButtons(True)
                    objSettings.blnAdminMode = True
                Else
                    SetButtons(False)
                End If
            End If
            ' Focus returns False and has no effect while cboMode is disabled, as it is after a
            ' declined login or for a user who is not a super admin.
            Me.cboMode.Focus()

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' The order of steps matters. ClearExisting first blanks the controls and persists them, then
    ''' the account is activated, then InitializeINI runs and LoadUI redisplays the result. Each
    ''' failing step throws its own message, so the steps after it do not run.
    ''' </summary>
    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Try
            strMessage("", 0)
            Me.Cursor = Cursors.WaitCursor
            ' Once this succeeds, the persisted settings reflect the blanked controls, even if
            ' activation fails afterwards.
            If Not ClearExisting() Then Throw New Exception("Couldn't clear existing settings, uncheck and try again")
            If objSettings.objHostServer.ActivateAccount(False) Then
                strMessage("Account activated.", 0)
            Else
                ' The host server's strError is appended so the user sees the cause from the
                ' server along with the form's own text.
                Throw New Exception("Problem activating account. " & objSettings.objHostServer.strError)
            End If
            If objSettings.objHostServer.InitializeINI(False) Then
                strMessageBox("Account activated and settings initialized.", 0)
                ' Exit Sub here still runs the Finally block, which restores the arrow cursor.
                LoadUI() : Exit Sub
            Else
                Throw New Exception("Problem initializing your account, contact the distributor for options. " & objSettings.objHostServer.strError)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Builds the path by appending a help folder and file name to objSettings.strInstallPath. No
    ''' separator is inserted before the folder, so strInstallPath must already end with one.
    ''' Process.Start opens the file with whatever program the system associates with it.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim strPath As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOModeSettings.pdf"
            If System.IO.File.Exists(strPath) Then
                System.Diagnostics.Process.Start(strPath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            ' Errors here go only to the label, with no message box.
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub
    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Writes to lblMessage. A pintColor above zero marks the text as an error and adds the "Error
    ''' : " prefix. Blank or whitespace-only text never changes the label, so calls that pass blank
    ''' text leave the previous message showing.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrMessage As Color = Black
        If pintColor > 0 Then
            clrMessage = Red
            If pstrMessage.Trim.Length > 0 Then lblMessage.Text = "Error : " & pstrMessage
            Exit Sub
        End If

        If pstrMessage.Trim.Length > 0 Then lblMessage.Text = pstrMessage
    End Sub
    ''' <summary>
    ''' Follows the same label rule, then shows a modal box titled with gstrAppName plus "- Error"
    ''' or "- Message". Blank text returns before the label or the box is touched. Both kinds use
    ''' the Information icon; only the title and the label prefix differ.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrMessage As Color = Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
            Exit Sub
        End If

        lblMessage.Text = pstrMessage
        MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
    End Sub

#Region "Rotation Events"
    ''' <summary>
    ''' Subscribes DetectScreenRotation to the system-wide DisplaySettingsChanged event, but only
    ''' when objSettings.blnScreenRotate is set. The static SystemEvents keeps a reference to this
    ''' form until the handler is removed in FormClosed.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...", 0)
            If Not objSettings.blnScreenRotate Then Exit Sub
            AddHandler SystemEvents.DisplaySettingsChanged, _
                New EventHandler(AddressOf DetectScreenRotation)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub frmLANTAZOMode_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Removing a handler that was never added does nothing, so this runs whether or not
        ' InitTabletEvents subscribed.
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub

    ''' <summary>
    ''' Runs on any display-settings change, not only on rotation. It reports
    ''' gobjSettings.Orientation, which is a different object from the objSettings used everywhere
    ''' else in this form.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim bnds As Rectangle
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation, 0)
            bnds = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Blanks both tabs and persists the result through SaveUI(True). InitModeTab never sets
    ''' cboDevice, txtCustNo, txtSlsmnNo or nudSeq, so those are saved with whatever they hold after
    ''' it. Because txtDCSite is emptied, SaveUI also clears the stored DC user and password.
    ''' </summary>
    Private Function ClearExisting() As Boolean
        Try
            InitModeTab() : InitFunctionalityTab()
            If Not SaveUI(True) Then Throw New Exception(mstrError)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
