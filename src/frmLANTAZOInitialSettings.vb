Imports Microsoft.Win32
Imports System.IO
Public Class frmLANTAZOInitialSettings

    ''' <summary>
    ''' Holds the text of the most recent caught exception. SaveUI fills it before returning False
    ''' so that callers can rethrow the same message.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Passed to ActivateAccount and InitializeINI. A failed activation or initialization sets it
    ''' to True for the next attempt, and a failed connection test sets it back to False.
    ''' </summary>
    Private mblnDebug As Boolean = False
    ''' <summary>
    ''' Set when WillHostChange reports a different host during authorization. Nothing in this form
    ''' sets it back to False, so once it is True every later Authorize click empties the local
    ''' folders and caches again.
    ''' </summary>
    Private mblnHostWillChange As Boolean = False

    ''' <summary>
    ''' The opener sets this before showing the form. When True, Load only fills the fields and OK
    ''' just closes the form. When False, Load may jump straight to the main form and OK opens it.
    ''' </summary>
    Public mblnComingFromMain As Boolean = False

    ''' <summary>
    ''' Load uses two separate Try blocks, so a failure building the controls helper or hooking
    ''' tablet events is reported in the label and still lets the fields be filled.
    ''' </summary>
    Private Sub frmLANTAZOInitialSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objControls As clsSELTAVOControls
        Try
            objControls = New clsSELTAVOControls(Me)
            InitTabletEvents()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        Try
            Me.Text = "DAC Express - Initial Settings - V" & gstrVersion
            If mblnComingFromMain Then
                Dialog_Load()
            Else
                LoadUI()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End Try

    End Sub

    Private Function LoadUI() As Boolean
        Try
            lblMessage.Text = ""
            'Check for site selected 
            If Not objSettings.blnNewVersion Then
                If objSettings.strHostFTPSite.Length > 0 And Not objSettings.strHostFTPSite = "0.0.0.0" Then
                    If objSettings.strCustNo.Length > 0 And Not objSettings.strCustNo = "000000" Then
                        LoadMain()
                    ElseIf objSettings.strSlsmnNo.Length > 0 And Not objSettings.strSlsmnNo = "None" Then
                        LoadMain()
                    End If
                End If
            End If

            ' Runs in every case, including after LoadMain has returned once the main form is
            ' closed.
            Call Dialog_Load()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies objSettings into the controls and turns the "000000" and "None" placeholders into
    ''' empty boxes, so the user never has to erase them. It runs on load and again after
    ''' authorization to refresh what is shown.
    ''' </summary>
    Private Function Dialog_Load() As Boolean
        Try
            lblMessage.Text = ""
            txtAuthAccount.Text = objSettings.objAuthServer.strAuthAccount
            txtAuthPassword.Text = objSettings.objAuthServer.strAuthPass
            lblDACCompany.Text = objSettings.objAuthServer.strCompany
            txtFTPSite.Text = objSettings.objAuthServer.strDACHost
            chkUsePassive.Checked = objSettings.blnHostUsePassive
            ' Assigning Checked raises chkUseInternal_CheckedChanged whenever the value actually
            ' changes. That handler replaces the site text set just above with the auth server's
            ' internal or external host.
            chkUseInternal.Checked = objSettings.blnHostUseInternal
            If objSettings.strCustNo = "000000" Then
                txtCustNo.Text = ""
            Else
                txtCustNo.Text = objSettings.strCustNo
            End If
            If objSettings.strSlsmnNo = "None" Then
                txtSRNo.Text = ""
            Else
                txtSRNo.Text = objSettings.strSlsmnNo
            End If
            ' SelectedIndex throws if the stored index is outside the list (other than -1). The
            ' Catch then handles it and the port box is left unfilled.
            cboDevice.SelectedIndex = objSettings.intDeviceIndex
            txtCommPort.Text = objSettings.strColDevPort
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' ShowDialog blocks until the main form closes. Only then is this form closed with
    ''' DialogResult OK, so whoever opened this form sees OK after the main session ends.
    ''' </summary>
    Private Sub LoadMain()
        Try
            Dim pfrmMain As New frmDEPmain
            pfrmMain.ShowDialog()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End Try
    End Sub
    ''' <summary>
    ''' WillHostChange is asked before IsAuthHost runs. A failed authorization throws the auth
    ''' server's own message. On success the license key becomes the trimmed account plus a dash, so
    ''' " ab12 " gives "ab12-".
    ''' </summary>
    Private Sub btnAuthorize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuthorize.Click
        Try
            If objSettings.objAuthServer.WillHostChange(txtAuthAccount.Text, txtAuthPassword.Text) Then mblnHostWillChange = True
            If Not objSettings.objAuthServer.IsAuthHost(txtAuthAccount.Text, txtAuthPassword.Text) Then
                Throw New Exception(objSettings.objAuthServer.strMessage)
            Else
                objSettings.strLicenseKey = txtAuthAccount.Text.Trim & "-"
            End If
            ' When the host changes, the local import, export, save, office and DOSR folders are
            ' emptied. Each cached collection is cleaned up and dropped so that no data from the
            ' previous host carries over.
            If mblnHostWillChange Then
                RecursiveDelete(objSettings.strLocalImportPath, "*.*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.*")
                RecursiveDelete(objSettings.strLocalSavePath, "*.*")
                RecursiveDelete(objSettings.strDACOfficePath, "*.*")
                RecursiveDelete(objSettings.strDOSRPath, "*.*")
                objSettings.objCusts.Cleanup()
                objSettings.objCusts = Nothing
                objSettings.objCusts = New clsLANTAZOCustomers
                objSettings.objScans.Cleanup()
                objSettings.objScans = Nothing
                objSettings.objScans = New clsLANTAZOUpcs
                objSettings.objItems.Cleanup()
                objSettings.objItems = Nothing
                objSettings.objClasses.Cleanup()
                objSettings.objClasses = Nothing
                objSettings.objClasses = New clsLANTAZOClasses
                objSettings.objPrice.Cleanup()
                objSettings.objPrice = Nothing
                objSettings.objPrice = New clsLANTAZOPrice
                objSettings.objAltPrice.Cleanup()
                objSettings.objAltPrice = Nothing
                objSettings.objAltPrice = New clsLANTAZOPrice
            End If
            ' The authentication settings are saved whether or not the account turns out to be
            ' active.
            objSettings.objAuthServer.SaveAuthenticationSettings()
            If objSettings.objAuthServer.IsActiveAccount Then
                ' The address is chosen from the stored blnHostUseInternal, not from the checkbox.
                ' The host credentials, port and folder are copied into objSettings so the Test,
                ' Activate and Initialize steps use them.
                If objSettings.blnHostUseInternal Then
                    txtFTPSite.Text = objSettings.objAuthServer.strDACHostI
                Else
                    txtFTPSite.Text = objSettings.objAuthServer.strDACHost
                End If
                lblDACCompany.Text = objSettings.objAuthServer.strCompany
                objSettings.strHostUsername = objSettings.objAuthServer.strHostAccount
                objSettings.strHostPassword = objSettings.objAuthServer.strHostPass
                objSettings.strHostFTPPort = objSettings.objAuthServer.strHostPort
                objSettings.strHostDACFolder = objSettings.objAuthServer.strHostFolder
                MsgBox("Authorization Successful. Verify the FTP Site and click the Test button to test the connection to your host.", MsgBoxStyle.Information, "DAC Express Message")
                ' Only an active account unlocks the host group.
                grpHost.Enabled = True
            Else
                MsgBox("Authorization Issue", MsgBoxStyle.Information, "DAC Express Message")
            End If
            ' The refresh rewrites every box, so the site shown afterwards is whatever Dialog_Load
            ' and the internal-host checkbox handler leave there.
            Call Dialog_Load()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the boxes first so the test uses what the user typed. If the first attempt fails, the
    ''' timeout becomes "20000" and the test is tried once more. If the second attempt also fails,
    ''' the timeout is set to "30000" before throwing, so later steps run with 30000. grpMode is
    ''' enabled in Finally whether or not the test passed.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor
            Dim pstrFTPSite As String
            pstrFTPSite = txtFTPSite.Text.Trim
            If pstrFTPSite.Length = 0 Then
                Throw New Exception("Enter the domain or FTP IP address before testing the connection.")
            End If
            If pstrFTPSite = "0.0.0.0" Then
                Throw New Exception("Enter a valid domain or FTP IP address.")
            End If
            ' Passing False does not stop the settings being persisted: SaveUI forces a save
            ' whenever either number box has text.
            If Not SaveUI(False) Then
                Throw New Exception("Could not save. " & mstrError)
            End If
            If objSettings.objHostServer.TestFTPConnection Then
                MsgBox("Host Connection Successful. Enter your Mode Settings and click the Activate button to verify you have an account on your host.", MsgBoxStyle.Information, "DAC Express Message")
            Else
                objSettings.strHostCnnTimeout = "20000"
                If Not objSettings.objHostServer.TestFTPConnection Then
                    objSettings.strHostCnnTimeout = "30000"
                    Throw New Exception("Problem with host connection: Verify your host information is correct. Error:" & objSettings.objHostServer.strError)
                Else
                    MsgBox("Host Connection Successful. Enter your Mode Settings and click the Activate button to verify you have an account on your host.", MsgBoxStyle.Information, "DAC Express Message")
                    lblMessage.Text = "Connection established (2nd try)."
                End If
            End If
        Catch ex As Exception
            mblnDebug = False
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        Finally
            Me.Cursor = Cursors.Arrow
            grpMode.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Only the site and account boxes are masked or unmasked; the password box is left alone.
    ''' </summary>
    Private Sub chkShowSite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowSite.CheckedChanged
        If chkShowSite.Checked Then
            txtFTPSite.PasswordChar = ""
            txtAuthAccount.PasswordChar = ""
        Else
            txtFTPSite.PasswordChar = "*"
            txtAuthAccount.PasswordChar = "*"
        End If

    End Sub

    ''' <summary>
    ''' Activation needs exactly one of the two codes, and both the "both filled" and "both blank"
    ''' cases are rejected before anything is saved. For example, sales rep "AB12" with a blank
    ''' customer passes, and SaveUI then stores mode index 0. btnInitialize is enabled in Finally
    ''' even when activation fails.
    ''' </summary>
    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Try
            lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor
            Dim pstrSRNo As String = "", pstrCustNo As String = ""
            pstrSRNo = txtSRNo.Text.Trim
            pstrCustNo = txtCustNo.Text.Trim
            If pstrSRNo.Length > 0 And pstrCustNo.Length > 0 Then
                Throw New Exception("Leave customer number blank for sales rep installations.")
            End If
            If pstrSRNo.Length = 0 And pstrCustNo.Length = 0 Then
                Throw New Exception("Enter customer number or salesrep code before activating.")
            End If
            If Not SaveUI(True) Then
                Throw New Exception(mstrError)
            End If
            ' A failed activation leaves the timeout at "30000" and, through the Catch, sets the
            ' debug flag for the next try.
            If Not objSettings.objHostServer.ActivateAccount(mblnDebug) Then
                objSettings.strHostCnnTimeout = "30000"
                Throw New Exception("Problem activating account.  Make sure your customer and device code are correct and try again. Try using passive mode. Error:" & objSettings.objHostServer.strError)
            Else
                ' Falls back to a generic wording when no application name is set.
                If gstrAppName.Length = 0 Then
                    lblMessage.Text = "Account has been activated."
                Else
                    lblMessage.Text = "" & gstrAppName & " has been activated."
                End If
                MsgBox("Activation Successful. Click the Initialize button to get your device specific settings.", MsgBoxStyle.Information, "DAC Express Message")
            End If
        Catch ex As Exception
            mblnDebug = True
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")

        Finally
            Me.Cursor = Cursors.Arrow
            btnInitialize.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same either-or check as Activate. SaveUI(False) still persists, because one of the
    ''' boxes must be filled to reach it. OK_Button is enabled in Finally even after a failure, so
    ''' the user can save with default settings.
    ''' </summary>
    Private Sub btnInitialize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInitialize.Click
        Try
            lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor
            Dim pstrSRNo As String = "", pstrCustNo As String = ""
            pstrSRNo = txtSRNo.Text.Trim
            pstrCustNo = txtCustNo.Text.Trim
            If pstrSRNo.Length > 0 And pstrCustNo.Length > 0 Then
                Throw New Exception("Leave customer number blank for sales rep installations.")
            End If
            If pstrSRNo.Length = 0 And pstrCustNo.Length = 0 Then
                Throw New Exception("Enter customer number or salesrep code before activating.")
            End If
            If Not SaveUI(False) Then
                Throw New Exception(mstrError)
            End If
            ' On failure the timeout is raised to "30000" and the message tells the user that
            ' defaults will be used.
            If Not objSettings.objHostServer.InitializeINI(mblnDebug) Then
                objSettings.strHostCnnTimeout = "30000"
                Throw New Exception("Could not initialize settings, try again or defaults will be used. " & objSettings.objHostServer.strError)
            Else
                lblMessage.Text = "" & gstrAppName & " has been initialized."
                MsgBox("Initialization Successful. Click the Save button to save your settings.", MsgBoxStyle.Information, "DAC Express Message")
            End If
        Catch ex As Exception
            mblnDebug = True
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        Finally
            Me.Cursor = Cursors.Arrow
            OK_Button.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Launches the Device Manager console only if it exists at that fixed System32 path; otherwise
    ''' the click does nothing. Errors go to the label rather than a dialog.
    ''' </summary>
    Private Sub btnDeviceMan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceMan.Click
        Try
            Dim pstrProgram As String = "C:\Windows\System32\" & "devmgmt.msc"
            If File.Exists(pstrProgram) Then
                System.Diagnostics.Process.Start(pstrProgram)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub btnDeviceMan_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceMan.MouseHover
        lblMessage.Text = "Connect your scanner, click and expand the Ports section to find the port used by your scanner."
    End Sub

    Private Sub btnDeviceMan_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceMan.MouseLeave
        lblMessage.Text = ""
    End Sub

    ''' <summary>
    ''' Rejects the placeholder site, the placeholder customer number and the case where both codes
    ''' are blank. Unlike Activate, it accepts both codes filled. In that case SaveUI stores both
    ''' and the mode index ends at 0, because the sales rep is handled last.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            If txtFTPSite.Text = "0.0.0.0" Then
                Throw New Exception("Enter your FTP Site information before saving.")
            End If
            If txtCustNo.Text = "000000" Then
                Throw New Exception("Enter your customer or sales number before saving.")
            End If
            If txtCustNo.TextLength = 0 And txtSRNo.TextLength = 0 Then
                Throw New Exception("Enter your customer or sales number before saving.")
            End If
            If Not SaveUI(True) Then
                Throw New Exception(mstrError)
            End If
            ' When opened from the main form, closing returns there. Otherwise this form opens the
            ' main form and closes after it.
            If mblnComingFromMain Then
                Me.Close()
            Else
                LoadMain()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Moves the boxes into objSettings and may persist them. A failure shows its own message box,
    ''' sets mstrError and returns False, and callers then rethrow mstrError.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try
            ' The checkbox decides which site field receives the text; the other site field keeps
            ' its previous value.
            If chkUseInternal.Checked Then
                objSettings.blnHostUseInternal = True
                objSettings.strHostFTPSiteI = txtFTPSite.Text
            Else
                objSettings.blnHostUseInternal = False
                objSettings.strHostFTPSite = txtFTPSite.Text
            End If
            ' A blank box is stored as an empty string, not as the "000000" or "None" placeholder.
            If txtCustNo.Text = "" Then
                objSettings.strCustNo = ""
            Else
                objSettings.strCustNo = txtCustNo.Text
                objSettings.intModeIndex = 1
                ' Any non-empty code forces the save, so the caller's False only matters when both
                ' boxes are blank. For example, SaveUI(False) with customer "001234" sets mode 1
                ' and runs all four saves.
                pblnSaveToRegistry = True
            End If
            If txtSRNo.Text = "" Then
                objSettings.strSlsmnNo = ""
            Else
                objSettings.strSlsmnNo = txtSRNo.Text
                ' If both boxes hold text, this runs after the customer branch, so the mode index
                ' ends at 0.
                objSettings.intModeIndex = 0
                pblnSaveToRegistry = True
            End If
            objSettings.intDeviceIndex = cboDevice.SelectedIndex
            objSettings.blnHostUsePassive = chkUsePassive.Checked
            objSettings.strColDevPort = txtCommPort.Text
            ' blnNewVersion is cleared before saving so that LoadUI can skip setup on the next
            ' start. The four saves run in a fixed order, and the first one that fails throws
            ' objSettings.strError and skips the rest.
            If pblnSaveToRegistry Then
                objSettings.blnNewVersion = False
                If Not objSettings.SaveHostSettings() Then
                    Throw New Exception(objSettings.strError)
                End If
                If Not objSettings.SaveModeSettings() Then
                    Throw New Exception(objSettings.strError)
                End If
                If Not objSettings.SaveLibrarySettings() Then
                    Throw New Exception(objSettings.strError)
                End If
                If Not objSettings.SaveCollectionDeviceSettings() Then
                    Throw New Exception(objSettings.strError)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
            Return False
        End Try
    End Function
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub txtFTPSite_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPSite.MouseHover
        Try
            lblMessage.Text = "Enter the domain name of your DAC Server FTP site (ftp.Distributor.example or 203.0.113.55)."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub txtFTPSite_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPSite.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' The customer box accepts digits only. Enter is swallowed and Backspace passes through.
    ''' Digits are refused once the trimmed text reaches 6 characters, even when text is selected
    ''' for replacement, and "000000" gets a hint to delete first. Every other key, including
    ''' control characters such as Ctrl+V, is rejected.
    ''' </summary>
    Private Sub txtCustNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Dim pstrText As String
        Dim pstrError As String = "Customer Number"
        Dim pintTextLen As Integer = 6
        Try
            pstrText = txtCustNo.Text.Trim

            Select Case e.KeyChar
                Case vbCr
                    e.Handled = True
                Case vbBack        'Allow Backspace
                ' The range check works on characters, so only the ten digit keys match.
                Case "0" To "9"
                    If pstrText.Length >= pintTextLen Then
                        If pstrText = "000000" Then
                            Beep()
                            e.Handled = True
                            lblMessage.Text = "Delete before entering in more numbers."
                        Else
                            Beep()
                            e.Handled = True
                            lblMessage.Text = "" & pstrError & " cannot be greater than " & pintTextLen.ToString & " numbers."
                        End If
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    lblMessage.Text = "Not a valid number (" & e.KeyChar & ")"
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkOnly, "" & gstrAppName & " - Error")
        End Try
    End Sub

    Private Sub txtCustNo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.MouseHover
        Try
            lblMessage.Text = "Enter your customer number (6 digits, such as 001234)."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub txtCustNo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' The sales-rep box takes any character. Once the trimmed text reaches 6 characters, every key
    ''' except Backspace and Enter is refused with a beep and a message.
    ''' </summary>
    Private Sub txtSRNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSRNo.KeyPress
        Dim pstrText As String
        Dim pstrError As String = "Salesrep Code"
        Dim pintTextLen As Integer = 6
        Try
            pstrText = txtSRNo.Text.Trim

            Select Case e.KeyChar
                Case vbCr
                    e.Handled = True
                Case vbBack        'Allow Backspace
                Case Else
                    If pstrText.Length >= pintTextLen Then
                        Beep()
                        e.Handled = True
                        lblMessage.Text = "" & pstrError & " cannot be greater than " & pintTextLen.ToString & " characters."
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkOnly, "" & gstrAppName & " - Error")
        End Try
    End Sub

    Private Sub txtSRNo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSRNo.MouseHover
        Try
            lblMessage.Text = "Enter your employee code for sales representative installations (6 characters)."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub txtSRNo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSRNo.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub cboDevice_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDevice.MouseHover
        Try
            lblMessage.Text = "Enter the device code assigned by your DAC distributor (A-Z or 0-9)."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub cboDevice_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDevice.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' strInstallPath is joined directly to the folder name, so it must already end with a
    ''' separator. A missing PDF is reported in the label instead of a dialog.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim pstrProgram As String
        Try
            pstrProgram = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOStart.pdf"
            If File.Exists(pstrProgram) Then
                System.Diagnostics.Process.Start(pstrProgram)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            lblMessage.Text = "Click to display help in PDF format.  Adobe reader will be needed to view the help file."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' A positive pintColor adds the "Error : " prefix. A message that is blank or only spaces
    ''' leaves the label unchanged.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim pColor As System.Drawing.Color = Drawing.Color.Black
        If pintColor > 0 Then
            pColor = Drawing.Color.Red
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = pstrMessage
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blank messages are ignored. Otherwise the text goes both to the label and to a message box
    ''' titled Error or Message, depending on pintColor.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim pColor As System.Drawing.Color = Drawing.Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End If
    End Sub

    ''' <summary>
    ''' The status text is shown even when screen rotation is off. The display-change handler is
    ''' attached only when blnScreenRotate is True.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...", 0)
            If Not objSettings.blnScreenRotate Then Exit Sub
            AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' SystemEvents raises static events that keep a reference to this form, so the handler is
    ''' removed on close. Removing a handler that was never added has no effect.
    ''' </summary>
    Private Sub frmLANTAZOInitialSettings_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub

    ''' <summary>
    ''' Reports the orientation from gobjSettings in the label whenever the display settings change.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation, 0)
            Dim desktopBounds As Rectangle = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Checking the box writes intScanType 8 straight into settings without waiting for SaveUI, and
    ''' blanks and disables the port box. Unchecking restores the saved port but does not change
    ''' intScanType.
    ''' </summary>
    Private Sub chkUseBT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseBT.CheckedChanged
        Try
            If chkUseBT.Checked Then
                objSettings.intScanType = 8
                txtCommPort.Text = ""
                txtCommPort.Enabled = False
            Else
                txtCommPort.Text = objSettings.strColDevPort
                txtCommPort.Enabled = True
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps the site text between the auth server's internal and external host. Dialog_Load
    ''' triggers this too when it changes the checkbox, and any error here is ignored.
    ''' </summary>
    Private Sub chkUseInternal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseInternal.CheckedChanged
        Try
            If chkUseInternal.Checked Then
                txtFTPSite.Text = objSettings.objAuthServer.strDACHostI
            Else
                txtFTPSite.Text = objSettings.objAuthServer.strDACHost
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
