' Fills the mode-related settings of clsLANTAZOSettings from stored registry values, one entry at
' a time in a fixed order. Each entry is named by an mstrRegNm… field, and its value lands in the
' matching m-prefixed field. Values are turned into Boolean through ConvertBoolean or into Integer
' where the field needs it, and kept as text otherwise. LoadModeSettings shares mstrError and
' mstrMessage with the rest of the class: a caller reads mstrError after a False return and
' mstrMessage after a True one. Because each field is written as soon as it is read, a failure
' partway leaves earlier fields updated and later ones at their previous values.
Partial Public Class clsLANTAZOSettings

#Region "Mode"

    ''' <summary>
    ''' Loads this class' properties with values pulled from the registry.
    ''' </summary>
    Public Function LoadModeSettings() As Boolean
        ' One scratch buffer is shared by every read below; the code checks it after each call, so
        ' it relies on LoadRegistryValue handing the text it read back through this argument.
        Dim strTemp As String
        ' Every failure in the sequence, whether a failed read or a failed conversion, ends up in
        ' the single Catch at the bottom, which turns it into a False return.
        Try
            ' Starts the buffer empty so the first check below has a defined value to compare
            ' against.
            strTemp = ""
            ' Clearing the message first means a failed load never leaves an earlier "Settings
            ' loaded." text behind for a caller to misread as success.
            mstrMessage = ""
            ' The current field value is passed along with the entry name, and mstrError is passed
            ' so the call can fill it. A False return is rethrown with that text, which stops the
            ' load at this entry.
            If LoadRegistryValue(mstrRegNmModeIndex, strTemp, mintModeIndex, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                ' The string is assigned to an Integer field, so Visual Basic converts it
                ' implicitly. For example, "2" gives 2, while non-numeric text throws, and the
                ' Catch reports it without reading any later entry.
                If strTemp <> "" Then mintModeIndex = strTemp
            End If
            ' This read passes strMode rather than mstrMode as the value argument, but the result
            ' still lands in mstrMode below.
            If LoadRegistryValue(mstrRegNmMode, strTemp, strMode, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                ' The empty-text test repeats for every entry: a blank result leaves the field
                ' holding whatever it had before the call, so earlier values survive an empty
                ' entry.
                If strTemp <> "" Then mstrMode = strTemp
            End If

            ' Text-valued entries such as this one are copied as they are, with no trimming or
            ' validation.
            If LoadRegistryValue(mstrRegNmSlsmnNo, strTemp, mstrSlsmnNo, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrSlsmnNo = strTemp
            End If

            If LoadRegistryValue(mstrRegNmCustNo, strTemp, mstrCustNo, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrCustNo = strTemp
            End If

            ' Boolean entries follow the same pattern, but the stored text goes through
            ' ConvertBoolean before assignment. The field is therefore changed only when the entry
            ' is non-empty, and then only to whatever ConvertBoolean makes of that text.
            If LoadRegistryValue(mstrRegNmAllowCR, strTemp, mblnAllowCR, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowCR = ConvertBoolean(strTemp)
            End If

            ' The reasons list is kept as one string here; any splitting into items happens
            ' elsewhere.
            If LoadRegistryValue(mstrRegNmReasons, strTemp, mstrReasons, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrReasons = strTemp
            End If

            If LoadRegistryValue(mstrRegNmDefaultCreditsToUM1, strTemp, mblnDefaultCreditsToUM1, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnDefaultCreditsToUM1 = ConvertBoolean(strTemp)
            End If

            ' The corporate customer numbers are kept as a single string, just as they were read.
            If LoadRegistryValue(mstrRegNmCorpCustNos, strTemp, mstrCorpCustNos, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrCorpCustNos = strTemp
            End If

            If LoadRegistryValue(mstrRegNmAllowLabels, strTemp, mblnAllowLabels, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowLabels = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowAutoLabels, strTemp, mblnAllowAutoLabels, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowAutoLabels = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowRetailInv, strTemp, mblnAllowRetailInv, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowRetailInv = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowPrebooks, strTemp, mblnAllowPrebooks, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowPrebooks = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowPriceChg, strTemp, mblnAllowPriceChg, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowPriceChg = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowRoutes, strTemp, mblnAllowRoutes, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowRoutes = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowPOs, strTemp, mblnAllowPOs, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowPOs = ConvertBoolean(strTemp)
            End If

            ' The multiple-warehouse flag is loaded on its own; nothing here makes the warehouse
            ' reads below depend on its value.
            If LoadRegistryValue(mstrRegNmMultipleWarehouse, strTemp, mblnMultipleWarehouse, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnMultipleWarehouse = ConvertBoolean(strTemp)
            End If

            ' The default-warehouse read sits inside this Else, so it runs right after the
            ' warehouse list, whether or not the list text was blank. A failed list read throws
            ' before the default is attempted.
            If LoadRegistryValue(mstrRegNmWarehouses, strTemp, mstrWarehouses, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrWarehouses = strTemp

                ' Any failure of this nested read also throws, so the outer order of reads is
                ' kept: a failure here stops the load before the scanner setting.
                If LoadRegistryValue(mstrRegNmDefaultWarehouse, strTemp, mstrDefaultWarehouse, mstrError) = False Then
                    Throw New Exception(mstrError)
                Else
                    If strTemp <> "" Then mstrDefaultWarehouse = strTemp
                End If
            End If

            If LoadRegistryValue(mstrRegNmClearScanner, strTemp, mblnClearScanner, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnClearScanner = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAutoUpdateFiles, strTemp, mblnAutoUpdateFiles, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAutoUpdateFiles = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowUnit1, strTemp, mblnAllowUnit1, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowUnit1 = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowUnit2, strTemp, mblnAllowUnit2, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowUnit2 = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowUnit3, strTemp, mblnAllowUnit3, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowUnit3 = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAllowUnit4, strTemp, mblnAllowUnit4, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAllowUnit4 = ConvertBoolean(strTemp)
            End If

            ' The device index uses an explicit CInt, unlike the implicit conversion used for the
            ' mode index above.
            If LoadRegistryValue(mstrRegNmDeviceIndex, strTemp, mintDeviceIndex, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                ' Worked case: text "3" stores 3, while text "x3" throws an InvalidCastException.
                ' The Catch then returns False with mstrError set, and the device code and every
                ' entry after it keep their previous values.
                If strTemp <> "" Then mintDeviceIndex = CInt(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmDeviceCode, strTemp, mstrDeviceCode, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrDeviceCode = strTemp
            End If

            If LoadRegistryValue(mstrRegNmRCVCode, strTemp, mstrRCVCode, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrRCVCode = strTemp
            End If

            ' The registry name field and the property field differ in naming here (DspTicker
            ' versus DisplayTicker), but they belong to the same setting.
            If LoadRegistryValue(mstrRegNmDspTicker, strTemp, mblnDisplayTicker, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnDisplayTicker = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmLabelPrinting, strTemp, mblnLabelPrinting, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnLabelPrinting = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmLabelExpires, strTemp, mstrLabelExpires, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrLabelExpires = strTemp
            End If

            If LoadRegistryValue(mstrRegNmLabelServer, strTemp, mstrLabelServer, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrLabelServer = strTemp
            End If

            ' The authentication user and password are loaded as plain text, in the same way as
            ' any other string entry.
            If LoadRegistryValue(mstrRegNmAuthUser, strTemp, mstrAuthUser, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrAuthUser = strTemp
            End If

            If LoadRegistryValue(mstrRegNmAuthPass, strTemp, mstrAuthPass, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrAuthPass = strTemp
            End If

            ' The license key is first read here; it is read again near the end of the method.
            If LoadRegistryValue(mstrRegNmLicenseKey, strTemp, mstrLicenseKey, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrLicenseKey = strTemp
            End If

            If LoadRegistryValue(mstrRegNmQtyEntry, strTemp, mblnQtyEntry, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnQtyEntry = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmAudioFeedback, strTemp, mblnAudioFeedback, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnAudioFeedback = ConvertBoolean(strTemp)
            End If

            ' Alternate numbers are held as one unparsed string.
            If LoadRegistryValue(mstrRegNmAltSRNos, strTemp, mstrAltSRNos, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrAltSRNos = strTemp
            End If

            If LoadRegistryValue(mstrRegNmDACConnect, strTemp, mblnDACConnect, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnDACConnect = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmShowPricing, strTemp, mblnShowPricing, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnShowPricing = ConvertBoolean(strTemp)
            End If

            ' The three DC entries (site, user, password) are read one after another, so a failure
            ' on the site stops the user and password from loading.
            If LoadRegistryValue(mstrRegNmDCSite, strTemp, mstrDCSite, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrDCSite = strTemp
            End If

            If LoadRegistryValue(mstrRegNmDCUser, strTemp, mstrDCUser, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrDCUser = strTemp
            End If

            If LoadRegistryValue(mstrRegNmDCPass, strTemp, mstrDCPass, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrDCPass = strTemp
            End If

            If LoadRegistryValue(mstrRegNmDACOffice, strTemp, mblnDACOffice, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnDACOffice = ConvertBoolean(strTemp)
            End If

            ' The registry name here is mstrRegNmClasses, while the value goes to mblnDACClasses;
            ' a change to either name must keep the two paired.
            If LoadRegistryValue(mstrRegNmClasses, strTemp, mblnDACClasses, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnDACClasses = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmEnablePrinting, strTemp, mblnEnablePrinting, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnEnablePrinting = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmCompanyWeb, strTemp, mblnCompanyWeb, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnCompanyWeb = ConvertBoolean(strTemp)
            End If

            ' The company site and e-mail text are read separately from their on/off flags
            ' (mblnCompanyWeb, mblnCompanyEmail), so a flag and its text can be out of step.
            If LoadRegistryValue(mstrRegNmCompanySite, strTemp, mstrCompanySite, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrCompanySite = strTemp
            End If

            If LoadRegistryValue(mstrRegNmCompanyEmail, strTemp, mstrCompanyEmail, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrCompanyEmail = strTemp
            End If

            ' The registry name ends in "On" to tell the e-mail flag apart from the e-mail address
            ' loaded just before it.
            If LoadRegistryValue(mstrRegNmCompanyEmailOn, strTemp, mblnCompanyEmail, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnCompanyEmail = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmCatsToExclude, strTemp, mstrCatsToExclude, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrCatsToExclude = strTemp
            End If

            ' The Infobate flag and its site follow the same pattern: flag first, then text.
            If LoadRegistryValue(mstrRegNmInfobate, strTemp, mblnInfobate, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnInfobate = ConvertBoolean(strTemp)
            End If

            If LoadRegistryValue(mstrRegNmInfobateSite, strTemp, mstrInfobateSite, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrInfobateSite = strTemp
            End If

            If LoadRegistryValue(mstrRegNmVoidsReport, strTemp, mblnVoidsReport, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mblnVoidsReport = ConvertBoolean(strTemp)
            End If

            ' The license type, distribution type and license user are plain strings and are not
            ' checked against each other.
            If LoadRegistryValue(mstrRegNmLicenseType, strTemp, mstrLicenseType, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrLicenseType = strTemp
            End If

            If LoadRegistryValue(mstrRegNmDistType, strTemp, mstrDistType, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrDistType = strTemp
            End If

            If LoadRegistryValue(mstrRegNmLicenseUser, strTemp, mstrLicenseUser, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrLicenseUser = strTemp
            End If

            ' The license key is read a second time, after the license user. Whatever this read
            ' returns is the value the field ends with, and a failure here returns False even
            ' though every other setting has already been loaded.
            If LoadRegistryValue(mstrRegNmLicenseKey, strTemp, mstrLicenseKey, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                If strTemp <> "" Then mstrLicenseKey = strTemp
            End If

            ' The message is set only once every read has succeeded, so callers can treat it as a
            ' sign of a complete load.
            mstrMessage = "Settings loaded."
            ' Assigning to the function name sets the return value without leaving the Try, so the
            ' method still ends normally.
            LoadModeSettings = True

        Catch ex As Exception
            ' Only the exception text is kept; the error set by LoadRegistryValue is passed
            ' through unchanged, because it was used as the exception's message.
            mstrError = ex.Message

            ' A False return means the fields may be partly updated. The fields before the failing
            ' entry hold their new values, and the rest keep their earlier values.
            LoadModeSettings = False
        End Try
    End Function

#End Region

End Class
