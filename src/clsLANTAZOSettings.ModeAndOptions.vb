Option Strict Off
Option Explicit On

Imports System.data.sqlclient
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic

Partial Public Class clsLANTAZOSettings
    ''' <summary>
    ''' Writes every host, path and file setting through SetRegistryValueWithEncryption and
    ''' stops at the first write that fails. Values written before the failure stay in the
    ''' registry, so a False result can leave a mix of new and old settings stored.
    ''' </summary>
    Public Function SaveHostSettings() As Boolean
        'Purpose:   This function will write the current settings to the
        '           instance variable from the registry under Host.
        'Accepts:   N/A
        'Returns:   True or False if settings are saved.
        Dim strStatus As String, blnStatus As Boolean

        Try
            strStatus = ""
            ' mstrMessage is cleared first so that on failure it stays empty and only
            ' mstrError holds the reason. "Settings saved." is set only after the last write
            ' succeeds.
            mstrMessage = ""
            'These need to be written and read from the registry.
            blnStatus = SetRegistryValueWithEncryption("NewVersion", mblnNewVersion, mstrError)
            ' Each failed write throws, so the Catch below copies the error text into
            ' mstrError and the method returns False. None of the later values are written.
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("WriteToLog", mblnWriteToLog, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("TestCnnOnStart", mblnTestCnnOnStart, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)

            blnStatus = SetRegistryValueWithEncryption("HostFTPSite", mstrHostFTPSite, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("UseInternal", mblnHostUseInternal, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostFTPSiteI", mstrHostFTPSiteI, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostFTPPort", mstrHostFTPPort, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostCnnTimeout", mstrHostCnnTimeout, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostDACFolder", mstrHostDACFolder, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostUsername", mstrHostUsername, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostPassword", mstrHostPassword, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostUsePassive", mblnHostUsePassive, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostUseBinary", mblnHostUseBinary, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostKeepAlive", mblnHostKeepAlive, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("HostEnableSSL", mblnHostEnableSSL, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)

            blnStatus = SetRegistryValueWithEncryption("AppName", mstrAppName, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            'Import and Export Folder on CALRODOR FTP.
            blnStatus = SetRegistryValueWithEncryption("LocalImportPath", mstrLocalImportPath, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("LocalExportPath", mstrLocalExportPath, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("LocalSavePath", mstrLocalSavePath, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("ImportItemFile", mstrImportItemFile, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("ImportItemFileExt", mstrImportItemFileExt, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("ImportCustFile", mstrImportCustFile, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("ImportCustFileExt", mstrImportCustFileExt, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            ' The registry value name is ImportUPCFile while the field is mstrImportScanFile.
            ' Whatever reads this setting back must use the same value name, not the field
            ' name.
            blnStatus = SetRegistryValueWithEncryption("ImportUPCFile", mstrImportScanFile, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("ImportUPCFileExt", mstrImportScanFileExt, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)

            blnStatus = SetRegistryValueWithEncryption("DistributorName", mstrDistributorName, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)

            blnStatus = SetRegistryValueWithEncryption("ZipDACFiles", mblnZipDACFiles, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)
            blnStatus = SetRegistryValueWithEncryption("ZipDOFiles", mblnZipDOFiles, mstrError)
            If Not blnStatus Then Throw New Exception(mstrError)

            mstrMessage = "Settings saved."
            Return True
        Catch excep As Exception
            ' The Catch keeps the message in mstrError rather than raising it, so callers must
            ' check the return value to learn of a failure.
            mstrError = excep.Message
            Return False
        End Try

    End Function

    Public Property intModeIndex() As Integer
        Get
            'Note:  This settings file is used by C:\Windows\App\version-Ini folder
            'and by the DEW folder for each version.  The version one does NOT have
            'a registry and pulls the mode from this settings file.  Other versions
            'pull the mode from the registry and insert it into this setting.
            'Therefore, this property will read from the setting file OR the registry
            'depending on the circumstance.
            intModeIndex = mintModeIndex
        End Get
        Set(ByVal Value As Integer)
            'See above note.
            mintModeIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' True only when mintModeIndex is 0. The getter also refreshes mblnSalesmanMode on each
    ''' read, so that field is current only after this property has been read.
    ''' </summary>
    Public ReadOnly Property blnSalesmanMode() As Boolean
        Get
            If mintModeIndex = enumMode.inteSalesman Then
                mblnSalesmanMode = True
            Else : mblnSalesmanMode = False
            End If
            blnSalesmanMode = mblnSalesmanMode
        End Get
    End Property
    ''' <summary>
    ''' True only when mintModeIndex is 2. Like blnSalesmanMode, it rewrites its backing field
    ''' on each read.
    ''' </summary>
    Public ReadOnly Property blnCorporateMode() As Boolean
        Get
            If mintModeIndex = enumMode.inteCorporate Then
                mblnCorporateMode = True
            Else : mblnCorporateMode = False
            End If
            blnCorporateMode = mblnCorporateMode
        End Get
    End Property
    Public ReadOnly Property strMode() As String
        Get
            ' Index 1 and any value outside 0 to 2 both give "Customer Mode", so an unset or
            ' out-of-range index reads as customer mode here.
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    mstrMode = "Salesman Mode"
                Case enumMode.inteCustomer
                    mstrMode = "Customer Mode"
                Case enumMode.inteCorporate
                    mstrMode = "Corporate Mode"
                Case Else
                    mstrMode = "Customer Mode"
            End Select
            strMode = mstrMode
        End Get
    End Property
    Public Property strCustNo() As String
        Get
            strCustNo = mstrCustNo
        End Get
        Set(ByVal Value As String)
            mstrCustNo = Value
        End Set
    End Property
    Public Property strSlsmnNo() As String
        Get
            strSlsmnNo = mstrSlsmnNo
        End Get
        Set(ByVal Value As String)
            mstrSlsmnNo = Value
        End Set
    End Property
    Public Property strAltSRNos() As String
        Get
            strAltSRNos = mstrAltSRNos
        End Get
        Set(ByVal Value As String)
            mstrAltSRNos = Value
        End Set
    End Property
    Public Property strCorpCustNos() As String
        Get
            strCorpCustNos = mstrCorpCustNos
        End Get
        Set(ByVal Value As String)
            mstrCorpCustNos = Value
        End Set
    End Property
    Public Property intDeviceIndex() As Integer
        Get
            intDeviceIndex = mintDeviceIndex
        End Get
        Set(ByVal Value As Integer)
            ' Any index below 0 or past the end of mstrAlphabet falls back to 0, not to the
            ' nearest valid index. For example, with a 26-character alphabet, 30 becomes 0.
            If Value < 0 Then
                Value = 0
            ElseIf Value >= mstrAlphabet.Length Then
                Value = 0
            End If
            mintDeviceIndex = Value
            ' The device code is always the single character of mstrAlphabet at this index,
            ' e.g. index 2 gives the third character. Setting strDeviceCode directly
            ' afterwards replaces it without changing intDeviceIndex.
            mstrDeviceCode = mstrAlphabet.Substring(mintDeviceIndex, 1)
        End Set
    End Property
    Public Property strDeviceCode() As String
        Get
            strDeviceCode = mstrDeviceCode
        End Get
        Set(ByVal Value As String)
            mstrDeviceCode = Value
        End Set
    End Property
    Public Property strRCVCode() As String
        Get
            strRCVCode = mstrRCVCode
        End Get
        Set(ByVal Value As String)
            ' Val reads the leading number, so "999", "1250" and "999X" all become "100".
            ' "998" and non-numeric text (Val gives 0) are kept as given. Option Strict Off
            ' lets the integer 100 be stored as the string "100".
            If Val(Value) >= 999 Then Value = 100
            mstrRCVCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Items are added in mode index order 0 to 2, so the combo's SelectedIndex matches the
    ''' intModeIndex value for that item.
    ''' </summary>
    Public Function LoadModeCBO(ByRef pcbo As ComboBox) As Boolean
        'Purpose:   This function populates the mode combo.
        'Accepts:   pcbo.
        'Returns:   True/False if cbo is loaded.
        'Date: 03/28/2011.
        Dim intCtr As Integer
        Dim intSavedMode As Integer = intModeIndex
        Try
            mstrMessage = ""

            pcbo.Items.Clear()
            For intCtr = 0 To enumMode.inteCount - 1
                ' strMode reads intModeIndex, so the loop sets it for each item. After the
                ' loop intModeIndex is set back to the mode held before the call.
                intModeIndex = intCtr
                pcbo.Items.Add(strMode)
            Next
            intModeIndex = intSavedMode
            mstrMessage = "CBO loaded."
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a plain-text device record. It holds a header, a mode line, the device code, the
    ''' setup date and time, and the local user application data path, and ends with a blank
    ''' line. Returns "" and sets mstrError if any step throws.
    ''' </summary>
    Public Function CreateDeviceRecord() As String
        Dim strReturn As String, strCode As String

        'Write device and setup information.
        'Purpose:   This function builds the device record.
        'Accepts:   N/A
        'Returns:   The device record, or "" on error.
        Try
            strCode = ""

            strReturn = "Device Code Data File " & vbCrLf
            'Add the mode info.
            If intModeIndex = enumMode.inteSalesman Then
                ' PadLeft(6) right-aligns the number, then a zero-filled copy is appended. For
                ' example "42" gives "    42" & "000042" = "    42000042". A number longer
                ' than 6 characters is not cut. If mstrSlsmnNo is Nothing, the call throws and
                ' the record is "".
                strCode = mstrSlsmnNo.PadLeft(6)
                strCode = strCode & strCode.Replace(" ", "0")
                strReturn = strReturn & "Salesman Mode: " & strCode & vbCrLf
            Else
                strCode = mstrCustNo.PadLeft(6)
                strCode = strCode & strCode.Replace(" ", "0")
                strReturn = strReturn & "Customer Mode: " & strCode & vbCrLf
            End If

            strReturn = strReturn & "Device Code: " & strDeviceCode & vbCrLf
            ' Today.Date is turned into text with the current culture's date format, so the
            ' record's date layout depends on the device's regional settings.
            strReturn = strReturn & "Setup Date:  " & Today.Date & vbCrLf
            ' Hour, minute, second and millisecond are not zero-padded, e.g. 9:05:03.007 is
            ' written as "9:5:3.7". Now is read four times, so near a second boundary the
            ' parts can come from different instants.
            strReturn = strReturn & "Setup Time:  " & Now.Hour & ":" & Now.Minute & ":" & _
                        Now.Second & "." & Now.Millisecond & vbCrLf
            strReturn = strReturn & "Path:        " & Application.LocalUserAppDataPath & vbCrLf

            strReturn = strReturn & vbCrLf

            CreateDeviceRecord = strReturn

        Catch excep As Exception
            mstrError = excep.Message
            Return ""
        End Try
    End Function
    Public Property blnAllowCR() As Boolean
        Get
            blnAllowCR = mblnAllowCR
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowCR = Value
        End Set
    End Property
    Public Property blnDefaultCreditsToUM1() As Boolean
        'Purpose:  Set/Get credit allowance
        'Accepts:  N/A
        'Returns:  Boolean
        Get
            Return mblnDefaultCreditsToUM1
        End Get
        Set(ByVal Value As Boolean)
            mblnDefaultCreditsToUM1 = Value
        End Set
    End Property
    Public Property strReasons() As String
        Get
            Return mstrReasons
        End Get
        Set(ByVal Value As String)
            mstrReasons = Value
        End Set
    End Property
    ''' <summary>
    ''' Default property, so settings(i) returns reason i. The comma list is split again on
    ''' every call and items are not trimmed, so "A, B" gives " B" at index 1. An index out of
    ''' range, or strReasons being Nothing, returns "" instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property strReason(ByVal pintIndex As Integer) As String
        'Purpose:   This property will return the reason.
        'Accepts:   pintIndex (line reason).
        'Returns:   Reason.
        Get
            Try
                Return ((Me.strReasons).Split(CChar(",")))(pintIndex)
            Catch excep As Exception
                Return ""
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Fills the combo with one item per comma-separated reason and selects the first. Empty
    ''' segments, such as from "A,,B", become empty items. If strReasons is Nothing, Trim
    ''' throws, so the method returns False with the combo already cleared.
    ''' </summary>
    Public Function LoadReasonsCBO(ByRef pcbo As ComboBox) As Boolean
        'Purpose:   This function loads settings from the Reasons Text File.
        'Accepts:   pcbo.
        'Returns:   True/False if reasons are loaded.
        Dim intIndex As Integer

        Try
            pcbo.Items.Clear()
            If Me.strReasons.Trim.Length > 0 Then
                For intIndex = 0 To ((Me.strReasons).Split(CChar(","))).Length - 1
                    pcbo.Items.Add(Me.strReason(intIndex))
                Next
                pcbo.SelectedIndex = 0
            End If
            ' Blank or whitespace-only reasons leave the combo with a single placeholder item
            ' selected. Either way, a True result always comes with a selected item.
            If Me.strReasons.Trim = "" Then
                pcbo.Items.Add("M-Add Reasons in INI File")
                pcbo.SelectedIndex = 0
            End If

            LoadReasonsCBO = True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function
    Public Property blnAllowLabels() As Boolean
        Get
            Return mblnAllowLabels
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowLabels = Value
        End Set
    End Property
    Public Property blnAllowAutoLabels() As Boolean
        'Purpose:  Set/Get credit allowance
        'Accepts:  N/A
        'Returns:  Boolean
        Get
            Return mblnAllowAutoLabels
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowAutoLabels = Value
        End Set
    End Property

    Public Property blnLabelPrinting() As Boolean
        Get
            Return mblnLabelPrinting
        End Get
        Set(ByVal Value As Boolean)
            mblnLabelPrinting = Value
        End Set
    End Property
    Public Property strLabelExpires() As String
        Get
            Return mstrLabelExpires
        End Get
        Set(ByVal Value As String)
            mstrLabelExpires = Value
        End Set
    End Property
    Public Property strLabelServer() As String
        Get
            Return mstrLabelServer
        End Get
        Set(ByVal Value As String)
            mstrLabelServer = Value
        End Set
    End Property
    ''' <summary>
    ''' Printing is turned on only when strLabelExpires exactly matches one of the three
    ''' accepted key strings. Any other value gives False, including Nothing or a key with extra
    ''' spaces. Nothing compares as an empty string in Visual Basic, so it does not throw here.
    ''' </summary>
    Public Function checkLabelPrintingValidity() As Boolean
        '26.2.42 - secoindary products printing brought out of testing.
        'Purpose:   This procedure checks the status of what was entered in the license key,
        '           which ultimately determines if label printing or secondary product printing is
        '           going to be turned on or off.  
        'Accepts:   N/A
        'Returns:   True (enable label or product printing) or false (disable label or product printing).
        Try
            '10/09/2020 - changed to new year based key for secondaries.
            If Me.strLabelExpires = "1131231" Then Return True
            If Me.strLabelExpires = "1131221" Then Return True
            If Me.strLabelExpires = "1141231" Then Return True
            Return False
        Catch excep As Exception
            Return False
        End Try
    End Function

    Public Function LoadSheetSettings() As Boolean
        'Purpose:   This function will load settings, except host
        '           and case of the Version key from the registry into instance vars.
        'Accepts:   N/A
        'Returns:   True or False if settings are loaded.
        Dim strStatus As String

        Try
            strStatus = ""
            mstrMessage = ""
            ' LoadRegistryValue receives mstrSheets alongside strStatus. The result in
            ' strStatus replaces mstrSheets only when it is not empty, so an empty result
            ' keeps the current value.
            If Not LoadRegistryValue(mstrRegNmSheets, strStatus, mstrSheets, mstrError) Then Throw New Exception(mstrError)
            If strStatus <> "" Then mstrSheets = strStatus

            mstrMessage = "Settings loaded."
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try

    End Function
    Public Function LoadVersionSettings() As Boolean
        'Purpose:   This function will load settings, except host
        '           and case of the Version key from the registry into instance vars.
        'Accepts:   N/A
        'Returns:   True or False if settings are loaded.
        Dim strStatus As String

        Try
            strStatus = ""
            mstrMessage = ""
            ' Same rule as the sheets load: an empty strStatus leaves mstrVersions unchanged.
            If Not LoadRegistryValue(mstrRegNmVersions, strStatus, mstrVersions, mstrError) Then Throw New Exception(mstrError)
            If strStatus <> "" Then mstrVersions = strStatus

            mstrMessage = "Settings loaded."
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try

    End Function
    Public Function SaveSheetSettings() As Boolean
        'Purpose:   This function will write the current settings to the
        '           instance variable from the registry without the host 
        '           and case settings.
        'Accepts:   N/A
        'Returns:   True or False if settings are saved.
        Try
            mstrMessage = ""
            ' Writes only the sheets value under the name held in mstrRegNmSheets. Host and
            ' other settings are not touched.
            If Not SetRegistryValueWithEncryption(mstrRegNmSheets, mstrSheets, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Sheet settings saved."
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try

    End Function
    Public Function SaveVersionSettings() As Boolean
        'Purpose:   This function will write the current settings to the
        '           instance variable from the registry without the host 
        '           and case settings.
        'Accepts:   N/A
        'Returns:   True or False if settings are saved.
        Try
            mstrMessage = ""
            ' Writes only the versions value under the name held in mstrRegNmVersions.
            If Not SetRegistryValueWithEncryption(mstrRegNmVersions, mstrVersions, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Version settings saved."
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try

    End Function
    Public Property blnAllowRetailInv() As Boolean
        Get
            Return mblnAllowRetailInv
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowRetailInv = Value
        End Set
    End Property
    Public Property blnAllowPrebooks() As Boolean
        Get
            Return mblnAllowPrebooks
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowPrebooks = Value
        End Set
    End Property
    Public Property blnAllowRoutes() As Boolean
        Get
            Return mblnAllowRoutes
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowRoutes = Value
        End Set
    End Property
    Public Property blnAllowPOs() As Boolean
        Get
            Return mblnAllowPOs
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowPOs = Value
        End Set
    End Property
    Public Property blnAllowPriceChg() As Boolean
        Get
            Return mblnAllowPriceChg
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowPriceChg = Value
        End Set
    End Property
    Public Property blnQtyEntry() As Boolean
        Get
            Return mblnQtyEntry
        End Get
        Set(ByVal Value As Boolean)
            mblnQtyEntry = Value
        End Set
    End Property
    Public Property blnAudioFeedback() As Boolean
        Get
            Return mblnAudioFeedback
        End Get
        Set(ByVal Value As Boolean)
            mblnAudioFeedback = Value
        End Set
    End Property
    Public Property blnDisplayTicker() As Boolean
        Get
            Return mblnDisplayTicker
        End Get
        Set(ByVal Value As Boolean)
            mblnDisplayTicker = Value
        End Set
    End Property
    Public Property blnEnablePrinting() As Boolean
        Get
            Return mblnEnablePrinting
        End Get
        Set(ByVal Value As Boolean)
            mblnEnablePrinting = Value
        End Set
    End Property
    Public Property blnEnableOrderPrinting() As Boolean
        Get
            Return mblnEnableOrderPrinting
        End Get
        Set(ByVal Value As Boolean)
            mblnEnableOrderPrinting = Value
        End Set
    End Property
    Public Property blnClearScanner() As Boolean
        Get
            Return mblnClearScanner
        End Get
        Set(ByVal value As Boolean)
            mblnClearScanner = value
        End Set
    End Property
    Public Property blnAllowUnit1() As Boolean
        Get
            Return mblnAllowUnit1
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowUnit1 = Value
        End Set
    End Property
    Public Property blnAllowUnit2() As Boolean
        Get
            Return mblnAllowUnit2
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowUnit2 = Value
        End Set
    End Property
    Public Property blnAllowUnit3() As Boolean
        Get
            Return mblnAllowUnit3
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowUnit3 = Value
        End Set
    End Property
    Public Property blnAllowUnit4() As Boolean
        Get
            Return mblnAllowUnit4
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowUnit4 = Value
        End Set
    End Property
    Public Property blnDACConnect() As Boolean
        Get
            Return mblnDACConnect
        End Get
        Set(ByVal Value As Boolean)
            mblnDACConnect = Value
        End Set
    End Property
    Public Property strDCSite() As String
        Get
            Return mstrDCSite
        End Get
        Set(ByVal Value As String)
            mstrDCSite = Value
        End Set
    End Property
    Public Property strDCUser() As String
        Get
            Return mstrDCUser
        End Get
        Set(ByVal Value As String)
            mstrDCUser = Value
        End Set
    End Property
    Public Property strDCPass() As String
        Get
            Return mstrDCPass
        End Get
        Set(ByVal Value As String)
            mstrDCPass = Value
        End Set
    End Property
    Public Property blnDACOffice() As Boolean
        Get
            Return mblnDACOffice
        End Get
        Set(ByVal Value As Boolean)
            mblnDACOffice = Value
        End Set
    End Property
    Public Property blnCompanyWeb() As Boolean
        Get
            Return mblnCompanyWeb
        End Get
        Set(ByVal Value As Boolean)
            mblnCompanyWeb = Value
        End Set
    End Property
    Public Property strCompanySite() As String
        Get
            Return mstrCompanySite
        End Get
        Set(ByVal Value As String)
            mstrCompanySite = Value
        End Set
    End Property
    Public Property blnCompanyEmail() As Boolean
        Get
            Return mblnCompanyEmail
        End Get
        Set(ByVal Value As Boolean)
            mblnCompanyEmail = Value
        End Set
    End Property
    Public Property strCompanyEmail() As String
        Get
            Return mstrCompanyEmail
        End Get
        Set(ByVal Value As String)
            mstrCompanyEmail = Value
        End Set
    End Property
    Public Property blnInfobate() As Boolean
        Get
            Return mblnInfobate
        End Get
        Set(ByVal Value As Boolean)
            mblnInfobate = Value
        End Set
    End Property
    Public Property strInfobateSite() As String
        Get
            Return mstrInfobateSite
        End Get
        Set(ByVal Value As String)
            mstrInfobateSite = Value
        End Set
    End Property
    Public Property blnVoidsReport() As Boolean
        Get
            Return mblnVoidsReport
        End Get
        Set(ByVal Value As Boolean)
            mblnVoidsReport = Value
        End Set
    End Property
    Public Property blnDACClasses() As Boolean
        Get
            Return mblnDACClasses
        End Get
        Set(ByVal Value As Boolean)
            mblnDACClasses = Value
        End Set
    End Property
    Public Property strCatsToExclude() As String
        Get
            Return mstrCatsToExclude
        End Get
        Set(ByVal Value As String)
            mstrCatsToExclude = Value
        End Set
    End Property
    Public Property blnShowPricing() As Boolean
        Get
            Return mblnShowPricing
        End Get
        Set(ByVal Value As Boolean)
            mblnShowPricing = Value
        End Set
    End Property
    Public Function LoadPrintFormatCBO(ByRef pcbo As ComboBox, ByVal pintDef As Integer) As Boolean
        'Purpose:   This function will load a CBO from sheets.
        'Accepts:   N/A
        'Returns:   N/A
        Try
            pcbo.Items.Clear()

            pcbo.Items.Add("PDF-Letter")
            pcbo.Items.Add("PDF-4 Inch")
            pcbo.Items.Add("PDF-3 Inch")
            pcbo.Items.Add("PDF-2 Inch")
            ' pintDef must be 0 to 3. Any other value makes SelectedIndex throw, so the method
            ' returns False, but the four items are already in the combo.
            pcbo.SelectedIndex = pintDef

            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function
    'UnitCBO
    Public Function LoadUnitCBO(ByRef pcbo As ComboBox, ByVal pintDefUnit As Integer) As Boolean
        'Purpose:   This function will load a CBO from sheets.
        'Accepts:   N/A
        'Returns:   N/A
        Try
            pcbo.Items.Clear()

            pcbo.Items.Add("Selling Unit")
            pcbo.Items.Add("Unit 1")
            ' pintDefUnit must be 0 or 1. Other values return False with both items already
            ' added.
            pcbo.SelectedIndex = pintDefUnit

            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function
    'LineSortCBO
    Public Function LoadLineSortCBO(ByRef pcbo As ComboBox) As Boolean
        'Purpose:   This function will load a CBO from sheets.
        'Accepts:   N/A
        'Returns:   N/A
        Try
            pcbo.Items.Clear()

            pcbo.Items.Add("LineNum")
            pcbo.Items.Add("Item")
            pcbo.Items.Add("ItemDesc")
            pcbo.Items.Add("RtlPak")
            pcbo.Items.Add("Extended")

            pcbo.SelectedIndex = 0

            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function
    'warehouses/default wh
    Friend Property strWarehouses() As String
        Get
            Return mstrWarehouses
        End Get
        Set(ByVal Value As String)
            mstrWarehouses = Value
        End Set
    End Property

    ''' <summary>
    ''' Same rules as strReason: the list is split on every call, items are not trimmed, and an
    ''' out-of-range index or a Nothing list returns "".
    ''' </summary>
    Public ReadOnly Property strWarehouse(ByVal pintIndex As Integer) As String
        'Purpose:   This property will return the warehouse.
        'Accepts:   pintIndex (line/warehouse).
        'Returns:   Returns warehouse.
        Get
            Try
                Return ((Me.strWarehouses).Split(CChar(",")))(pintIndex)
            Catch excep As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Property strDefaultWarehouse() As String
        Get
            Return mstrDefaultWarehouse
        End Get
        Set(ByVal Value As String)
            mstrDefaultWarehouse = Value
        End Set
    End Property
    Public Property blnMultipleWarehouse() As Boolean
        Get
            Return mblnMultipleWarehouse
        End Get
        Set(ByVal Value As Boolean)
            mblnMultipleWarehouse = Value
        End Set
    End Property

    Public Function LoadWarehouseCBO(ByRef pcbo As ComboBox, ByVal pintDefWhse As Integer) As Boolean
        'Purpose:   This function will load a CBO from sheets.
        'Accepts:   N/A
        'Returns:   N/A
        Dim intIndex As Integer
        Try
            pcbo.Items.Clear()
            ' With no warehouse list the combo gets only strDefaultWarehouse, so pintDefWhse
            ' must then be 0. With a list, pintDefWhse must be below the number of
            ' comma-separated entries. Otherwise SelectedIndex throws and the method returns
            ' False with the items already loaded.
            If Me.strWarehouses.Trim.Length > 0 Then
                For intIndex = 0 To ((Me.strWarehouses).Split(CChar(","))).Length - 1
                    pcbo.Items.Add(Me.strWarehouse(intIndex))
                Next
            Else : pcbo.Items.Add(Me.strDefaultWarehouse)
            End If
            pcbo.SelectedIndex = pintDefWhse

            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function
    'Distributor Type
    Public Property intDistTypeIndex() As Integer
        Get
            'Note:  This settings file is used by C:\Windows\App\version-Ini folder
            'and by the DEW folder for each version.  The version one does NOT have
            'a registry and pulls the mode from this settings file.  Other versions
            'pull the mode from the registry and insert it into this setting.
            'Therefore, this property will read from the setting file OR the registry
            'depending on the circumstance.
            intDistTypeIndex = mintDistTypeIndex
        End Get
        Set(ByVal Value As Integer)
            'See above note.
            mintDistTypeIndex = Value
        End Set
    End Property
    Public ReadOnly Property strDistType() As String
        Get
            ' Only 0 and 1 have names. Any other index, including a negative one, shows "Not
            ' Set".
            Select Case intDistTypeIndex
                Case enumDistType.inteDAC
                    mstrDistType = "CALRODOR-CALRODOR User"
                Case enumDistType.inteSL
                    mstrDistType = "SL-SupplyLogic User"
                Case Else
                    mstrDistType = "Not Set"
            End Select
            Return mstrDistType
        End Get
    End Property
    Public Property intLicenseTypeIndex() As Integer
        Get
            'Note:  This settings file is used by C:\Windows\App\version-Ini folder
            'and by the DEW folder for each version.  The version one does NOT have
            'a registry and pulls the mode from this settings file.  Other versions
            'pull the mode from the registry and insert it into this setting.
            'Therefore, this property will read from the setting file OR the registry
            'depending on the circumstance.
            intLicenseTypeIndex = mintLicenseTypeIndex
        End Get
        Set(ByVal Value As Integer)
            'See above note.
            mintLicenseTypeIndex = Value
        End Set
    End Property

End Class
