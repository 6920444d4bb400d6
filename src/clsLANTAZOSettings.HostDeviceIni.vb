' Applies single settings lines of the form Name^Value to this class's configuration: one function
' handles host and FTP settings, the other handles collection-device settings. Each recognised
' name is first written to the registry through SetRegistryValueWithEncryption under its own value
' name, and only then copied into the matching in-memory field. A failed registry write leaves
' that field as it was. Both functions return True for lines without a caret and for unrecognised
' names, which are only noted in mstrMessage, and return False with mstrError set when a write
' fails or any exception is raised.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Opticon.csp2.net


Partial Public Class clsLANTAZOSettings

#Region "Module Specific Variables"

#End Region


#Region "Local Properties - Used In Program"

#End Region

#Region "Process Settings INI file - New - Inactive - but left incase it is re-instated"

    ''' <summary>
    ''' Takes one host-settings line and returns True if the caller may carry on; False means
    ''' mstrError holds the reason.
    ''' </summary>
    Private Function ProcessHostINI(ByVal pstrCmdLine As String) As Boolean

        Dim intPos As Integer
        Dim strCmdName As String
        Dim strCmdValue As String

        Try

            ' A line with no caret (for example a blank line or a section header) carries no
            ' setting and is skipped as a success.
            intPos = pstrCmdLine.IndexOf("^")

            If intPos < 0 Then
                Return True
            End If

            ' Split breaks the line at every caret and only the first two pieces are used, so
            ' "FTP^a^b" stores "a" and drops "b", while "FTP^" stores an empty string.
            strCmdName = pstrCmdLine.Split("^"c)(0)
            strCmdValue = pstrCmdLine.Split("^"c)(1)

            Select Case strCmdName

                Case "NewVersion"
                    ' Each case follows the same order: a registry write that throws on failure,
                    ' then the field update, so a failure skips the update and goes straight to
                    ' the Catch. Several registry value names differ from the line names, for
                    ' example EventLog is stored as WriteToLog.
                    If Me.SetRegistryValueWithEncryption("NewVersion", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    ' The registry keeps the raw text; only the in-memory field holds the
                    ' ConvertBoolean result.
                    mblnNewVersion = ConvertBoolean(strCmdValue)

                Case "EventLog"
                    If Me.SetRegistryValueWithEncryption("WriteToLog", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnWriteToLog = ConvertBoolean(strCmdValue)

                Case "AutoCnn"
                    If Me.SetRegistryValueWithEncryption("TestCnnOnStart", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnTestCnnOnStart = ConvertBoolean(strCmdValue)

                Case "FTP"
                    If Me.SetRegistryValueWithEncryption("HostFTPSite", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostFTPSite = strCmdValue

                Case "UseInternal"
                    If Me.SetRegistryValueWithEncryption("UseInternal", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnHostUseInternal = ConvertBoolean(strCmdValue)

                Case "FTPI"
                    If Me.SetRegistryValueWithEncryption("HostFTPSiteI", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostFTPSiteI = strCmdValue

                Case "FTPPort"
                    If Me.SetRegistryValueWithEncryption("HostFTPPort", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostFTPPort = strCmdValue

                Case "HostCnnTimeout"
                    If Me.SetRegistryValueWithEncryption("HostCnnTimeout", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostCnnTimeout = strCmdValue

                Case "DACFolder"
                    If Me.SetRegistryValueWithEncryption("HostDACFolder", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostDACFolder = strCmdValue

                Case "Username"
                    If Me.SetRegistryValueWithEncryption("HostUsername", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostUsername = strCmdValue

                Case "Password"
                    If Me.SetRegistryValueWithEncryption("HostPassword", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostPassword = strCmdValue

                ' Passive is accepted without writing the registry, setting a field or adding a
                ' "Command not valid" message.
                Case "Passive"

                Case "Binary"
                    If Me.SetRegistryValueWithEncryption("HostUseBinary", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnHostUseBinary = ConvertBoolean(strCmdValue)

                Case "KeepAlive"
                    If Me.SetRegistryValueWithEncryption("HostKeepAlive", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnHostKeepAlive = ConvertBoolean(strCmdValue)

                Case "EnableSSL"
                    If Me.SetRegistryValueWithEncryption("HostEnableSSL", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnHostEnableSSL = ConvertBoolean(strCmdValue)

                ' DownloadMethod and UploadMethod lines are likewise accepted and discarded
                ' without a message.
                Case "DownloadMethod"
                    'Not used

                Case "UploadMethod"
                    'Not used

                Case "LocalExportPath"
                    If Me.SetRegistryValueWithEncryption("LocalExportPath", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLocalExportPath = strCmdValue

                Case "AppName"
                    If Me.SetRegistryValueWithEncryption("AppName", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrAppName = strCmdValue
                    ' AppName is also copied into the global gstrAppName so code outside this
                    ' instance sees the new value at once.
                    gstrAppName = mstrAppName

                Case "LocalImportPath"
                    If Me.SetRegistryValueWithEncryption("LocalImportPath", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLocalImportPath = strCmdValue

                Case "LocalSavePath"
                    If Me.SetRegistryValueWithEncryption("LocalSavePath", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLocalSavePath = strCmdValue

                Case "CustFile"
                    If Me.SetRegistryValueWithEncryption("ImportCustFile", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportCustFile = strCmdValue

                Case "CustFileExt"
                    If Me.SetRegistryValueWithEncryption("ImportCustFileExt", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportCustFileExt = strCmdValue

                Case "ItemFile"
                    If Me.SetRegistryValueWithEncryption("ImportItemFile", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportItemFile = strCmdValue

                Case "ItemFileExt"
                    If Me.SetRegistryValueWithEncryption("ImportItemFileExt", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportItemFileExt = strCmdValue

                Case "UPCFile"
                    If Me.SetRegistryValueWithEncryption("ImportUPCFile", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    ' The UPC lines are stored under ImportUPC* registry names but fill the
                    ' mstrImportScanFile fields.
                    mstrImportScanFile = strCmdValue

                Case "UPCFileExt"
                    If Me.SetRegistryValueWithEncryption("ImportUPCFileExt", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportScanFileExt = strCmdValue

                Case "DistributorName"
                    If Me.SetRegistryValueWithEncryption("DistributorName", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDistributorName = strCmdValue
                    ' As with AppName, the distributor name is mirrored into a global as well as
                    ' the instance field.
                    gstrDistributorName = mstrDistributorName

                Case "ZipDACFiles"
                    If Me.SetRegistryValueWithEncryption("ZipDACFiles", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnZipDACFiles = ConvertBoolean(strCmdValue)

                Case "ZipDOFiles"
                    If Me.SetRegistryValueWithEncryption("ZipDOFiles", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnZipDOFiles = ConvertBoolean(strCmdValue)

                Case Else
                    ' An unknown name is recorded in mstrMessage with the whole line and does not
                    ' stop processing, because the function still returns True below.
                    mstrMessage &= "Command not valid : " & pstrCmdLine & vbNewLine

            End Select

            ' Reached for recognised, ignored and unknown names alike; only exceptions produce
            ' False.
            Return True

        Catch ex As Exception
            ' When a registry write failed, the thrown exception was built from mstrError, so this
            ' assignment keeps the same text.
            mstrError = ex.Message
            Return False
        End Try

    End Function

#End Region

#Region "Process DEVICE INI file - New - Inactive - but left incase it is re-instated"

    ''' <summary>
    ''' Same Name^Value handling as ProcessHostINI, for device settings. pstrCmdLine has no declared
    ''' type, so the calls made on it are resolved at run time. A value that lacks IndexOf or Split
    ''' raises an exception inside the Try, which returns False.
    ''' </summary>
    Private Function ProcessDeviceINI(ByVal pstrCmdLine) As Boolean

        Dim intPos As Integer
        Dim strCmdName As String
        Dim strCmdValue As String

        Try

            ' As in the host handler, a line without a caret is skipped and reported as success.
            intPos = pstrCmdLine.IndexOf("^")

            If intPos < 0 Then
                Return True
            End If

            ' The same split rule applies: only the first two caret-separated pieces are used.
            strCmdName = pstrCmdLine.Split("^")(0)
            strCmdValue = pstrCmdLine.Split("^")(1)

            Select Case strCmdName

                Case "Port"
                    If Me.SetRegistryValueWithEncryption("ColDevPort", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    ' Device settings go into the objSettings object rather than into fields of
                    ' this instance.
                    objSettings.strColDevPort = strCmdValue

                Case "ScanType"
                    If Me.SetRegistryValueWithEncryption("ScanType", strCmdValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    ' The text is converted implicitly to the type of intScanType. If that
                    ' conversion throws, the Catch returns False even though the registry write
                    ' above has already completed.
                    objSettings.intScanType = strCmdValue

                Case Else
                    ' Unknown device names are appended to the same mstrMessage as unknown host
                    ' names.
                    mstrMessage += "Command not valid : " & pstrCmdLine & vbNewLine

            End Select

            Return True

        Catch ex As Exception
            ' As in the host handler, any exception's message becomes mstrError and the line is
            ' reported as failed.
            mstrError = ex.Message
            Return False

        End Try

    End Function

#End Region


End Class
