' Holds the folder, file-name and host-connection settings for this settings class and builds full
' file paths from them. The local builders join a stored folder, a separator and a file name,
' while the host folder builders join stored parts with no separator. Many names depend on
' intModeIndex: salesman mode gives "S" plus strSlsmnNo, and every other mode gives "C" plus
' strCustNo. Some getters (strRCVDataFilename, strPriceFilename and so strPricePathFile) rewrite
' intModeIndex as they run, so reading them can change what later name builders return.
' LoadHostSettings fills the host and local-path fields through LoadRegistryValue, and
' RestoreDefaultSettings resets the feature fields.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class clsLANTAZOSettings

    ''' <summary>
    ''' Plain stored folders like this one are not checked, trimmed or normalised here, so any
    ''' builder that reads them uses the value exactly as a caller set it.
    ''' </summary>
    Public Property strLibraryPath() As String
        Get
            Return mstrLibraryPath
        End Get
        Set(ByVal Value As String)
            mstrLibraryPath = Value
        End Set
    End Property

    Public Property strSettingsPath() As String
        Get
            Return mstrSettingsPath
        End Get
        Set(ByVal Value As String)
            mstrSettingsPath = Value
        End Set
    End Property

    Public Property strTempPath() As String
        Get
            Return mstrTempPath
        End Get
        Set(ByVal Value As String)
            mstrTempPath = Value
        End Set
    End Property
    Public Property strOrderSheetPath() As String
        Get
            Return mstrOrderSheetPath
        End Get
        Set(ByVal Value As String)
            mstrOrderSheetPath = Value
        End Set
    End Property

    Public Property strAudioPath() As String
        Get
            Return mstrAudioPath
        End Get
        Set(ByVal Value As String)
            mstrAudioPath = Value
        End Set
    End Property

    Public ReadOnly Property strItemPathFile As String
        Get
            ' These builders add the separator themselves, so a stored folder ending in one gives
            ' a doubled separator. The extension settings must carry their own leading dot:
            ' "C:\Import", "ITEMS" and ".TXT" give "C:\Import\ITEMS.TXT".
            strItemPathFile = strLocalImportPath & IO.Path.DirectorySeparatorChar & strImportItemFile & strImportItemFileExt
        End Get
    End Property

    Public ReadOnly Property strClassPathFile As String
        Get
            strClassPathFile = strLocalImportPath & IO.Path.DirectorySeparatorChar & strImportClassFile & strImportClassFileExt
        End Get
    End Property

    Public ReadOnly Property strCustomerPathFile As String
        Get
            strCustomerPathFile = strLocalImportPath & IO.Path.DirectorySeparatorChar & strImportCustFile & strImportCustFileExt
        End Get
    End Property

    Public ReadOnly Property strScanPathFile As String
        Get
            strScanPathFile = strLocalImportPath & IO.Path.DirectorySeparatorChar & strImportScanFile & strImportScanFileExt
        End Get
    End Property

    ''' <summary>
    ''' Reading this also reads strPriceFilename, which can reassign intModeIndex, so reading a
    ''' price path can change which mode later name builders see.
    ''' </summary>
    Public ReadOnly Property strPricePathFile As String
        Get
            strPricePathFile = strLocalImportPath & IO.Path.DirectorySeparatorChar & strPriceFilename
        End Get
    End Property
    ''' <summary>
    ''' When strAltPriceFilename is empty (any non-salesman mode, or no alternate numbers), the
    ''' result is the import folder followed by a lone separator.
    ''' </summary>
    Public ReadOnly Property strAltPricePathFile As String
        Get
            strAltPricePathFile = strLocalImportPath & IO.Path.DirectorySeparatorChar & strAltPriceFilename
        End Get
    End Property

    ''' <summary>
    ''' Unlike the import builders, this uses the export folder and reads the test file name
    ''' straight from its field; strTestFile returns that same field.
    ''' </summary>
    Public ReadOnly Property strTestPathFile() As String
        Get
            strTestPathFile = strLocalExportPath & IO.Path.DirectorySeparatorChar & mstrTestFile
        End Get
    End Property

    Public ReadOnly Property strTestFile() As String
        Get
            strTestFile = mstrTestFile
        End Get
    End Property

    Public Property strDACOfficePath() As String
        Get
            Return mstrDACOfficePath
        End Get
        Set(ByVal Value As String)
            mstrDACOfficePath = Value
        End Set
    End Property
    ''' <summary>
    ''' The fixed names below are combined with strDACOfficePath by their matching path properties,
    ''' so changing a name here changes the path too.
    ''' </summary>
    Public ReadOnly Property strDOOGFilename() As String
        Get
            strDOOGFilename = "DOOG.PDF"
        End Get
    End Property
    Public ReadOnly Property strDOOGPathFile() As String
        Get
            strDOOGPathFile = strDACOfficePath & IO.Path.DirectorySeparatorChar & strDOOGFilename
        End Get
    End Property
    Public ReadOnly Property strDOHotListFilename() As String
        Get
            strDOHotListFilename = "HOTLST.CSV"
        End Get
    End Property
    Public ReadOnly Property strDOHotListPathFile() As String
        Get
            strDOHotListPathFile = strDACOfficePath & IO.Path.DirectorySeparatorChar & strDOHotListFilename
        End Get
    End Property
    Public ReadOnly Property strDOVoidsFilename() As String
        Get
            strDOVoidsFilename = "VOIDS.CSV"
        End Get
    End Property
    Public ReadOnly Property strDOVoidsPathFile() As String
        Get
            strDOVoidsPathFile = strDACOfficePath & IO.Path.DirectorySeparatorChar & strDOVoidsFilename
        End Get
    End Property

    Public Property strRetailLabelsPath() As String
        Get
            Return mstrRetailLabelsPath
        End Get
        Set(ByVal Value As String)
            mstrRetailLabelsPath = Value
        End Set
    End Property

    ''' <summary>
    ''' The folder name comes from the trimmed number. Salesman mode with strSlsmnNo " 12 " and
    ''' office path "D:\Office" gives "D:\Office\S12"; any other mode uses "C" and the customer
    ''' number.
    ''' </summary>
    Public ReadOnly Property strDOSRPath() As String
        Get
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strDOSRPath = strDACOfficePath & IO.Path.DirectorySeparatorChar & "S" & strSlsmnNo.Trim
                Case Else
                    strDOSRPath = strDACOfficePath & IO.Path.DirectorySeparatorChar & "C" & strCustNo.Trim
            End Select
        End Get
    End Property
    ''' <summary>
    ''' The same "S" or "C" prefix rule as strDOSRPath, with ".DOR" added, so the file is named
    ''' after its own folder.
    ''' </summary>
    Public ReadOnly Property strDOSRFilename() As String
        Get
            Dim strName As String = ""
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strName = "S" & strSlsmnNo.Trim
                Case Else
                    strName = "C" & strCustNo.Trim
            End Select
            strName &= ".DOR"
            strDOSRFilename = strName
        End Get
    End Property
    ''' <summary>
    ''' The two parts above give, for example, "D:\Office\S12\S12.DOR" for salesman 12; both parts
    ''' read intModeIndex, so both follow the same mode.
    ''' </summary>
    Public ReadOnly Property strDOSRPathFilename() As String
        Get
            strDOSRPathFilename = strDOSRPath & IO.Path.DirectorySeparatorChar & strDOSRFilename
        End Get
    End Property

    ''' <summary>
    ''' Builds the same name as strRCVFilename but skips the mode self-assignment. Unlike the DOR
    ''' names, the numbers are not trimmed here. Salesman "12", device code "A" and RCV code "X1"
    ''' give "S12A.X1".
    ''' </summary>
    Public ReadOnly Property strExampleRCVFilename() As String
        Get
            Dim strFile As String = ""
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strFile = "S" & strSlsmnNo
                Case Else
                    strFile = "C" & strCustNo
            End Select
            strFile &= strDeviceCode
            strFile = strFile & "." & strRCVCode
            strExampleRCVFilename = strFile
        End Get
    End Property
    ''' <summary>
    ''' The result is the prefix, the number, the device code, a dot and strRCVCode. The dot comes
    ''' from this getter, so strRCVCode should not start with one.
    ''' </summary>
    Public ReadOnly Property strRCVFilename() As String
        Get
            Dim strFile As String = ""
            intModeIndex = intModeIndex 'force it to run thru check above first
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strFile = "S" & strSlsmnNo
                Case Else
                    strFile = "C" & strCustNo
            End Select
            strFile &= strDeviceCode
            strFile = strFile & "." & strRCVCode
            strRCVFilename = strFile
        End Get
    End Property
    ''' <summary>
    ''' A reading side effect: when the salesman number is "None" or empty, this getter overwrites
    ''' intModeIndex before building the name. Every later reader of the mode then sees the new
    ''' value.
    ''' </summary>
    Public ReadOnly Property strRCVDataFilename() As String
        Get
            Dim strFile As String = ""
            intModeIndex = intModeIndex 'force it to run thru check above first
            ' The number is compared as stored, with no trimming or case folding, unlike
            ' strPriceFilename, which trims and upper-cases before comparing with "NONE".
            If strSlsmnNo = "None" Or strSlsmnNo = "" Then
                'must fix it here
                If blnCorporateMode Then
                    ' Corporate and customer both fall to the Case Else branch below, so the file
                    ' name is the same either way. The choice only matters to code that reads
                    ' intModeIndex afterwards.
                    intModeIndex = enumMode.inteCorporate
                Else
                    intModeIndex = enumMode.inteCustomer
                End If
            End If
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strFile = "S" & strSlsmnNo
                Case Else
                    strFile = "C" & strCustNo
            End Select
            strFile &= strDeviceCode
            ' The data file uses a fixed ".DAT" extension in place of strRCVCode. Customer
            ' "123456" with device code "A" gives "C123456A.DAT".
            strFile &= ".DAT"
            strRCVDataFilename = strFile
        End Get
    End Property
    ''' <summary>
    ''' Reads the export field directly rather than through strLocalExportPath, so it puts the data
    ''' file in the same folder that strRCVPath returns.
    ''' </summary>
    Public ReadOnly Property strRCVDataPathFile() As String
        Get
            strRCVDataPathFile = mstrLocalExportPath & IO.Path.DirectorySeparatorChar & strRCVDataFilename
        End Get
    End Property
    ''' The RCV files are written into the export folder.
    Public ReadOnly Property strRCVPath() As String
        Get
            Return mstrLocalExportPath
        End Get
    End Property
    ''' Seconds to wait for the SF1 file to be converted.
    Private mstrSF1Delay As String = "5"
    ''' <summary>
    ''' Kept and returned as text, starting at "5". Nothing here checks that a value set through
    ''' this property is numeric.
    ''' </summary>
    Public Property strSF1Delay() As String
        Get
            Return mstrSF1Delay
        End Get
        Set(ByVal value As String)
            mstrSF1Delay = value
        End Set
    End Property

    ''' <summary>
    ''' Same prefix and device-code rule as the RCV names, with ".INI" added and no mode
    ''' self-assignment or fix-up. Salesman "12" with device "A" gives "S12A.INI".
    ''' </summary>
    Public ReadOnly Property strRCVINIFilename() As String
        Get
            Dim strFile As String = ""
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strFile = "S" & strSlsmnNo
                Case Else
                    strFile = "C" & strCustNo
            End Select
            strFile &= strDeviceCode
            strFile &= ".INI"
            strRCVINIFilename = strFile
        End Get
    End Property

    Public ReadOnly Property strPriceFilename() As String
        Get
            Dim strFile As String = ""
            'if slsmnno = none and cust = 6 digits and corpcustnos has entries then 
            'aren't we in foc mode?
            If strSlsmnNo.Trim.ToUpper = "NONE" AndAlso strCustNo.Trim.Length = 6 AndAlso strCorpCustNos.Trim.Length > 0 Then
                intModeIndex = enumMode.inteCustomer
                ' The list "000000" is what RestoreDefaultSettings stores, and it keeps customer
                ' mode. Any other non-blank list gives corporate mode.
                If strCorpCustNos.Trim <> "000000" Then
                    intModeIndex = enumMode.inteCorporate
                End If
            End If
            ' Customer "123456" gives "C123456.PRC" in both customer and corporate mode, because
            ' only salesman mode takes the first branch. The number is used untrimmed here,
            ' although the length test above trims it.
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strFile = "S" & strSlsmnNo
                Case Else
                    strFile = "C" & strCustNo
            End Select
            strFile = strFile & ".PRC"
            strPriceFilename = strFile
        End Get
    End Property


    ''' <summary>
    ''' Only salesman mode has an alternate folder, named "S" plus the trimmed alternate numbers.
    ''' Every other mode returns an empty string.
    ''' </summary>
    Public ReadOnly Property strDOAltSRPath() As String
        Get
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strDOAltSRPath = strDACOfficePath & IO.Path.DirectorySeparatorChar & "S" & strAltSRNos.Trim
                Case Else
                    strDOAltSRPath = ""
            End Select
        End Get
    End Property
    Public ReadOnly Property strDOAltSRFilename() As String
        Get
            Dim strName As String = ""
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strName = "S" & strAltSRNos.Trim
                Case Else
                    strName = ""
            End Select
            ' ".DOR" is added in every mode. Outside salesman mode the name is just ".DOR", and
            ' strDOAltSRPathFilename then becomes a separator followed by ".DOR".
            strName &= ".DOR"
            strDOAltSRFilename = strName
        End Get
    End Property
    Public ReadOnly Property strDOAltSRPathFilename() As String
        Get
            strDOAltSRPathFilename = strDOAltSRPath & IO.Path.DirectorySeparatorChar & strDOAltSRFilename
        End Get
    End Property

    ''' <summary>
    ''' Returns a name only in salesman mode with non-blank alternate numbers. The blank test trims,
    ''' but the name uses the untrimmed value, so " 7" gives "S 7.PRC". In all other cases the
    ''' result is an empty string.
    ''' </summary>
    Public ReadOnly Property strAltPriceFilename() As String
        Get
            Dim strFile As String = ""
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    If strAltSRNos.Trim <> "" Then
                        strFile = "S" & strAltSRNos
                        strFile = strFile & ".PRC"
                    End If
                Case Else
            End Select
            strAltPriceFilename = strFile
        End Get
    End Property

    ''' <summary>
    ''' Takes its folder from objSettings.strDACPath rather than from this instance's own fields, so
    ''' that object must be set before this is read.
    ''' </summary>
    Public ReadOnly Property strRCVINIPathFile() As String
        Get
            strRCVINIPathFile = objSettings.strDACPath & IO.Path.DirectorySeparatorChar & strRCVINIFilename
        End Get
    End Property
    ''' <summary>
    ''' A fixed fallback INI name chosen only by mode: "Salesrep.INI" in salesman mode and
    ''' "Customer.INI" otherwise. It does not use account numbers or the device code.
    ''' </summary>
    Public ReadOnly Property strRCVDefaultINIFilename() As String
        Get
            Dim strFile As String = ""
            Select Case intModeIndex
                Case enumMode.inteSalesman
                    strFile = "Salesrep"
                Case Else
                    strFile = "Customer"
            End Select
            strFile &= ".INI"
            strRCVDefaultINIFilename = strFile
        End Get
    End Property

    Public ReadOnly Property strRCVDefaultINIPathFile() As String
        Get
            strRCVDefaultINIPathFile = objSettings.strDACPath & IO.Path.DirectorySeparatorChar & strRCVDefaultINIFilename
        End Get
    End Property

    ''' <summary>
    ''' Both database values are read-only here, and this code never assigns their fields.
    ''' </summary>
    Public ReadOnly Property strDBFilename() As String
        Get
            strDBFilename = mstrDBFilename
        End Get
    End Property

    Public ReadOnly Property strDBPathFile() As String
        Get
            strDBPathFile = mstrDBPathFile
        End Get
    End Property

    ''' <summary>
    ''' Resets the feature switches, lists, site fields, credentials and license fields in memory
    ''' and returns True. Nothing is written to storage here, so a caller has to persist the result.
    ''' Folders, host settings and the import extensions are left as they were.
    ''' </summary>
    Public Function RestoreDefaultSettings() As Boolean
        Try
            ' "000000" is the corporate list value that strPriceFilename treats as customer mode
            ' rather than corporate mode.
            mstrCorpCustNos = "000000"
            mstrAltSRNos = ""
            mblnAllowCR = False
            mstrReasons = ""
            mblnDefaultCreditsToUM1 = False
            mblnAllowLabels = False 'no labels
            mblnAllowAutoLabels = False
            mblnAllowRetailInv = False 'no retail inventory
            mblnAllowPrebooks = False 'no prebooks
            mblnAllowPriceChg = False 'no price changing
            mblnAllowRoutes = False 'no routes
            mblnAllowPOs = False 'no PO's
            mblnMultipleWarehouse = False
            mstrWarehouses = ""
            mstrDefaultWarehouse = ""
            mblnClearScanner = True
            mblnAutoUpdateFiles = False
            mblnAllowUnit1 = False
            mblnAllowUnit2 = False
            mblnAllowUnit3 = False
            mblnAllowUnit4 = False
            mblnDisplayTicker = False 'no ticker
            mblnMultipleOpen = False 'disabled
            mblnLabelPrinting = False 'no labels
            mblnScreenRotate = False
            mblnDACConnect = False
            mblnShowPricing = False
            mstrDCSite = ""
            mstrDCUser = ""
            mstrDCPass = ""
            mblnDACClasses = False 'no classes
            mblnDACOffice = False 'no copy
            mblnCompanyWeb = False
            mstrCompanySite = ""
            mblnCompanyEmail = False
            mstrCompanyEmail = ""
            mstrCatsToExclude = ""
            mblnInfobate = False
            mstrInfobateSite = ""
            mblnVoidsReport = False
            mblnEnablePrinting = False
            mintLicenseTypeIndex = 3 'Corporate
            mintDistTypeIndex = 0 'default distributor
            mstrLicenseUser = ""
            mstrLicenseKey = ""
            ' This is the only import-file field reset here. The customer, scan and class names
            ' and all the extensions keep their current values.
            mstrImportItemFile = "ITEMS"
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Property blnNewVersion() As Boolean
        Get
            Return mblnNewVersion
        End Get
        Set(ByVal Value As Boolean)
            mblnNewVersion = Value
        End Set
    End Property
    Public Property blnWriteToLog() As Boolean
        Get
            Return mblnWriteToLog
        End Get
        Set(ByVal Value As Boolean)
            mblnWriteToLog = Value
        End Set
    End Property
    Public Property blnTestCnnOnStart() As Boolean
        Get
            Return mblnTestCnnOnStart
        End Get
        Set(ByVal Value As Boolean)
            mblnTestCnnOnStart = Value
        End Set
    End Property
    Public Property strHostFTPSite() As String
        Get
            Return mstrHostFTPSite
        End Get
        Set(ByVal Value As String)
            mstrHostFTPSite = Value
        End Set
    End Property
    Public Property blnHostUseInternal() As Boolean
        Get
            Return mblnHostUseInternal
        End Get
        Set(ByVal Value As Boolean)
            mblnHostUseInternal = Value
        End Set
    End Property
    Public Property strHostFTPSiteI() As String
        Get
            Return mstrHostFTPSiteI
        End Get
        Set(ByVal Value As String)
            mstrHostFTPSiteI = Value
        End Set
    End Property
    Public Property strHostFTPPort() As String
        Get
            Return mstrHostFTPPort
        End Get
        Set(ByVal Value As String)
            mstrHostFTPPort = Value
        End Set
    End Property
    ''' <summary>
    ''' A blank stored timeout is replaced by "10000" and written back into the field, so the first
    ''' read also changes the stored value. Trim is called on the field, so the field must not be
    ''' Nothing when this runs.
    ''' </summary>
    Public Property strHostCnnTimeout() As String
        Get
            If mstrHostCnnTimeout.Trim.Length = 0 Then
                mstrHostCnnTimeout = "10000"
            End If
            Return mstrHostCnnTimeout
        End Get

        Set(ByVal Value As String)
            mstrHostCnnTimeout = Value
        End Set
    End Property
    Public Property strHostDACFolder() As String
        Get
            Return mstrHostDACFolder
        End Get
        Set(ByVal Value As String)
            mstrHostDACFolder = Value
        End Set
    End Property
    ''' <summary>
    ''' The host folder and its In, Out, Devices and DO suffixes are joined with no separator added,
    ''' unlike the local builders. Any separator must come from one of the two stored parts, and an
    ''' empty base folder returns the suffix alone.
    ''' </summary>
    Public ReadOnly Property strHostDACFolderIn() As String
        Get
            strHostDACFolderIn = mstrHostDACFolder & mstrHostDACFolderIn
        End Get
    End Property
    Public ReadOnly Property strHostDACFolderOut() As String
        Get
            strHostDACFolderOut = mstrHostDACFolder & mstrHostDACFolderOut
        End Get
    End Property
    Public ReadOnly Property strHostDACFolderDevices() As String
        Get
            strHostDACFolderDevices = mstrHostDACFolder & mstrHostDACFolderDevices
        End Get
    End Property
    Public ReadOnly Property strHostDACFolderDO() As String
        Get
            strHostDACFolderDO = mstrHostDACFolder & mstrHostDACFolderDO
        End Get
    End Property

    Public Property blnHostUsePassive() As Boolean
        Get
            Return mblnHostUsePassive
        End Get
        Set(ByVal Value As Boolean)
            mblnHostUsePassive = Value
        End Set
    End Property
    Public Property blnHostUseBinary() As Boolean
        Get
            Return mblnHostUseBinary
        End Get
        Set(ByVal Value As Boolean)
            mblnHostUseBinary = Value
        End Set
    End Property
    Public Property blnHostKeepAlive() As Boolean
        Get
            Return mblnHostKeepAlive
        End Get
        Set(ByVal Value As Boolean)
            mblnHostKeepAlive = Value
        End Set
    End Property
    Public Property blnHostEnableSSL() As Boolean
        Get
            Return mblnHostEnableSSL
        End Get
        Set(ByVal Value As Boolean)
            mblnHostEnableSSL = Value
        End Set
    End Property
    Public Property strHostUsername() As String
        Get
            Return mstrHostUsername
        End Get
        Set(ByVal Value As String)
            mstrHostUsername = Value
        End Set
    End Property
    ''' <summary>
    ''' Returned exactly as stored. LoadHostSettings fills it from the "HostPassword" value.
    ''' </summary>
    Public Property strHostPassword() As String
        Get
            Return mstrHostPassword
        End Get
        Set(ByVal Value As String)
            mstrHostPassword = Value
        End Set
    End Property

    Public Property strAppName() As String
        Get
            Return mstrAppName
        End Get
        Set(ByVal Value As String)
            mstrAppName = Value
        End Set
    End Property
    ''' <summary>
    ''' The export folder is where the RCV data file and the test file are built. The RCV getters
    ''' read its field directly.
    ''' </summary>
    Public Property strLocalExportPath() As String
        Get
            Return mstrLocalExportPath
        End Get
        Set(ByVal Value As String)
            mstrLocalExportPath = Value
        End Set
    End Property
    ''' <summary>
    ''' The import folder is the base of the item, class, customer, scan, price and alternate price
    ''' paths. Changing it moves all of them.
    ''' </summary>
    Public Property strLocalImportPath() As String
        Get
            Return mstrLocalImportPath
        End Get
        Set(ByVal Value As String)
            mstrLocalImportPath = Value
        End Set
    End Property
    Public Property strLocalSavePath() As String
        Get
            Return mstrLocalSavePath
        End Get
        Set(ByVal Value As String)
            mstrLocalSavePath = Value
        End Set
    End Property
    Public Property strLocalTempPath() As String
        Get
            Return (mstrLocalTempPath)
        End Get
        Set(ByVal Value As String)
            mstrLocalTempPath = Value
        End Set
    End Property
    Public Property strImportItemFile() As String
        Get
            Return mstrImportItemFile
        End Get
        Set(ByVal Value As String)
            mstrImportItemFile = Value
        End Set
    End Property
    Public Property strImportItemFileExt() As String
        Get
            Return mstrImportItemFileExt
        End Get
        Set(ByVal Value As String)
            mstrImportItemFileExt = Value
        End Set
    End Property
    ''' <summary>
    ''' File name plus extension with no folder, the same text that strItemPathFile puts after the
    ''' import folder. strClassFile, strCustFile and strScanFile follow the same rule.
    ''' </summary>
    Public ReadOnly Property strItemFile() As String
        Get
            strItemFile = strImportItemFile & strImportItemFileExt
        End Get
    End Property
    Public Property strImportClassFile() As String
        Get
            Return mstrImportClassFile
        End Get
        Set(ByVal Value As String)
            mstrImportClassFile = Value
        End Set
    End Property
    Public Property strImportClassFileExt() As String
        Get
            Return mstrImportClassFileExt
        End Get
        Set(ByVal Value As String)
            mstrImportClassFileExt = Value
        End Set
    End Property
    Public ReadOnly Property strClassFile() As String
        Get
            strClassFile = strImportClassFile & strImportClassFileExt
        End Get
    End Property
    Public Property strImportCustFile() As String
        Get
            Return mstrImportCustFile
        End Get
        Set(ByVal Value As String)
            mstrImportCustFile = Value
        End Set
    End Property
    Public Property strImportCustFileExt() As String
        Get
            Return mstrImportCustFileExt
        End Get
        Set(ByVal Value As String)
            mstrImportCustFileExt = Value
        End Set
    End Property
    Public ReadOnly Property strCustFile() As String
        Get
            strCustFile = strImportCustFile & strImportCustFileExt
        End Get
    End Property
    Public Property strImportScanFile() As String
        Get
            Return mstrImportScanFile
        End Get
        Set(ByVal Value As String)
            mstrImportScanFile = Value
        End Set
    End Property
    Public Property strImportScanFileExt() As String
        Get
            Return mstrImportScanFileExt
        End Get
        Set(ByVal Value As String)
            mstrImportScanFileExt = Value
        End Set
    End Property
    Public ReadOnly Property strScanFile() As String
        Get
            strScanFile = strImportScanFile & strImportScanFileExt
        End Get
    End Property

    ''' <summary>
    ''' Read-only here. In this code only LoadHostSettings assigns it, and only when the stored
    ''' value is non-empty.
    ''' </summary>
    Public ReadOnly Property strDistributorName() As String
        Get
            Return mstrDistributorName
        End Get
    End Property

    ''' <summary>
    ''' Two plain switches. LoadHostSettings fills them from "ZipDACFiles" and "ZipDOFiles".
    ''' </summary>
    Public Property blnZipDACFiles() As Boolean
        Get
            Return mblnZipDACFiles
        End Get
        Set(ByVal Value As Boolean)
            mblnZipDACFiles = Value
        End Set
    End Property
    Public Property blnZipDOFiles() As Boolean
        Get
            Return mblnZipDOFiles
        End Get
        Set(ByVal Value As Boolean)
            mblnZipDOFiles = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads each host and local-path value in a fixed order and returns True once all of them are
    ''' read. The first failed read throws, so the method stops there. Values read before the
    ''' failure stay loaded, and later ones keep their old contents.
    ''' </summary>
    Public Function LoadHostSettings() As Boolean
        Dim strData As String
        Try
            strData = ""
            ' The message is cleared first and set again only on full success, so after a failure
            ' it stays empty and mstrError holds the reason.
            mstrMessage = ""
            'newversion
            If LoadRegistryValue("NewVersion", strData, mblnNewVersion, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            ' An empty read leaves the field at its existing value. Non-empty text for a Boolean
            ' field goes through ConvertBoolean, and string fields take the text as it is.
            If strData <> "" Then mblnNewVersion = ConvertBoolean(strData)
            'writetolog
            If LoadRegistryValue("WriteToLog", strData, mblnWriteToLog, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnWriteToLog = ConvertBoolean(strData)
            'testcnnonstart
            If LoadRegistryValue("TestCnnOnStart", strData, mblnTestCnnOnStart, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnTestCnnOnStart = ConvertBoolean(strData)
            'hostftpsite
            If LoadRegistryValue("HostFTPSite", strData, mstrHostFTPSite, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrHostFTPSite = strData
            'hostuseinternal
            If LoadRegistryValue("UseInternal", strData, mblnHostUseInternal, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnHostUseInternal = ConvertBoolean(strData)
            'hostftpsitei
            If LoadRegistryValue("HostFTPSiteI", strData, mstrHostFTPSiteI, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrHostFTPSiteI = strData
            'hostftpport
            If LoadRegistryValue("HostFTPPort", strData, mstrHostFTPPort, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrHostFTPPort = strData
            'hostcnntimeout
            If LoadRegistryValue("HostCnnTimeout", strData, mstrHostCnnTimeout, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrHostCnnTimeout = strData
            'hostdacfolder
            If LoadRegistryValue("HostDACFolder", strData, mstrHostDACFolder, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrHostDACFolder = strData
            'hostusername
            If LoadRegistryValue("HostUsername", strData, mstrHostUsername, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrHostUsername = strData
            'hostpassword
            If LoadRegistryValue("HostPassword", strData, mstrHostPassword, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrHostPassword = strData
            'hostusepassive
            If LoadRegistryValue("HostUsePassive", strData, mblnHostUsePassive, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnHostUsePassive = ConvertBoolean(strData)
            'hostusebinary
            If LoadRegistryValue("HostUseBinary", strData, mblnHostUseBinary, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnHostUseBinary = ConvertBoolean(strData)
            'hostkeepalive
            If LoadRegistryValue("HostKeepAlive", strData, mblnHostKeepAlive, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnHostKeepAlive = ConvertBoolean(strData)
            'hostenablessl
            If LoadRegistryValue("HostEnableSSL", strData, mblnHostEnableSSL, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnHostEnableSSL = ConvertBoolean(strData)
            'appname
            If LoadRegistryValue("AppName", strData, mstrAppName, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            ' Only the fallback branch updates gstrAppName. When a stored name is found, the field
            ' changes but the global keeps whatever it held before.
            If strData <> "" Then
                mstrAppName = strData
            Else
                mstrAppName = "DAC Express"
                gstrAppName = mstrAppName
            End If
            'localimportpath
            If LoadRegistryValue("LocalImportPath", strData, mstrLocalImportPath, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrLocalImportPath = strData
            'localexportpath
            If LoadRegistryValue("LocalExportPath", strData, mstrLocalExportPath, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrLocalExportPath = strData
            'localsavepath
            If LoadRegistryValue("LocalSavePath", strData, mstrLocalSavePath, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrLocalSavePath = strData
            'importitemfile
            If LoadRegistryValue("ImportItemFile", strData, mstrImportItemFile, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrImportItemFile = strData
            'importitemfileext
            If LoadRegistryValue("ImportItemFileExt", strData, mstrImportItemFileExt, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrImportItemFileExt = strData
            'importcustfile
            If LoadRegistryValue("ImportCustFile", strData, mstrImportCustFile, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrImportCustFile = strData
            'importcustfileext
            If LoadRegistryValue("ImportCustFileExt", strData, mstrImportCustFileExt, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrImportCustFileExt = strData
            'importupcfile
            If LoadRegistryValue("ImportUPCFile", strData, mstrImportScanFile, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrImportScanFile = strData
            'importupcfileext
            If LoadRegistryValue("ImportUPCFileExt", strData, mstrImportScanFileExt, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mstrImportScanFileExt = strData
            'distributorname
            If LoadRegistryValue("DistributorName", strData, mstrDistributorName, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            ' Here the global is updated only when a stored name is found, the opposite of the
            ' app-name branch. An empty read leaves both the field and gstrDistributorName
            ' unchanged.
            If strData <> "" Then
                mstrDistributorName = strData
                gstrDistributorName = mstrDistributorName
            End If
            'zipdacfiles
            If LoadRegistryValue("ZipDACFiles", strData, mblnZipDACFiles, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnZipDACFiles = ConvertBoolean(strData)
            'zipdofiles
            If LoadRegistryValue("ZipDOFiles", strData, mblnZipDOFiles, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strData <> "" Then mblnZipDOFiles = ConvertBoolean(strData)
            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


End Class
