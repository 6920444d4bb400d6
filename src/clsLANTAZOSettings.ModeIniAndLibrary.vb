' Moves settings between caret-delimited text lines, encrypted registry values and the class's
' in-memory fields. Incoming "Field^Value" lines are dispatched by field name in ProcessModeINI,
' which writes the registry first and updates the matching field only after that write succeeds.
' ProcessReasonsINI builds one comma-separated reasons list and rewrites it whole on every call.
' CreateLocalINIFile goes the other way, turning host, device and mode fields into three bracketed
' sections in the same caret format. LoadLibrarySettings fills the fields behind the strLib
' properties from the registry, and failures surface through mstrError and False returns rather
' than thrown exceptions.
Partial Public Class clsLANTAZOSettings

#Region " Methods "

    ''' <summary>
    ''' Handles one "Field^Value" line. For a recognised field it persists the value through
    ''' SetRegistryValueWithEncryption and then mirrors it into the matching field, converting flag
    ''' fields with ConvertBoolean. It returns True for skipped or unknown lines and False only when
    ''' a registry write or a later step throws, with the reason left in mstrError.
    ''' </summary>
    Private Function ProcessModeINI(ByVal pstrCmdLine As String) As Boolean
        Dim intPos As Integer
        Dim strField As String
        Dim strValue As String

        Try
            ' The caret is the only separator this parser understands. Any line without one, such
            ' as a "[Mode Settings]" header or the " " spacer line CreateLocalINIFile writes, is
            ' treated as a no-op success.
            intPos = pstrCmdLine.IndexOf("^")
            ' A caret-less line returns True without touching mstrMessage, so it is neither
            ' applied nor reported as invalid.
            If intPos < 0 Then
                Return True
            End If

            ' Only the first two pieces of the split are used. "Credits^True" gives field
            ' "Credits" and value "True". "A^b^c" gives value "b" and drops "c". "Mode^" gives an
            ' empty value, which is still stored.
            strField = pstrCmdLine.Split("^")(0)
            strValue = pstrCmdLine.Split("^")(1)

            ' Field names are matched case-sensitively and exactly, so "mode^X" falls through to
            ' Case Else.
            Select Case strField
                Case "Mode"
                    ' In every branch the registry write comes before the field assignment. A
                    ' failed write throws its own mstrError text into the Catch and leaves the
                    ' in-memory field at its old value.
                    If SetRegistryValueWithEncryption(mstrRegNmMode, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrMode = strValue
                Case "ModeIndex"
                    If SetRegistryValueWithEncryption(mstrRegNmModeIndex, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    ' The raw string is assigned to mintModeIndex. Any conversion happens at this
                    ' assignment, after the registry already holds the text.
                    mintModeIndex = strValue
                Case "CustNo"
                    If SetRegistryValueWithEncryption(mstrRegNmCustNo, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCustNo = strValue
                Case "SlsmnNo"
                    If SetRegistryValueWithEncryption(mstrRegNmSlsmnNo, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrSlsmnNo = strValue
                Case "CorpCustNos"
                    If SetRegistryValueWithEncryption(mstrRegNmCorpCustNos, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCorpCustNos = strValue
                Case "AltSRNos"
                    If SetRegistryValueWithEncryption(mstrRegNmAltSRNos, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrAltSRNos = strValue
                Case "Credits"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowCR, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    ' Flag fields store the original text in the registry and only the
                    ' ConvertBoolean result in memory. The registry keeps exactly what the line
                    ' carried, for example "True" or "1".
                    mblnAllowCR = ConvertBoolean(strValue)
                Case "DefaultCreditsToUM1"
                    If SetRegistryValueWithEncryption(mstrRegNmDefaultCreditsToUM1, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDefaultCreditsToUM1 = ConvertBoolean(strValue)
                Case "Labels"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowLabels, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowLabels = ConvertBoolean(strValue)
                Case "AutoLabels"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowAutoLabels, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowAutoLabels = ConvertBoolean(strValue)
                Case "RetailInv"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowRetailInv, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowRetailInv = ConvertBoolean(strValue)
                Case "Prebooks"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowPrebooks, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPrebooks = ConvertBoolean(strValue)
                Case "Price"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowPriceChg, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPriceChg = ConvertBoolean(strValue)
                Case "Routes"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowRoutes, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowRoutes = ConvertBoolean(strValue)
                Case "POs"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowPOs, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPOs = ConvertBoolean(strValue)
                Case "MultipleWarehouse"
                    If SetRegistryValueWithEncryption(mstrRegNmMultipleWarehouse, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnMultipleWarehouse = ConvertBoolean(strValue)
                Case "Warehouses"
                    If SetRegistryValueWithEncryption(mstrRegNmWarehouses, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrWarehouses = strValue
                Case "DefaultWarehouse"
                    If SetRegistryValueWithEncryption(mstrRegNmDefaultWarehouse, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDefaultWarehouse = strValue
                Case "ClearScanner"
                    If SetRegistryValueWithEncryption(mstrRegNmClearScanner, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnClearScanner = ConvertBoolean(strValue)
                Case "AutoUpdateFiles"
                    If SetRegistryValueWithEncryption(mstrRegNmAutoUpdateFiles, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAutoUpdateFiles = ConvertBoolean(strValue)
                Case "Unit1"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowUnit1, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit1 = ConvertBoolean(strValue)
                Case "Unit2"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowUnit2, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit2 = ConvertBoolean(strValue)
                Case "Unit3"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowUnit3, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit3 = ConvertBoolean(strValue)
                Case "Unit4"
                    If SetRegistryValueWithEncryption(mstrRegNmAllowUnit4, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit4 = ConvertBoolean(strValue)
                Case "DeviceCode"
                    If SetRegistryValueWithEncryption(mstrRegNmDeviceCode, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDeviceCode = strValue
                ' DeviceIndex is an empty branch. The line is accepted and returns True, but
                ' nothing is persisted or assigned, and it is not reported as invalid.
                Case "DeviceIndex"
                ' SeqNo is stored under mstrRegNmRCVCode and in mstrRCVCode. CreateINIModeRecord
                ' writes mstrRCVCode back out under the same SeqNo key, so the pair round-trips.
                Case "SeqNo"
                    If SetRegistryValueWithEncryption(mstrRegNmRCVCode, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrRCVCode = strValue
                Case "DisplayTicker"
                    If SetRegistryValueWithEncryption(mstrRegNmDspTicker, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDisplayTicker = ConvertBoolean(strValue)
                Case "LabelPrinting"
                    If SetRegistryValueWithEncryption(mstrRegNmLabelPrinting, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnLabelPrinting = ConvertBoolean(strValue)
                Case "LabelExpires"
                    If SetRegistryValueWithEncryption(mstrRegNmLabelExpires, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLabelExpires = strValue
                Case "AllowMultOpen"
                    If SetRegistryValueWithEncryption(mstrRegNmMultipleOpen, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnMultipleOpen = ConvertBoolean(strValue)
                Case "ScreenRotate"
                    If SetRegistryValueWithEncryption(mstrRegNmScreenRotate, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnScreenRotate = ConvertBoolean(strValue)
                Case "DACConnect"
                    If SetRegistryValueWithEncryption(mstrRegNmDACConnect, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDACConnect = ConvertBoolean(strValue)
                Case "ShowPricing"
                    If SetRegistryValueWithEncryption(mstrRegNmShowPricing, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnShowPricing = ConvertBoolean(strValue)
                Case "DCSite"
                    If SetRegistryValueWithEncryption(mstrRegNmDCSite, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDCSite = strValue
                Case "DCUser"
                    If SetRegistryValueWithEncryption(mstrRegNmDCUser, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDCUser = strValue
                Case "DCPass"
                    If SetRegistryValueWithEncryption(mstrRegNmDCPass, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDCPass = strValue
                Case "DACOffice"
                    If SetRegistryValueWithEncryption(mstrRegNmDACOffice, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDACOffice = ConvertBoolean(strValue)
                Case "Classes"
                    If SetRegistryValueWithEncryption(mstrRegNmClasses, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDACClasses = ConvertBoolean(strValue)
                Case "EnablePrinting"
                    If SetRegistryValueWithEncryption(mstrRegNmEnablePrinting, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnEnablePrinting = ConvertBoolean(strValue)
                Case "CompanyWeb"
                    If SetRegistryValueWithEncryption(mstrRegNmCompanyWeb, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnCompanyWeb = ConvertBoolean(strValue)
                Case "CompanySite"
                    If SetRegistryValueWithEncryption(mstrRegNmCompanySite, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCompanySite = strValue
                Case "CompanyEmailOn"
                    If SetRegistryValueWithEncryption(mstrRegNmCompanyEmailOn, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnCompanyEmail = ConvertBoolean(strValue)
                Case "CompanyEmail"
                    If SetRegistryValueWithEncryption(mstrRegNmCompanyEmail, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCompanyEmail = strValue
                Case "CatsToExclude"
                    If SetRegistryValueWithEncryption(mstrRegNmCatsToExclude, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCatsToExclude = strValue
                Case "Infobate"
                    If SetRegistryValueWithEncryption(mstrRegNmInfobate, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnInfobate = ConvertBoolean(strValue)
                Case "InfobateSite"
                    If SetRegistryValueWithEncryption(mstrRegNmInfobateSite, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrInfobateSite = strValue
                Case "VoidsReport"
                    If SetRegistryValueWithEncryption(mstrRegNmVoidsReport, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mblnVoidsReport = ConvertBoolean(strValue)
                Case "LicenseType"
                    If SetRegistryValueWithEncryption(mstrRegNmLicenseType, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLicenseType = strValue
                Case "DistType"
                    If SetRegistryValueWithEncryption(mstrRegNmDistType, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDistType = strValue
                Case "LicenseUser"
                    If SetRegistryValueWithEncryption(mstrRegNmLicenseUser, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLicenseUser = strValue
                Case "LicenseKey"
                    If SetRegistryValueWithEncryption(mstrRegNmLicenseKey, strValue, mstrError) = False Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLicenseKey = strValue
                ' Unknown fields are not an error. The whole original line is appended to
                ' mstrMessage and the method still returns True, so callers must inspect
                ' mstrMessage to notice rejected lines.
                Case Else
                    mstrMessage = mstrMessage & "Command not valid : " & pstrCmdLine & vbNewLine
            End Select
            ' Reached for every recognised or unknown field whose registry write succeeded.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            ' Assigning to the function name sets the return value, so the function exits normally
            ' with False instead of rethrowing.
            ProcessModeINI = False
        End Try
    End Function

    ''' <summary>
    ''' Adds one reason to the accumulated list and persists the entire list each time. Calls with
    ''' "Damaged" and then "Late" leave mstrReasons as "Damaged,Late" and write that full string to
    ''' mstrRegNmReasons.
    ''' </summary>
    Private Function ProcessReasonsINI(ByVal pstrCmdLine) As Boolean

        Try
            ' A blank or whitespace-only list is replaced rather than appended to, so the first
            ' reason gets no leading comma.
            If mstrReasons.Trim.Length = 0 Then
                mstrReasons = pstrCmdLine
            Else
                ' Duplicates are not checked, so passing the same reason twice stores it twice.
                mstrReasons = mstrReasons & "," & pstrCmdLine
            End If
            ' mstrReasons has already been extended before this write. If the write fails, memory
            ' holds one more entry than the registry, and the method returns False.
            If SetRegistryValueWithEncryption(mstrRegNmReasons, mstrReasons, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            ProcessReasonsINI = False
        End Try
    End Function

#End Region

#Region "Create Local INI File"
    ''' <summary>
    ''' Rebuilds the local file from current field values. It ensures the folder exists, removes any
    ''' old file, then writes the host, device and mode sections in that order as one string. It
    ''' returns True once the write finishes, and False with mstrError set if any file-system call
    ''' throws.
    ''' </summary>
    Public Function CreateLocalINIFile() As Boolean
        Dim strContents As String = ""

        Try
            ' mstrMessage is cleared here, so it only describes this run: "Creating Directory. "
            ' when the folder was missing, then "File Created. ".
            mstrMessage = ""
            ' CreateDirectory is only attempted when the folder is missing, which is what lets the
            ' "Creating Directory. " note mark a first-time setup.
            If System.IO.Directory.Exists(objSettings.strDACPath) = False Then
                mstrMessage = mstrMessage & "Creating Directory. "
                System.IO.Directory.CreateDirectory(objSettings.strDACPath)
            End If

            ' The existing file is deleted before writing, so a failure between here and
            ' WriteAllText leaves no file at all rather than the previous one.
            If System.IO.File.Exists(strRCVINIPathFile) = True Then
                System.IO.File.Delete(strRCVINIPathFile)
            End If

            ' Each section builder returns "" on an exception and sets mstrError without throwing.
            ' A failing section is silently left out while this method still reports success.
            strContents = CreateINIHostRecord()
            strContents = strContents & CreateINIDeviceRecord()
            strContents = strContents & CreateINIModeRecord()

            ' WriteAllText creates the file and writes the whole concatenated text in one call.
            System.IO.File.WriteAllText(strRCVINIPathFile, strContents)

            mstrMessage = mstrMessage & "File Created. "
            CreateLocalINIFile = True
        Catch ex As Exception
            mstrError = ex.Message
            CreateLocalINIFile = False
        End Try
    End Function
    ''' <summary>
    ''' Serialises host and connection settings into a "[Host Settings]" section, one "Key^Value"
    ''' line per field, ending with a " " spacer line.
    ''' </summary>
    Private Function CreateINIHostRecord() As String
        Dim strResults As String = ""
        Dim strContents As String

        Try
            strContents = "[Host Settings]" & vbNewLine
            ' Boolean fields are concatenated with &, which renders them as "True" or "False", so
            ' the file carries those words rather than numbers.
            strContents = strContents & "NewVersion" & "^" & mblnNewVersion & vbNewLine
            strContents = strContents & "EventLog" & "^" & mblnWriteToLog & vbNewLine
            strContents = strContents & "AutoCnn" & "^" & mblnTestCnnOnStart & vbNewLine
            ' None of the host keys in this section is a case in ProcessModeINI. Fed back through
            ' it, each line would be reported as "Command not valid".
            strContents = strContents & "FTP" & "^" & mstrHostFTPSite & vbNewLine
            strContents = strContents & "UseInternal" & "^" & mblnHostUseInternal & vbNewLine
            strContents = strContents & "FTPI" & "^" & mstrHostFTPSiteI & vbNewLine
            strContents = strContents & "FTPPort" & "^" & mstrHostFTPPort & vbNewLine
            strContents = strContents & "HostCnnTimeout" & "^" & mstrHostCnnTimeout & vbNewLine
            strContents = strContents & "DACFolder" & "^" & mstrHostDACFolder & vbNewLine
            strContents = strContents & "Username" & "^" & mstrHostUsername & vbNewLine
            strContents = strContents & "Password" & "^" & mstrHostPassword & vbNewLine
            strContents = strContents & "Passive" & "^" & mblnHostUsePassive & vbNewLine
            strContents = strContents & "Binary" & "^" & mblnHostUseBinary & vbNewLine
            strContents = strContents & "KeepAlive" & "^" & mblnHostKeepAlive & vbNewLine
            strContents = strContents & "EnableSSL" & "^" & mblnHostEnableSSL & vbNewLine
            strContents = strContents & "AppName" & "^" & mstrAppName & vbNewLine
            strContents = strContents & "LocalExportPath" & "^" & mstrLocalExportPath & vbNewLine
            strContents = strContents & "LocalImportPath" & "^" & mstrLocalImportPath & vbNewLine
            strContents = strContents & "LocalSavePath" & "^" & mstrLocalSavePath & vbNewLine
            strContents = strContents & "CustFile" & "^" & mstrImportCustFile & vbNewLine
            strContents = strContents & "CustFileExt" & "^" & mstrImportCustFileExt & vbNewLine
            strContents = strContents & "ItemFile" & "^" & mstrImportItemFile & vbNewLine
            strContents = strContents & "ItemFileExt" & "^" & mstrImportItemFileExt & vbNewLine
            strContents = strContents & "UPCFile" & "^" & mstrImportScanFile & vbNewLine
            strContents = strContents & "UPCFileExt" & "^" & mstrImportScanFileExt & vbNewLine
            strContents = strContents & "ZipDACFiles" & "^" & mblnZipDACFiles & vbNewLine
            strContents = strContents & "ZipDOFiles" & "^" & mblnZipDOFiles & vbNewLine
            ' A single-space spacer line closes the section. It contains no caret, so
            ' ProcessModeINI treats it as a skip.
            strContents = strContents & " " & vbNewLine
            Return strContents
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Writes the collection-device section from objSettings, with the port and scan type as
    ''' "Port^..." and "ScanType^..." lines.
    ''' </summary>
    Private Function CreateINIDeviceRecord() As String
        Dim strResults As String = ""
        Dim strContents As String

        Try
            strContents = "[Collection Device Settings]" & vbNewLine
            ' These values come from objSettings rather than this instance's own fields, unlike
            ' the host and mode sections.
            strContents = strContents & "Port" & "^" & objSettings.strColDevPort & vbNewLine
            strContents = strContents & "ScanType" & "^" & objSettings.intScanType & vbNewLine
            strContents = strContents & " " & vbNewLine
            Return strContents
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Writes the "[Mode Settings]" section. Its keys use the same names ProcessModeINI dispatches
    ''' on, so each line it emits is recognised there. It covers only a subset of the fields
    ''' ProcessModeINI accepts; CorpCustNos, the warehouse and company settings, for example, are
    ''' not written.
    ''' </summary>
    Private Function CreateINIModeRecord() As String
        Dim strResults As String = ""
        Dim strContents As String

        Try
            strContents = "[Mode Settings]" & vbNewLine
            strContents = strContents & "Mode" & "^" & mstrMode & vbNewLine
            ' ModeIndex is written from mintModeIndex, the same field ProcessModeINI assigns for
            ' the "ModeIndex" key.
            strContents = strContents & "ModeIndex" & "^" & mintModeIndex & vbNewLine
            strContents = strContents & "CustNo" & "^" & mstrCustNo & vbNewLine
            strContents = strContents & "SlsmnNo" & "^" & mstrSlsmnNo & vbNewLine
            strContents = strContents & "Credits" & "^" & mblnAllowCR & vbNewLine
            strContents = strContents & "DefaultCreditsToUM1" & "^" & mblnDefaultCreditsToUM1 & vbNewLine
            strContents = strContents & "Labels" & "^" & mblnAllowLabels & vbNewLine
            strContents = strContents & "AutoLabels" & "^" & mblnAllowAutoLabels & vbNewLine
            strContents = strContents & "Prebooks" & "^" & mblnAllowPrebooks & vbNewLine
            strContents = strContents & "Price" & "^" & mblnAllowPriceChg & vbNewLine
            strContents = strContents & "Routes" & "^" & mblnAllowRoutes & vbNewLine
            strContents = strContents & "POs" & "^" & mblnAllowPOs & vbNewLine
            strContents = strContents & "RetailInv" & "^" & mblnAllowRetailInv & vbNewLine
            strContents = strContents & "DeviceCode" & "^" & mstrDeviceCode & vbNewLine
            ' DeviceIndex is written from mintDeviceIndex, but ProcessModeINI's DeviceIndex case
            ' does nothing. Reading the line back leaves mintDeviceIndex unchanged.
            strContents = strContents & "DeviceIndex" & "^" & mintDeviceIndex & vbNewLine
            ' The SeqNo key carries mstrRCVCode, matching the SeqNo branch in ProcessModeINI.
            strContents = strContents & "SeqNo" & "^" & mstrRCVCode & vbNewLine
            strContents = strContents & "DisplayTicker" & "^" & mblnDisplayTicker & vbNewLine
            strContents = strContents & "LabelPrinting" & "^" & mblnLabelPrinting & vbNewLine
            strContents = strContents & "LabelExpires" & "^" & mstrLabelExpires & vbNewLine
            ' The trailing spacer line keeps the three sections visually separated in the
            ' concatenated file.
            strContents = strContents & " " & vbNewLine
            Return strContents
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' The six strLib properties only get and set their backing fields. Setting one does not write
    ''' the registry, so a value set here lasts only until the next LoadLibrarySettings call or the
    ''' end of the instance.
    ''' </summary>
    Public Property strLibDoc1() As String
        Get
            strLibDoc1 = mstrLibDoc1
        End Get
        Set(ByVal Value As String)
            mstrLibDoc1 = Value
        End Set
    End Property
    Public Property strLibFile1() As String
        Get
            strLibFile1 = mstrLibFile1
        End Get
        Set(ByVal Value As String)
            mstrLibFile1 = Value
        End Set
    End Property
    Public Property strLibDoc2() As String
        Get
            strLibDoc2 = mstrLibDoc2
        End Get
        Set(ByVal Value As String)
            mstrLibDoc2 = Value
        End Set
    End Property
    Public Property strLibFile2() As String
        Get
            strLibFile2 = mstrLibFile2
        End Get
        Set(ByVal Value As String)
            mstrLibFile2 = Value
        End Set
    End Property
    Public Property strLibDoc3() As String
        Get
            strLibDoc3 = mstrLibDoc3
        End Get
        Set(ByVal Value As String)
            mstrLibDoc3 = Value
        End Set
    End Property
    Public Property strLibFile3() As String
        Get
            strLibFile3 = mstrLibFile3
        End Get
        Set(ByVal Value As String)
            mstrLibFile3 = Value
        End Set
    End Property

#End Region

#Region "Library Settings"

    ''' <summary>
    ''' Reads the three document and three file library values from the registry, in a fixed order.
    ''' A field is replaced only when the read returns a non-empty string. The first failed read
    ''' stops the sequence, and fields already read keep their new values.
    ''' </summary>
    Public Function LoadLibrarySettings() As Boolean
        Try
            Dim strValue As String = ""

            mstrMessage = ""

            ' The current field value is passed alongside strValue. Only strValue is inspected
            ' afterwards to decide whether the field changes.
            If LoadRegistryValue(mstrRegNmLibDoc1, strValue, mstrLibDoc1, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            ' An empty result keeps the existing field value, so an absent or blank registry entry
            ' never clears a library setting.
            If strValue <> "" Then
                mstrLibDoc1 = strValue
            End If

            If LoadRegistryValue(mstrRegNmLibFile1, strValue, mstrLibFile1, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then
                mstrLibFile1 = strValue
            End If

            If LoadRegistryValue(mstrRegNmLibDoc2, strValue, mstrLibDoc2, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then
                mstrLibDoc2 = strValue
            End If

            If LoadRegistryValue(mstrRegNmLibFile2, strValue, mstrLibFile2, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then
                mstrLibFile2 = strValue
            End If

            If LoadRegistryValue(mstrRegNmLibDoc3, strValue, mstrLibDoc3, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then
                mstrLibDoc3 = strValue
            End If

            If LoadRegistryValue(mstrRegNmLibFile3, strValue, mstrLibFile3, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then
                mstrLibFile3 = strValue
            End If

            ' mstrMessage is set only when all six reads succeed. After a failure it stays empty,
            ' because it was cleared at the start of the method.
            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            ' Like the other loaders, it returns False with the exception text in mstrError rather
            ' than propagating the exception.
            LoadLibrarySettings = False
        End Try
    End Function

#End Region

End Class
