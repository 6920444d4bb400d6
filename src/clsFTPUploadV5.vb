' Wraps one Chilkat Ftp2 session to move files between this program and a host FTP server, with
' every host, folder and file setting read from the shared objSettings object. The Test*,
' DownloadDATFiles and Download...Report(s) methods each follow the same order: create the control
' if needed, unlock it, connect with ConnectToHost, change to a remote folder, transfer, then
' DisconnectFromHost. The Test* methods drive UploadFile, DownloadFile and DeleteFile and report
' through strMessage and strMessageDetail. The DAT and DO downloads write their own logs
' (strDATLog, strDOLog, strDOSRLog) and hand each file to a helper that takes the log and the
' control by reference. Every method catches its own exceptions, stores the text in strError and
' returns False instead of raising.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO
''' <summary>
''' Each instance owns its own control and message fields. The only outside state touched here is
''' objSettings, which the constructor also uses to count instances.
''' </summary>
Public Class clsFTPUploadV5

    Private mstrFTPMethod As String = "SELTAVO's FTP2 Control"

    ''' <summary>
    ''' Passed to the control's UnlockComponent before every connect. The value is never written to
    ''' any log or message.
    ''' </summary>
    Private mstrFTPLicense As String = "YOUR-FTP2-UNLOCK-CODE"
    ''' <summary>
    ''' The one session every method works on. It is declared As New, so it exists from
    ''' construction, and the later Is Nothing checks recreate it only if it was cleared. All
    ''' operations share it, along with the message and log fields, so two operations on one
    ''' instance must not run at the same time.
    ''' </summary>
    Private WithEvents mftp As New Chilkat.Ftp2
    Public Event OnPercentDone(ByVal pint As Integer)
    Public mintPercent As Integer = 0

    ''' <summary>
    ''' Holds the message of the last caught exception. The Test* methods reset it on entry. The DAT
    ''' and DO downloads and the helpers only overwrite it, so after those calls it can still show
    ''' an earlier error.
    ''' </summary>
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    ''' <summary>
    ''' Step-by-step text built up with += by the Test* methods and by ConnectToHost, UploadFile,
    ''' DownloadFile and DeleteFile. Only the Test* methods reset it, so calling UploadFile directly
    ''' appends to whatever is already there.
    ''' </summary>
    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Written only by AddToLog, which only the constructor calls. ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property
    ''' <summary>
    ''' Usually a copy of the control's LastErrorText taken after the most recent step. Some steps
    ''' replace it and some append to it, so its content depends on which step ran last.
    ''' </summary>
    Private mstrMessageDetail As String = ""
    Public Property strMessageDetail() As String
        Get
            strMessageDetail = mstrMessageDetail
        End Get
        Set(ByVal value As String)
            mstrMessageDetail = value
        End Set
    End Property
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Appends one line ending in CRLF. The parameter has no type, so under Option Strict Off any
    ''' value is concatenated as text.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += (pstrMessage & vbCrLf)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Each construction adds one to objSettings.intFTPInstance. Any exception, including one from
    ''' a missing objSettings, goes to strLog instead of escaping the constructor.
    ''' </summary>
    Public Sub New()
        'FTP Control-
        Try
            Call AddToLog("clsFTPUploadV5 : New.")
            'Setup ftp
            objSettings.intFTPInstance += 1
            'create ftp
            If mftp Is Nothing Then
                Call AddToLog("...create new mftp.")
                mftp = New Chilkat.Ftp2
            End If
        Catch ex As Exception
            Call AddToLog("***" & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Checks that the host can be reached by unlocking, connecting and disconnecting in that
    ''' order, with no file transfer. Each failing step sets strMessage and strMessageDetail, then
    ''' throws, and the Catch turns that into False. Example: a wrong password leaves strMessage
    ''' ending in Failed to Connect, puts the control's error text in strMessageDetail, and skips
    ''' the disconnect.
    ''' </summary>
    Public Function TestConnect() As Boolean
        'FTP Control-
        Try
            ' Cleared first so the properties describe only this run.
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            If UnlockComponent() Then
                ' This is a plain assignment, not +=, so this line starts the message and
                ' ConnectToHost appends its setup lines after it.
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                ' The exception text is the step text itself, so strError ends up equal to
                ' strMessage at this point.
                Throw New Exception(mstrMessage)
            End If
            ' ConnectToHost appends its own setting lines to strMessage, so this success text
            ' comes after them.
            If ConnectToHost() Then
                mstrMessage += "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage += "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            ' The disconnect is part of the test: a server that refuses it still makes TestConnect
            ' return False.
            If DisconnectFromHost() Then
                mstrMessage += "Disconnect Success." & vbCrLf
            Else
                mstrMessage += "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            TestConnect = True
        Catch ex As Exception
            mstrError = ex.Message
            TestConnect = False
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as TestConnect, with the upload between connect and disconnect. Disconnect is
    ''' also attempted when the upload fails. An unlock or connect failure throws past it.
    ''' </summary>
    Public Function TestUpload(ByVal pstrPathFile As String, ByVal pstrFile As String, ByVal pstrRemoteFolder As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrMessage += "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage += "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            ' pstrPathFile is the local source and pstrFile the name the file gets on the server.
            If UploadFile(pstrPathFile, pstrFile, pstrRemoteFolder) Then
                mstrMessage += "File Uploaded." & vbCrLf
                ' Appends instead of replacing, so the detail keeps the connect-time text followed
                ' by the text UploadFile added.
                mstrMessageDetail += mftp.LastErrorText
            Else
                mstrMessage += "Failed to upload file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If
            If DisconnectFromHost() Then
                mstrMessage += "Disconnect Success." & vbCrLf
            Else
                mstrMessage += "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            TestUpload = True
        Catch ex As Exception
            mstrError = ex.Message
            ' The ByRef outputs are written only here, on failure. After a success they keep the
            ' values the caller passed in, and the run's text is read from strMessage and
            ' strMessageDetail instead.
            pstrError = mstrMessageDetail
            pstrLog = mstrMessage
            TestUpload = False
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as TestUpload, but the action is DownloadFile, which picks the remote folder
    ''' from the file name. A failed download still attempts a disconnect before throwing, and the
    ''' ByRef outputs are filled only in the Catch.
    ''' </summary>
    Public Function TestDownload(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrMessage += "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage += "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            ' pstrPathFile is the local destination and pstrFile the remote name, which also
            ' decides the remote subfolder inside DownloadFile.
            If DownloadFile(pstrPathFile, pstrFile) Then
                mstrMessage += "File Downloaded." & vbCrLf
                mstrMessageDetail += mftp.LastErrorText
            Else
                mstrMessage += "Failed to download file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                ' The result is ignored so that the download error already in strMessageDetail is
                ' the one reported.
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If
            If DisconnectFromHost() Then
                mstrMessage += "Disconnect Success." & vbCrLf
            Else
                mstrMessage += "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            TestDownload = True
        Catch ex As Exception
            mstrError = ex.Message
            pstrError = mstrMessageDetail
            pstrLog = mstrMessage
            TestDownload = False
        End Try
    End Function
    ''' <summary>
    ''' Same unlock, connect, act, disconnect sequence, with DeleteFile as the action, so the target
    ''' is always the OUT folder under strHostDACFolder. A failed delete still attempts a
    ''' disconnect, and the ByRef outputs are filled only when a step fails.
    ''' </summary>
    Public Function TestDelete(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrMessage += "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage += "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If DeleteFile(pstrFile) Then
                mstrMessage += "File deleted." & vbCrLf
                mstrMessageDetail += mftp.LastErrorText
            Else
                mstrMessage += "Failed to delete file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If
            If DisconnectFromHost() Then
                mstrMessage += "Disconnect Success." & vbCrLf
            Else
                mstrMessage += "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            TestDelete = True
        Catch ex As Exception
            mstrError = ex.Message
            pstrError = mstrMessageDetail
            pstrLog = mstrMessage
            TestDelete = False
        End Try
    End Function
    ''' <summary>
    ''' Log for DownloadDATFiles only. It is cleared at the start of each call and read through
    ''' strDATLog.
    ''' </summary>
    Private mstrDATLog As String = ""
    Public ReadOnly Property strDATLog() As String
        Get
            strDATLog = mstrDATLog
        End Get
    End Property
    ''' <summary>
    ''' Fetches the selected data files from the host's outgoing folder in one session: customers,
    ''' scans, items, classes, price and alternate price, in that order, then disconnect. Each flag
    ''' only decides whether that file is fetched. A failed file adds a line to the log but does not
    ''' stop the others. False comes from the unlock, connect, folder change or disconnect steps, or
    ''' from an exception outside the helpers.
    ''' </summary>
    Public Function DownloadDATFiles(ByVal pblnCusts As Boolean, ByVal pblnItems As Boolean, ByVal pblnClasses As Boolean, _
                                    ByVal pblnScans As Boolean, ByVal pblnPrice As Boolean, ByVal pblnAltPrice As Boolean) As Boolean
        Dim blnFTP As Boolean = False
        Dim strDir As String = ""
        Dim strFile As String = ""
        Try
            mstrDATLog = ""
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            ' The Then branch is empty because only the failure case needs action.
            If UnlockComponent() Then
            Else
                mstrDATLog += "FTP Control- invalid license key." & vbCrLf
                mstrDATLog += mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrDATLog += "Connection Success." & vbCrLf
            Else
                mstrDATLog += "Failed to Connect." & vbCrLf
                mstrDATLog += mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            '----Change to the data directory-----
            strDir = mftp.GetCurrentRemoteDir()
            mstrDATLog += "Current Directory: " & strDir & vbCrLf
            ' If the current folder already equals strHostDACFolderOut (ignoring case), no change
            ' is made. If it equals the fixed parent path tested next, a relative change to OUT is
            ' made; otherwise the configured folder is used, upper-cased. Example: the login
            ' folder equals that fixed path and the setting differs from it, so ChangeRemoteDir
            ' runs with OUT.
            If strDir.ToUpper <> objSettings.strHostDACFolderOut.ToUpper Then
                If strDir.ToUpper = "/QDLS/DACEXP" Then
                    blnFTP = mftp.ChangeRemoteDir("OUT")
                Else
                    blnFTP = mftp.ChangeRemoteDir(objSettings.strHostDACFolderOut.ToUpper)
                End If
                strDir = mftp.GetCurrentRemoteDir()
                If Not blnFTP Then
                    mstrDATLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderOut.ToUpper & vbCrLf
                    mstrDATLog += mftp.LastErrorText
                    ' Disconnect errors are swallowed here so the throw below still reports the
                    ' folder failure.
                    Try
                        DisconnectFromHost()

                    Catch ex As Exception

                    End Try
                    Throw New Exception(mstrMessage)
                Else
                    mstrDATLog += "Changed to remote directory: " & objSettings.strHostDACFolderOut.ToUpper & vbCrLf
                End If
            End If
            '---Process Customer File-----
            strFile = objSettings.strCustFile
            ' A False flag means the caller judged the file current, so only an up-to-date line is
            ' logged.
            If pblnCusts = True Then
                blnFTP = DownloadCustsFile(mstrDATLog, mftp)
                If Not blnFTP Then
                    mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
                End If
            Else
                mstrDATLog += strFile & " file is up-to-date." & vbCrLf
            End If

            '---Process Scan File-----
            strFile = objSettings.strScanFile
            If pblnScans = True Then
                blnFTP = DownloadScansFile(mstrDATLog, mftp)
                If Not blnFTP Then
                    mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
                End If
            Else
                mstrDATLog += strFile & " file is up-to-date." & vbCrLf
            End If

            '---Process Item File-----
            strFile = objSettings.strItemFile
            If pblnItems = True Then
                blnFTP = DownloadItemsFile(mstrDATLog, mftp)
                If Not blnFTP Then
                    mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
                End If
            Else
                mstrDATLog += strFile & " file is up-to-date." & vbCrLf
            End If

            '---Process Class File-----
            strFile = objSettings.strClassFile
            ' Classes, price and alternate price log nothing when their flag is False, unlike the
            ' first three files.
            If pblnClasses = True Then
                blnFTP = DownloadClassesFile(mstrDATLog, mftp)
                If Not blnFTP Then
                    mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
                End If
            End If

            strFile = objSettings.strPriceFilename
            If pblnPrice = True Then
                blnFTP = DownloadPriceFile(mstrDATLog, mftp)
                If Not blnFTP Then
                    mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
                End If
            End If
            ' Lets the window handle pending messages between the longer price transfers, so the
            ' user interface keeps responding while the transfers block.
            Application.DoEvents()
            strFile = objSettings.strAltPriceFilename
            If pblnAltPrice = True Then
                blnFTP = DownloadAltPriceFile(mstrDATLog, mftp)
                If Not blnFTP Then
                    mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
                End If
            End If
            Application.DoEvents()
            ' After the files have been attempted, only a failed disconnect can turn the run into
            ' False.
            If DisconnectFromHost() Then
            Else
                mstrDATLog += "Failed to Disconnect." & vbCrLf
                mstrDATLog += mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            DownloadDATFiles = True
        Catch ex As Exception
            ' Any reason for aborting lands both in strError and at the end of the DAT log.
            mstrError = ex.Message
            mstrDATLog += mstrError & vbCrLf
            DownloadDATFiles = False
        End Try
    End Function

    ''' <summary>
    ''' The customer file is saved to the full path strCustomerPathFile, while the other DAT files
    ''' go into strLocalImportPath under their remote names. A False from GetFile omits the
    ''' "downloaded" text and makes the function return False, so the caller logs the failure.
    ''' </summary>
    Private Function DownloadCustsFile(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadCustsFile = False
        Try
            Dim intFetched As Integer = 0
            Dim strFile As String = objSettings.strCustFile
            Dim strPath As String = objSettings.strCustomerPathFile

            ' GetFile returns a Boolean. Under Option Strict Off it is stored as an Integer, where
            ' True becomes -1, so the checks below treat any nonzero value as success.
            intFetched = pftp.GetFile(strFile, strPath)
            If intFetched Then
                pstrMessage += strFile & " file downloaded."
            End If

            DownloadCustsFile = (intFetched <> 0)

        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadCustsFile = False
        End Try
    End Function
    ''' <summary>
    ''' Saves the remote scan file under the same name in strLocalImportPath. Example: an import
    ''' path of C:\Import and a file named X.DAT give C:\Import\X.DAT.
    ''' </summary>
    Private Function DownloadScansFile(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadScansFile = False
        Try
            Dim intFetched As Integer = 0
            Dim strFile As String = objSettings.strScanFile
            Dim strPath As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strFile
            intFetched = pftp.GetFile(strFile, strPath)
            If intFetched Then
                pstrMessage += strFile & " file downloaded. "
            End If

            ' Returns True only for a nonzero fetch result. The caller adds the failure line
            ' itself.
            DownloadScansFile = (intFetched <> 0)

        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadScansFile = False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as DownloadScansFile, for the item file: it fetches into strLocalImportPath
    ''' under the remote name and returns whether the fetch succeeded, without raising.
    ''' </summary>
    Private Function DownloadItemsFile(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadItemsFile = False
        Try
            Dim intFetched As Integer = 0
            Dim strFile As String = objSettings.strItemFile
            Dim strPath As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strFile
            intFetched = pftp.GetFile(strFile, strPath)
            If intFetched Then
                pstrMessage += strFile & " file downloaded. "
            End If

            DownloadItemsFile = (intFetched <> 0)

        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadItemsFile = False
        End Try
    End Function

    ''' <summary>
    ''' Unlike the scans and items helpers, a failed fetch throws here. That sends the fixed problem
    ''' text into both strError and the log before False is returned.
    ''' </summary>
    Private Function DownloadClassesFile(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadClassesFile = False
        Try
            Dim intFetched As Integer = 0
            Dim strFile As String = objSettings.strClassFile
            Dim strPath As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strFile
            intFetched = pftp.GetFile(strFile, strPath)
            If intFetched = True Then
                pstrMessage += strFile & " file downloaded. "
            Else
                Throw New Exception("problem downloading class file.")
            End If
            DownloadClassesFile = True

        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadClassesFile = False
        End Try
    End Function


    ''' <summary>
    ''' Tries the zipped price file first when blnZipDACFiles is on, and falls back to the plain
    ''' file if that fetch fails or zipping is off. The zip is saved as it is; nothing is unzipped
    ''' here. The function's own return value serves as the success flag between the two steps.
    ''' </summary>
    Private Function DownloadPriceFile(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadPriceFile = False
        Try
            Dim intFetched As Integer = 0
            Dim strFile As String = objSettings.strPriceFilename
            Dim strPath As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strFile
            ' The zip name swaps the .PRC text for .ZIP, so X.PRC becomes X.ZIP. Replace matches
            ' case exactly, so a name without an upper-case .PRC keeps its own name here.
            Dim strZipFile As String = strFile.Replace(".PRC", ".ZIP")
            Dim strZipPathFile As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strZipFile
            If objSettings.blnZipDACFiles Then
                intFetched = pftp.GetFile(strZipFile, strZipPathFile)
                If intFetched Then
                    pstrMessage += strFile & " zip file downloaded. "
                    DownloadPriceFile = True
                Else
                    pstrMessage += strFile & " zip file failed to download. "
                    DownloadPriceFile = False
                End If
            End If
            ' This is reached with False both when zipping is off and when the zip fetch failed,
            ' so either case tries the plain file.
            If Not DownloadPriceFile Then
                intFetched = pftp.GetFile(strFile, strPath)
                If intFetched Then
                    pstrMessage += strFile & " file downloaded. "
                    DownloadPriceFile = True
                Else
                    pstrMessage += strFile & " file failed to download. "
                    DownloadPriceFile = False
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadPriceFile = False
        End Try
    End Function

    ''' <summary>
    ''' Same zip-then-plain fallback as DownloadPriceFile, for the alternate price file, with an
    ''' extra early exit when no alternate name is configured.
    ''' </summary>
    Private Function DownloadAltPriceFile(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadAltPriceFile = False
        Try
            Dim intFetched As Integer = 0
            Dim strFile As String = objSettings.strAltPriceFilename
            Dim strPath As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strFile
            Dim strZipFile As String = strFile.Replace(".PRC", ".ZIP")
            Dim strZipPathFile As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strZipFile
            ' A blank name returns False, so DownloadDATFiles also logs a failure line after the
            ' not-used text.
            If objSettings.strAltPriceFilename.Trim.Length = 0 Then
                pstrMessage += strFile & " alternate price file not used. "
                DownloadAltPriceFile = False
                Exit Function
            End If
            If objSettings.blnZipDACFiles Then
                intFetched = pftp.GetFile(strZipFile, strZipPathFile)
                If intFetched Then
                    pstrMessage += strFile & " zip file downloaded. "
                    DownloadAltPriceFile = True
                Else
                    pstrMessage += strFile & " zip file failed to download. "
                    DownloadAltPriceFile = False
                End If
            End If
            If Not DownloadAltPriceFile Then
                intFetched = pftp.GetFile(strFile, strPath)
                If intFetched Then
                    pstrMessage += strFile & " file downloaded. "
                    DownloadAltPriceFile = True
                Else
                    pstrMessage += strFile & " file failed to download. "
                    DownloadAltPriceFile = False
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadAltPriceFile = False
        End Try
    End Function
    ''' <summary>
    ''' Shared by the order guide, hot list, customer history and voids reports. Each of those
    ''' clears it on entry, so it holds only the latest report's run.
    ''' </summary>
    Private mstrDOLog As String = ""
    Public ReadOnly Property strDOLog() As String
        Get
            strDOLog = mstrDOLog
        End Get
    End Property

    ''' <summary>
    ''' Fetches the order guide in one session: unlock, connect, move to strHostDACFolderDO, call
    ''' DownloadDOOrderbook, then disconnect. A failed order guide is only logged. False comes from
    ''' the unlock, connect, folder or disconnect steps, or from an exception outside the helper.
    ''' </summary>
    Public Function DownloadDOOGReport() As Boolean
        Dim blnFTP As Boolean = False
        Dim strDir As String = ""
        Dim strFile As String = ""
        Try
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            mstrDOLog = ""
            If UnlockComponent() Then
            Else
                mstrDOLog += "FTP Control- invalid license key." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                ' The reason is already in the DO log before this throw; the exception only routes
                ' control to the Catch.
                Throw New Exception("")
            End If
            If ConnectToHost() Then
            Else
                mstrDOLog += "Failed to Connect." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            strDir = mftp.GetCurrentRemoteDir()
            ' Same folder rule as the DAT download, except that the relative name is DACOFF when
            ' the session starts at the fixed parent path.
            If strDir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
                If strDir.ToUpper = "/QDLS/DACEXP" Then
                    blnFTP = mftp.ChangeRemoteDir("DACOFF")
                Else
                    blnFTP = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
                End If
                strDir = mftp.GetCurrentRemoteDir()
                If Not blnFTP Then
                    mstrDOLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                    mstrDOLog += mftp.LastErrorText
                    DisconnectFromHost()
                    Throw New Exception("")
                Else
                    mstrDOLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                End If
            End If

            ' The helper writes its own progress into the same log through the ByRef argument,
            ' ahead of the summary line added here.
            blnFTP = DownloadDOOrderbook(mstrDOLog, mftp)
            If Not blnFTP Then
                mstrDOLog += "*** Failed to download order guide." & vbCrLf
            Else
                mstrDOLog += "Downloaded order guide." & vbCrLf
            End If
            If DisconnectFromHost() Then
            Else
                mstrDOLog += "Failed to Disconnect." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            DownloadDOOGReport = True
        Catch ex As Exception
            mstrError = ex.Message
            mstrDOLog += mstrError & vbCrLf
            DownloadDOOGReport = False
        End Try
    End Function

    ''' <summary>
    ''' Clears old local order guide files, then fetches the new one into strDACOfficePath. With
    ''' blnZipDOFiles on, it fetches the zip, unzips it into the same folder and deletes the zip. If
    ''' the zip fetch fails, it jumps to the plain download. It returns True when either the unzip
    ''' or the plain fetch succeeds.
    ''' </summary>
    Public Function DownloadDOOrderbook(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadDOOrderbook = False
        Try
            ' The delete result only chooses the log line; the download goes ahead either way.
            If RecursiveDelete(objSettings.strDACOfficePath, "DOOG.*") Then
                pstrMessage += "...deleted old order guide." & vbCrLf
            Else
                pstrMessage += "***could not delete old order guide." & vbCrLf
            End If
            Dim intFetched As Integer = 0
            Dim strFile As String = objSettings.strDOOGFilename
            Dim strPath As String = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & strFile
            ' Example: X.PDF gives the zip name X.ZIP. Replace matches case exactly.
            Dim strZipFile As String = objSettings.strDOOGFilename.Replace(".PDF", ".ZIP")
            Dim strZipPathFile As String = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & strZipFile
            If objSettings.blnZipDOFiles Then
                intFetched = pftp.GetFile(strZipFile, strZipPathFile)
                ' The logged number is the Boolean from GetFile converted to Integer, so a success
                ' shows -1.
                If intFetched Then
                    pstrMessage += "Zipped Order Guide File downloaded: " & intFetched & vbCrLf
                Else
                    pstrMessage += "Could not download zipped Order Guide File. " & vbCrLf
                    ' Jumps into the Else branch below, so a missing zip still leads to fetching
                    ' the plain PDF.
                    GoTo DownloadPlainFile
                End If
                ' The unzip result becomes the return value. On failure the function exits at once
                ' and the zip stays on disk.
                DownloadDOOrderbook = unzipFile(strZipPathFile, objSettings.strDACOfficePath)
                If Not DownloadDOOrderbook Then Exit Function
                ' A failed delete of the zip is logged but does not change the True return.
                If objSettings.objDatabase.DeleteFile(strZipPathFile) Then
                    pstrMessage += "Deleted zipped og file" & vbCrLf
                Else
                    pstrMessage += "*** Could not delete zipped og file" & vbCrLf
                End If
            Else
                pstrMessage += "Zipping not turned on. " & vbCrLf
DownloadPlainFile:
                intFetched = pftp.GetFile(strFile, strPath)
                If intFetched Then
                    pstrMessage += "Order Guide File downloaded: " & intFetched & vbCrLf
                    DownloadDOOrderbook = True
                Else
                    ' Throwing sends this text to strError and the log and leaves the return value
                    ' at False.
                    Throw New Exception("Couldn't download order guide.")
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadDOOrderbook = False
        End Try
    End Function

    ''' <summary>
    ''' Same session steps as DownloadDOOGReport, with DownloadDOHotList as the transfer. A hot list
    ''' failure is logged, not returned.
    ''' </summary>
    Public Function DownloadDOHotListReport() As Boolean
        Dim blnFTP As Boolean = False
        Dim strDir As String = ""
        Dim strFile As String = ""
        Try
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            mstrDOLog = ""
            If UnlockComponent() Then
            Else
                mstrDOLog += "FTP Control- invalid license key." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            If ConnectToHost() Then
            Else
                mstrDOLog += "Failed to Connect." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            strDir = mftp.GetCurrentRemoteDir()
            If strDir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
                If strDir.ToUpper = "/QDLS/DACEXP" Then
                    blnFTP = mftp.ChangeRemoteDir("DACOFF")
                Else
                    blnFTP = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
                End If
                strDir = mftp.GetCurrentRemoteDir()
                If Not blnFTP Then
                    mstrDOLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                    mstrDOLog += mftp.LastErrorText
                    DisconnectFromHost()
                    Throw New Exception("")
                Else
                    mstrDOLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                End If
            End If

            blnFTP = DownloadDOHotList(mstrDOLog, mftp)
            If Not blnFTP Then
                mstrDOLog += "*** Failed to download hot list." & vbCrLf
            Else
                mstrDOLog += "Downloaded hot list." & vbCrLf
            End If
            If DisconnectFromHost() Then
            Else
                mstrDOLog += "Failed to Disconnect." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            DownloadDOHotListReport = True
        Catch ex As Exception
            mstrError = ex.Message
            mstrDOLog += mstrError & vbCrLf
            DownloadDOHotListReport = False
        End Try
    End Function
    ''' <summary>
    ''' Clears local files matching H*.* and fetches new ones. The zip name comes from
    ''' strDOHotListFilename with .CSV swapped for .ZIP, but the plain path fetches every remote
    ''' file matching H*.* instead of the configured name.
    ''' </summary>
    Public Function DownloadDOHotList(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadDOHotList = False
        Try
            ' The delete result only chooses the log line. The H*.* pattern matches any local file
            ' in that folder whose name starts with H.
            If RecursiveDelete(objSettings.strDACOfficePath, "H*.*") Then
                pstrMessage += "...deleted old Hot List Files." & vbCrLf
            Else
                pstrMessage += "***could not delete old Hot List Files." & vbCrLf
            End If
            Dim intFetched As Integer = 0

            Dim strZipFile As String = objSettings.strDOHotListFilename.Replace(".CSV", ".ZIP")
            Dim strZipPathFile As String = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & strZipFile

            If objSettings.blnZipDOFiles Then
                intFetched = pftp.GetFile(strZipFile, strZipPathFile)
                If intFetched Then
                    pstrMessage += "Zipped Hot List File downloaded: " & intFetched & vbCrLf
                Else
                    pstrMessage += "Could not download zipped Hot List File. " & vbCrLf
                    GoTo DownloadPlainFile
                End If
                DownloadDOHotList = unzipFile(strZipPathFile, objSettings.strDACOfficePath)
                If Not DownloadDOHotList Then Exit Function
                If objSettings.objDatabase.DeleteFile(strZipPathFile) Then
                    pstrMessage += "Deleted zipped HL file" & vbCrLf
                Else
                    pstrMessage += "*** Could not delete zipped HL file" & vbCrLf
                End If
            Else
                pstrMessage += "Zipping not turned on. " & vbCrLf
DownloadPlainFile:
                ' MGetFiles returns the number of files fetched. Only a positive count counts as
                ' success, so an empty match throws.
                intFetched = pftp.MGetFiles("H*.*", objSettings.strDACOfficePath)
                If intFetched > 0 Then
                    pstrMessage += "Hot List Files downloaded: " & intFetched & vbCrLf
                    DownloadDOHotList = True
                Else
                    Throw New Exception("Couldn't download hot list.")
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadDOHotList = False
        End Try
    End Function
    ''' <summary>
    ''' Fetches customer history for the main sales folder and, when configured, the alternate one,
    ''' in one session. After the usual unlock, connect and DO folder steps, it enters the main
    ''' subfolder, runs DownloadDOCustHistory and steps back up. It repeats this with the alternate
    ''' folder when strAltSRNos is not blank. History failures are only logged.
    ''' </summary>
    Public Function DownloadDOCustHistoryReport() As Boolean
        Dim blnFTP As Boolean = False
        Dim strDir As String = ""
        Dim strFile As String = ""
        Try
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            mstrDOLog = ""
            If UnlockComponent() Then
            Else
                mstrDOLog += "FTP Control- invalid license key." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            If ConnectToHost() Then
            Else
                mstrDOLog += "Failed to Connect." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            strDir = mftp.GetCurrentRemoteDir()
            If strDir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
                If strDir.ToUpper = "/QDLS/DACEXP" Then
                    blnFTP = mftp.ChangeRemoteDir("DACOFF")
                Else
                    blnFTP = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
                End If
                strDir = mftp.GetCurrentRemoteDir()
                If Not blnFTP Then
                    mstrDOLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                    mstrDOLog += mftp.LastErrorText
                    DisconnectFromHost()
                    Throw New Exception("")
                Else
                    mstrDOLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                End If
            End If
            ' The subfolder step runs whether or not a change to the DO folder was made. The
            ' subfolder name is strDOSRFilename without ".DOR" (X.DOR becomes X).
            blnFTP = mftp.ChangeRemoteDir(objSettings.strDOSRFilename.Replace(".DOR", ""))
            strDir = mftp.GetCurrentRemoteDir()
            blnFTP = DownloadDOCustHistory(mstrDOLog, mftp)
            If Not blnFTP Then
                mstrDOLog += "*** Failed to download history." & vbCrLf
            Else
                mstrDOLog += "Downloaded history." & vbCrLf
            End If
            ' Returns to the DO folder so the alternate folder name below resolves from the same
            ' place as the main one.
            blnFTP = mftp.ChangeRemoteDir("..")

            ' The alternate run is switched on by strAltSRNos but its folder is named from
            ' strDOAltSRFilename. Example: X.DOR gives the subfolder X.
            If objSettings.strAltSRNos.Trim.Length > 0 Then
                strDir = mftp.GetCurrentRemoteDir()
                Dim strFolderName As String
                strFolderName = objSettings.strDOAltSRFilename
                strFolderName = strFolderName.Replace(".DOR", "")
                blnFTP = mftp.ChangeRemoteDir(strFolderName)
                blnFTP = DownloadDOAltCustHistory(mstrDOLog, mftp)
                If Not blnFTP Then
                    mstrDOLog += "*** Failed to download history for alt sr." & vbCrLf
                Else
                    mstrDOLog += "Downloaded alt sr history." & vbCrLf
                End If
                ' Leaves the session in the DO folder before disconnecting.
                blnFTP = mftp.ChangeRemoteDir("..")
            End If

            If DisconnectFromHost() Then
            Else
                mstrDOLog += "Failed to Disconnect." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            DownloadDOCustHistoryReport = True
        Catch ex As Exception
            mstrError = ex.Message
            mstrDOLog += mstrError & vbCrLf
            DownloadDOCustHistoryReport = False
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the local C*.OSH history files in strDOSRPath, creating that folder if needed,
    ''' then fetches the file named strDOSRFilename to strDOSRPathFilename. History comes from the
    ''' zip when zipping is on and the zip fetch works; otherwise every remote C*.OSH file is
    ''' fetched. The return value reflects the history step; whether the later file fetch succeeds
    ''' only changes the log text.
    ''' </summary>
    Public Function DownloadDOCustHistory(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadDOCustHistory = False
        Dim intFetched As Integer = 0
        Dim strZipFile As String
        Dim strZipPathFile As String
        Try
            If Not System.IO.Directory.Exists(objSettings.strDOSRPath) Then
                System.IO.Directory.CreateDirectory(objSettings.strDOSRPath)
            End If
            If RecursiveDelete(objSettings.strDOSRPath, "C*.OSH") Then
                pstrMessage += "...deleted old customer history Files." & vbCrLf
            Else
                pstrMessage += "***could not delete old customer history Files." & vbCrLf
            End If

            intFetched = 0
            strZipFile = objSettings.strDOSRFilename.Replace(".DOR", ".ZIP")
            strZipPathFile = objSettings.strDOSRPath & IO.Path.DirectorySeparatorChar & strZipFile

            If objSettings.blnZipDOFiles Then
                intFetched = pftp.GetFile(strZipFile, strZipPathFile)
                If intFetched Then
                    pstrMessage += "Zipped history File downloaded: " & intFetched & vbCrLf
                Else
                    pstrMessage += "Could not download zipped history File. " & vbCrLf
                    GoTo DownloadPlainFile
                End If
                ' Unlike the order guide helper, a failed unzip does not exit. The file fetch
                ' below still runs, and the return value stays False.
                DownloadDOCustHistory = unzipFile(strZipPathFile, objSettings.strDOSRPath)
                If DownloadDOCustHistory Then
                    If objSettings.objDatabase.DeleteFile(strZipPathFile) Then
                        pstrMessage += "Deleted zipped history file" & vbCrLf
                    Else
                        pstrMessage += "*** Could not delete zipped history file" & vbCrLf
                    End If
                End If
            Else
                pstrMessage += "Zipping not turned on. " & vbCrLf
DownloadPlainFile:
                ' Zero matches count as failure and throw, which also skips the file fetch below.
                intFetched = pftp.MGetFiles("C*.OSH", objSettings.strDOSRPath)
                If intFetched > 0 Then
                    pstrMessage += "history Files downloaded: " & intFetched & vbCrLf
                    DownloadDOCustHistory = True
                Else
                    Throw New Exception("Couldn't download history.")
                End If
            End If

            ' Both branches fetch the same file to the same path; the mode only changes the log
            ' wording.
            Select Case objSettings.intModeIndex
                Case clsLANTAZOSettings.enumMode.inteSalesman
                    intFetched = pftp.GetFile(objSettings.strDOSRFilename, objSettings.strDOSRPathFilename)
                    If intFetched Then
                        pstrMessage += "DO SR File downloaded: " & intFetched & vbCrLf
                    Else
                        pstrMessage += "Could not download DO SR File. " & vbCrLf
                        Exit Select
                    End If
                Case Else
                    intFetched = pftp.GetFile(objSettings.strDOSRFilename, objSettings.strDOSRPathFilename)
                    If intFetched Then
                        pstrMessage += "DO Customer File downloaded: " & intFetched & vbCrLf
                    Else
                        pstrMessage += "Could not download DO Customer File. " & vbCrLf
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadDOCustHistory = False
        End Try
    End Function

    ''' <summary>
    ''' Mirror of DownloadDOCustHistory for the alternate folder, using the strDOAltSR settings. The
    ''' final file fetch runs only in salesman mode; other modes fetch no such file.
    ''' </summary>
    Public Function DownloadDOAltCustHistory(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadDOAltCustHistory = False
        Dim intFetched As Integer = 0
        Dim strZipFile As String
        Dim strZipPathFile As String
        Try
            If Not System.IO.Directory.Exists(objSettings.strDOAltSRPath) Then
                System.IO.Directory.CreateDirectory(objSettings.strDOAltSRPath)
            End If
            If RecursiveDelete(objSettings.strDOAltSRPath, "C*.OSH") Then
                pstrMessage += "...deleted old customer history Files." & vbCrLf
            Else
                pstrMessage += "***could not delete old customer history Files." & vbCrLf
            End If

            intFetched = 0
            strZipFile = objSettings.strDOAltSRFilename.Replace(".DOR", ".ZIP")
            strZipPathFile = objSettings.strDOAltSRPath & IO.Path.DirectorySeparatorChar & strZipFile

            If objSettings.blnZipDOFiles Then
                intFetched = pftp.GetFile(strZipFile, strZipPathFile)
                If intFetched Then
                    pstrMessage += "Zipped history File downloaded: " & intFetched & vbCrLf
                Else
                    pstrMessage += "Could not download zipped history File. " & vbCrLf
                    GoTo DownloadPlainFile
                End If
                DownloadDOAltCustHistory = unzipFile(strZipPathFile, objSettings.strDOAltSRPath)
                If DownloadDOAltCustHistory Then
                    If objSettings.objDatabase.DeleteFile(strZipPathFile) Then
                        pstrMessage += "Deleted zipped history file" & vbCrLf
                    Else
                        pstrMessage += "*** Could not delete zipped history file" & vbCrLf
                    End If
                End If
            Else
                pstrMessage += "Zipping not turned on. " & vbCrLf
DownloadPlainFile:
                intFetched = pftp.MGetFiles("C*.OSH", objSettings.strDOAltSRPath)
                If intFetched > 0 Then
                    pstrMessage += "history Files downloaded: " & intFetched & vbCrLf
                    DownloadDOAltCustHistory = True
                Else
                    Throw New Exception("Couldn't download history.")
                End If
            End If

            Select Case objSettings.intModeIndex
                Case clsLANTAZOSettings.enumMode.inteSalesman
                    intFetched = pftp.GetFile(objSettings.strDOAltSRFilename, objSettings.strDOAltSRPathFilename)
                    If intFetched Then
                        pstrMessage += "DO SR File downloaded: " & intFetched & vbCrLf
                    Else
                        pstrMessage += "Could not download DO SR File. " & vbCrLf
                        Exit Select
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadDOAltCustHistory = False
        End Try
    End Function

    Public Function DownloadDOVoidsReport() As Boolean
        Dim blnFTP As Boolean = False
        Dim strDir As String = ""
        Dim strFile As String = ""
        Try
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            mstrDOLog = ""
            If UnlockComponent() Then
            Else
                mstrDOLog += "FTP Control- invalid license key." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            If ConnectToHost() Then
            Else
                mstrDOLog += "Failed to Connect." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            strDir = mftp.GetCurrentRemoteDir()
            If strDir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
                If strDir.ToUpper = "/QDLS/DACEXP" Then
                    blnFTP = mftp.ChangeRemoteDir("DACOFF")
                Else
                    blnFTP = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
                End If
                strDir = mftp.GetCurrentRemoteDir()
                If Not blnFTP Then
                    mstrDOLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                    mstrDOLog += mftp.LastErrorText
                    DisconnectFromHost()
                    Throw New Exception("")
                Else
                    mstrDOLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                End If
            End If

            ' Log lines from DownloadDOVoids land in mstrDOLog through the ByRef argument, before
            ' the summary line added here.
            blnFTP = DownloadDOVoids(mstrDOLog, mftp)
            If Not blnFTP Then
                mstrDOLog += "*** Failed to download voids." & vbCrLf
            Else
                mstrDOLog += "Downloaded voids." & vbCrLf
            End If
            If DisconnectFromHost() Then
            Else
                mstrDOLog += "Failed to Disconnect." & vbCrLf
                mstrDOLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            DownloadDOVoidsReport = True
        Catch ex As Exception
            mstrError = ex.Message
            mstrDOLog += mstrError & vbCrLf
            DownloadDOVoidsReport = False
        End Try
    End Function

    ''' <summary>
    ''' Clears local V*.* files in strDACOfficePath, then fetches the voids file. The zip goes into
    ''' strDACOfficePath and is unzipped there, while the plain file goes to strDOVoidsPathFile, a
    ''' separate setting. A failed plain fetch returns False without throwing, so nothing reaches
    ''' strError.
    ''' </summary>
    Public Function DownloadDOVoids(ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadDOVoids = False
        Try
            If RecursiveDelete(objSettings.strDACOfficePath, "V*.*") Then
                pstrMessage += "...deleted old voids Files." & vbCrLf
            Else
                pstrMessage += "***could not delete old voids Files." & vbCrLf
            End If
            Dim intFetched As Integer = 0

            ' Example: X.CSV gives X.ZIP.
            Dim strZipFile As String = objSettings.strDOVoidsFilename.Replace(".CSV", ".ZIP")
            Dim strZipPathFile As String = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & strZipFile

            If objSettings.blnZipDOFiles Then
                intFetched = pftp.GetFile(strZipFile, strZipPathFile)
                If intFetched Then
                    pstrMessage += "Zipped Voids File downloaded: " & intFetched & vbCrLf
                Else
                    pstrMessage += "Could not download zipped Voids File. " & vbCrLf
                    GoTo DownloadPlainFile
                End If
                DownloadDOVoids = unzipFile(strZipPathFile, objSettings.strDACOfficePath)
                If Not DownloadDOVoids Then Exit Function
                If objSettings.objDatabase.DeleteFile(strZipPathFile) Then
                    pstrMessage += "Deleted zipped Voids file" & vbCrLf
                Else
                    pstrMessage += "*** Could not delete zipped Voids file" & vbCrLf
                End If
            Else
                pstrMessage += "Zipping not turned on. " & vbCrLf
DownloadPlainFile:
                intFetched = pftp.GetFile(objSettings.strDOVoidsFilename, objSettings.strDOVoidsPathFile)
                If intFetched Then
                    pstrMessage += "Voids File downloaded: " & intFetched & vbCrLf
                    DownloadDOVoids = True
                Else
                    pstrMessage += "Could not download Voids File. " & vbCrLf
                    Exit Function
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadDOVoids = False
        End Try
    End Function
    ''' <summary>
    ''' Log for DownloadDOSRReports only. It is cleared at the start of each call.
    ''' </summary>
    Private mstrDOSRLog As String = ""
    Public ReadOnly Property strDOSRLog() As String
        Get
            strDOSRLog = mstrDOSRLog
        End Get
    End Property

    ''' <summary>
    ''' Fetches the history files for one sales rep or customer folder. After connecting, it enters
    ''' a subfolder chosen by mode, creates the matching local folder and calls
    ''' DownloadDOCustomerHistory. History failures are logged. False comes from the unlock,
    ''' connect, folder or disconnect steps, or from an exception outside the helper.
    ''' </summary>
    Public Function DownloadDOSRReports(ByVal pstrSRNum As String) As Boolean
        Dim blnFTP As Boolean = False
        Dim strDir As String = ""
        Dim strFile As String = ""
        Try
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If
            mstrDOSRLog = ""
            If UnlockComponent() Then
                mstrDOSRLog += "FTP Control- unlocked." & vbCrLf
            Else
                mstrDOSRLog += "FTP Control- invalid license key." & vbCrLf
                mstrDOSRLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            If ConnectToHost() Then
                mstrDOSRLog += "Connection Success." & vbCrLf
            Else
                mstrDOSRLog += "Failed to Connect." & vbCrLf
                mstrDOSRLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            strDir = mftp.GetCurrentRemoteDir()
            ' Compares against and changes to the configured DO folder directly, without the
            ' relative DACOFF step used by the other DO reports.
            If strDir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
                blnFTP = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
                If Not blnFTP Then
                    mstrDOSRLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                    mstrDOSRLog += mftp.LastErrorText
                    DisconnectFromHost()
                    Throw New Exception("")
                Else
                    mstrDOSRLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
                End If
            End If

            strDir = mftp.GetCurrentRemoteDir()
            Dim strLocalPath As String = ""

            ' Salesman mode and any unlisted mode use S plus the rep number; customer and
            ' corporate modes use C plus strCustNo. Remote names are trimmed and upper-cased,
            ' local names only trimmed. Example: pstrSRNum of 12 with spaces around it, in
            ' salesman mode, changes to S12 and saves under strDACOfficePath plus S12.
            Select Case objSettings.intModeIndex
                Case clsLANTAZOSettings.enumMode.inteSalesman
                    blnFTP = mftp.ChangeRemoteDir("S" & pstrSRNum.Trim.ToUpper)
                    strLocalPath = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & "S" & pstrSRNum.Trim
                Case clsLANTAZOSettings.enumMode.inteCustomer
                    blnFTP = mftp.ChangeRemoteDir("C" & objSettings.strCustNo.Trim.ToUpper)
                    strLocalPath = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & "C" & objSettings.strCustNo.Trim
                Case clsLANTAZOSettings.enumMode.inteCorporate
                    blnFTP = mftp.ChangeRemoteDir("C" & objSettings.strCustNo.Trim.ToUpper)
                    strLocalPath = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & "C" & objSettings.strCustNo.Trim
                Case Else
                    blnFTP = mftp.ChangeRemoteDir("S" & pstrSRNum.Trim.ToUpper)
                    strLocalPath = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & "S" & pstrSRNum.Trim
            End Select
            ' Created before the download so the helper's deletes and saves have a folder to work
            ' in.
            If Not System.IO.Directory.Exists(strLocalPath) Then
                System.IO.Directory.CreateDirectory(strLocalPath)
            End If
            blnFTP = DownloadDOCustomerHistory(strLocalPath, mstrDOSRLog, mftp)
            If Not blnFTP Then
                mstrDOSRLog += "*** Failed to download customer history." & vbCrLf
            Else
                mstrDOSRLog += "Downloaded customer history." & vbCrLf
            End If
            If DisconnectFromHost() Then
                mstrDOSRLog += "Disconnect Success." & vbCrLf
            Else
                mstrDOSRLog += "Failed to Disconnect." & vbCrLf
                mstrDOSRLog += mftp.LastErrorText
                Throw New Exception("")
            End If
            DownloadDOSRReports = True
        Catch ex As Exception
            mstrError = ex.Message
            mstrDOSRLog += mstrError & vbCrLf
            DownloadDOSRReports = False
        End Try
    End Function

    ''' <summary>
    ''' Works in pstrLocalPath: it clears old C*.OSH and S* files, then fetches the history, then
    ''' fetches every S*.DOR file. With zipping on, the history comes from a zip named S plus
    ''' strSlsmnNo plus .ZIP; otherwise every C*.OSH file is fetched. The S*.DOR files are required:
    ''' if none are fetched, the function throws and returns False even when the history worked.
    ''' </summary>
    Public Function DownloadDOCustomerHistory(ByVal pstrLocalPath As String, ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadDOCustomerHistory = False
        Try
            If RecursiveDelete(pstrLocalPath, "C*.OSH") Then
                pstrMessage += "...deleted old order history files." & vbCrLf
            Else
                pstrMessage += "***could not delete old order history files." & vbCrLf
            End If
            Dim intFetched As Integer
            ' Example: strSlsmnNo 12 gives S12.DOR, and so the zip name S12.ZIP.
            Dim strFile As String = "S" & objSettings.strSlsmnNo & ".DOR"
            Dim strPathFile As String

            ' S* removes the old .DOR files and also any earlier S-prefixed zip left by the zip
            ' path.
            If RecursiveDelete(pstrLocalPath, "S*") Then
                pstrMessage += "...deleted old control file." & vbCrLf
            Else
                pstrMessage += "***could not delete old control file." & vbCrLf
            End If

            intFetched = 0
            Dim strZipFile As String = strFile.Replace(".DOR", ".ZIP")
            strPathFile = pstrLocalPath & IO.Path.DirectorySeparatorChar & strZipFile

            If objSettings.blnZipDOFiles Then
                intFetched = pftp.GetFile(strZipFile, strPathFile)
                If intFetched Then
                    pstrMessage += "Zipped Order Guide File downloaded: " & intFetched & vbCrLf
                Else
                    pstrMessage += "Could not download zipped Order Guide File. " & vbCrLf
                    GoTo DownloadPlainFile
                End If
                ' The zip is not deleted after unzipping here. Its name starts with S, so the S*
                ' delete on the next run removes it.
                DownloadDOCustomerHistory = unzipFile(strPathFile, pstrLocalPath)
            Else
                pstrMessage += "Zipping not turned on. " & vbCrLf
DownloadPlainFile:
                intFetched = pftp.MGetFiles("C*.OSH", pstrLocalPath)
                If intFetched > 0 Then
                    pstrMessage += "History Files downloaded: " & intFetched & vbCrLf
                    DownloadDOCustomerHistory = True
                Else
                    ' An empty C*.OSH match throws, which also skips the S*.DOR fetch below.
                    Throw New Exception("Couldn't download history files.")
                End If
            End If

            ' Runs after either history path. A positive count sets the return value to True
            ' whatever the unzip result was.
            intFetched = pftp.MGetFiles("S*.DOR", pstrLocalPath)
            If intFetched > 0 Then
                pstrMessage += "Control File downloaded: " & intFetched & vbCrLf
                DownloadDOCustomerHistory = True
            Else
                Throw New Exception("Couldn't download history files.")
            End If

        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadDOCustomerHistory = False
        End Try
    End Function

    ''' <summary>
    ''' Fetches one customer's order history file from the current remote folder into
    ''' strDACOfficePath. The name is C, then the customer number trimmed and left-padded with zeros
    ''' to six characters, then .OSH. Example: 123 gives C000123.OSH, while 1234567 is already
    ''' longer and gives C1234567.OSH.
    ''' </summary>
    Public Function DownloadDOOrderHistory(ByVal pstrCustomer As String, ByRef pstrMessage As String, ByRef pftp As Chilkat.Ftp2) As Boolean
        DownloadDOOrderHistory = False
        Try
            Dim intFetched As Integer = 0
            Dim strFile As String = ""
            Dim strPathFile As String
            strFile = "C" & pstrCustomer.Trim.PadLeft(6, "0"c) & ".OSH"
            strPathFile = objSettings.strDACOfficePath & IO.Path.DirectorySeparatorChar & strFile
            intFetched = pftp.GetFile(strFile, strPathFile)
            If intFetched Then
                pstrMessage += "Order History downloaded: " & intFetched & vbCrLf
            Else
                Throw New Exception("Couldn't download order history for customer: " & pstrCustomer)
            End If

            DownloadDOOrderHistory = True

        Catch ex As Exception
            mstrError = ex.Message
            pstrMessage += mstrError & vbCrLf
            DownloadDOOrderHistory = False
        End Try
    End Function
    ''' <summary>
    ''' Must succeed before any connect. It passes the stored unlock code to the control and returns
    ''' the control's result, or False if the call throws.
    ''' </summary>
    Private Function UnlockComponent() As Boolean
        'FTP Control-
        Try
            UnlockComponent = mftp.UnlockComponent(mstrFTPLicense)
        Catch ex As Exception
            mstrError = ex.Message
            UnlockComponent = False
        End Try
    End Function

    ''' <summary>
    ''' Copies the host settings from objSettings onto the control and opens the connection,
    ''' appending each chosen setting to strMessage. Host, credentials, port, transfer type, passive
    ''' mode, timeout and SSL choice are set fresh on every call, so settings changed between
    ''' operations take effect on the next connect.
    ''' </summary>
    Private Function ConnectToHost() As Boolean
        'FTP Control-
        Try
            ' blnHostUseInternal chooses between the two configured host names.
            If objSettings.blnHostUseInternal Then
                mftp.Hostname = objSettings.strHostFTPSiteI
            Else
                mftp.Hostname = objSettings.strHostFTPSite
            End If
            mftp.Username = objSettings.strHostUsername
            mftp.Password = objSettings.strHostPassword
            ' The log names the host and user but not the password.
            mstrMessage += "...attempting to connect to: " & mftp.Hostname & " as " & mftp.Username & vbCrLf
            If objSettings.blnHostUsePassive Then
                mstrMessage += "...passive mode is on " & vbCrLf
                mftp.Passive = True
                mftp.PassiveUseHostAddr = True
            Else
                mstrMessage += "...passive mode is off " & vbCrLf
                mftp.Passive = False
                mftp.PassiveUseHostAddr = False
            End If
            mftp.KeepSessionLog = True
            ' Binary keeps file bytes unchanged, while ASCII lets line endings be converted during
            ' transfer.
            If objSettings.blnHostUseBinary Then
                mftp.SetTypeBinary()
            Else
                mftp.SetTypeAscii()
            End If

            ' Val reads leading digits, so blank or non-numeric text gives 0 and the default port.
            ' Example: blank with SSL on gives 990, blank without SSL gives 21, and 2121 is used
            ' as it is. CInt parses the whole text, so digits followed by other characters make
            ' the connect fail through the Catch.
            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    mftp.Port = 990   'used for ftp over ssl
                Else
                    mftp.Port = 21   'used for ftp 
                End If
            Else
                mftp.Port = CInt(objSettings.strHostFTPPort)
            End If
            mstrMessage += "...on port: " & mftp.Port & vbCrLf

            Try
                ' The setting is in milliseconds and the property in seconds, so 30000 gives 30.
                ' Any error here is ignored, and the connect goes ahead with the control's
                ' existing timeout.
                mftp.ConnectTimeout = Val(objSettings.strHostCnnTimeout) / 1000
            Catch ex As Exception
            End Try

            If objSettings.blnHostEnableSSL Then
                ' With AuthTls off and Ssl on, the connection uses implicit SSL, which matches the
                ' 990 default port chosen above.
                mftp.AuthTls = False
                mstrMessage += "...Auth TLS is " & mftp.AuthTls & vbCrLf
                mftp.Ssl = True
                mstrMessage += "...Implicit SSL is " & mftp.Ssl & vbCrLf
            Else
                mstrMessage += "...Auth TLS is off " & vbCrLf
                mstrMessage += "...Implicit SSL is off" & vbCrLf
                mstrMessage += "...using Standard FTP " & vbCrLf
            End If

            ConnectToHost = mftp.Connect()
        Catch ex As Exception
            mstrError = ex.Message
            ConnectToHost = False
        End Try
    End Function

    ''' <summary>
    ''' Assumes a connected session. pstrRemoteFolder is resolved relative to strHostDACFolder. A
    ''' failed change into pstrRemoteFolder returns False without uploading. Otherwise the upload
    ''' result decides the return value.
    ''' </summary>
    Public Function UploadFile(ByVal pstrPathFile As String, ByVal pstrFile As String, ByVal pstrRemoteFolder As String) As Boolean
        'FTP Control-
        UploadFile = False
        Dim strDir As String
        Try
            strDir = mftp.GetCurrentRemoteDir()
            mstrMessage += "...current directory: " & strDir & vbCrLf
            mstrMessage += "...upload file to: " & pstrPathFile & ": " & pstrFile & vbCrLf
            ' A failure here is logged but not returned. The subfolder change below overwrites the
            ' result and alone decides whether to go on.
            If strDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                UploadFile = mftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
                If Not UploadFile Then
                    mstrMessage += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText
                Else
                    mstrMessage += "Changed to remote directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
                End If
            End If

            UploadFile = mftp.ChangeRemoteDir(pstrRemoteFolder)
            If Not UploadFile Then
                mstrMessage += "Couldn't Change to Remote Directory: " & pstrRemoteFolder & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Exit Function
            End If
            ' PutFile takes the local path first and the remote name second.
            UploadFile = mftp.PutFile(pstrPathFile, pstrFile)
            If Not UploadFile Then
                mstrMessage += "failed to put file, review message detail for error. "
                mstrMessageDetail += "failed to upload file: " & mftp.LastErrorText & ". " & vbCrLf
                Exit Function
            Else
                mstrMessage += "put file success. "
                mstrMessageDetail += "put file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If
        Catch ex As Exception
            mstrError = ex.Message
            UploadFile = False
        End Try
    End Function

    ''' <summary>
    ''' Assumes a connected session. It moves to strHostDACFolder, then into a subfolder chosen from
    ''' the file name, and fetches the file to pstrPathFile. Only a failed subfolder change or a
    ''' failed fetch returns False; a failed move to the parent folder is logged and then
    ''' overridden.
    ''' </summary>
    Public Function DownloadFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        'FTP Control-
        DownloadFile = False
        Dim strDir As String
        Try
            strDir = mftp.GetCurrentRemoteDir()
            mstrMessage += "...current directory: " & strDir & vbCrLf
            mstrMessage += "...download file to: " & pstrPathFile & ": " & pstrFile & vbCrLf
            If strDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                DownloadFile = mftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
                If Not DownloadFile Then
                    mstrMessage += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText
                Else
                    mstrMessage += "Changed to remote directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
                End If
            End If

            ' Cases are tested top to bottom on the upper-cased name, and the first match wins.
            ' The import cases join the name and extension settings directly. Example: an item
            ' file setting X with extension .DAT matches X.DAT and goes to OUT.
            Select Case pstrFile.ToUpper
                Case "CUSTOMER.INI"
                    DownloadFile = mftp.ChangeRemoteDir("DEVICES")
                Case "SALESREP.INI"
                    DownloadFile = mftp.ChangeRemoteDir("DEVICES")
                Case objSettings.strImportItemFile.ToUpper & objSettings.strImportItemFileExt.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strImportCustFile.ToUpper & objSettings.strImportCustFileExt.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strImportScanFile.ToUpper & objSettings.strImportScanFileExt.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strImportClassFile.ToUpper & objSettings.strImportClassFileExt.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strPriceFilename.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strAltPriceFilename.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strRCVDataFilename.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("DEVICES")
                ' Matches the INI partner of the receive data file. Example: X.DAT maps to X.INI.
                Case objSettings.strRCVDataFilename.ToUpper.Replace(".DAT", ".INI")
                    DownloadFile = mftp.ChangeRemoteDir("DEVICES")
                Case objSettings.strRCVINIFilename.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("DEVICES")
                Case objSettings.strRCVDefaultINIFilename.ToUpper
                    DownloadFile = mftp.ChangeRemoteDir("DEVICES")
                Case Else
                    ' IndexOf must be above 0, so the extension must follow at least one
                    ' character, and a bare .XML name goes to IN. Any name not listed and without
                    ' these extensions goes to IN.
                    If pstrFile.ToUpper.IndexOf(".XML") > 0 Then
                        DownloadFile = mftp.ChangeRemoteDir("OUT")
                    ElseIf pstrFile.ToUpper.IndexOf(".LBL") > 0 Then
                        DownloadFile = mftp.ChangeRemoteDir("OUT")
                    Else
                        DownloadFile = mftp.ChangeRemoteDir("IN")
                    End If
            End Select
            If Not DownloadFile Then
                mstrMessage += "Invalid Remote Directory: DEVICES" & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Exit Function
            Else
                mstrMessage += "Changed to remote directory: " & mftp.GetCurrentRemoteDir & vbCrLf
            End If
            strDir = mftp.GetCurrentRemoteDir()
            ' GetFile takes the remote name first and the local path second.
            DownloadFile = mftp.GetFile(pstrFile, pstrPathFile)
            If Not DownloadFile Then
                mstrMessage += "failed to get file, review message detail for error. "
                mstrMessageDetail = "failed to download file: " & mftp.LastErrorText & ". " & vbCrLf
                Exit Function
            Else
                mstrMessage += "get file success. "
                mstrMessageDetail = "get file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If
        Catch ex As Exception
            mstrError = ex.Message
            DownloadFile = False
        End Try
    End Function

    ''' <summary>
    ''' The remote folder is always OUT under strHostDACFolder. A failed change into OUT returns
    ''' False without deleting. Otherwise the result of DeleteRemoteFile decides the return value.
    ''' </summary>
    Public Function DeleteFile(ByVal pstrFile As String) As Boolean
        'FTP Control-
        DeleteFile = False
        Dim strDir As String
        Try
            strDir = mftp.GetCurrentRemoteDir()
            mstrMessage += "...current directory: " & strDir & vbCrLf
            ' As in UploadFile, a failed move here is only logged; the OUT change below decides
            ' whether the delete happens.
            If strDir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
                DeleteFile = mftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
                If Not DeleteFile Then
                    mstrMessage += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText
                Else
                    mstrMessage += "Changed to remote directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
                End If
            End If

            DeleteFile = mftp.ChangeRemoteDir("OUT")
            If Not DeleteFile Then
                mstrMessage += "Couldn't Change to Remote Directory: OUT" & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Exit Function
            End If

            DeleteFile = mftp.DeleteRemoteFile(pstrFile)
            If Not DeleteFile Then
                mstrMessage += "failed to delete file, review message detail for error. "
                mstrMessageDetail = "failed to delete file: " & mftp.LastErrorText & ". " & vbCrLf
                Exit Function
            Else
                mstrMessage += "delete file success. "
                mstrMessageDetail = "delete file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If
        Catch ex As Exception
            mstrError = ex.Message
            DeleteFile = False
        End Try
    End Function
    ''' <summary>
    ''' Closes the session and returns the control's result, or False if the call throws. Every
    ''' failure path in this class ignores the result and reports its own error instead.
    ''' </summary>
    Private Function DisconnectFromHost() As Boolean
        'FTP Control-
        Try
            DisconnectFromHost = mftp.Disconnect()
        Catch ex As Exception
            mstrError = ex.Message
            DisconnectFromHost = False
        End Try
    End Function
End Class
