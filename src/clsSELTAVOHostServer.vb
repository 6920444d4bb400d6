' Runs one device's exchange with a host FTP server through a single clsFTPUploadV5 instance and
' the global objSettings. The work covers connection and upload tests, device-code registration
' and activation, downloading settings (INI) files, the daily import of host data files into local
' tables, and the export of orders. Every public operation resets and then fills the shared
' mstrMessage and mstrError fields and returns a Boolean, so callers must read strMessage,
' strError and the log properties right after each call, before the next call overwrites them.
' Each import rebuilds the matching objSettings collection object, optionally downloads through
' mobjFTP, then clears and reloads its table, and raises its Update...UI event from Finally.
' Upload progress reported by mobjFTP is passed on to listeners as OnPercentDone.
Imports PELNOTO.clsFTPUploadV5
Imports System.IO

Public Class clsSELTAVOHostServer
    ''' <summary>
    ''' Text of the last failure. Most public methods blank it on entry, so it only describes the
    ''' most recent call. Read it before making another call.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' User-facing status text. Many methods reset it on entry, so when one method calls another,
    ''' the inner call can overwrite what the outer one wrote. ExportOrders saves and restores it
    ''' for this reason.
    ''' </summary>
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Extra failure detail taken from the FTP object. Only TestFTPUpload sets it, and only
    ''' TestFTPUpload and UploadDeviceFile clear it.
    ''' </summary>
    Private mstrMessageDetail As String = ""
    ''' <summary>
    ''' Running text log built by AddToLog. Only ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""

    ''' <summary>
    ''' These four properties are plain get/set wrappers over the status fields, so a form can show
    ''' the outcome of the last call.
    ''' </summary>
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property
    Public Property strMessageDetail() As String
        Get
            Return mstrMessageDetail
        End Get
        Set(ByVal Value As String)
            mstrMessageDetail = Value
        End Set
    End Property

    ''' <summary>
    ''' Empties only mstrLog and mstrDATLog. strHostLog, strDOLog and strDOSRLog are left as they
    ''' are.
    ''' </summary>
    Public Sub ClearLog()
        Try
            mstrLog = ""
            mstrDATLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Appends the message plus CRLF to mstrLog. The constructor and the zipped price import use
    ''' it. Any failure here goes to mstrError instead of being thrown.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' By the time this body runs, the field initializers have already run, including the one that
    ''' creates mobjFTP. Errors are written to the log with a *** prefix instead of being thrown, so
    ''' this body cannot make construction fail.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSELTAVOHostServer : New.")
            ' Counts every construction of this class in the shared settings object. Nothing in
            ' this class decrements it.
            objSettings.intHostServerInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each import method raises its matching event from Finally. Listeners therefore refresh after
    ''' a failed import as well as a successful one.
    ''' </summary>
    Public Event UpdateCustomerUI()
    Public Event UpdateClassUI()
    Public Event UpdateItemUI()
    Public Event UpdateScanUI()
    Public Event UpdatePriceUI()
    Public Event UpdateAltPriceUI()
    Public Event OnPercentDone(ByVal pint As Integer)

    ''' <summary>
    ''' WithEvents lets the handler below receive the FTP object's progress callbacks for the life
    ''' of this instance.
    ''' </summary>
    Private WithEvents mobjFTP As clsFTPUploadV5 = New clsFTPUploadV5
    ''' <summary>
    ''' Passes the FTP object's progress value unchanged to this class's own listeners.
    ''' </summary>
    Private Sub mobjFTP_OnPercentDone(ByVal pint As Integer) Handles mobjFTP.OnPercentDone
        RaiseEvent OnPercentDone(pint)
    End Sub
    ''' <summary>
    ''' Clears both status fields, then asks the FTP object to connect. On failure, the FTP object's
    ''' own error text is prefixed with "Connection failed : " so the caller sees the reason.
    ''' </summary>
    Public Function TestFTPConnection() As Boolean
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.TestConnect Then
                mstrMessage = "Connection success"
                blnPass = True
            Else
                mstrError = "Connection failed : " & mobjFTP.strError
                blnPass = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        End Try
        Return blnPass
    End Function
    ''' <summary>
    ''' Checks device registration and then the upload path. If CreateLocalDeviceFile returns False
    ''' (the code is already taken on the server, or a file error occurred), the upload is skipped
    ''' and the result stays False, keeping that method's message and error.
    ''' </summary>
    Public Function TestRCVConnection() As Boolean
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            If CreateLocalDeviceFile() Then
                ' Sends the RCV data file to the "COPY" target. mstrError and mstrMessage are
                ' passed in, and the Boolean result alone decides pass or fail.
                If mobjFTP.TestUpload(objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, "COPY", mstrError, mstrMessage, False) Then
                    blnPass = True
                Else
                    blnPass = False
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        End Try
        Return blnPass
    End Function
    ''' <summary>
    ''' Makes sure a local test file exists, then uploads it to "COPY". Every failure is turned into
    ''' an exception so the single Catch sets the final error text.
    ''' </summary>
    Public Function TestFTPUpload() As Boolean
        Dim blnPass As Boolean = False


        Try
            mstrMessage = ""
            mstrMessageDetail = ""
            mstrError = ""
            ' The Catch copies ex.Message back into mstrError, so the text set just before the
            ' throw is what the caller sees.
            If Not CreateLocalTestFile() Then
                mstrError = "Could not create local test file."
                Throw New Exception(mstrError)
            End If

            If mobjFTP.TestUpload(objSettings.strTestPathFile, objSettings.strTestFile, "COPY", mstrError, mstrMessage, False) Then
                mstrMessage = "Test file was sent."
                blnPass = True
            Else
                ' Uses += rather than plain assignment, so any text already in mstrError at this
                ' point stays in front of this sentence.
                mstrError += "Could not send local test file."
                ' Copied before the throw because the Catch only touches mstrError; the detail
                ' survives for the caller to show.
                mstrMessageDetail = mobjFTP.strMessageDetail
                Throw New Exception(mstrError)
            End If

            Return blnPass
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Downloads the RCV data file from the server. CreateLocalDeviceFile treats a successful
    ''' download here as proof that the device code is already in use. It has the same steps and
    ''' messages as DownloadDeviceFile.
    ''' </summary>
    Public Function TestFTPDownload() As Boolean
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.TestDownload(objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, mstrError, mstrMessage, False) Then
                mstrMessage = "Test file was downloaded."
                blnPass = True
            Else
                mstrError += "Could not download test file."
                Throw New Exception(mstrError)
            End If
            Return blnPass
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates the export directory if needed, then writes the text "test" to the test file only
    ''' when the file is absent. An existing file keeps its content and still counts as success.
    ''' mstrMessage gathers one phrase per step, for example "Creating Directory. Creating File. ".
    ''' mstrError is not cleared here.
    ''' </summary>
    Public Function CreateLocalTestFile() As Boolean
        Dim strInfo As String = ""

        Try
            mstrMessage = ""
            If Not Directory.Exists(objSettings.strLocalExportPath) Then
                mstrMessage += "Creating Directory. "
                Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If

            If File.Exists(objSettings.strTestPathFile) Then
                mstrMessage += "File already exists so do nothing. "
            Else
                strInfo = "test"
                File.WriteAllText(objSettings.strTestPathFile, strInfo)
                mstrMessage += "Creating File. "
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A missing test file is not an error; both branches return True and differ only in
    ''' mstrMessage.
    ''' </summary>
    Public Function DeleteLocalTestFile() As Boolean
        Dim strInfo As String = ""

        Try
            mstrMessage = ""
            If File.Exists(objSettings.strTestPathFile) Then
                File.Delete(objSettings.strTestPathFile)
                mstrMessage = "Local test file deleted."
            Else
                mstrMessage = "Local test file doesn't exist."
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Decides whether the configured device code can be claimed. If a local copy of the RCV data
    ''' file already exists in the export folder, the code counts as claimed by this device and
    ''' nothing is asked of the server. Otherwise the server copy is requested. If it downloads, the
    ''' code belongs to another device and the method returns False. Only when the download fails is
    ''' a new record written locally.
    ''' </summary>
    Public Function CreateLocalDeviceFile() As Boolean
        Dim strInfo As String = ""

        Try
            mstrMessage = ""
            If Not Directory.Exists(objSettings.strLocalExportPath) Then
                Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If

            If File.Exists(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVDataFilename) Then
                mstrMessage = "Device Code test successful"
            Else
                ' TestFTPDownload resets mstrMessage and mstrError. On the path that continues,
                ' its download-failure text remains in mstrError even though this method then
                ' returns True.
                If TestFTPDownload() Then
                    mstrMessage = "This Device Code is not available. Select a different code and test again."
                    Return False
                End If
                ' The record content comes entirely from objSettings.CreateDeviceRecord and is
                ' written as the whole file, replacing nothing because the file was just found
                ' absent.
                strInfo = objSettings.CreateDeviceRecord()
                File.WriteAllText(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVDataFilename, strInfo)
                mstrMessage = "Device Code test successful"
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Resets the label and unit permissions, chooses intModeIndex from the customer and salesman
    ''' numbers, then downloads the device file, writes and uploads an activation note, and deletes
    ''' the local copy. The method returns True only when the device file download succeeded.
    ''' </summary>
    Public Function ActivateAccount(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strInfo As String = ""

        Try
            mstrMessage = ""
            ' These flags are switched off and saved before any server call, so they stay off even
            ' if activation fails later.
            objSettings.blnAllowAutoLabels = False
            objSettings.blnLabelPrinting = False
            objSettings.blnAllowUnit1 = False
            objSettings.blnAllowUnit2 = False
            objSettings.blnAllowUnit3 = False
            objSettings.blnAllowUnit4 = False
            ' SaveModeSettings persists those flags immediately, so a failure later in activation
            ' does not restore them.
            objSettings.SaveModeSettings()

            ' Val reads the leading numeric part of the text. For example, "00123" gives 123 and
            ' takes the customer branch, while "", "0" and "ABC" give 0 and fall through to the
            ' salesman check.
            If Val(objSettings.strCustNo) > 0 Then
                ' With a customer number, corporate mode gives intModeIndex 2 and any other mode
                ' gives 1.
                If objSettings.blnCorporateMode Then
                    objSettings.intModeIndex = 2
                Else
                    objSettings.intModeIndex = 1
                End If

                ' The result of WriteActivateMessageToDAT is not checked. After a successful
                ' download, the local copy in the export folder is deleted whether or not the note
                ' was uploaded.
                If DownloadDeviceFile() Then
                    WriteActivateMessageToDAT()
                    File.Delete(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVDataFilename)
                    Return True
                Else
                    Return False
                End If
            Else
                ' With no positive customer number, a blank salesman number gives mode 1 and any
                ' salesman number gives mode 0. So customer 42 non-corporate gives 1, customer 0
                ' with salesman "7" gives 0, and customer 0 with a blank salesman gives 1.
                If objSettings.strSlsmnNo.Trim.Length = 0 Then
                    objSettings.intModeIndex = 1
                    If DownloadDeviceFile() Then
                        WriteActivateMessageToDAT()
                        File.Delete(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVDataFilename)
                        Return True
                    Else
                        Return False
                    End If
                Else
                    objSettings.intModeIndex = 0
                    If DownloadDeviceFile() Then
                        WriteActivateMessageToDAT()
                        File.Delete(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVDataFilename)
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If


        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Downloads the RCV data file for the activation and test flows. A failed download becomes an
    ''' exception, so mstrError ends with "Could not download test file.".
    ''' </summary>
    Public Function DownloadDeviceFile() As Boolean
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.TestDownload(objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, mstrError, mstrMessage, False) Then
                mstrMessage = "Test file was downloaded."
                blnPass = True
            Else
                mstrError += "Could not download test file."
                Throw New Exception(mstrError)
            End If
            Return blnPass
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Builds an activation note and writes it over any existing RCV data file at
    ''' strRCVDataPathFile, then uploads the file to "DEVICES". Upload failure is only logged, so
    ''' the method returns True once the file is written.
    ''' </summary>
    Public Function WriteActivateMessageToDAT() As Boolean
        Dim strInfo As String = "Activated on "
        Dim strInfo2 As String

        Try
            mstrMessage = ""
            strInfo += "on " & Now() & vbCrLf
            strInfo += ".....by " & Application.LocalUserAppDataPath & vbCrLf

            ' This inner Try has an empty Catch. If building the key or type lines fails, the
            ' lines already added are still written to the file.
            Try
                strInfo2 = ""
                ' PadLeft pads the salesman number to six characters with zeros: "42" becomes
                ' "000042", giving for example "000042-MACHINE-USER". Values of six or more
                ' characters are left unchanged.
                strInfo2 = objSettings.strSlsmnNo.PadLeft(6, "0") & "-" & Environment.MachineName & "-" & Environment.UserName
                strInfo += ".....Key: " & strInfo2 & vbCrLf

                strInfo += ".....Typ: " & objSettings.strDistType & vbCrLf
                strInfo += ".....Mod: " & objSettings.strLicenseType & vbCrLf
            Catch ex As Exception

            End Try


            ' WriteAllText replaces the whole file. The other Write...ToDAT methods append
            ' instead.
            File.WriteAllText(objSettings.strRCVDataPathFile, strInfo)

            If Not UploadDeviceFile() Then
                ' Upload failure becomes a warning in the event log under id 333 with the current
                ' error text, and the method still reports success.
                objEvents.WriteToLog(333, "Account is active but upload test failed. " & mstrError, EventLogEntryType.Warning)
            End If
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Appends a free-text note, marked with a *** prefix, to the RCV data file and uploads it to
    ''' "DEVICES". Upload failure is logged under id 333 and does not change the True result.
    ''' </summary>
    Public Function WriteMessageToDAT(ByVal pstrMessage As String) As Boolean
        Dim strInfo As String = "Message "

        Try
            mstrMessage = ""
            strInfo += "on " & Now()
            strInfo += "by " & Application.LocalUserAppDataPath & vbCrLf
            strInfo += "***" & pstrMessage

            File.AppendAllText(objSettings.strRCVDataPathFile, strInfo)

            If Not UploadDeviceFile() Then
                objEvents.WriteToLog(333, "Problem with activation (" & mstrError & ")", EventLogEntryType.Warning)
            End If
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uploads the RCV data file at strRCVDataPathFile to the "DEVICES" target. All three status
    ''' fields are cleared first, so afterwards they describe only this upload.
    ''' </summary>
    Public Function UploadDeviceFile() As Boolean
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrMessageDetail = ""
            mstrError = ""

            ' The Write...ToDAT methods call this and read mstrError afterwards to build their
            ' event-log warning.
            If mobjFTP.TestUpload(objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, "DEVICES", mstrError, mstrMessage, False) Then
                mstrMessage = "device file sent."
                blnPass = True
            Else
                mstrError += "Could not send file."
                Throw New Exception(mstrError)
            End If


            Return blnPass
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Restores default settings, downloads an INI file, and applies it with ReadHostINIFile. It
    ''' returns True only when both the download and the read succeed.
    ''' </summary>
    Public Function InitializeINI(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strInfo As String = ""
        ' Starts with the customer INI location; ImportCustomerINIFile overwrites both values
        ' ByRef with whichever copy it actually downloaded.
        Dim strPath As String = objSettings.strRCVINIPathFile
        Dim strFile As String = objSettings.strRCVINIFilename

        Try
            mstrMessage = ""
            'settings file
            If objSettings.RestoreDefaultSettings() Then
                mstrMessage += "Restored defaults." & vbCrLf
            Else
                mstrMessage += "Restored defaults failed." & vbCrLf
            End If

            ' Reads from the path and file that the import reported, which may be the default INI
            ' rather than the customer one.
            If ImportCustomerINIFile(strPath, strFile, pblnDebug) Then
                If Not objSettings.ReadHostINIFile(strPath, strFile) Then
                    mstrMessage += "Problem reading settings file." & vbCrLf
                    Return False
                End If
                mstrMessage += "Updated from settings file." & vbCrLf
                Return True
            End If
            ' Reached only when neither INI could be downloaded. The reason is already in
            ' mstrError from ImportCustomerINIFile.
            Return False

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Tries the customer INI first and the default INI second. It returns which one arrived
    ''' through the ByRef pstrPath and pstrFile arguments.
    ''' </summary>
    Public Function ImportCustomerINIFile(ByRef pstrPath As String, ByRef pstrFile As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim blnPass As Boolean = False
        Dim strInfo As String = ""

        Try
            'settings file for customer
            If mobjFTP.TestDownload(objSettings.strRCVINIPathFile, objSettings.strRCVINIFilename, mstrError, mstrMessage, False) Then
                mstrMessage = "Downloaded customer specific settings. "
                pstrPath = objSettings.strRCVINIPathFile
                pstrFile = objSettings.strRCVINIFilename
                'settings file for distributor
            ElseIf mobjFTP.TestDownload(objSettings.strRCVDefaultINIPathFile, objSettings.strRCVDefaultINIFilename, mstrError, mstrMessage, False) Then
                mstrMessage = "Downloaded general settings. "
                pstrPath = objSettings.strRCVDefaultINIPathFile
                pstrFile = objSettings.strRCVDefaultINIFilename
            Else
                ' When both downloads fail, the Catch stores this text in mstrError. pstrPath and
                ' pstrFile keep the values the caller passed in.
                Throw New Exception("Could not download settings, check with distributor. ")
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Appends a dated note that settings were loaded from an INI file, then uploads the RCV data
    ''' file. Upload failure is logged as a warning under id 343 and does not change the True
    ''' result.
    ''' </summary>
    Public Function WriteINIMessageToDAT() As Boolean
        Dim strInfo As String = "Settings updated from INI file on "

        Try
            mstrMessage = ""
            strInfo += " " & Now() & vbCrLf
            strInfo += ".....by " & Application.LocalUserAppDataPath & vbCrLf

            File.AppendAllText(objSettings.strRCVDataPathFile, strInfo)

            If Not UploadDeviceFile() Then
                objEvents.WriteToLog(343, "Settings not loaded from INI. " & mstrError, EventLogEntryType.Warning)
            End If
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Connection check built from the device file: download it, append a test note and upload it,
    ''' then delete the file at strRCVDataPathFile. Only the download result decides the return
    ''' value.
    ''' </summary>
    Public Function TestDeviceCnn() As Boolean
        Dim strInfo As String = ""

        Try
            mstrMessage = ""
            If DownloadDeviceFile() Then
                ' The Boolean returned by WriteTestMessageToDAT is ignored; its upload problems
                ' appear only in the event log.
                WriteTestMessageToDAT()
                File.Delete(objSettings.strRCVDataPathFile)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Appends to the copy in the export folder (strLocalExportPath plus strRCVDataFilename), then
    ''' uploads through UploadDeviceFile, which reads strRCVDataPathFile.
    ''' </summary>
    Public Function WriteTestMessageToDAT() As Boolean
        Dim strInfo As String = "Test file sent "

        Try
            mstrMessage = ""
            strInfo += "on " & Now() & vbCrLf
            strInfo += ".....by " & Application.LocalUserAppDataPath & vbCrLf

            File.AppendAllText(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVDataFilename, strInfo)

            If Not UploadDeviceFile() Then
                ' A failed upload is only logged, under id 343, so the method still returns True
                ' once the note is appended.
                objEvents.WriteToLog(343, "Test file could not be sent. " & mstrError, EventLogEntryType.Warning)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as TestDeviceCnn, but the note appended reads "Orders sent".
    ''' </summary>
    Public Function TestDeviceCnnForSend() As Boolean
        Dim strInfo As String = ""

        Try
            mstrMessage = ""
            If DownloadDeviceFile() Then
                WriteSendMessageToDAT()
                File.Delete(objSettings.strRCVDataPathFile)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Appends an "Orders sent" line with a timestamp to the export-folder copy of the RCV data
    ''' file, then uploads it. Upload failure is logged as a warning under id 343.
    ''' </summary>
    Public Function WriteSendMessageToDAT() As Boolean
        Dim strInfo As String = "Orders sent "

        Try
            mstrMessage = ""
            strInfo += "on " & Now() & vbCrLf
            strInfo += ".....by " & Application.LocalUserAppDataPath & vbCrLf

            File.AppendAllText(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVDataFilename, strInfo)

            If Not UploadDeviceFile() Then
                objEvents.WriteToLog(343, "Orders could not be sent. " & mstrError, EventLogEntryType.Warning)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ' ****************************************************************************************************************
    '  FTP Transfer HOST Server daily functions
    ' ****************************************************************************************************************
    Private mstrHostLog As String = ""
    ''' <summary>
    ''' Read-only view of the host log. The import methods append teardown and table errors to it,
    ''' and no method of this class resets it.
    ''' </summary>
    Public ReadOnly Property strHostLog() As String
        Get
            Return mstrHostLog
        End Get
    End Property

    ''' <summary>
    ''' Runs the selected imports in a fixed order: customers, items, classes, scans, then prices.
    ''' Their Boolean results are not checked, so True only means no exception reached this method.
    ''' </summary>
    Public Function ImportAllDATFiles(ByVal pblnCusts As Boolean, pblnItems As Boolean, pblnClasses As Boolean, pblnScans As Boolean, pblnPrice As Boolean) As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        Try
            ' The IsFileCurrent call in ImportCustomerFile sits outside its Try. An exception
            ' there lands in this Catch and skips every later import.
            If pblnCusts Then
                ImportCustomerFile()
            End If
            If pblnItems Then
                ImportItemFile()
            End If
            If pblnClasses Then
                ImportClassFile()
            End If
            If pblnScans Then
                ImportScanFile()
            End If
            If pblnPrice Then
                ImportPriceFile()
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            ' The error is also added to strDATLog, so a caller reading that log sees why the
            ' batch stopped.
            mstrDATLog = mstrDATLog & mstrError & vbCrLf
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Rebuilds objCusts, downloads the customer file, then clears and reloads the customer table
    ''' from strCustomerPathFile. The table is cleared and reloaded even if the download failed, so
    ''' the load uses whatever local file is present.
    ''' </summary>
    Public Function ImportCustomerFile() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnCurrent As Boolean = True
        Dim blnPass As Boolean = False

        ' This call is outside any Try, so an exception from it propagates to the caller.
        blnCurrent = objSettings.objDatabase.IsFileCurrent(objSettings.strCustFile)

        'could be lock conflicts
        Try
            ' The teardown has its own Try. If it fails (for example on a lock conflict), the
            ' error goes to strHostLog and the import still goes ahead.
            objSettings.objCusts.Cleanup()
            objSettings.objCusts = Nothing
            objSettings.objCusts = New clsLANTAZOCustomers
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        Try
            mstrMessage = ""
            mstrError = ""
            ' DownloadDATFiles takes six flags. Customers set the first; items, classes, scans,
            ' prices and alt prices set the second through sixth respectively.
            If mobjFTP.DownloadDATFiles(True, False, False, False, False, False) Then
                mstrMessage = "Downloaded customer file. "
            End If

            ' A failed clear or load only adds a line to strHostLog. It does not change the
            ' result.
            If Not objSettings.objDatabase.ClearCustomers Then
                mstrHostLog += "Could not clear customer table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.LoadCustomersFromFile(objSettings.strCustomerPathFile) Then
                mstrHostLog += "Could not load customer table. " & vbCrLf
            End If


            ' True here only means nothing threw; table failures show up in strHostLog.
            blnPass = True

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            ' Raised in Finally so the customer view refreshes after success and failure alike.
            RaiseEvent UpdateCustomerUI()
        End Try

        Return blnPass

    End Function

    ''' <summary>
    ''' Same as ImportCustomerFile but uses the local file already in place. mstrMessage still says
    ''' "Downloaded". This and the other NoDL imports log their steps in strDATLog.
    ''' </summary>
    Public Function ImportCustomerFileNoDL() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnCurrent As Boolean = True
        Dim blnPass As Boolean = False

        blnCurrent = objSettings.objDatabase.IsFileCurrent(objSettings.strCustFile)

        'could be lock conflicts
        Try
            ' Teardown errors still go to strHostLog, while the table steps below log to
            ' strDATLog.
            objSettings.objCusts.Cleanup()
            objSettings.objCusts = Nothing
            objSettings.objCusts = New clsLANTAZOCustomers
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        Try
            mstrMessage = ""
            mstrError = ""
            mstrMessage = "Downloaded customer file. "
            mstrDATLog += mstrMessage & vbCrLf

            If Not objSettings.objDatabase.ClearCustomers Then
                mstrDATLog += "Could not clear customer table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.LoadCustomersFromFile(objSettings.strCustomerPathFile) Then
                mstrDATLog += "Could not load customer table. " & vbCrLf
            End If


            blnPass = True

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdateCustomerUI()
        End Try

        Return blnPass

    End Function

    ''' <summary>
    ''' Class import: rebuild objClasses, download with the third flag, then clear and reload the
    ''' class table from strClassPathFile.
    ''' </summary>
    Public Function ImportClassFile() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""

        'could be lock conflicts
        Try
            objSettings.objClasses.Cleanup()
            objSettings.objClasses = Nothing
            objSettings.objClasses = New clsLANTAZOClasses
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.DownloadDATFiles(False, False, True, False, False, False) Then
                mstrMessage = "Downloaded Class file. "
            End If


            If Not objSettings.objDatabase.ClearClasses Then
                mstrHostLog += "Could not clear Classes table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.LoadClassesFromFile(objSettings.strClassPathFile) Then
                mstrHostLog += "Could not load Classes table. " & vbCrLf
            End If

            ' Return runs inside Try, but the Finally still raises UpdateClassUI before the value
            ' reaches the caller.
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        Finally
            RaiseEvent UpdateClassUI()
        End Try

    End Function
    ''' <summary>
    ''' Same steps as ImportClassFile without the download. Table errors are logged to strDATLog and
    ''' teardown errors to strHostLog.
    ''' </summary>
    Public Function ImportClassFileNoDL() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""

        'could be lock conflicts
        Try
            objSettings.objClasses.Cleanup()
            objSettings.objClasses = Nothing
            objSettings.objClasses = New clsLANTAZOClasses
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        Try
            mstrMessage = ""
            mstrError = ""
            mstrMessage = "Downloaded Class file. "
            mstrDATLog += mstrMessage & vbCrLf

            If Not objSettings.objDatabase.ClearClasses Then
                mstrDATLog += "Could not clear Classes table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.LoadClassesFromFile(objSettings.strClassPathFile) Then
                mstrDATLog += "Could not load Classes table. " & vbCrLf
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        Finally
            RaiseEvent UpdateClassUI()
        End Try

    End Function

    ''' <summary>
    ''' Item import: release objItems, download with the second flag, clear and reload the item
    ''' table, then drop the items in excluded categories.
    ''' </summary>
    Public Function ImportItemFile() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        'could be lock conflicts
        Try
            objSettings.objItems.Cleanup()
            ' objItems is released and left as Nothing; unlike the other imports, this method
            ' creates no replacement object.
            objSettings.objItems = Nothing
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        Try
            mstrMessage = ""
            mstrError = ""
            Dim strPathFile As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & objSettings.strImportItemFile & objSettings.strImportItemFileExt
            Dim strFilename As String = objSettings.strImportItemFile & objSettings.strImportItemFileExt
            If mobjFTP.DownloadDATFiles(False, True, False, False, False, False) Then
                mstrMessage = "Downloaded Item file. "
            End If

            If Not objSettings.objDatabase.ClearItems Then
                mstrHostLog += "Could not clear items table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.LoadItemsFromFile(objSettings.strItemPathFile) Then
                mstrHostLog += "Could not load items table. " & vbCrLf
            End If

            ' The exclusion step runs after the load, so it acts on the rows just loaded. Its
            ' failure is logged but does not change the result.
            If Not objSettings.objDatabase.RemoveItemsInExcludedCategories Then
                mstrHostLog += "Could not load items table. " & vbCrLf
            End If
            blnPass = True

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdateItemUI()
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Same steps as ImportItemFile without the download. objItems is likewise left as Nothing.
    ''' </summary>
    Public Function ImportItemFileNoDL() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        'could be lock conflicts
        Try
            objSettings.objItems.Cleanup()
            objSettings.objItems = Nothing
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        'At this point the files have already been copied to local folder
        Try
            mstrMessage = ""
            mstrError = ""
            Dim strPathFile As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & objSettings.strImportItemFile & objSettings.strImportItemFileExt
            Dim strFilename As String = objSettings.strImportItemFile & objSettings.strImportItemFileExt
            mstrMessage = "Downloaded Item file. "
            mstrDATLog += mstrMessage & vbCrLf

            If Not objSettings.objDatabase.ClearItems Then
                mstrDATLog += "Could not clear items table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.LoadItemsFromFile(objSettings.strItemPathFile) Then
                mstrDATLog += "Could not load items table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.RemoveItemsInExcludedCategories Then
                mstrDATLog += "Could not load items table. " & vbCrLf
            End If
            blnPass = True

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdateItemUI()
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Scan import: rebuild objScans, download with the fourth flag, then clear and reload the scan
    ''' table from strScanPathFile.
    ''' </summary>
    Public Function ImportScanFile() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        'could be lock conflicts
        Try
            objSettings.objScans.Cleanup()
            objSettings.objScans = Nothing
            objSettings.objScans = New clsLANTAZOUpcs
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.DownloadDATFiles(False, False, False, True, False, False) Then
                mstrMessage = "Downloaded Scan file. "
            End If

            If Not objSettings.objDatabase.ClearScans Then
                mstrHostLog += "Could not clear Scan table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.LoadScansFromFile(objSettings.strScanPathFile) Then
                mstrHostLog += "Could not load Scan table. " & vbCrLf
            End If

            blnPass = True

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdateScanUI()
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Same steps as ImportScanFile without the download. Table errors are logged to strDATLog.
    ''' </summary>
    Public Function ImportScanFileNoDL() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        'could be lock conflicts
        Try
            objSettings.objScans.Cleanup()
            objSettings.objScans = Nothing
            objSettings.objScans = New clsLANTAZOUpcs
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        'At this point the files have already been copied to local folder
        Try
            mstrMessage = ""
            mstrError = ""
            mstrMessage = "Downloaded Scan file. "
            mstrDATLog += mstrMessage & vbCrLf

            If Not objSettings.objDatabase.ClearScans Then
                mstrDATLog += "Could not clear Scan table. " & vbCrLf
            End If

            If Not objSettings.objDatabase.LoadScansFromFile(objSettings.strScanPathFile) Then
                mstrDATLog += "Could not load Scan table. " & vbCrLf
            End If

            blnPass = True

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdateScanUI()
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Price import: rebuild objPrice, fetch the price file either zipped or plain, then clear and
    ''' reload prices. The result reflects only whether a file was obtained; load failures show only
    ''' in strHostLog.
    ''' </summary>
    Public Function ImportPriceFile() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        'could be lock conflicts 
        Try
            objSettings.objPrice.Cleanup()
            objSettings.objPrice = Nothing
            objSettings.objPrice = New clsLANTAZOPrice
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        Try
            Dim blnZipped As Boolean
            Dim strFilename As String
            Dim strPathFile As String
            mstrMessage = ""
            mstrError = ""
            ' blnZipDACFiles chooses the zipped path first. If that path does not succeed, the
            ' plain download below runs as a fallback.
            blnZipped = objSettings.blnZipDACFiles
            strFilename = objSettings.strPriceFilename
            ' String.Replace is case-sensitive, so "A1.PRC" becomes "A1.ZIP" while "a1.prc" is
            ' left unchanged and the unzip then looks for that exact name.
            strFilename = strFilename.Replace(".PRC", ".ZIP")
            strPathFile = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strFilename
            If blnZipped Then
                ' The zipped and plain attempts pass the same fifth flag. The archive is unzipped
                ' into strLocalImportPath, next to the other import files.
                If mobjFTP.DownloadDATFiles(False, False, False, False, True, False) Then
                    If unzipFile(strPathFile, objSettings.strLocalImportPath) Then
                        mstrHostLog += "Downloaded and Unzipped Price file. " & vbCrLf
                        ' Deleting the archive after unzipping is reported to strLog through
                        ' AddToLog, not to strHostLog like the other price steps.
                        If objSettings.objDatabase.DeleteFile(strPathFile) Then
                            AddToLog("Deleted zipped price file")
                        Else
                            AddToLog("*** Could not delete zipped price file")
                        End If
                        blnPass = True
                    Else
                        mstrHostLog += "Downloaded Zipped Price file. " & vbCrLf
                        blnPass = False
                    End If
                Else
                    mstrHostLog += "Could not download zipped Price file." & mstrError & vbCrLf
                    blnPass = False
                End If
            End If

            ' Runs when zipping is off, or when the zipped download or the unzip failed.
            If Not blnPass Then
                If mobjFTP.DownloadDATFiles(False, False, False, False, True, False) Then
                    mstrHostLog += "Downloaded Price file. " & vbCrLf
                    blnPass = True
                Else
                    mstrHostLog += "Could not download Price file. " & vbCrLf
                    blnPass = False
                End If
            End If


            'regardless of download success lets clear the price table
            If objSettings.objDatabase(objSettings.strPriceFilename).intLines > 0 Then
                ' The price table is cleared only when objDatabase reports a positive intLines for
                ' the price file name. Otherwise the existing rows stay, and the load below still
                ' runs.
                If Not objSettings.objPrice.ClearPrices Then
                    mstrHostLog += "Could not clear price table. " & vbCrLf
                End If
            End If


            ' Loads whatever price file is present locally, even when both downloads failed. A
            ' failed load is logged but leaves blnPass unchanged.
            If Not objSettings.objPrice.LoadPricesFromFile Then
                mstrHostLog += "Could not load price table. " & vbCrLf
            End If


        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdatePriceUI()
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Same clear-and-load as ImportPriceFile without any download. Unlike that method, a failed
    ''' load returns False.
    ''' </summary>
    Public Function ImportPriceFileNoDL() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        'could be lock conflicts 
        Try
            objSettings.objPrice.Cleanup()
            objSettings.objPrice = Nothing
            objSettings.objPrice = New clsLANTAZOPrice
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog = mstrHostLog & mstrError & vbCrLf
        End Try

        'At this point the files have already been copied to local folder
        Try
            mstrMessage = ""
            mstrError = ""
            mstrMessage = "Downloaded Price file. "
            mstrDATLog += mstrMessage & vbCrLf


            'regardless of download success lets clear the price table
            If objSettings.objDatabase(objSettings.strPriceFilename).intLines > 0 Then
                If Not objSettings.objPrice.ClearPrices Then
                    mstrDATLog += "Could not clear price table. " & vbCrLf
                End If
            End If


            If Not objSettings.objPrice.LoadPricesFromFile Then
                mstrDATLog += "Could not load price table. " & vbCrLf
                ' This Return inside Try still runs the Finally, so UpdatePriceUI is raised before
                ' False reaches the caller.
                Return False
            End If

            blnPass = True

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdatePriceUI()
        End Try

        Return blnPass

    End Function

    ''' <summary>
    ''' Alternate price import. It returns False at once when no alternate file name is configured,
    ''' otherwise it downloads with the sixth flag and loads the prices with LoadPricesFromAltFile.
    ''' </summary>
    Public Function ImportAltPriceFile() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            ' A blank or space-only name ends the method early, but the Finally still raises
            ' UpdateAltPriceUI.
            If objSettings.strAltPriceFilename.Trim.Length = 0 Then
                Return False
            End If
            Dim blnZipped As Boolean = objSettings.blnZipDACFiles
            Dim strFilename As String = objSettings.strAltPriceFilename
            strFilename = strFilename.Replace(".PRC", ".ZIP")
            Dim strPathFile As String = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strFilename
            ' Unlike the main price import, the archive is not deleted after unzipping, and the
            ' table is not cleared before loading.
            If blnZipped Then
                If mobjFTP.DownloadDATFiles(False, False, False, False, False, True) Then
                    If unzipFile(strPathFile, objSettings.strLocalImportPath) Then
                        mstrMessage = "Downloaded and Unzipped Alt Price file. "
                        mstrHostLog += "Downloaded and Unzipped Alt Price file. " & vbCrLf
                        blnPass = True
                    Else
                        mstrMessage = "Downloaded zipped Alt Price file. "
                        mstrHostLog += "Downloaded Zipped Alt Price file. " & vbCrLf
                        blnPass = False
                    End If
                Else
                    mstrMessage = "Could not download zipped Alt Price file."
                    mstrHostLog += "Could not download zipped Alt Price file." & mstrError & vbCrLf
                    blnPass = False
                End If
            End If

            If Not blnPass Then
                If mobjFTP.DownloadDATFiles(False, False, False, False, False, True) Then
                    mstrMessage = "Downloaded Alt Price file. "
                    mstrHostLog += "Downloaded Alt Price file. " & vbCrLf
                    blnPass = True
                Else
                    mstrMessage = "Could not download Alt Price file. "
                    mstrHostLog += "Could not download Alt Price file. " & vbCrLf
                    blnPass = False
                End If
            End If

            ' This runs even if both downloads failed. Each step assigns mstrMessage, so a load
            ' failure replaces the earlier download message, while blnPass keeps the download
            ' outcome.
            If Not objSettings.objPrice.LoadPricesFromAltFile Then
                mstrMessage = "Could not load price table. "
                mstrHostLog += "Could not load price table. " & vbCrLf
            End If

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdateAltPriceUI()
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Loads the alternate prices from the local file without downloading. A blank alternate name
    ''' or a failed load returns False, and UpdateAltPriceUI is raised either way.
    ''' </summary>
    Public Function ImportAltPriceFileNoDL() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            If objSettings.strAltPriceFilename.Trim.Length = 0 Then
                Return False
            End If

            mstrMessage = "Downloaded Alt Price file. "
            mstrDATLog += mstrMessage & vbCrLf

            If Not objSettings.objPrice.LoadPricesFromAltFile Then
                mstrDATLog += "Could not load price table. " & vbCrLf
                Return False
            End If

            blnPass = True

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
            RaiseEvent UpdateAltPriceUI()
        End Try

        Return blnPass

    End Function

    ''' <summary>
    ''' Collects the steps and failures of the NoDL imports, plus the error that stops
    ''' ImportAllDATFiles. ClearLog empties it.
    ''' </summary>
    Private mstrDATLog As String = ""
    Public ReadOnly Property strDATLog() As String
        Get
            Return mstrDATLog
        End Get
    End Property
    ''' <summary>
    ''' Returns False only when the named file exists in strLocalImportPath and its last write date
    ''' is today. For example, a file written yesterday at 23:59 counts as out of date. A missing
    ''' file, or any exception, returns True.
    ''' </summary>
    Private Function IsDATFileOutOfDate(ByVal pstrFile As String) As Boolean
        Dim strFile As String = pstrFile
        Dim strPathFile As String = objSettings.strLocalImportPath
        Dim dteLast As Date = dteNull
        Dim blnOutOfDate As Boolean = True

        Try
            strPathFile = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strFile
            Dim fiDATFile As FileInfo = New FileInfo(strPathFile)
            If fiDATFile.Exists Then
                dteLast = fiDATFile.LastWriteTime.Date
                ' Both sides are date-only values, so the time of the last write does not matter.
                If dteLast = Today.Date Then
                    blnOutOfDate = False
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
        End Try

        Return blnOutOfDate

    End Function

    ' ****************************************************************************************************************
    '  FTP Transfer HOST Server daily functions
    ' ****************************************************************************************************************
    Private mstrDOLog As String = ""
    ''' <summary>
    ''' Each DO import replaces this text with the FTP object's strDOLog, so it only holds the log
    ''' of the most recent download.
    ''' </summary>
    Public ReadOnly Property strDOLog() As String
        Get
            Return mstrDOLog
        End Get
    End Property

    ''' <summary>
    ''' Downloads the DOOG report, copies the FTP log, and records the file with UpdateFileInfo. No
    ''' table is reloaded here.
    ''' </summary>
    Public Function ImportDOOGFile() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.DownloadDOOGReport() Then
                blnPass = True
            End If
            ' The log is copied whether the download succeeded or not.
            mstrDOLog = mobjFTP.strDOLog

            ' UpdateFileInfo runs even when the download failed.
            objSettings.objDatabase.UpdateFileInfo(objSettings.strDOOGFilename)

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Downloads the hot-list report, rebuilds objHotList, clears and reloads the hot-list table,
    ''' and records the file. The result is the download result; table failures appear only in
    ''' strHostLog.
    ''' </summary>
    Public Function ImportDOHotListFiles() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            ' The download result is kept, and the table steps below run regardless of it.
            blnPass = mobjFTP.DownloadDOHotListReport()
            mstrDOLog = mobjFTP.strDOLog
            Try
                objSettings.objHotList.Cleanup()
                objSettings.objHotList = Nothing
                objSettings.objHotList = New clsLANTAZOHotList
            Catch ex As Exception
                mstrError = ex.Message
                mstrHostLog = mstrHostLog & mstrError & vbCrLf
            End Try

            ' If the teardown above failed, these calls use whatever object objHotList still
            ' refers to.
            If Not objSettings.objHotList.ClearHotListTable Then
                mstrHostLog += "Could not clear hot list table. " & vbCrLf
            End If
            If Not objSettings.objHotList.LoadHotListFromFile Then
                mstrHostLog += "Could not load hot list table. " & vbCrLf
            End If

            ' tell db which file is being saved and what time
            objSettings.objDatabase.UpdateFileInfo(objSettings.strDOHotListFilename)

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Downloads the customer history report, rebuilds objCustHistory, clears the table depending
    ''' on the mode, loads the main and alternate history, then removes discontinued items. The
    ''' result is the download result only.
    ''' </summary>
    Public Function ImportDOCustHistoryFiles() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            blnPass = mobjFTP.DownloadDOCustHistoryReport()
            mstrDOLog = mobjFTP.strDOLog
            'ignore the return and continue trying to download Classic, Blue or Green
            '   classic cust history file
            Try
                objSettings.objCustHistory.Cleanup()
                objSettings.objCustHistory = Nothing
                objSettings.objCustHistory = New clsLANTAZOCustHistory
            Catch ex As Exception
                mstrError = ex.Message
                mstrHostLog = mstrHostLog & mstrError & vbCrLf
            End Try
            ' In modes 0 and 1, the table is cleared only when objDatabase reports a positive
            ' intLines for the DOSR file. In any other mode (such as 2, the corporate mode set by
            ' ActivateAccount), it is always cleared.
            If objSettings.intModeIndex = 0 Then
                If objSettings.objDatabase(objSettings.strDOSRFilename).intLines > 0 Then
                    If Not objSettings.objCustHistory.ClearCustHistory Then
                        mstrHostLog += "Could not clear CustHistory table. " & vbCrLf
                    End If
                End If
            ElseIf objSettings.intModeIndex = 1 Then
                If objSettings.objDatabase(objSettings.strDOSRFilename).intLines > 0 Then
                    If Not objSettings.objCustHistory.ClearCustHistory Then
                        mstrHostLog += "Could not clear CustHistory table. " & vbCrLf
                    End If
                End If
            Else
                If Not objSettings.objCustHistory.ClearCustHistory Then
                    mstrHostLog += "Could not clear CustHistory table. " & vbCrLf
                End If
            End If
            ' Both loads run before DeleteDiscontinuedItems, so discontinued items are removed
            ' from rows that came from either file.
            If Not objSettings.objCustHistory.LoadCustHistoryFromFile2 Then
                mstrHostLog += "Could not load CustHistory table. " & vbCrLf
            End If
            If Not objSettings.objCustHistory.LoadAltCustHistoryFromFile Then
                mstrHostLog += "Could not load Alt CustHistory table. " & vbCrLf
            End If
            If Not objSettings.objCustHistory.DeleteDiscontinuedItems Then
                mstrHostLog += "Could not remove discontinued items from history table. " & vbCrLf
            End If

            ' tell db which file is being saved and what time
            objSettings.objDatabase.UpdateFileInfo(objSettings.strDOSRFilename)

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
        End Try

        Return blnPass

    End Function
    ''' <summary>
    ''' Downloads the voids report, rebuilds objVoids, clears and reloads the voids table, and
    ''' records the file. The result is the download result only.
    ''' </summary>
    Public Function ImportDOVoidFiles() As Boolean
        Dim intLine As Integer = 0
        Dim strData As String = ""
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            blnPass = mobjFTP.DownloadDOVoidsReport()
            mstrDOLog = mobjFTP.strDOLog
            Try
                objSettings.objVoids.Cleanup()
                objSettings.objVoids = Nothing
                objSettings.objVoids = New clsLANTAZOVoids
            Catch ex As Exception
                mstrError = ex.Message
                mstrHostLog = mstrHostLog & mstrError & vbCrLf
            End Try
            ' Clear and load run even when the download failed, so the table is rebuilt from
            ' whatever voids file is present locally.
            If Not objSettings.objVoids.ClearVoidsTable Then
                mstrHostLog += "Could not clear Voids table. " & vbCrLf
            End If
            If Not objSettings.objVoids.LoadVoidsFromFile Then
                mstrHostLog += "Could not load Voids table. " & vbCrLf
            End If

            ' tell db which file is being saved and what time
            objSettings.objDatabase.UpdateFileInfo(objSettings.strDOVoidsFilename)

        Catch ex As Exception
            mstrError = ex.Message
            blnPass = False
        Finally
        End Try

        Return blnPass

    End Function

    Private mstrDOSRLog As String = ""
    Public ReadOnly Property strDOSRLog() As String
        Get
            Return mstrDOSRLog
        End Get
    End Property
    ''' <summary>
    ''' Export sequence: create a fresh empty RCV file, upload it, then move the S*.ORD files into
    ''' the save folder. Each failed step throws with the current mstrError appended, and the single
    ''' Catch turns that into the returned error.
    ''' </summary>
    Public Function ExportOrders() As Boolean
        Dim intCnt As Integer = 0
        Dim strData As String = ""

        Try
            Dim strTempMessage As String = ""
            mstrMessage = ""
            If Not CreateLocalRCVFile() Then
                Throw New Exception("Could not create local RCV file. " & mstrError)
            End If
            If Not SendLocalRCVFile() Then
                Throw New Exception("Could not send file. " & mstrError)
            End If
            ' MoveLocalRCVFile resets mstrMessage on entry. The upload's message is saved here and
            ' restored after the move so the caller sees it.
            If mstrMessage.Length > 0 Then
                strTempMessage = mstrMessage
            End If
            If Not MoveLocalRCVFile() Then
                Throw New Exception("Sent but could not save to history. " & mstrError)
            End If
            mstrMessage = strTempMessage
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Makes sure the export folder exists, deletes any old RCV file, and writes a new zero-length
    ''' one. mstrMessage records each step, for example "File exists so delete it. Create an empty
    ''' file. ".
    ''' </summary>
    Public Function CreateLocalRCVFile() As Boolean
        Dim strInfo As String = ""

        Try
            mstrMessage = ""
            If Not Directory.Exists(objSettings.strLocalExportPath) Then
                mstrMessage += "Creating Directory. "
                Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If

            If File.Exists(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename) Then
                mstrMessage += "File exists so delete it. "
                File.Delete(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename)
            End If

            strInfo = ""
            File.WriteAllText(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename, strInfo)
            mstrMessage += "Create an empty file. "
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Uploads the RCV file from the export folder to the "IN" target. A failed upload is retried
    ''' once, and only a second failure throws.
    ''' </summary>
    Public Function SendLocalRCVFile() As Boolean
        Dim strPathFile As String
        Dim strFile As String
        Dim strInfo As String = ""
        Dim blnPass As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            strPathFile = objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename
            strFile = objSettings.strRCVFilename
            If mobjFTP.TestUpload(strPathFile, strFile, "IN", mstrError, mstrMessage, False) Then
                mstrMessage = "Uploaded file. "
            Else
                ' The retry passes the same arguments, so the error text from the first attempt
                ' may still be in mstrError when the second fails.
                If Not mobjFTP.TestUpload(strPathFile, strFile, "IN", mstrError, mstrMessage, False) Then
                    Throw New Exception("Could not send file : " & mstrError)
                End If
            End If

            ' Once the file is sent, a failed local delete is not an error. The method returns
            ' True with a message naming the file path and the reason.
            Try
                System.IO.File.Delete(strPathFile)
            Catch ex As Exception
                mstrMessage = "Order has been sent but couldn't be deleted. file:(" & strPathFile & ") " & ex.Message
                Return True
            End Try

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Creates strLocalSavePath if needed, then moves each S*.ORD file from the export folder into
    ''' it.
    ''' </summary>
    Public Function MoveLocalRCVFile() As Boolean
        Dim strInfo As String = ""

        Dim currentDirectory As String
        Dim currentFile As String

        Dim dirExport As DirectoryInfo

        Dim files() As FileInfo
        Dim fiOrder As FileInfo

        Try
            mstrMessage = ""
            If Not Directory.Exists(objSettings.strLocalSavePath) Then
                mstrMessage += "Creating Directory. "
                Directory.CreateDirectory(objSettings.strLocalSavePath)
            End If

            currentFile = ""

            Try

                dirExport = New DirectoryInfo(objSettings.strLocalExportPath)
                ' GetFiles with a pattern searches only the top level of the export folder, so
                ' order files in subfolders are not moved.
                files = dirExport.GetFiles("S*.ORD")

                ' do we need to go through sub directories ???????
                For Each fiOrder In dirExport.GetFiles("S*.ORD")
                    currentFile = objSettings.strLocalSavePath & IO.Path.DirectorySeparatorChar & fiOrder.Name
                    ' FileInfo.MoveTo throws if the destination already exists, so an older copy
                    ' with the same name is deleted first. The file being moved then replaces it.
                    If System.IO.File.Exists(currentFile) Then System.IO.File.Delete(currentFile)
                    fiOrder.MoveTo(currentFile)
                Next
            Catch ex As Exception
                ' An error partway through still returns True. Files already moved stay in the
                ' save folder, and the rest remain in the export folder.
                mstrMessage = "Order has been sent but couldn't be saved. " & ex.Message
                Return True
            End Try
            Return True
        Catch ex As Exception
            ' Reached only if the save folder could not be checked or created.
            mstrError = ex.Message
            Return False
        End Try

    End Function

End Class
