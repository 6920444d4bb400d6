' Pulls customer, class, item and scan files from a host FTP server, has mobjHost import each one,
' and redraws the labels that show each file's date and line count. Each button or refresh path
' calls an InternalLoad function. That function checks the connection with RefreshCnn, runs the
' matching Download function on the shared Chilkat ftp object, and then calls the matching
' mobjHost import. The host events UpdateCustomerUI, UpdateItemUI and UpdateScanUI record file
' details in objSettings.objDatabase and then refresh the labels. Errors pass between methods
' through mstrError, and a failed load clears mblnAutoLoadFiles so the refresh routines stop
' starting loads by themselves.
Option Strict Off
Option Explicit On

Imports Opticon.csp2.net
Imports Chilkat

Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the connection check, the download and the import in that order, and calls
    ''' ImportCustomerFileNoDL only after DownloadCustFile has returned True. Any failing step
    ''' throws, so the single Catch does the logging, the message box, the cursor reset and the
    ''' False return.
    ''' </summary>
    Private Function InternalLoadCusts() As Boolean

        Try
            If Not RefreshCnn() Then
                Call Me.strMessage("Connection could not be established.", 0)
                ' Throwing instead of returning sends this case through the shared Catch, which
                ' also turns auto-load off.
                Throw New System.Exception("Connection could not be established.")
            End If

            Call Me.strMessage("Downloading Customer File...", 0)
            btnCustUpdate.Cursor = Windows.Forms.Cursors.WaitCursor
            If Not DownloadCustFile() Then
                Call DisplayCnnStatus(False)
                Call Me.strMessage("*** Customer Update failed!", 0)
                ' DownloadCustFile reports failure only through mstrError, so that text becomes
                ' the exception message and ends up in the event log.
                Throw New System.Exception(mstrError)
            End If
            If Not mobjHost.ImportCustomerFileNoDL Then
                Call DisplayCnnStatus(False)
                Me.strMessage("***Customer Update Failed!", 0)
                ' The host object keeps its own error text in strError, separate from this form's
                ' mstrError.
                Throw New System.Exception(mobjHost.strError)
            End If
            Call Me.strMessage("Customer File Updated.", 0)
            ' Only the success path increments mintTries. A failure clears mblnAutoLoadFiles in
            ' the Catch instead, which stops automatic loads by a different route.
            mintTries += 1 'increment trys so doesn't try via the fast timer in an endless loop

            Call DisplayCnnStatus(True)
            btnCustUpdate.Cursor = Windows.Forms.Cursors.Arrow
            Return True

        Catch ex As Exception

            mstrError = ex.Message
            Call objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - Customer Update : " & mstrError)
            Call strMessageBox(mstrError, 1)
            ' RefreshCustUI and RefreshItemUI both test this flag, so clearing it stops either one
            ' from starting another load after this failure.
            mblnAutoLoadFiles = False
            btnCustUpdate.Cursor = Windows.Forms.Cursors.Arrow
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Configures the shared ftp object from objSettings, connects, logs in, moves into the host
    ''' folder and then its OUT subfolder, and copies objSettings.strCustFile to
    ''' objSettings.strCustomerPathFile. It returns True on success. On any failure it returns False
    ''' with the reason in mstrError and shows nothing itself, leaving messages to
    ''' InternalLoadCusts.
    ''' </summary>
    Private Function DownloadCustFile() As Boolean
        Dim strLocalFullName As String
        Dim strRemoteFile As String
        Try

            Dim blnResult As Boolean
            ' Each library failure becomes an exception carrying ftp.LastErrorText, so the Catch
            ' at the end captures the library's own diagnostic in mstrError.
            blnResult = ftp.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            ' Every property is set again on each call because the same ftp instance also serves
            ' the class, item and scan downloads.
            If objSettings.blnHostUseInternal Then
                ftp.Hostname = objSettings.strHostFTPSiteI
            Else
                ftp.Hostname = objSettings.strHostFTPSite
            End If

            ftp.Username = objSettings.strHostUsername
            ftp.Password = objSettings.strHostPassword

            If objSettings.blnHostUsePassive Then
                ftp.Passive = True
                ' PassiveUseHostAddr makes data connections go to the address already used for the
                ' control connection rather than the one given in the passive reply.
                ftp.PassiveUseHostAddr = True
            Else
                ftp.Passive = False
                ftp.PassiveUseHostAddr = False
            End If


            ftp.KeepSessionLog = True

            ' Binary mode copies bytes unchanged, while ASCII mode allows line endings to be
            ' converted between server and client.
            If objSettings.blnHostUseBinary Then
                ftp.SetTypeBinary()
            Else
                ftp.SetTypeAscii()
            End If

            ' Val yields 0 for an empty or non-numeric setting, so a blank port falls back to a
            ' default: 990 with SSL and 21 without. A setting of "2121" is used as 2121.
            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990 ' per chilkat
                Else
                    ftp.Port = 21
                End If
            Else
                ' CInt converts the raw setting string, not the Val result. A value Val accepts
                ' but CInt rejects throws here, and the outer Catch turns that into a False
                ' return.
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            Try
                ' The setting is in milliseconds and ConnectTimeout takes seconds, so "30000"
                ' gives 30. CInt rounds halves to even, so "2500" gives 2, and a blank setting
                ' gives 0.
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception
                ' do nothing, accept defaut
            End Try
            'it will turn on ssl if it is needed so no pre checking necessary
            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False 'tells it to do implicit  (explicit = > auth_tls = true)
                ftp.Ssl = True
            End If
            ' Connect and login are separate calls, so a connection failure and a login failure
            ' each surface with their own LastErrorText.
            blnResult = ftp.ConnectOnly()
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            blnResult = ftp.LoginAfterConnectOnly()
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)
            Dim strRemoteDir As String
            strRemoteDir = ftp.GetCurrentRemoteDir()

            ' The comparison ignores case, so a login that already lands in the host folder skips
            ' the directory change.
            If strRemoteDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                blnResult = ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            ' OUT is a relative path, resolved under whatever directory is current after the step
            ' above.
            blnResult = ftp.ChangeRemoteDir("OUT")
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            strLocalFullName = objSettings.strCustomerPathFile

            strRemoteFile = objSettings.strCustFile
            ' The library reads the remote size before transferring so that progress can be
            ' reported as a fraction of the whole file.
            ftp.AutoGetSizeForProgress = True
            blnResult = ftp.GetFile(strRemoteFile, strLocalFullName)
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            ' The result of Disconnect is not tested, because GetFile has already succeeded by
            ' this point.
            blnResult = ftp.Disconnect()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function



    ''' <summary>
    ''' Runs when mobjHost raises UpdateCustomerUI. It records the customer file's details in the
    ''' database, showing and clearing the database log if that fails. The label refresh still runs
    ''' afterwards, so the labels show whatever the database now holds.
    ''' </summary>
    Private Sub mobjHost_UpdateCustomerUI() Handles mobjHost.UpdateCustomerUI

        If Not objSettings.objDatabase.UpdateFileInfo(objSettings.strCustFile) Then
            MsgBox(objSettings.objDatabase.strLog)
            objSettings.objDatabase.ClearLog()
        End If

        Call RefreshCustUI()
    End Sub
    ''' <summary>
    ''' Reloads file records from the database and colours the customer date and count labels green
    ''' when the record is current and red otherwise. When the file is stale and auto-load is on, it
    ''' starts InternalLoadCusts only while mintTries is still 0. Once a load has succeeded and
    ''' raised mintTries, a stale file no longer starts another download from here.
    ''' </summary>
    Private Function RefreshCustUI() As Boolean
        Dim blnNotCurrent As Boolean
        Try

            If Not objSettings.objDatabase.LoadFilesFromDB Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If

            ' Starts as stale so that a record that cannot be read is treated as out of date.
            blnNotCurrent = True
            Try
                ' If any of these reads throws, the inner Catch shows "Never" with an empty count
                ' and leaves blnNotCurrent True, so the labels turn red.
                lblCustDate.Text = objSettings.objDatabase(objSettings.strCustFile).strModified
                lblCustCnt.Text = objSettings.objDatabase(objSettings.strCustFile).intLines
                blnNotCurrent = Not objSettings.objDatabase(objSettings.strCustFile).blnIsCurrent
            Catch ex As Exception
                lblCustDate.Text = "Never"
                lblCustCnt.Text = ""
            End Try

            Call strMessage("", 0)

            If blnNotCurrent Then
                lblCustDate.ForeColor = System.Drawing.Color.Red
                lblCustCnt.ForeColor = System.Drawing.Color.Red
                If mblnAutoLoadFiles Then
                    If mintTries = 0 Then
                        ' If this load fails, it clears mblnAutoLoadFiles, so later refreshes
                        ' leave the red labels alone instead of retrying.
                        Call InternalLoadCusts() ' load if they haven't gone through this routine their self first
                    End If
                End If
            Else
                lblCustDate.ForeColor = System.Drawing.Color.Green
                lblCustCnt.ForeColor = System.Drawing.Color.Green
            End If
            Call strMessage("", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Call objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshCustUI : " & mstrError)
            Call strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads classes first when objSettings.blnDACClasses is set, then items. A class failure only
    ''' shows a message, and the item load still runs. The progress bar and its label are reset
    ''' before each load.
    ''' </summary>
    Private Sub btnItemUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemUpdate.Click
        mblnDLItemFile = True 'reset default
        If objSettings.blnDACClasses Then
            lblPbar.Visible = True
            mstrDLMessage = "Classes"
            pbar.Value = 0
            If Not InternalLoadClasses() Then
                MsgBox("Classes failed to download all data.")
            End If
        End If
        lblPbar.Visible = True
        lblPbar.Text = "Items"
        pbar.Visible = True
        pbar.Value = 0
        If Not InternalLoadItems() Then
            MsgBox("Items failed to download all data.")
        End If
    End Sub
    ''' <summary>
    ''' Does for the class file what InternalLoadCusts does for customers: connection check,
    ''' DownloadClassFile, then mobjHost.ImportClassFileNoDL. Unlike the customer load, it leaves
    ''' mintTries unchanged.
    ''' </summary>
    Private Function InternalLoadClasses() As Boolean

        Try
            If Not RefreshCnn() Then
                Call Me.strMessage("Connection could not be established.", 0)
                Throw New System.Exception("Connection could not be established.")
            End If

            Call Me.strMessage("Downloading Class File...", 0)
            btnItemUpdate.Cursor = Windows.Forms.Cursors.WaitCursor
            If Not DownloadClassFile() Then
                Call DisplayCnnStatus(False)
                Call Me.strMessage("*** Class Update failed!", 0)
                ' The text comes from DownloadClassFile through mstrError, so the log shows the
                ' FTP library's own reason.
                Throw New System.Exception(mstrError)
            End If

            If Not mobjHost.ImportClassFileNoDL Then
                Call DisplayCnnStatus(False)
                Me.strMessage("***Class Update Failed!", 0)
                Throw New System.Exception(mobjHost.strError)
            End If
            Call Me.strMessage("Class File Updated.", 0)

            Call DisplayCnnStatus(True)
            btnItemUpdate.Cursor = Windows.Forms.Cursors.Arrow
            Return True

        Catch ex As Exception

            mstrError = ex.Message
            Call objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - Class Update : " & mstrError)
            Call strMessageBox(mstrError, 1)
            btnItemUpdate.Cursor = Windows.Forms.Cursors.Arrow
            ' This clears the same flag RefreshItemUI tests, so a class failure also stops
            ' automatic item loads.
            mblnAutoLoadFiles = False
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Repeats the DownloadCustFile steps on the shared ftp object, differing only in the files
    ''' used: objSettings.strClassFile is copied from the host OUT folder to
    ''' objSettings.strClassPathFile. A change to the connection setup has to be made in all four
    ''' download routines to keep them matching.
    ''' </summary>
    Private Function DownloadClassFile() As Boolean
        Dim strLocalFullName As String
        Dim strRemoteFile As String
        Try

            Dim blnResult As Boolean
            blnResult = ftp.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            If objSettings.blnHostUseInternal Then
                ftp.Hostname = objSettings.strHostFTPSiteI
            Else
                ftp.Hostname = objSettings.strHostFTPSite
            End If

            ftp.Username = objSettings.strHostUsername
            ftp.Password = objSettings.strHostPassword

            If objSettings.blnHostUsePassive Then
                ftp.Passive = True
                ftp.PassiveUseHostAddr = True
            Else
                ftp.Passive = False
                ftp.PassiveUseHostAddr = False
            End If


            ftp.KeepSessionLog = True

            If objSettings.blnHostUseBinary Then
                ftp.SetTypeBinary()
            Else
                ftp.SetTypeAscii()
            End If

            ' A blank or zero port selects 990 with SSL and 21 otherwise, the same as for the
            ' customer file.
            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990 ' per chilkat
                Else
                    ftp.Port = 21
                End If
            Else
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            Try
                ' Converts milliseconds to seconds as in DownloadCustFile. If the conversion
                ' throws, the ftp object keeps whatever timeout it already had.
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception
                ' do nothing, accept defaut
            End Try
            'it will turn on ssl if it is needed so no pre checking necessary
            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False 'tells it to do implicit  (explicit = > auth_tls = true)
                ftp.Ssl = True
            End If
            blnResult = ftp.ConnectOnly()
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            blnResult = ftp.LoginAfterConnectOnly()
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            Dim strRemoteDir As String
            strRemoteDir = ftp.GetCurrentRemoteDir()

            If strRemoteDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                blnResult = ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            blnResult = ftp.ChangeRemoteDir("OUT")
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            strLocalFullName = objSettings.strClassPathFile
            strRemoteFile = objSettings.strClassFile
            ftp.AutoGetSizeForProgress = True
            ' Failure text from GetFile reaches the user through InternalLoadClasses, which logs
            ' it and shows it.
            blnResult = ftp.GetFile(strRemoteFile, strLocalFullName)
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            blnResult = ftp.Disconnect()


            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Item counterpart of InternalLoadCusts. RefreshItemUI calls it whenever the item record is
    ''' stale and auto-load is on, with no mintTries guard. The only thing that stops repeated
    ''' automatic calls is this method clearing mblnAutoLoadFiles when it fails.
    ''' </summary>
    Private Function InternalLoadItems() As Boolean

        Try
            If Not RefreshCnn() Then
                Call Me.strMessage("Connection could not be established.", 0)
                Throw New System.Exception("Connection could not be established.")
            End If

            Call Me.strMessage("Downloading Item File...", 0)
            btnItemUpdate.Cursor = Windows.Forms.Cursors.WaitCursor
            If Not DownloadItemFile() Then
                Call DisplayCnnStatus(False)
                Call Me.strMessage("*** Item Update failed!", 0)
                Throw New System.Exception(mstrError)
            End If
            ' Runs only after DownloadItemFile has returned True.
            If Not mobjHost.ImportItemFileNoDL Then
                Call DisplayCnnStatus(False)
                Me.strMessage("***Item Update Failed!", 0)
                Throw New System.Exception(mobjHost.strError)
            End If
            Call Me.strMessage("Item File Updated.", 0)

            Call DisplayCnnStatus(True)
            btnItemUpdate.Cursor = Windows.Forms.Cursors.Arrow
            Return True

        Catch ex As Exception

            mstrError = ex.Message
            Call objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - Item Update : " & mstrError)
            Call strMessageBox(mstrError, 1)
            btnItemUpdate.Cursor = Windows.Forms.Cursors.Arrow
            ' Clearing the flag here is what stops RefreshItemUI from calling this method again on
            ' its next pass.
            mblnAutoLoadFiles = False
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same FTP sequence as DownloadCustFile, copying objSettings.strItemFile from the host OUT
    ''' folder to objSettings.strItemPathFile.
    ''' </summary>
    Private Function DownloadItemFile() As Boolean
        Dim strLocalFullName As String
        Dim strRemoteFile As String
        Try

            Dim blnResult As Boolean
            blnResult = ftp.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            If objSettings.blnHostUseInternal Then
                ftp.Hostname = objSettings.strHostFTPSiteI
            Else
                ftp.Hostname = objSettings.strHostFTPSite
            End If

            ftp.Username = objSettings.strHostUsername
            ftp.Password = objSettings.strHostPassword

            If objSettings.blnHostUsePassive Then
                ftp.Passive = True
                ftp.PassiveUseHostAddr = True
            Else
                ftp.Passive = False
                ftp.PassiveUseHostAddr = False
            End If


            ftp.KeepSessionLog = True

            If objSettings.blnHostUseBinary Then
                ftp.SetTypeBinary()
            Else
                ftp.SetTypeAscii()
            End If

            ' A blank or zero port falls back to 990 with SSL and 21 otherwise.
            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990 ' per chilkat
                Else
                    ftp.Port = 21
                End If
            Else
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            Try
                ' Converts milliseconds to seconds. If the conversion throws, the current timeout
                ' is kept.
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception
                ' do nothing, accept defaut
            End Try
            'it will turn on ssl if it is needed so no pre checking necessary
            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False 'tells it to do implicit  (explicit = > auth_tls = true)
                ftp.Ssl = True
            End If
            blnResult = ftp.ConnectOnly()
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            blnResult = ftp.LoginAfterConnectOnly()
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            Dim strRemoteDir As String
            strRemoteDir = ftp.GetCurrentRemoteDir()

            If strRemoteDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                blnResult = ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            blnResult = ftp.ChangeRemoteDir("OUT")
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            strLocalFullName = objSettings.strItemPathFile
            strRemoteFile = objSettings.strItemFile
            ftp.AutoGetSizeForProgress = True
            ' On success the local item file is in place for the ImportItemFileNoDL call in
            ' InternalLoadItems.
            blnResult = ftp.GetFile(strRemoteFile, strLocalFullName)
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            blnResult = ftp.Disconnect()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reloads file records and, when classes are enabled, writes the class file's line count
    ''' followed by "/0" into the item count label. For example, 35 class lines gives "35/0".
    ''' </summary>
    Private Function RefreshClassUI() As Boolean

        Try
            ' DoEvents lets pending window messages run, so the form can repaint before the
            ' database load.
            System.Windows.Forms.Application.DoEvents()
            If Not objSettings.objDatabase.LoadFilesFromDB Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If
            If objSettings.blnDACClasses Then
                ' If the class record cannot be read, the outer Catch logs the error, shows it and
                ' returns False.
                lblItemCnt.Text = objSettings.objDatabase(objSettings.strClassFile).intLines & "/0"
            End If

            Call strMessage("", 0)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Call objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshCustUI : " & mstrError)
            Call strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Runs when mobjHost raises UpdateItemUI. It records details for both the class and the item
    ''' file and reloads each set from the database, classes first, before redrawing the item
    ''' labels. A failed detail update shows and clears the database log, but the loads still go
    ''' ahead.
    ''' </summary>
    Private Sub mobjHost_UpdateItemUI() Handles mobjHost.UpdateItemUI

        If Not objSettings.objDatabase.UpdateFileInfo(objSettings.strClassFile) Then
            MsgBox(objSettings.objDatabase.strLog)
            objSettings.objDatabase.ClearLog()
        End If
        objSettings.objDatabase.LoadClassesFromDB()

        If Not objSettings.objDatabase.UpdateFileInfo(objSettings.strItemFile) Then
            MsgBox(objSettings.objDatabase.strLog)
            objSettings.objDatabase.ClearLog()
        End If
        objSettings.objDatabase.LoadItemsFromDB()

        Call RefreshItemUI()

    End Sub
    ''' <summary>
    ''' Colours the item labels green when the item record is current and red otherwise. When the
    ''' item file is stale and auto-load is on, it starts InternalLoadItems.
    ''' </summary>
    Private Function RefreshItemUI() As Boolean
        Dim blnNotCurrent As Boolean
        Try
            blnNotCurrent = True
            If Not objSettings.objDatabase.LoadFilesFromDB Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If
            Call strMessage("", 0)

            Try
                lblItemDate.Text = objSettings.objDatabase(objSettings.strItemFile).strModified
                ' With classes enabled, the label shows the class count and item count together
                ' only while no class lines are loaded. For example, 0 class lines and 1200 items
                ' shows "0/1200", while 35 class lines shows just "1200".
                If objSettings.blnDACClasses Then
                    If objSettings.objDatabase(objSettings.strClassFile).intLines > 0 Then
                        lblItemCnt.Text = objSettings.objDatabase(objSettings.strItemFile).intLines
                    Else
                        lblItemCnt.Text = objSettings.objDatabase(objSettings.strClassFile).intLines & "/" & objSettings.objDatabase(objSettings.strItemFile).intLines
                    End If
                Else
                    lblItemCnt.Text = objSettings.objDatabase(objSettings.strItemFile).intLines
                End If

                ' Any failed read above skips this line, so blnNotCurrent stays True and the
                ' labels turn red.
                blnNotCurrent = Not objSettings.objDatabase(objSettings.strItemFile).blnIsCurrent
            Catch ex As Exception
                'If for some reason the data can't be read from the database the date should be set to never fail safe situation
                ' they have this then they need to load it

                lblItemDate.Text = "Never"
                lblItemCnt.Text = ""
            End Try

            If blnNotCurrent Then
                lblItemDate.ForeColor = System.Drawing.Color.Red
                lblItemCnt.ForeColor = System.Drawing.Color.Red
                If mblnAutoLoadFiles Then
                    ' There is no mintTries check here. Automatic loading stops only when
                    ' InternalLoadItems fails and clears mblnAutoLoadFiles.
                    Call InternalLoadItems()
                End If
            Else
                lblItemDate.ForeColor = System.Drawing.Color.Green
                lblItemCnt.ForeColor = System.Drawing.Color.Green
            End If
            Call strMessage("", 0)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Call objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshItemUI : " & mstrError)
            Call strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Sets mblnDLScanFile and resets the progress display, then runs the scan load. The result is
    ''' not checked here because InternalLoadScans already shows its own error box.
    ''' </summary>
    Private Sub btnScansUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScanUpdate.Click
        mblnDLScanFile = True
        lblPbar.Visible = True
        lblPbar.Text = "Customers"
        pbar.Visible = True
        pbar.Value = 0
        Call InternalLoadScans()
    End Sub
    ''' <summary>
    ''' Scan counterpart of InternalLoadCusts: connection check, DownloadScanFile, then
    ''' mobjHost.ImportScanFileNoDL. Any failure is logged and shown, and auto-load is turned off.
    ''' </summary>
    Private Function InternalLoadScans() As Boolean

        Try
            If Not RefreshCnn() Then
                Call Me.strMessage("Connection could not be established.", 0)
                Throw New System.Exception("Connection could not be established.")
            End If

            Call Me.strMessage("Downloading Scan File...", 0)
            btnScanUpdate.Cursor = Windows.Forms.Cursors.WaitCursor
            If Not DownloadScanFile() Then
                Call DisplayCnnStatus(False)
                Call Me.strMessage("*** Scan Update failed!", 0)
                Throw New System.Exception(mstrError)
            End If
            If Not mobjHost.ImportScanFileNoDL Then
                Call DisplayCnnStatus(False)
                Me.strMessage("***Scan Update Failed!", 0)
                Throw New System.Exception(mobjHost.strError)
            End If

            Call Me.strMessage("Scan File Updated.", 0)
            Call DisplayCnnStatus(True)
            btnScanUpdate.Cursor = Windows.Forms.Cursors.Arrow
            Return True

        Catch ex As Exception

            mstrError = ex.Message
            Call objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - Scan Update : " & mstrError)
            Call strMessageBox(mstrError, 1)
            btnScanUpdate.Cursor = Windows.Forms.Cursors.Arrow
            ' Clearing the shared flag also stops the customer and item refreshes from starting
            ' loads.
            mblnAutoLoadFiles = False
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same FTP sequence as DownloadCustFile, copying objSettings.strScanFile from the host OUT
    ''' folder to objSettings.strScanPathFile.
    ''' </summary>
    Private Function DownloadScanFile() As Boolean
        Dim strLocalFullName As String
        Dim strRemoteFile As String
        Try

            Dim blnResult As Boolean
            blnResult = ftp.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            If objSettings.blnHostUseInternal Then
                ftp.Hostname = objSettings.strHostFTPSiteI
            Else
                ftp.Hostname = objSettings.strHostFTPSite
            End If

            ftp.Username = objSettings.strHostUsername
            ftp.Password = objSettings.strHostPassword

            If objSettings.blnHostUsePassive Then
                ftp.Passive = True
                ftp.PassiveUseHostAddr = True
            Else
                ftp.Passive = False
                ftp.PassiveUseHostAddr = False
            End If


            ftp.KeepSessionLog = True

            If objSettings.blnHostUseBinary Then
                ftp.SetTypeBinary()
            Else
                ftp.SetTypeAscii()
            End If

            ' A blank or zero port falls back to 990 with SSL and 21 otherwise.
            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990 ' per chilkat
                Else
                    ftp.Port = 21
                End If
            Else
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            Try
                ' Converts milliseconds to seconds. If the conversion throws, the current timeout
                ' is kept.
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception
                ' do nothing, accept defaut
            End Try
            'it will turn on ssl if it is needed so no pre checking necessary
            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False 'tells it to do implicit  (explicit = > auth_tls = true)
                ftp.Ssl = True
            End If
            blnResult = ftp.ConnectOnly()
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            blnResult = ftp.LoginAfterConnectOnly()
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            Dim strRemoteDir As String
            strRemoteDir = ftp.GetCurrentRemoteDir()

            ' The case-insensitive comparison avoids a needless directory change when the login
            ' already lands in the host folder.
            If strRemoteDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                blnResult = ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            blnResult = ftp.ChangeRemoteDir("OUT")
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            strLocalFullName = objSettings.strScanPathFile
            strRemoteFile = objSettings.strScanFile
            ftp.AutoGetSizeForProgress = True
            blnResult = ftp.GetFile(strRemoteFile, strLocalFullName)
            If Not blnResult Then Throw New System.Exception(ftp.LastErrorText)

            blnResult = ftp.Disconnect()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Runs when mobjHost raises UpdateScanUI. It records the scan file's details, reloads scans
    ''' through objSettings.objScans rather than the database object used for customers and items,
    ''' and then redraws with RefreshScanUI.
    ''' </summary>
    Private Sub mobjHost_UpdateScanUI() Handles mobjHost.UpdateScanUI

        If Not objSettings.objDatabase.UpdateFileInfo(objSettings.strScanFile) Then
            MsgBox(objSettings.objDatabase.strLog)
            objSettings.objDatabase.ClearLog()
        End If
        objSettings.objScans.LoadScansFromDB()

        Call RefreshScanUI()

    End Sub


End Class
