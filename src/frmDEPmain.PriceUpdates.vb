' Keeps the scan and price status labels on this form in step with the file records in
' objSettings.objDatabase, and downloads and imports the price and alternate price files over FTP.
' Each Refresh*UI method reloads the file records, paints the date and count labels red when a
' file is not current, and, while mblnAutoLoadFiles is set, calls the matching InternalLoad*
' method. Each load method checks the connection, tries the zipped download before the plain one
' when blnZipDACFiles is on, then hands off to mobjHost for the import. The download helpers
' return False and put their failure text in mstrError; the callers rethrow it, log it and show
' it. The load methods clear mblnAutoLoadFiles on any failure, so later refreshes stop starting
' new loads.
Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once the labels are set, and False only when an unexpected error is logged and
    ''' shown. A scan file that is missing from the database, or not current, leaves blnLoadScans
    ''' True, so the labels turn red.
    ''' </summary>
    Private Function RefreshScanUI() As Boolean
        Try
            Dim blnLoadScans As Boolean = True

            ' Clears the status message before the refresh and again after it.
            strMessage("", 0)

            ' A failed reload of the file records is reported and its log cleared, but the refresh
            ' goes on with whatever records the database object still holds.
            If objSettings.objDatabase.LoadFilesFromDB() = False Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If

            ' The database is indexed by file name. If there is no entry for the scan file, the
            ' indexer throws, the labels show "Never" and a blank count, and blnLoadScans keeps
            ' its True default.
            Try
                lblScanDate.Text = objSettings.objDatabase(objSettings.strScanFile).strModified
                lblScanCnt.Text = objSettings.objDatabase(objSettings.strScanFile).intLines
                blnLoadScans = Not objSettings.objDatabase(objSettings.strScanFile).blnIsCurrent
            Catch ex As Exception
                lblScanDate.Text = "Never"
                lblScanCnt.Text = ""
            End Try

            ' Red marks a scan file that is stale or missing, and green marks a current one. The
            ' scan load starts only while mblnAutoLoadFiles is still True, and the load methods
            ' clear that flag when they fail.
            If blnLoadScans = True Then
                lblScanDate.ForeColor = Color.Red
                lblScanCnt.ForeColor = Color.Red
                If mblnAutoLoadFiles = True Then
                    Call InternalLoadScans()
                End If
            Else
                lblScanDate.ForeColor = Color.Green
                lblScanCnt.ForeColor = Color.Green
            End If

            strMessage("", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshScanUI : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the progress label and bar reset to zero before each load. The alternate load runs
    ''' whether or not the primary load succeeded, because the return value of InternalLoadPrice is
    ''' not checked.
    ''' </summary>
    Private Sub btnPriceUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPriceUpdate.Click
        mblnDLPriceFile = True
        lblPbar.Visible = True
        lblPbar.Text = "Price"
        pbar.Visible = True
        pbar.Value = 0
        Call InternalLoadPrice()
        ' A blank or all-space alternate file name skips the second load completely.
        If objSettings.strAltPriceFilename.Trim.Length > 0 Then
            'load alt price
            lblPbar.Visible = True
            lblPbar.Text = "Alternate"
            pbar.Visible = True
            pbar.Value = 0
            Call InternalLoadAltPrice()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the connection check, the download and the import all succeed. Every
    ''' failure is thrown into the local catch, which logs it, shows it, restores the cursor and
    ''' returns False.
    ''' </summary>
    Private Function InternalLoadPrice() As Boolean
        Try
            If RefreshCnn() = False Then
                strMessage("Connection could not be established.", 0)
                Throw New Exception("Connection could not be established.")
            End If

            strMessage("Downloading Price File...", 0)
            'Cursor to hourly glass.
            btnPriceUpdate.Cursor = Cursors.WaitCursor

            Dim blnGotFile As Boolean = False
            ' With zipping on, any failure of the zipped path falls back to a plain download. That
            ' includes a failed unzip as well as a failed transfer. mstrError then holds the text
            ' from whichever attempt ran last.
            If objSettings.blnZipDACFiles Then
                blnGotFile = DownloadZippedPriceFile()
                If blnGotFile = False Then
                    blnGotFile = DownloadPriceFile()
                End If
            Else
                blnGotFile = DownloadPriceFile()
            End If
            ' Marks the connection status as failed and rethrows the helper's text so the catch
            ' below logs it and shows it.
            If Not blnGotFile Then
                DisplayCnnStatus(False)
                strMessage("*** Price Update failed!", 0)
                ' The download helpers record their failure text in mstrError.
                Throw New Exception(mstrError)
            End If

            ' The file may have been already downloaded by the Scan file download. Therefore, we cannot check whether
            ' the file is downloaded or not in this function
            If Not mobjHost.ImportPriceFileNoDL() Then
                ' Reached only when the import returns False. The message shown and logged comes
                ' from mobjHost.strError, not from mstrError.
                strMessage("***Price Import Failed!", 0)
                Throw New Exception(mobjHost.strError)
            End If
            strMessage("Price File Updated.", 0)
            DisplayCnnStatus(True)

            'Cursor back to arrow pointer
            btnPriceUpdate.Cursor = Cursors.Arrow

            Return True
        Catch ex As Exception
            ' Failures from the connection check, the download and the import all end here with
            ' the same log prefix.
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - Price Update : " & mstrError)
            strMessageBox(mstrError, 1)
            btnPriceUpdate.Cursor = Cursors.Arrow
            'Put a flag here to prevent looping with a broken db connection.
            mblnAutoLoadFiles = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fetches the price file as a zip from the DAC folder's OUT subfolder and extracts it into the
    ''' local import folder. Returns True only after both steps succeed. Any error is caught, stored
    ''' in mstrError and reported as False, so the caller can fall back to a plain download.
    ''' </summary>
    Private Function DownloadZippedPriceFile() As Boolean
        DownloadZippedPriceFile = False
        Try
            Dim blnHost As Boolean

            Dim strLocal As String
            Dim strRemote As String

            Dim strZipRemoteFile As String
            Dim strZipLocalFile As String

            'This has to be first
            blnHost = ftp.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            ' blnHostUseInternal picks the internal site address over the public one. Both
            ' addresses, the user name and the password come straight from objSettings.
            If objSettings.blnHostUseInternal Then
                ftp.Hostname = objSettings.strHostFTPSiteI
            Else
                ftp.Hostname = objSettings.strHostFTPSite
            End If
            ftp.Username = objSettings.strHostUsername
            ftp.Password = objSettings.strHostPassword

            ' Passive mode and PassiveUseHostAddr are switched on or off together, never one
            ' without the other.
            If objSettings.blnHostUsePassive Then
                ftp.Passive = True
                ftp.PassiveUseHostAddr = True
            Else
                ftp.Passive = False
                ftp.PassiveUseHostAddr = False
            End If

            ftp.KeepSessionLog = True

            ' The transfer type follows the setting. Binary transfers the bytes unchanged, while
            ' ASCII mode may convert line endings.
            If objSettings.blnHostUseBinary Then
                ftp.SetTypeBinary()
            Else
                ftp.SetTypeAscii()
            End If

            ' A blank or non-numeric port setting gives Val of 0, so the default applies: 990 with
            ' SSL, 21 without. A setting of "2121" is used as port 2121.
            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990
                Else
                    ftp.Port = 21
                End If
            Else
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            Dim strRemoteDir As String

            ' The timeout setting is read as milliseconds and turned into seconds. For example,
            ' "30000" gives 30, and "2500" gives 2.5, which CInt rounds to 2. Any conversion error
            ' is swallowed and the previous timeout is kept.
            Try
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception

            End Try

            ' Sets implicit TLS on connect instead of an AUTH TLS upgrade, which matches the 990
            ' default port above. Without SSL these properties are left as they are.
            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False
                ftp.Ssl = True
            End If

            ' Connecting and logging in are separate steps, so LastErrorText reports which one
            ' failed.
            blnHost = ftp.ConnectOnly()
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            blnHost = ftp.LoginAfterConnectOnly()
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            'Does the working directory =  Post Baby
            strRemoteDir = ftp.GetCurrentRemoteDir()
            ' The folder names are compared case-insensitively, so "/dac" and "/DAC" count as
            ' equal and no change is made. The result of this change is not checked; only the move
            ' into OUT below is checked.
            If strRemoteDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                'Need to change the RemoteDir.
                blnHost = ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            ' OUT is opened relative to the folder the session is now in, so it must come after
            ' the DAC folder step.
            blnHost = ftp.ChangeRemoteDir("OUT")
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            strLocal = objSettings.strPricePathFile
            strRemote = objSettings.strPriceFilename
            strZipRemoteFile = objSettings.strPriceFilename
            ' The zip name is the price file name with ".PRC" replaced, so "ABC.PRC" becomes
            ' "ABC.ZIP". Replace is case-sensitive, so "abc.prc" would stay unchanged.
            strZipRemoteFile = strZipRemoteFile.Replace(".PRC", ".ZIP")
            strZipLocalFile = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strZipRemoteFile
            ftp.AutoGetSizeForProgress = True

            ' The zip is saved in strLocalImportPath under the same name it has on the server.
            blnHost = ftp.GetFile(strZipRemoteFile, strZipLocalFile)
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            blnHost = ftp.Disconnect()


            ' The zip is deleted only after a successful unzip. A failed delete does not change
            ' the result, and a failed unzip is thrown as an error.
            If unzipFile(strZipLocalFile, objSettings.strLocalImportPath) = True Then

                If objSettings.objDatabase.DeleteFile(strZipLocalFile) = True Then
                End If

                DownloadZippedPriceFile = True
            Else
                Throw New Exception("can't unzip file.")
            End If

            DownloadZippedPriceFile = True

        Catch ex As Exception
            mstrError = ex.Message
            DownloadZippedPriceFile = False

        End Try
    End Function
    ''' <summary>
    ''' Uses the same connection and folder steps as the zipped download, but fetches the price file
    ''' itself by name. Returns True after the transfer, and on any error stores the text in
    ''' mstrError and returns False.
    ''' </summary>
    Private Function DownloadPriceFile() As Boolean
        DownloadPriceFile = False
        Try
            Dim blnHost As Boolean

            Dim strLocal As String
            Dim strRemote As String

            'This has to be first
            blnHost = ftp.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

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

            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990
                Else
                    ftp.Port = 21
                End If
            Else
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            Dim blnZip As Boolean
            Dim strRemoteDir As String
            Dim strZipRemoteFile As String
            Dim strZipLocalFile As String

            Try
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception

            End Try

            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False
                ftp.Ssl = True
            End If

            blnHost = ftp.ConnectOnly()
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            blnHost = ftp.LoginAfterConnectOnly()
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            'Does the working directory =  Post Baby
            strRemoteDir = ftp.GetCurrentRemoteDir()
            If strRemoteDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                'Need to change the RemoteDir.
                blnHost = ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            blnHost = ftp.ChangeRemoteDir("OUT")
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            strLocal = objSettings.strPricePathFile
            strRemote = objSettings.strPriceFilename
            blnZip = objSettings.blnZipDACFiles
            strZipRemoteFile = objSettings.strPriceFilename
            strZipRemoteFile = strZipRemoteFile.Replace(".PRC", ".ZIP")
            strZipLocalFile = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strZipRemoteFile
            ftp.AutoGetSizeForProgress = True

            ' The file is written straight to strPricePathFile, with no extraction step.
            blnHost = ftp.GetFile(strRemote, strLocal)
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            blnHost = ftp.Disconnect()

            DownloadPriceFile = True


        Catch ex As Exception
            mstrError = ex.Message
            DownloadPriceFile = False

        End Try
    End Function

    ''' <summary>
    ''' Runs when mobjHost raises UpdatePriceUI. A failed update of the file record is shown, and
    ''' its log cleared, before the counts and labels are reloaded.
    ''' </summary>
    Private Sub mobjHost_UpdatePriceUI() Handles mobjHost.UpdatePriceUI
        If objSettings.objDatabase.UpdateFileInfo(objSettings.strPriceFilename) = False Then
            MsgBox(objSettings.objDatabase.strLog)
            objSettings.objDatabase.ClearLog()
        End If
        objSettings.objDatabase.LoadPriceCountFromDB()
        Call RefreshPriceUI()
    End Sub

    ''' <summary>
    ''' Works like RefreshScanUI for the price file, but also shows or hides the whole pricing group
    ''' according to blnShowPricing.
    ''' </summary>
    Private Function RefreshPriceUI() As Boolean
        Try
            Dim blnload As Boolean = True

            strMessage("", 0)

            If objSettings.objDatabase.LoadFilesFromDB() = False Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If

            ' When the price file has no database entry, the indexer throws, the labels show
            ' "Never" and blnload stays True. The group is still made visible first, because the
            ' Visible lines run before the lookup.
            If objSettings.blnShowPricing = True Then
                Try
                    chkExcludePricing.Visible = True
                    btnPriceUpdate.Visible = True
                    lblPriceHdr.Visible = True
                    lblPriceDate.Visible = True
                    lblPriceCnt.Visible = True

                    lblPriceDate.Text = objSettings.objDatabase(objSettings.strPriceFilename).strModified
                    lblPriceCnt.Text = objSettings.objDatabase(objSettings.strPriceFilename).intLines
                    blnload = Not objSettings.objDatabase(objSettings.strPriceFilename).blnIsCurrent
                Catch ex As Exception
                    lblPriceDate.Text = "Never"
                    lblPriceCnt.Text = ""
                End Try
            Else
                ' With pricing hidden, pricing is forced to excluded. blnload keeps its True
                ' default, so the hidden labels still turn red and the auto-load below can still
                ' run.
                chkExcludePricing.Checked = True
                chkExcludePricing.Visible = False
                btnPriceUpdate.Visible = False
                lblPriceHdr.Visible = False
                lblPriceDate.Visible = False
                lblPriceCnt.Visible = False
            End If

            ' While mblnAutoLoadFiles is set, a stale or missing price file starts
            ' InternalLoadPrice. If that load fails it clears the flag, so no further auto-loads
            ' start.
            If blnload = True Then
                lblPriceDate.ForeColor = Color.Red
                lblPriceCnt.ForeColor = Color.Red
                If mblnAutoLoadFiles = True Then
                    Call InternalLoadPrice()
                End If
            Else
                lblPriceDate.ForeColor = Color.Green
                lblPriceCnt.ForeColor = Color.Green
            End If

            strMessage("", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshPriceUI : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors InternalLoadPrice for the alternate price file, with the same zipped-then-plain
    ''' fallback and the same error flow. An import failure here also marks the connection status as
    ''' failed.
    ''' </summary>
    Private Function InternalLoadAltPrice() As Boolean
        Try
            If RefreshCnn() = False Then
                strMessage("Connection could not be established.", 0)
                Throw New Exception("Connection could not be established.")
            End If

            strMessage("Downloading Alt Price File...", 0)
            'Cursor to hourly glass.
            btnPriceUpdate.Cursor = Cursors.WaitCursor

            Dim blnGotFile As Boolean = False
            ' Any failure of the zipped alternate download falls back to the plain one. mstrError
            ' then holds the text from the last attempt.
            If objSettings.blnZipDACFiles Then
                blnGotFile = DownloadZippedAltPriceFile()
                If blnGotFile = False Then
                    blnGotFile = DownloadAltPriceFile()
                End If
            Else
                blnGotFile = DownloadAltPriceFile()
            End If
            If blnGotFile = False Then
                DisplayCnnStatus(False)
                strMessage("*** Alt Price Update failed!", 0)
                Throw New Exception(mstrError)
            End If


            ' A False import is rethrown with mobjHost.strError as its text.
            If mobjHost.ImportAltPriceFileNoDL() = False Then
                DisplayCnnStatus(False)
                strMessage("***Alt Price Update Failed!", 0)
                Throw New Exception(mobjHost.strError)
            End If
            strMessage("Alt Price File Updated.", 0)
            DisplayCnnStatus(True)

            'Cursor back to arrow pointer
            btnPriceUpdate.Cursor = Cursors.Arrow

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - Alt Price Update : " & mstrError)
            strMessageBox(mstrError, 1)
            btnPriceUpdate.Cursor = Cursors.Arrow
            'Put a flag here to prevent looping with a broken db connection.
            mblnAutoLoadFiles = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same steps as DownloadZippedPriceFile, but uses the alternate price file name. The zip is
    ''' extracted into the same local import folder.
    ''' </summary>
    Private Function DownloadZippedAltPriceFile() As Boolean
        DownloadZippedAltPriceFile = False
        Try
            Dim blnHost As Boolean

            Dim strLocal As String
            Dim strRemote As String

            Dim strZipRemoteFile As String
            Dim strZipLocalFile As String

            'This has to be first
            blnHost = ftp.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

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

            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990
                Else
                    ftp.Port = 21
                End If
            Else
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            Dim strRemoteDir As String

            Try
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception

            End Try

            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False
                ftp.Ssl = True
            End If

            blnHost = ftp.ConnectOnly()
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            blnHost = ftp.LoginAfterConnectOnly()
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            'Does the working directory =  Post Baby
            strRemoteDir = ftp.GetCurrentRemoteDir()
            If strRemoteDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                'Need to change the RemoteDir.
                blnHost = ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            blnHost = ftp.ChangeRemoteDir("OUT")
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            strLocal = objSettings.strAltPricePathFile
            strRemote = objSettings.strAltPriceFilename
            strZipRemoteFile = objSettings.strAltPriceFilename
            ' "XYZ.PRC" becomes "XYZ.ZIP". A name without an upper-case ".PRC" stays unchanged.
            strZipRemoteFile = strZipRemoteFile.Replace(".PRC", ".ZIP")
            strZipLocalFile = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strZipRemoteFile
            ftp.AutoGetSizeForProgress = True

            blnHost = ftp.GetFile(strZipRemoteFile, strZipLocalFile)
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            blnHost = ftp.Disconnect()


            If unzipFile(strZipLocalFile, objSettings.strLocalImportPath) = True Then

                If objSettings.objDatabase.DeleteFile(strZipLocalFile) = True Then
                End If

                DownloadZippedAltPriceFile = True
            Else
                Throw New Exception("can't unzip file.")
            End If

            DownloadZippedAltPriceFile = True

        Catch ex As Exception
            mstrError = ex.Message
            DownloadZippedAltPriceFile = False

        End Try
    End Function
    ''' <summary>
    ''' Plain download of the alternate price file, using the same connection steps as the other
    ''' helpers. The file is saved straight to strAltPricePathFile.
    ''' </summary>
    Private Function DownloadAltPriceFile() As Boolean
        DownloadAltPriceFile = False
        Try
            Dim blnHost As Boolean

            Dim strLocal As String
            Dim strRemote As String

            'This has to be first
            blnHost = ftp.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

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

            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990
                Else
                    ftp.Port = 21
                End If
            Else
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            Dim strRemoteDir As String

            Try
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception

            End Try

            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False
                ftp.Ssl = True
            End If

            blnHost = ftp.ConnectOnly()
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            blnHost = ftp.LoginAfterConnectOnly()
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            'Does the working directory =  Post Baby
            strRemoteDir = ftp.GetCurrentRemoteDir()
            If strRemoteDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                'Need to change the RemoteDir.
                blnHost = ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            blnHost = ftp.ChangeRemoteDir("OUT")
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            strLocal = objSettings.strAltPricePathFile
            strRemote = objSettings.strAltPriceFilename
            ftp.AutoGetSizeForProgress = True

            ' A failed transfer is thrown, caught below, stored in mstrError and returned as
            ' False.
            blnHost = ftp.GetFile(strRemote, strLocal)
            If Not blnHost Then Throw New Exception(ftp.LastErrorText)

            blnHost = ftp.Disconnect()

            DownloadAltPriceFile = True


        Catch ex As Exception
            mstrError = ex.Message
            DownloadAltPriceFile = False

        End Try
    End Function

    ''' <summary>
    ''' The alternate file record is updated only when an alternate name is set. The price counts
    ''' and labels are reloaded in every case.
    ''' </summary>
    Private Sub mobjHost_UpdateAltPriceUI() Handles mobjHost.UpdateAltPriceUI
        If objSettings.strAltPriceFilename.Trim.Length > 0 Then
            If objSettings.objDatabase.UpdateFileInfo(objSettings.strAltPriceFilename) = False Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If
        End If
        objSettings.objDatabase.LoadPriceCountFromDB()
        Call RefreshAltPriceUI()
    End Sub

    ''' <summary>
    ''' Uses the date and current state of the primary price file, and appends the alternate line
    ''' count to the count label.
    ''' </summary>
    Private Function RefreshAltPriceUI() As Boolean
        Try
            Dim blnload As Boolean = True

            strMessage("", 0)

            If objSettings.objDatabase.LoadFilesFromDB() = False Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If

            If objSettings.blnShowPricing = True Then
                Try
                    chkExcludePricing.Visible = True
                    btnPriceUpdate.Visible = True
                    lblPriceHdr.Visible = True
                    lblPriceDate.Visible = True
                    lblPriceCnt.Visible = True

                    lblPriceDate.Text = objSettings.objDatabase(objSettings.strPriceFilename).strModified
                    lblPriceCnt.Text = objSettings.objDatabase(objSettings.strPriceFilename).intLines
                    blnload = Not objSettings.objDatabase(objSettings.strPriceFilename).blnIsCurrent

                    ' The count reads primary/alternate, so 1200 and 300 lines show "1200/300". If
                    ' the alternate entry is missing, this lookup throws, and the catch replaces
                    ' the labels already set for the primary file with "Never" and a blank count.
                    lblPriceCnt.Text = lblPriceCnt.Text & "/" & objSettings.objDatabase(objSettings.strAltPriceFilename).intLines
                Catch ex As Exception
                    lblPriceDate.Text = "Never"
                    lblPriceCnt.Text = ""
                End Try
            Else
                chkExcludePricing.Checked = True
                chkExcludePricing.Visible = False
                btnPriceUpdate.Visible = False
                lblPriceHdr.Visible = False
                lblPriceDate.Visible = False
                lblPriceCnt.Visible = False
            End If

            ' The colour and the auto-load both follow the primary price file's state, and the
            ' load started here is InternalLoadPrice.
            If blnload = True Then
                lblPriceDate.ForeColor = Color.Red
                lblPriceCnt.ForeColor = Color.Red
                If mblnAutoLoadFiles = True Then
                    Call InternalLoadPrice()
                End If
            Else
                lblPriceDate.ForeColor = Color.Green
                lblPriceCnt.ForeColor = Color.Green
            End If

            strMessage("", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshPriceUI : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The button does nothing beyond showing a message unless blnDACOffice is on.
    ''' </summary>
    Private Sub btnDOUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDOUpdate.Click
        If objSettings.blnDACOffice = True Then
            Call InternalLoadDOReports()
        Else
            strMessageBox("The DO interface is not turned on.", 0)
        End If

    End Sub

    ''' <summary>
    ''' Checks the connection, then runs the four DAC Office imports on objHost. Any failure is
    ''' logged and shown, with no return value to the caller.
    ''' </summary>
    Private Sub InternalLoadDOReports()
        Try
            If RefreshCnn() = False Then
                strMessage("Connection could not be established.", 0)
                Throw New Exception("Connection could not be established.")
            End If
            Dim blnFiles As Boolean = False

            strMessage("Downloading DAC Office Files...", 0)

            If objSettings.blnDACOffice = True Then
                ' The imports run in a fixed order: OG, hot list, customer history, void. The
                ' first one that returns False stops the rest, its strDOLog text becomes the
                ' error, and RefreshDOUI is skipped.
                If objSettings.objHostServer.ImportDOOGFile() = False Then
                    Throw New Exception(objSettings.objHostServer.strDOLog)
                End If
                If objSettings.objHostServer.ImportDOHotListFiles() = False Then
                    Throw New Exception(objSettings.objHostServer.strDOLog)
                End If
                If objSettings.objHostServer.ImportDOCustHistoryFiles() = False Then
                    Throw New Exception(objSettings.objHostServer.strDOLog)
                End If
                If objSettings.objHostServer.ImportDOVoidFiles() = False Then
                    Throw New Exception(objSettings.objHostServer.strDOLog)
                End If

                Call RefreshDOUI()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - DO Updates : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try
    End Sub


End Class
