' Holds the program's settings and acts as a hub that creates and caches shared helper objects on
' first use, such as the database, the auth and host servers, items, customers and prices. The
' constructor clears and seeds an in-memory text log; later steps append to it through AddToLog
' and report failures through strError. LoadAllSettings is the entry point for loading: it checks
' that a database can be initialized, then runs InternalLoadFromRegistry, which loads
' authentication, activation, mode, host, collection-device and DACord settings in that order.
' Default folder and file paths are built once, during construction, from a single DAC root folder
' chosen by platform. Cleanup releases five of the cached helpers, so the next read of those
' properties builds fresh ones.
Partial Public Class clsLANTAZOSettings
    'local variable(s) to hold property value(s)
    Private mstrError As String = "" 'local copy
    Private mstrMessage As String = ""
    Private mstrMessageDetail As String = ""
    Private mblnCancel As Boolean = False
    ''' <summary>
    ''' Accumulated log text. Each AddToLog entry ends in vbNewLine, and ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""
    'instance variables
    Public intSettingsInstance As Integer = 0
    Public intDatabaseInstance As Integer = 0
    Public intDBCnnInstance As Integer = 0
    Public strDBCnnLog As String = ""
    Public intAuthServerInstance As Integer = 0
    Public intHostServerInstance As Integer = 0
    Public intFTPInstance As Integer = 0
    Public intCustomersInstance As Integer = 0
    Public intCustomerInstance As Integer = 0
    Public intCustInstance As Integer = 0
    Public intItemsInstance As Integer = 0
    Public intItemInstance As Integer = 0
    Public intScannerInstance As Integer = 0
    Public intClassInstance As Integer = 0
    Public intUPCInstance As Integer = 0
    Public intPriceInstance As Integer = 0
    Public intHotListInstance As Integer = 0
    Public intVoidsInstance As Integer = 0
    Public intCustHistoryInstance As Integer = 0
    Public intEventLogInstance As Integer = 0
    Public intSelItemsInstance As Integer = 0
    Public intSelItemInstance As Integer = 0
    Public intOrdersInstance As Integer = 0
    Public intOrderInstance As Integer = 0
    Public intOrdLinesInstance As Integer = 0
    Public intFrm10KeyInstance As Integer = 0

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(value As String)
            mstrMessage = value
        End Set
    End Property
    Public Property strMessageDetail() As String
        Get
            Return mstrMessageDetail
        End Get
        Set(value As String)
            mstrMessageDetail = value
        End Set
    End Property
    Public Property blnCancel() As Boolean
        Get
            Return mblnCancel
        End Get
        Set(value As Boolean)
            mblnCancel = value
        End Set
    End Property
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True after emptying the log. If an exception occurs, its message goes to strError
    ''' and False is returned.
    ''' </summary>
    Public Function ClearLog() As Boolean

        Try
            mstrLog = ""
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Appends one entry followed by vbNewLine, so logging "A" and then "B" leaves "A", newline,
    ''' "B", newline. Exceptions are caught and written to strError instead of propagating, so a
    ''' logging failure never interrupts the caller.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)

        Try
            mstrLog += pstrMessage & vbNewLine
        Catch excep As Exception
            mstrError = excep.Message
        End Try

    End Sub
    Public Sub New()

        Try
            ' The log is cleared before the first entry, so a new object's log begins with
            ' "clsLANTAZOSettings: New".
            ClearLog()
            AddToLog("clsLANTAZOSettings: New")
            ' Field initializers have already run before this body, so the counter goes from 0 to
            ' 1 for every new object.
            intSettingsInstance += 1
        Catch excep As Exception
            AddToLog("***" & excep.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Calls Cleanup on each cached helper, then sets its property to Nothing. Because the getters
    ''' are lazy, reading one of these properties afterwards creates a new default instance rather
    ''' than returning Nothing. objAltPrice, objHotList, objVoids, objCustHistory, objSelOrder,
    ''' objCustomers and the read-only database and server objects are left in place. An exception
    ''' in one helper's Cleanup skips the helpers after it; the exception is logged with a "***"
    ''' prefix.
    ''' </summary>
    Public Sub Cleanup()

        Try
            AddToLog("clsLANTAZOSettings: Cleanup")

            ' Each test reads through the lazy getter, which creates the object when none exists.
            ' The test therefore always passes, and a helper that was never used is created and
            ' then cleaned up.
            If objItems IsNot Nothing Then
                objItems.Cleanup()
                objItems = Nothing
            End If
            If objClasses IsNot Nothing Then
                objClasses.Cleanup()
                objClasses = Nothing
            End If
            If objCusts IsNot Nothing Then
                objCusts.Cleanup()
                objCusts = Nothing
            End If
            If objScans IsNot Nothing Then
                objScans.Cleanup()
                objScans = Nothing
            End If
            If objPrice IsNot Nothing Then
                objPrice.Cleanup()
                objPrice = Nothing
            End If

        Catch excep As Exception
            AddToLog("***" & excep.Message)
        End Try

    End Sub

    'database
    Private mobjDatabase As clsSQLDatabase
    ''' <summary>
    ''' Created on the first read and kept for the life of this object. The property has no setter,
    ''' so Cleanup cannot reset it.
    ''' </summary>
    Public ReadOnly Property objDatabase() As clsSQLDatabase
        Get

            If mobjDatabase Is Nothing Then
                mobjDatabase = New clsSQLDatabase
            End If

            Return mobjDatabase
        End Get
    End Property
    Private mobjAuthServer As clsSELTAVOAuthServer
    ''' <summary>
    ''' The first read creates the server object and runs its authentication load and then its
    ''' activation load. Later reads return the same object without loading again.
    ''' InternalLoadFromRegistry also calls both loads, so when that method makes the first access,
    ''' each load runs twice.
    ''' </summary>
    Public ReadOnly Property objAuthServer() As clsSELTAVOAuthServer
        Get

            If mobjAuthServer Is Nothing Then
                mobjAuthServer = New clsSELTAVOAuthServer
                mobjAuthServer.LoadAuthenticationSettings()
                mobjAuthServer.LoadActivationSettings()
            End If

            Return mobjAuthServer
        End Get
    End Property
    Private mobjHostServer As clsSELTAVOHostServer
    ''' <summary>
    ''' Created on the first read with no loading step, unlike objAuthServer.
    ''' </summary>
    Public ReadOnly Property objHostServer() As clsSELTAVOHostServer
        Get

            If mobjHostServer Is Nothing Then
                mobjHostServer = New clsSELTAVOHostServer
            End If

            Return mobjHostServer
        End Get
    End Property
    'properties
    Private mobjClasses As clsLANTAZOClasses
    ''' <summary>
    ''' Every writable helper property below follows this pattern. The getter builds a default
    ''' instance whenever the backing field is Nothing. The setter stores any instance, or Nothing,
    ''' in which case the next read builds a new one.
    ''' </summary>
    Public Property objClasses() As clsLANTAZOClasses
        Get
            If mobjClasses Is Nothing Then
                mobjClasses = New clsLANTAZOClasses
            End If
            Return mobjClasses
        End Get
        Set(value As clsLANTAZOClasses)
            mobjClasses = value
        End Set
    End Property
    Private mobjScans As clsLANTAZOUpcs
    Public Property objScans() As clsLANTAZOUpcs
        Get
            If mobjScans Is Nothing Then
                mobjScans = New clsLANTAZOUpcs
            End If
            Return mobjScans
        End Get
        Set(value As clsLANTAZOUpcs)
            mobjScans = value
        End Set
    End Property
    Private mobjCusts As clsLANTAZOCustomers
    Public Property objCusts() As clsLANTAZOCustomers
        Get
            If mobjCusts Is Nothing Then
                mobjCusts = New clsLANTAZOCustomers
            End If
            Return mobjCusts
        End Get
        Set(value As clsLANTAZOCustomers)
            mobjCusts = value
        End Set
    End Property
    Private mobjPrice As clsLANTAZOPrice
    Public Property objPrice() As clsLANTAZOPrice
        Get
            If mobjPrice Is Nothing Then
                mobjPrice = New clsLANTAZOPrice
            End If
            Return mobjPrice
        End Get
        Set(value As clsLANTAZOPrice)
            mobjPrice = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the second price object. It is never reset by Cleanup, so it survives a
    ''' Cleanup call.
    ''' </summary>
    Private mobjAltPrice As clsLANTAZOPrice
    ''' <summary>
    ''' A second clsLANTAZOPrice instance, separate from objPrice, so the two hold their own state.
    ''' Cleanup does not release this one.
    ''' </summary>
    Public Property objAltPrice() As clsLANTAZOPrice
        Get
            If mobjAltPrice Is Nothing Then
                mobjAltPrice = New clsLANTAZOPrice
            End If
            Return mobjAltPrice
        End Get
        Set(value As clsLANTAZOPrice)
            mobjAltPrice = value
        End Set
    End Property
    Private mobjHotList As clsLANTAZOHotList
    Public Property objHotList() As clsLANTAZOHotList
        Get
            If mobjHotList Is Nothing Then
                mobjHotList = New clsLANTAZOHotList
            End If
            Return mobjHotList
        End Get
        Set(value As clsLANTAZOHotList)
            mobjHotList = value
        End Set
    End Property
    Private mobjVoids As clsLANTAZOVoids
    Public Property objVoids() As clsLANTAZOVoids
        Get
            If mobjVoids Is Nothing Then
                mobjVoids = New clsLANTAZOVoids
            End If
            Return mobjVoids
        End Get
        Set(value As clsLANTAZOVoids)
            mobjVoids = value
        End Set
    End Property
    Private mobjCustHistory As clsLANTAZOCustHistory
    Public Property objCustHistory() As clsLANTAZOCustHistory
        Get
            If mobjCustHistory Is Nothing Then
                mobjCustHistory = New clsLANTAZOCustHistory
            End If
            Return mobjCustHistory
        End Get
        Set(value As clsLANTAZOCustHistory)
            mobjCustHistory = value
        End Set
    End Property
    Private mobjSelOrder As clsSQLOrder
    Public Property objSelOrder() As clsSQLOrder
        Get
            If mobjSelOrder Is Nothing Then
                mobjSelOrder = New clsSQLOrder
            End If
            Return mobjSelOrder
        End Get
        Set(value As clsSQLOrder)
            mobjSelOrder = value
        End Set
    End Property
    Private mobjCustomers As clsSQLCustomers
    Public Property objCustomers() As clsSQLCustomers
        Get
            If mobjCustomers Is Nothing Then
                mobjCustomers = New clsSQLCustomers
            End If
            Return mobjCustomers
        End Get
        Set(value As clsSQLCustomers)
            mobjCustomers = value
        End Set
    End Property
    Private mobjItems2 As clsSQLItems
    ''' <summary>
    ''' Backed by mobjItems2. This property is one of the five that Cleanup resets.
    ''' </summary>
    Public Property objItems() As clsSQLItems
        Get
            If mobjItems2 Is Nothing Then
                mobjItems2 = New clsSQLItems
            End If
            Return mobjItems2
        End Get
        Set(value As clsSQLItems)
            mobjItems2 = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when database initialization and every registry step both succeed. The And
    ''' operator evaluates both operands, so a database failure never stops the registry load.
    ''' </summary>
    Public Function LoadAllSettings() As Boolean

        Dim blnReturn As Boolean = False

        Try
            ' A database failure is logged and kept in strError. The registry load below still
            ' runs, but LoadAllSettings then returns False.
            Dim blnDatabaseOK As Boolean = True
            Try
                ' A separate clsSQLDatabase is built here and discarded once InitDatabase has run.
                ' The cached objDatabase property is neither used nor changed by this check.
                Dim objDatabase As New clsSQLDatabase
                Dim blnResult As Boolean = objDatabase.InitDatabase()
                If Not blnResult Then
                    ' Turning a False result into an exception sends both failure kinds through
                    ' one catch, which adds the "***: " prefix, stores the text and logs it.
                    Throw New Exception("Could not initialize the database")
                End If
            Catch ex As Exception
                mstrError = "***: " & ex.Message
                AddToLog(mstrError)
                blnDatabaseOK = False
            End Try

            ' LoadAllSettings returns False when a registry step fails, and the reason is left
            ' in strError.
            blnReturn = InternalLoadFromRegistry() And blnDatabaseOK

        Catch e As Exception
            ' Reaching this branch sets the result to False without logging anything or changing
            ' strError.
            blnReturn = False
        End Try

        Return blnReturn

    End Function
    ''' <summary>
    ''' Runs six loads in a fixed order. The first step that fails throws, so the steps after it are
    ''' skipped, and the method returns False with the reason in strError. No partial-success result
    ''' is reported.
    ''' </summary>
    Private Function InternalLoadFromRegistry() As Boolean

        Try
            Dim strTrace As String = ""

            ' Cleared first, so strMessage reads "Settings loaded." only after every step of this
            ' run has succeeded.
            mstrMessage = ""

            objAuthServer.LoadAuthenticationSettings()
            objAuthServer.LoadActivationSettings()

            ' The exception is built from whatever strError holds at that moment. The catch below
            ' copies ex.Message back into strError, so that text is kept unchanged.
            If Not objSettings.LoadModeSettings Then
                Throw New Exception(mstrError)
            End If
            If Not objSettings.LoadHostSettings Then
                Throw New Exception(mstrError)
            End If

            ' LoadCollectionDeviceSettings and LoadDACordSettings are called on this object
            ' itself, while the mode and host loads go through objSettings.
            If Not LoadCollectionDeviceSettings() Then
                Throw New Exception(mstrError)
            End If
            If Not LoadDACordSettings() Then
                Throw New Exception(mstrError)
            End If

            mstrMessage = "Settings loaded."
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    'properties
    Private mstrDACPath As String = If(IO.Path.DirectorySeparatorChar = "\"c, "C:\DAC", IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "DAC"))
    Private mstrInstallPath As String = gstrInstallPath
    ''' <summary>
    ''' This reads the strDACPath property during initialization. It works only because mstrDACPath
    ''' is declared and set above, so the INI path starts at the DAC root ("C:\DAC" on Windows).
    ''' </summary>
    Private mstrINIPath As String = strDACPath

    ''' <summary>
    ''' Each derived path is built once, during construction, by joining the root and a separator to
    ''' a folder name; on Windows this one becomes "C:\DAC\LabelSheets". Setting strDACPath later
    ''' does not rebuild these paths, and they keep the old root unless each is set on its own.
    ''' </summary>
    Private mstrLabelSheetPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "LabelSheets"
    Private mstrLabelVersionsPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "LabelVersions"
    Private mstrLabelAutoBatchesPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "LabelAutoBatches"
    Private mstrLabelAutoBatchesSavePath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "LabelSaveBatches"
    Private mstrLibraryPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "Library"
    Private mstrSettingsPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "Settings"
    ''' <summary>
    ''' This path and mstrLocalTempPath resolve to the same folder, "Temp" under the DAC root.
    ''' </summary>
    Private mstrTempPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "Temp"
    Private mstrOrderSheetPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "OrderSheets"
    Private mstrAudioPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "Audio"
    Private mstrLocalImportPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "FilesToImport"
    Private mstrLocalExportPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "OrdersToExport"
    Private mstrLocalSavePath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "SavedOrders"
    Private mstrLocalTempPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "Temp"
    Private mstrRetailLabelsPath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "RetailLabels"
    ''' <summary>
    ''' Import file names and extensions are stored separately, for example "ITEMS" and ".DAT", or
    ''' "Price" and ".PRC".
    ''' </summary>
    Private mstrImportItemFile As String = "ITEMS"
    Private mstrImportItemFileExt As String = ".DAT"
    Private mstrImportClassFile As String = "CLASSES"
    Private mstrImportClassFileExt As String = ".DAT"
    Private mstrImportCustFile As String = "CUSTS"
    Private mstrImportCustFileExt As String = ".DAT"
    Private mstrImportScanFile As String = "SCANS"
    Private mstrImportScanFileExt As String = ".DAT"
    Private mstrImportPriceFile As String = "Price"
    Private mstrImportPriceFileExt As String = ".PRC"
    Private mstrTestFile As String = "Test.DAT"
    ''' <summary>
    ''' Depends on mstrLocalExportPath being initialized above it. On Windows it resolves to
    ''' "C:\DAC\OrdersToExport\Test.DAT".
    ''' </summary>
    Private mstrTestPathFile As String = mstrLocalExportPath & IO.Path.DirectorySeparatorChar & mstrTestFile
    Private mstrDACOfficePath As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "DACOffice"
    Private mstrDeviceFile As String = "Device.DAT"
    ''' <summary>
    ''' Also placed in the export folder; on Windows it resolves to
    ''' "C:\DAC\OrdersToExport\Device.DAT".
    ''' </summary>
    Private mstrDevicePathFile As String = mstrLocalExportPath & IO.Path.DirectorySeparatorChar & mstrDeviceFile
    Private mstrDBFilename As String = "DEData.db"
    ''' <summary>
    ''' Built from the import folder, giving "C:\DAC\FilesToImport\DEData.db" on Windows.
    ''' </summary>
    Private mstrDBPathFile As String = mstrLocalImportPath & IO.Path.DirectorySeparatorChar & mstrDBFilename
    Private mblnNewVersion As Boolean = False
    Private mblnWriteToLog As Boolean = False
    Private mblnTestCnnOnStart As Boolean = False
    Private mstrHostFTPSite As String = "0.0.0.0"
    Private mblnHostUseInternal As Boolean = False
    Private mstrHostFTPSiteI As String = "0.0.0.0"
    Private mstrHostFTPPort As String = "0"
    ''' <summary>
    ''' The timeout is kept as the text "10000" rather than as a number, as is the port on the line
    ''' above, so users of these values must convert them.
    ''' </summary>
    Private mstrHostCnnTimeout As String = "10000"
    ''' <summary>
    ''' Host folder paths always use "/", whatever the local platform's separator, unlike the local
    ''' paths above, which use DirectorySeparatorChar.
    ''' </summary>
    Private mstrHostDACFolder As String = "/QDLS/DACExp"
    Private mstrHostDACFolderIn As String = "/IN"
    Private mstrHostDACFolderOut As String = "/OUT"
    Private mstrHostDACFolderDevices As String = "/Devices"
    Private mstrHostDACFolderDO As String = "/DACOFF"
    Private mstrHostUsername As String = "hostuser"
    Private mstrHostPassword As String = "<HOST_PASSWORD>"
    Private mblnHostUsePassive As Boolean = True
    Private mblnHostUseBinary As Boolean = True
    Private mblnHostKeepAlive As Boolean = False
    Private mblnHostEnableSSL As Boolean = False
    Private mstrAppName As String = gstrAppName
    Private mstrDistributorName As String = "Distributor"
    Private mblnZipDACFiles As Boolean = False
    Private mblnZipDOFiles As Boolean = False
    Private mstrRegNmModeIndex As String = "ModeIndex"
    Private mstrRegNmMode As String = "Mode"
    Private mstrRegNmSlsmnNo As String = "ModeSlsmnNo"
    Private mstrRegNmCustNo As String = "ModeCustNo"
    Private mstrRegNmCorpCustNos As String = "CorpCustNos"
    Private mstrRegNmAltSRNos As String = "AltSRNos"
    Private mstrRegNmAllowCR As String = "ModeAllowCR"
    Private mstrRegNmDefaultCreditsToUM1 As String = "ModeDefaultCreditsToUM1"
    Private mstrRegNmAllowLabels As String = "ModeAllowLabels"
    Private mstrRegNmAllowAutoLabels As String = "ModeAllowAutoLabels"
    Private mstrRegNmAllowRetailInv As String = "ModeAllowRetailInv"
    Private mstrRegNmAllowPrebooks As String = "ModeAllowPrebooks"
    Private mstrRegNmAllowPriceChg As String = "ModeAllowPC"
    Private mstrRegNmAllowRoutes As String = "ModeAllowRoutes"
    Private mstrRegNmAllowPOs As String = "ModeAllowPOs"
    Private mstrRegNmMultipleWarehouse As String = "ModeMultipleWarehouse"
    Private mstrRegNmWarehouses As String = "ModeWarehouses"
    Private mstrRegNmDefaultWarehouse As String = "ModeDefaultWarehouse"
    Private mstrRegNmClearScanner As String = "ModeClearScanner"
    Private mstrRegNmAutoUpdateFiles As String = "ModeAutoUpdateFiles"
    Private mstrRegNmAllowUnit1 As String = "ModeAllowUnit1"
    Private mstrRegNmAllowUnit2 As String = "ModeAllowUnit2"
    Private mstrRegNmAllowUnit3 As String = "ModeAllowUnit3"
    Private mstrRegNmAllowUnit4 As String = "ModeAllowUnit4"
    Private mstrRegNmDeviceIndex As String = "DeviceNumber"
    Private mstrRegNmDeviceCode As String = "DeviceCode"
    Private mstrRegNmRCVCode As String = "RCVCode"
    Private mstrRegNmDspTicker As String = "DisplayTicker"
    Private mstrRegNmLabelPrinting As String = "LabelPrinting"
    Private mstrRegNmLabelExpires As String = "LabelExpires"
    Private mstrRegNmLabelServer As String = "LabelServer"
    Private mstrRegNmAuthUser As String = "AuthUser"
    Private mstrRegNmAuthPass As String = "AuthPass"
    Private mstrRegNmMultipleOpen As String = "MultipleOpen"
    Private mstrRegNmQtyEntry As String = "QtyEntry"
    Private mstrRegNmAudioFeedback As String = "AudioFeedback"
    Private mstrRegNmScreenRotate As String = "ScreenRotate"
    Private mstrRegNmDACOffice As String = "DACOffice"
    Private mstrRegNmDACConnect As String = "DACConnect"
    Private mstrRegNmShowPricing As String = "ShowPricing"
    Private mstrRegNmDCSite As String = "DCSite"
    Private mstrRegNmDCUser As String = "DCUser"
    Private mstrRegNmDCPass As String = "DCPass"
    Private mstrRegNmCompanyWeb As String = "CompanyWeb"
    Private mstrRegNmCompanySite As String = "CompanySite"
    Private mstrRegNmCompanyEmailOn As String = "CompanyEmailOn"
    Private mstrRegNmCompanyEmail As String = "CompanyEmail"
    Private mstrRegNmCatsToExclude As String = "CatsToExclude"
    Private mstrRegNmInfobate As String = "Infobate"
    Private mstrRegNmInfobateSite As String = "InfobateSite"
    Private mstrRegNmVoidsReport As String = "VoidsReport"
    Private mstrRegNmClasses As String = "DACClasses"
    Private mstrRegNmEnablePrinting As String = "EnablePrinting"
    Private mstrRegNmLicenseType As String = "LicenseType"
    Private mstrRegNmLicenseUser As String = "LicenseUser"
    Private mstrRegNmLicenseKey As String = "LicenseKey"
    Private mstrRegNmDistType As String = "DistType"
    Private mstrRegNmReasons As String = "CreditReasons"
    Private mstrAlphabet As String = "0ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789"
    ''' <summary>
    ''' Typed String despite its prefix, holding the text "1". mintLicenseTypeIndex and
    ''' mintDistTypeIndex below are also strings ("3" from CStr(3), and "0").
    ''' </summary>
    Private mintModeIndex As String = "1"
    Private mstrMode As String = "Customer Mode"
    Private mstrSlsmnNo As String = "None"
    Private mstrCustNo As String = "000000"
    Private mstrCorpCustNos As String = "000000"
    Private mstrAltSRNos As String = ""
    Private mintDeviceIndex As Integer = 1
    Private mstrDeviceCode As String = "A"
    Private mstrRCVCode As String = "100"
    Private mblnSalesmanMode As Boolean = False
    Private mblnCorporateMode As Boolean = False
    Private mblnAllowCR As Boolean = False
    Private mblnDefaultCreditsToUM1 As Boolean = False
    Private mstrReasons As String = ""
    Private mblnAllowLabels As Boolean = False
    Private mblnAllowAutoLabels As Boolean = False
    Private mblnLabelPrinting As Boolean = False
    Private mstrLabelExpires As String = "1120701"
    Private mstrLabelServer As String = ""
    Private mstrLabelKey As String = ""
    Private mblnAllowRetailInv As Boolean = False
    Private mblnAllowPrebooks As Boolean = False
    Private mblnAllowRoutes As Boolean = False
    Private mblnAllowPOs As Boolean = False
    Private mblnAllowPriceChg As Boolean = False
    Private mblnQtyEntry As Boolean = False
    Private mblnAudioFeedback As Boolean = False
    Private mblnDisplayTicker As Boolean = False
    Private mblnEnablePrinting As Boolean = False
    Private mblnEnableOrderPrinting As Boolean = False
    Private mblnClearScanner As Boolean = True
    Private mblnAllowUnit1 As Boolean = False
    Private mblnAllowUnit2 As Boolean = False
    Private mblnAllowUnit3 As Boolean = False
    Private mblnAllowUnit4 As Boolean = False
    Private mblnDACConnect As Boolean = False
    Private mstrDCSite As String = ""
    Private mstrDCUser As String = ""
    Private mstrDCPass As String = ""
    Private mblnDACOffice As Boolean = False
    Private mblnCompanyWeb As Boolean = False
    Private mstrCompanySite As String = ""
    Private mblnCompanyEmail As Boolean = False
    Private mstrCompanyEmail As String = ""
    Private mblnInfobate As Boolean = False
    Private mstrInfobateSite As String = ""
    Private mblnVoidsReport As Boolean = False
    Private mblnDACClasses As Boolean = False
    Private mstrCatsToExclude As String = ""
    Private mblnShowPricing As Boolean = False
    Private mblnMultipleWarehouse As Boolean = False
    Private mstrWarehouses As String = ""
    Private mstrDefaultWarehouse As String = ""
    Private mintLicenseTypeIndex As String = CStr(3)
    Private mstrLicenseType As String = "LANTAZO-DAC Express Pricing for Windows"
    Private mintDistTypeIndex As String = "0"
    Private mstrDistType As String = "DAC-DAC User"
    Private mstrLicenseUser As String = ""
    Private mstrLicenseKey As String = ""
    Private mblnAutoUpdateFiles As Boolean = False
    Private mblnMultipleOpen As Boolean = False
    Private mstrAuthUser As String = ""
    Private mstrAuthPass As String = ""
    Private mblnScreenRotate As Boolean = False
    Private mblnOrderTypesChanged As Boolean = False
    Private mstrRegNmLibDoc1 As String = "LibDoc1"
    Private mstrRegNmLibFile1 As String = "LibFile1"
    Private mstrRegNmLibDoc2 As String = "LibDoc2"
    Private mstrRegNmLibFile2 As String = "LibFile2"
    Private mstrRegNmLibDoc3 As String = "LibDoc3"
    Private mstrRegNmLibFile3 As String = "LibFile3"
    Private mstrLibDoc1 As String = ""
    Private mstrLibFile1 As String = ""
    Private mstrLibDoc2 As String = ""
    Private mstrLibFile2 As String = ""
    Private mstrLibDoc3 As String = ""
    Private mstrLibFile3 As String = ""
    ''' <summary>
    ''' Typed Object but holding path strings built from the DAC root when the object is
    ''' constructed.
    ''' </summary>
    Private mstrPathFileLoadText As Object = mstrDACPath & IO.Path.DirectorySeparatorChar & "DEItems.txt"
    Private mstrPathFileLoadCSV As Object = mstrDACPath & IO.Path.DirectorySeparatorChar & "DEItems.csv"
    Private mstrPathFileLoadOPL9728CSV As Object = mstrDACPath & IO.Path.DirectorySeparatorChar & "DATA.TXT"
    ''' <summary>
    ''' A fixed absolute path that is not derived from the DAC root, so changing the root does not
    ''' affect it.
    ''' </summary>
    Private mstrPathFileLoadCS3070 As Object = "I:\Scanned Barcodes\Barcodes.txt"
    Private mstrMultItemAdd As Object = "True"
    ''' <summary>
    ''' Reads the strInstallPath property during initialization. This works because mstrInstallPath
    ''' was set from gstrInstallPath earlier in declaration order. The file name is appended with no
    ''' separator, so the result is a complete path only when the install path already ends in one.
    ''' </summary>
    Private mstrRedDot As String = strInstallPath & "RedDot.png"
    Private mstrGreenDot As String = strInstallPath & "GreenDot.png"
    Private mblnSuperAdmin As Boolean = False
    Private mblnAdminMode As Boolean = False
    Private mstrColDevPort As String = "0"
    Private mintScanType As Integer = 0
    Private mstrRegNmSheets As String = "RSLSheets"
    Private mstrSheets As String = ""
    Private mstrRegNmVersions As String = "RSLVersions"
    Private mstrVersions As String = ""
    ''' <summary>
    ''' Both start at -1, a value that precedes any assignment and lies outside any 0-based index
    ''' range.
    ''' </summary>
    Private mintLastOrderNumber As Integer = -1
    Private mintCustomerCBOIndex As Integer = -1
    Private mstrOrderRoute As String = ""
    Private mstrOrderMessage As String = ""
    ''' <summary>
    ''' Typed Object, holding a registry key path in text form that ends with a backslash.
    ''' </summary>
    Private gstrHKEY As Object = "HKEY_CURRENT_USER\SOFTWARE\SELTAVO\DACExpress\"
    ''' <summary>
    ''' The PDF output files sit directly in the DAC root, for example "C:\DAC\DACExpressOrder.pdf"
    ''' on Windows.
    ''' </summary>
    Private mstrPDFOrder As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "DACExpressOrder.pdf"
    Private mstrPDFFilename As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "DACExpressQtyScans.pdf"
    Private mstrPDFLabel As String = mstrDACPath & IO.Path.DirectorySeparatorChar & "Item.pdf"
    ''' <summary>
    ''' These two are created eagerly with each settings object, unlike the helpers above, which are
    ''' created on first read.
    ''' </summary>
    Private mobjPDF As New clsPDFReport2
    Private mobjPDFData As New clsPDFData2

    ''' <summary>
    ''' The setter replaces only the root. Every path derived from it during construction keeps its
    ''' original value.
    ''' </summary>
    Public Property strDACPath() As String
        Get
            Return mstrDACPath
        End Get
        Set(value As String)
            mstrDACPath = value
        End Set
    End Property
    Public Property strInstallPath() As String
        Get
            Return mstrInstallPath
        End Get
        Set(value As String)
            mstrInstallPath = value
        End Set
    End Property
    ''' <summary>
    ''' This setter and the path setters after it store the string exactly as given, with no check,
    ''' no normalization and no trailing-separator handling.
    ''' </summary>
    Public Property strLabelSheetPath() As String
        Get
            Return mstrLabelSheetPath
        End Get
        Set(value As String)
            mstrLabelSheetPath = value
        End Set
    End Property
    Public Property strLabelVersionsPath() As String
        Get
            Return mstrLabelVersionsPath
        End Get
        Set(value As String)
            mstrLabelVersionsPath = value
        End Set
    End Property
    Public Property strLabelAutoBatchesPath() As String
        Get
            Return mstrLabelAutoBatchesPath
        End Get
        Set(value As String)
            mstrLabelAutoBatchesPath = value
        End Set
    End Property
    Public Property strLabelAutoBatchesSavePath() As String
        Get
            Return mstrLabelAutoBatchesSavePath
        End Get
        Set(value As String)
            mstrLabelAutoBatchesSavePath = value
        End Set
    End Property

End Class
