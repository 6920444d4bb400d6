' Saves the class's in-memory settings and imports new ones from a host INI file. SaveModeSettings
' first works out a mode index from the salesman and corporate customer numbers. It then writes
' that index and each other setting through SetRegistryValueWithEncryption, stopping at the first
' write that fails. ReadHostINIFile makes sure the objSettings.strDACPath directory exists, passes
' an existing file to InternalLoadFromFile, and deletes the file once loading reports success.
' InternalLoadFromFile reads the file line by line, tracks the current section from the first two
' characters of each header, and hands every other line to that section's handler; results come
' back as a Boolean, with details left in mstrMessage and mstrError.
Option Strict Off
Option Explicit On

Partial Public Class clsLANTAZOSettings

    'local variable(s) to hold property value(s)
    'default values
    'local variable(s) to hold property value(s)
    'these are the registry entry names for the settings
    'local variable(s) to hold property value(s)
    '*********************************************************************************
    'function used to save the current mode settings
    Public Function SaveModeSettings() As Boolean
        ' Every exception inside ends up in the Catch at the end. That includes a failed write
        ' rethrown below, and one raised by Trim when mstrSlsmnNo or mstrCorpCustNos is Nothing.
        ' The caller therefore only ever gets a False result, never an exception.
        Try
            ' mstrMessage is cleared first and set again only after the last write succeeds. After
            ' a failure it stays empty, and mstrError holds the reason.
            mstrMessage = ""
            'build the registry setting values
            'the mode index:
            'INPOSO = 0
            'POSCAN = 1
            'RTEGM = 2
            If mstrSlsmnNo.Trim.Length > 0 AndAlso mstrSlsmnNo.Trim <> "None" Then
                'INPOSO is the default mode
                mintModeIndex = "0"
            Else
                ' A blank salesman number or the placeholder "None" lands here. Mode 1 is the
                ' fallback, and corporate customer numbers other than the "000000" placeholder
                ' raise it to 2. A real salesman number always gives mode 0, whatever the
                ' corporate numbers hold.
                mintModeIndex = "1"
                ' Both tests compare trimmed text. A salesman of "  None " with corporate "000000
                ' " gives mode "1", while the same salesman with corporate "000123" gives "2".
                If mstrCorpCustNos.Trim.Length > 0 AndAlso mstrCorpCustNos.Trim <> "000000" Then
                    'this will be either route or retail-cnt
                    mintModeIndex = "2"
                End If
            End If
            ' Every write below follows this pattern: the helper reports success as a Boolean, and
            ' on False the text in mstrError becomes an exception message that jumps straight to
            ' the Catch. The writes run in this fixed order and none is undone. A failure part-way
            ' leaves the earlier keys holding new values and the later ones holding whatever they
            ' held before.
            If Not SetRegistryValueWithEncryption(mstrRegNmModeIndex, mintModeIndex, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmMode, strMode, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmSlsmnNo, mstrSlsmnNo, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmCustNo, mstrCustNo, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmCorpCustNos, mstrCorpCustNos, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAltSRNos, mstrAltSRNos, mstrError) Then
                Throw New Exception(mstrError)
            End If
            ' Boolean fields go through the same helper as the strings. With Option Strict Off,
            ' any conversion between a field's type and the helper's parameter type happens
            ' implicitly.
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowCR, mblnAllowCR, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmReasons, mstrReasons, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDefaultCreditsToUM1, mblnDefaultCreditsToUM1, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowLabels, mblnAllowLabels, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowAutoLabels, mblnAllowAutoLabels, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowRetailInv, mblnAllowRetailInv, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPrebooks, mblnAllowPrebooks, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPriceChg, mblnAllowPriceChg, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowRoutes, mblnAllowRoutes, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPOs, mblnAllowPOs, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmMultipleWarehouse, mblnMultipleWarehouse, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmWarehouses, mstrWarehouses, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDefaultWarehouse, mstrDefaultWarehouse, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmClearScanner, mblnClearScanner, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAutoUpdateFiles, mblnAutoUpdateFiles, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit1, mblnAllowUnit1, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit2, mblnAllowUnit2, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit3, mblnAllowUnit3, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit4, mblnAllowUnit4, mstrError) Then
                Throw New Exception(mstrError)
            End If
            ' The device index, device code and receive code are written after the unit flags. A
            ' failure on any unit flag leaves these three keys unwritten.
            If Not SetRegistryValueWithEncryption(mstrRegNmDeviceIndex, mintDeviceIndex, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDeviceCode, mstrDeviceCode, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmRCVCode, mstrRCVCode, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDspTicker, mblnDisplayTicker, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelPrinting, mblnLabelPrinting, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelExpires, mstrLabelExpires, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelServer, mstrLabelServer, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAuthUser, mstrAuthUser, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAuthPass, mstrAuthPass, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmLicenseKey, mstrLicenseKey, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmQtyEntry, mblnQtyEntry, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmAudioFeedback, mblnAudioFeedback, mstrError) Then
                Throw New Exception(mstrError)
            End If
            'in .955 we changed the screen orientation so that the functions displayed normally
            'With this version, we are rotating it.
            If Not SetRegistryValueWithEncryption(mstrRegNmScreenRotate, mblnScreenRotate, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDACConnect, mblnDACConnect, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmShowPricing, mblnShowPricing, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDCSite, mstrDCSite, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDCUser, mstrDCUser, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDCPass, mstrDCPass, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDACOffice, mblnDACOffice, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmClasses, mblnDACClasses, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmEnablePrinting, mblnEnablePrinting, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmCompanyWeb, mblnCompanyWeb, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmCompanySite, mstrCompanySite, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmCompanyEmailOn, mblnCompanyEmail, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmCompanyEmail, mstrCompanyEmail, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmCatsToExclude, mstrCatsToExclude, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmInfobate, mblnInfobate, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmInfobateSite, mstrInfobateSite, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmVoidsReport, mblnVoidsReport, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmLicenseType, mstrLicenseType, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmDistType, mstrDistType, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmLicenseUser, mstrLicenseUser, mstrError) Then
                Throw New Exception(mstrError)
            End If
            ' This is the final write, so reaching the next line means every key above was
            ' written.
            If Not SetRegistryValueWithEncryption(mstrRegNmLicenseKey, mstrLicenseKey, mstrError) Then
                Throw New Exception(mstrError)
            End If
            mstrMessage = "Mode settings saved."
            Return True
        Catch ex As Exception
            ' For a failed write this copies back the same text the helper left in mstrError. For
            ' other exceptions it replaces mstrError with the runtime's message.
            mstrError = ex.Message
            Return False
        End Try
    End Function
    'function used to read a DAC host.INI file and import the settings
    Public Function ReadHostINIFile(ByVal pstrPathFile As String, _
            ByVal pstrFile As String) As Boolean
        Dim strLine As String = ""
        Try
            mstrMessage = ""
            'directory has to exist
            If Not IO.Directory.Exists(objSettings.strDACPath) Then
                ' The directory created is objSettings.strDACPath, not the folder of pstrPathFile.
                ' It is created even when the file then turns out to be missing, and this note
                ' stays in mstrMessage whatever the method returns.
                mstrMessage &= "Creating Directory. "
                IO.Directory.CreateDirectory(objSettings.strDACPath)
            End If
            'path file must exist
            If IO.File.Exists(pstrPathFile) Then
                'read the Host.ini file
                If InternalLoadFromFile(pstrPathFile) Then
                    ' The file is deleted only when loading reports True. Loading returns False
                    ' when a line throws while being imported, so that file is kept; a line whose
                    ' handler reports False is skipped. It still returns True if reading itself
                    ' stopped early on a read error, so such a partly read file is deleted and its
                    ' remaining settings are not imported.
                    IO.File.Delete(pstrPathFile)
                    ' True is returned only after the delete. If Delete throws, for example on a
                    ' locked file, the Catch returns False even though the settings were already
                    ' imported.
                    Return True
                Else
                    ' The file is left in place, and mstrError holds the text set by
                    ' InternalLoadFromFile.
                    Return False
                End If
            Else
                ' A missing file returns False without touching mstrError, so mstrError may still
                ' hold text from an earlier call.
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    'routine used to load the settings from a file
    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean
        ' Returns False only when opening the file fails or handling a line throws. intSection
        ' carries the current section from each header to the lines after it, until the next
        ' header.
        Dim objReader As IO.StreamReader
        Dim intSection As Integer
        Dim intSectionLine As Integer
        Dim strLine As String
        Dim strMode As String
        Dim strTemp As String
        Try
            strLine = ""
            intSectionLine = 0
            strMode = ""
            strTemp = ""
            ' OpenText reads the file as UTF-8. It sits outside the inner Try, so if opening fails
            ' the Finally below never runs, and the outer Catch returns False with nothing to
            ' close.
            objReader = IO.File.OpenText(pstrPathFile)
            ' Section 0 means no header has been seen yet, so any lines before the first
            ' recognised header are dropped.
            intSection = 0
            Try
                ' Peek returns -1 at the end of the stream, so ReadLine below always has a line to
                ' give.
                Do While objReader.Peek <> -1
                    intSectionLine = 0
                    strLine = objReader.ReadLine()
                    Try
                        ' Blank and one-character lines are skipped. The check uses the trimmed
                        ' line but Substring uses the raw one. For example, "  [HOST]" yields "
                        ' ", is not seen as a header, and goes to the current section as data.
                        If strLine.Trim.Length < 2 Then Continue Do
                        strMode = strLine.Substring(0, 2)
                        ' Matching uses two characters and is case-sensitive. "[HOST]" and
                        ' "[Host]" both give "[H", but "[host]" is treated as a data line. Header
                        ' lines themselves never reach a handler.
                        Select Case strMode
                            Case "[H" ' HOST SECTION
                                intSection = 1
                            Case "[M" ' MODE SECTION
                                intSection = 3
                            Case "[C" ' Company Section
                                ' A "[C" header, such as "[Company]", routes its lines to
                                ' ProcessDeviceINI. Section numbers do not follow header order: H
                                ' is 1, C is 2, M is 3 and R is 7.
                                intSection = 2
                            Case "[R" ' REASONS SECTION
                                intSection = 7
                                ' Each "[R" header empties mstrReasons before the lines after it
                                ' reach ProcessReasonsINI. Anything held in mstrReasons from
                                ' before the header is discarded.
                                mstrReasons = ""
                            Case Else
                                If intSection = 0 Then
                                    Continue Do
                                End If
                                Select Case intSection
                                    Case 1
                                        ' We are parsing host section
                                        If ProcessHostINI(strLine) Then Exit Select
                                        Continue Do
                                    Case 2
                                        ' Device Section
                                        If ProcessDeviceINI(strLine) Then Exit Select
                                        Continue Do
                                    Case 3
                                        ' Login Information Section
                                        If ProcessModeINI(strLine) Then Exit Select
                                        Continue Do
                                    Case 7
                                        ' Reasons Section
                                        If ProcessReasonsINI(strLine) Then Exit Select
                                        Continue Do
                                    Case 4, 5, 6
                                        Continue Do
                                    Case Else
                                        ' We should never get here.
                                        Continue Do
                                End Select
                        End Select
                    Catch ex As Exception
                        ' An exception from any one line ends the whole read. Settings already
                        ' applied from earlier lines stay set in memory. The error is recorded
                        ' and the method returns False.
                        mstrError = "InternalLoadFromFile-" & ex.Message
                        ' Returning from inside the Try still runs the Finally, so the reader is
                        ' closed before the caller sees False.
                        Return False
                    End Try
                Loop
            Catch ex As Exception
                ' Read errors land here rather than in the per-line Catch, because Peek and
                ' ReadLine sit outside that inner Try.
                mstrError = ex.Message
            Finally
                ' The Finally closes the reader on every way out of the loop. This releases the
                ' file so that ReadHostINIFile can delete it.
                objReader.Close()
                objReader.Dispose()
                objReader = Nothing
            End Try
            Return True
        Catch ex As Exception
            ' Reached mainly when OpenText fails, for example when the file is removed or locked
            ' between the existence check and this call.
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try
    End Function
End Class
