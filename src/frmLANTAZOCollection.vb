Public Class frmLANTAZOCollection
    Dim mstrError As String = ""
    Dim mclsBarCodes As clsSELTAVOBarcodes

    ''' <summary>
    ''' Holds the last port parsed from txtCommPort by a test or clear; it is -1 until then.
    ''' </summary>
    Dim mlngCommPort As Long = -1
    Dim mblnChanged As Boolean = False

    Dim mintVersion As Integer = 0

    Private WithEvents mclsTelxon As New clsTelxon
    Dim mstrTelxonData As String = ""

    Private Sub frmLANTAZOCollection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Kept in its own Try so that a failure setting up controls or tablet events still
            ' lets the settings load below.
            Dim clsControls As New clsSELTAVOControls(Me)
            InitTabletEvents()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

        Try
            strMessage("", 0)

            'Load any other things here
            If (Not LoadScanTypesCBO(cboScanTypes)) Then mstrError = "Could not load scan types."

            If (Not LoadUI()) Then Throw New Exception(mstrError)

            strMessage("Collection Device settings loaded.", 0)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Function LoadUI() As Boolean
        'PURPOSE: To Load the UI and Screen Fields

        Try
            strMessage("", 0)

            If (Not objSettings.LoadCollectionDeviceSettings) Then Throw New Exception(objSettings.strError)

            txtCommPort.Text = objSettings.strColDevPort

            ' With no stored port and a stored type of 0, the type defaults to index 8. The combo
            ' must hold at least nine items, or setting SelectedIndex throws and LoadUI returns
            ' False.
            If txtCommPort.Text.Trim = "" AndAlso objSettings.intScanType = 0 Then objSettings.intScanType = 8

            ' Setting SelectedIndex raises cboScanTypes_SelectedIndexChanged, which fills
            ' txtFilename and calls SetButtons(True).
            cboScanTypes.SelectedIndex = objSettings.intScanType

            ' This runs after that handler, so on load the box shows the CS3070 path only when
            ' that type is selected.
            If (cboScanTypes.SelectedIndex = 7) Then txtFilename.Text = objSettings.strPathFileLoadCS3070

            If (mclsBarCodes Is Nothing) Then mclsBarCodes = New clsSELTAVOBarcodes

            'Write a success message
            strMessage(objSettings.strMessage, 0)

            ' This must stay after the SelectedIndex assignment. That assignment raises
            ' SetButtons(True) through the change handler, and this call undoes it so the screen
            ' opens read-only and unchanged.
            Call SetButtons(False)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub SetButtons(ByVal pblnChange As Boolean)
        'PURPOSE:  Change the state of the buttons and the group box at the top
        '
        'INPUT: pblnChange - True for changing data, False for not
        'OUTPUT: all buttons changed

        Try
            'Most importantly mark that this form is changed.
            mblnChanged = pblnChange

            If mblnChanged Then
                'Something has changed by the user or a click of edit
                grpMethod.Enabled = True

                ' Only these indices unlock the scanner settings and data groups. The same index
                ' numbers are used in btnTest_Click, btnClear_Click and
                ' cboScanTypes_SelectedIndexChanged, and they are saved as intScanType. Reordering
                ' the combo's items would change what every stored setting means.
                Select Case cboScanTypes.SelectedIndex
                    Case 0, 3, 5, 6, 7 'LANTAZO
                        grpScannerSettings.Enabled = True
                        grpScannerDAta.Enabled = True
                    Case Else
                        grpScannerSettings.Enabled = False
                        grpScannerDAta.Enabled = False
                End Select

                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                btnCancel.Text = "&Cancel"
            Else
                'We are cancelling changes to form or a save of changes
                grpMethod.Enabled = False

                grpScannerSettings.Enabled = False
                grpScannerDAta.Enabled = False

                btnEdit.Enabled = True
                btnSave.Enabled = False
                btnCancel.Enabled = True
                ' PerformCancel compares against this exact caption to choose between closing and
                ' returning to read-only, so the two strings must match.
                btnCancel.Text = "E&xit"
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnDeviceMan_Click(sender As Object, e As EventArgs) Handles btnDeviceMan.Click
        'Open the device manager
        Try
            Dim strFilePath As String = "C:\Windows\System32\devmgmt.msc"

            ' If the snap-in is missing, nothing happens and no message is shown.
            If (System.IO.File.Exists(strFilePath)) Then
                System.Diagnostics.Process.Start(strFilePath)
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage("", 0)

            ' Copies the on-screen port and type into objSettings without persisting them, so the
            ' test below uses unsaved edits. The CS3070 path is copied only when index 7 is
            ' selected.
            SaveUI(False)

            Select Case cboScanTypes.SelectedIndex
                Case 3
                    'CS1504
                    Call ReceiveDataCS1504()
                Case 5
                    'Telxon
                    Call ReceiveDataTelxon()
                Case 6
                    'Symbol
                    strMessage("Download version 1.1.38 to use this method. Contact SELTAVO at support@vendor.example for more information.", 0)
                Case 7
                    'Motorola CS3070 TXT
                    Call ReceiveDataCS3070()
                ' Covers index 0 and any index not listed, including 8.
                Case Else
                    'Opticon
                    Call ReceiveData()
            End Select

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage("", 0)

            Select Case cboScanTypes.SelectedIndex
                Case 3
                    'CS1504
                    Call ClearDataCS1504()
                Case 5
                    'Telxon
                    Call ClearDataTelxon()
                Case 6
                    'Symbol
                    strMessage("Download version 1.1.38 to use this method. Contact SELTAVO at support@vendor.example for more information.", 0)
                Case 7
                    'Motorola CS3070 TXT
                    Call ClearDataCS3070()
                Case Else
                    Call ClearData()
            End Select

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub ReceiveData()
        Dim lngReturn As Long = -1

        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage("", 0)

            'Clear the listbox of old messages
            Me.lbxCommMessages.Items.Clear()

            ' Val reads leading digits only: "3" gives 3, while "COM3" or a blank box gives 0.
            mlngCommPort = Val(txtCommPort.Text)

            'Initialize the Opticon
            Me.lbxCommMessages.Items.Add(modOpticon.TestInitialize(mlngCommPort))
            ' Stops after the initialize message if the port is rejected, so no further device
            ' calls are made.
            If (modOpticon.blnValidPort = False) Then
                Exit Sub
            End If

            'Write the debug mode
            Me.lbxCommMessages.Items.Add(modOpticon.TestDebugMode())

            'Write the version
            Me.lbxCommMessages.Items.Add(modOpticon.TestDLLVersion())

            'Test getting the scanner time
            Me.lbxCommMessages.Items.Add(modOpticon.TestGetTime())

            'Test setting the scanner time
            Me.lbxCommMessages.Items.Add(modOpticon.TestSetTime())

            ' Get the numbers from the Opticon
            mclsBarCodes = modOpticon.getBarcodes(mlngCommPort, lngReturn)

            ' Only codes 1 and 2 are failures. Any other value is treated as success and the
            ' returned collection is listed.
            Select Case lngReturn
                Case 1
                    'The comm port could not be initialized
                    Beep()
                    strMessage("Could not initialize the device at comm port " & CStr(mlngCommPort), 0)
                Case 2
                    'The file returned was blank (no barcodes found)
                    Beep()
                    strMessage("No data was found on the device at comm port " & CStr(mlngCommPort), 0)
                Case Else
                    'Found barcodes

                    'Return all the barcodes found on the Opticon
                    For intIndex As Integer = 1 To mclsBarCodes.barCodes.Count
                        Me.lbxCommMessages.Items.Add(mclsBarCodes.barCodes.Item(intIndex).barcode & "  " & mclsBarCodes.barCodes(intIndex).readableSymbology)
                    Next

                    strMessage("Test successful.", 0)
            End Select

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub ClearData()

        'Clear all the Data from the Opticon
        Dim lngReturn As Long = -1

        Try
            strMessage("", 0)
            'Clear the listbox of old messages
            Me.lbxCommMessages.Items.Clear()
            Me.Cursor = Cursors.WaitCursor

            mlngCommPort = Val(txtCommPort.Text)

            lngReturn = modOpticon.clearDevice(mlngCommPort)
            Select Case lngReturn
                Case 0
                    'The barcodes were cleared
                    strMessage("Data cleared successfully!", 0)
                Case 1
                    strMessage("Could not initialize the device at comm port " & CStr(mlngCommPort), 0)
                Case 2
                    strMessage("Could not clear the data on the device at comm port " & CStr(mlngCommPort), 0)
                ' Any code other than 0, 1 or 2 gets the same text as code 2.
                Case Else
                    strMessage("Could not clear the data on the device at comm port " & CStr(mlngCommPort), 0)
            End Select

            Me.Cursor = Cursors.Arrow

        Catch ex As Exception

            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try


    End Sub

    Private Sub ReceiveDataCS1504()
        Try

            ' The inner handler reports on the status label. The outer one only catches a failure
            ' raised inside that handler, and writes it to the list box instead.
            Try
                Dim clsSym As clsSymbol
                Dim lngReturn As Long = -1
                ' This local hides the strMessage method, so the method has to be called as
                ' Me.strMessage while the local is in scope. In the Catch block below, the local
                ' is out of scope and strMessage again means the method.
                Dim strMessage As String

                Me.Cursor = Cursors.WaitCursor
                strMessage = ""
                Me.strMessage(strMessage, 0)
                'Clear the listbox of old messages
                Me.lbxCommMessages.Items.Clear()

                mlngCommPort = Val(txtCommPort.Text)

                clsSym = New clsSymbol
                'Load the SCAN DLL
                clsSym.Load(strMessage)
                Me.lbxCommMessages.Items.Add(strMessage)

                ' The parentheses pass a copy of mlngCommPort, so OpenCom cannot change the field
                ' even if its parameter is ByRef.
                clsSym.OpenCom((mlngCommPort), strMessage)
                Me.lbxCommMessages.Items.Add(strMessage)

                clsSym.ReadBarCode(strMessage)
                Me.lbxCommMessages.Items.Add(strMessage)

                clsSym.CloseCom(strMessage)
                Me.lbxCommMessages.Items.Add(strMessage)

                Me.Cursor = Cursors.Arrow
            Catch ex As Exception

                Me.Cursor = Cursors.Arrow

                mstrError = ex.Message
                strMessage(mstrError, 1)

            End Try

        Catch ex As Exception
            mstrError = ex.Message
            Me.lbxCommMessages.Items.Add(mstrError)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the read, this does not clear the list first, so its messages follow whatever is
    ''' already shown.
    ''' </summary>
    Private Sub ClearDataCS1504()

        Try
            Dim clsSym As clsSymbol
            Dim lngReturn As Long = -1
            Dim strMessage As String

            strMessage = ""
            Me.strMessage(strMessage, 0)
            Me.Cursor = Cursors.WaitCursor

            mlngCommPort = Val(txtCommPort.Text)

            clsSym = New clsSymbol
            'Load the SCAN DLL
            clsSym.Load(strMessage)
            Me.lbxCommMessages.Items.Add(strMessage)

            clsSym.OpenCom((mlngCommPort), strMessage)
            Me.lbxCommMessages.Items.Add(strMessage)

            clsSym.ClearBarcodes(strMessage)
            Me.lbxCommMessages.Items.Add(strMessage)

            clsSym.CloseCom(strMessage)
            Me.lbxCommMessages.Items.Add(strMessage)

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception

            mstrError = ex.Message
            ' strMessage here is the method, because the local of that name is scoped to the Try
            ' block.
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub ReceiveDataTelxon()
        'PURPOSE:  Start receiving data from the Telxon device

        Try
            '********** Message Handler Setup **********

            Me.Cursor = Cursors.WaitCursor
            Me.strMessage("", 0)
            'Clear the listbox of old messages
            Me.lbxCommMessages.Items.Clear()
            mstrTelxonData = ""

            mlngCommPort = CLng(Val(txtCommPort.Text))

            If (mclsTelxon Is Nothing) Then mclsTelxon = New clsTelxon

            Dim strData As String = ""

            mclsTelxon.intVersion += 1

            mclsTelxon.OpenCom(mlngCommPort, strData)

            ProcessTelxonMessage(strData)

            Me.Timer1.Enabled = True

            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow

            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub


    Private Sub ClearDataTelxon()
        Try
            Dim strData As String = ""

            ' This message is replaced by the closing one below once the port is closed.
            strMessage("You can't clear Telxon units via DE. You'll have to clear manually. Port will be closed.", 0)

            Me.Timer1.Enabled = False

            mclsTelxon.CloseCom(strData)

            ProcessTelxonMessage(strData)

            mstrTelxonData = ""

            strMessage("You can't clear Telxon units via DE. You'll have to clear manually. Port is closed.", 0)

        Catch ex As Exception

            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Splits a device reply on '^' and lists each part. A part holding both '#' and '!' gets a
    ''' blank line before it and is cut from the '#'. An empty reply still adds one blank entry.
    ''' </summary>
    Private Sub ProcessTelxonMessage(pstrMessage As String)
        ' Any exception ends the loop silently, keeping the lines already added and reporting
        ' nothing.
        Try
            Dim strarray() As String = pstrMessage.Split("^"c)

            Dim strData As String = ""
            Dim intBarCodeStart As Integer = -1, intStringEnd As Integer = -1

            ' The Int16 counter limits this to 32,768 parts.
            For intArrayIndex As Int16 = 0 To strarray.Count - 1
                strData = strarray(intArrayIndex)

                intBarCodeStart = strData.IndexOf("#")
                intStringEnd = strData.IndexOf("!")

                If intBarCodeStart >= 0 And intStringEnd >= 0 Then
                    'Found a barcode
                    Me.lbxCommMessages.Items.Add("")
                    ' The second argument of Substring is a length, not an end index. For "#12!"
                    ' the start is 0 and the length is 3, giving "#12".
                    Me.lbxCommMessages.Items.Add(strData.Substring(intBarCodeStart, intStringEnd - intBarCodeStart))

                Else
                    'Didn't find a barcode just display
                    Me.lbxCommMessages.Items.Add(strData)
                End If

            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ReceiveDataCS3070()
        Try

            Try

                Me.Cursor = Cursors.WaitCursor
                strMessage("", 0)
                'Clear the listbox of old messages
                Me.lbxCommMessages.Items.Clear()

                ' This reports objSettings' path, which btnTest_Click refreshes from txtFilename
                ' through SaveUI(False) before calling here.
                Me.lbxCommMessages.Items.Add("Motorola CS3070 Scanner Path: " & objSettings.strPathFileLoadCS3070)
                Me.lbxCommMessages.Items.Add("...receiving data...")

                'Get the numbers from the Motorola scanner
                mclsBarCodes = modMotorola.getBarcodes()

                If (mclsBarCodes.barCodes.Count = 0) Then
                    'No data found
                    Me.lbxCommMessages.Items.Add("...no data on scanner. Unplug, scan some items and try again.")
                Else
                    'Return all the barcodes returned

                    For intIndex As Integer = 1 To mclsBarCodes.barCodes.Count
                        Me.lbxCommMessages.Items.Add(mclsBarCodes.barCodes.Item(intIndex).barcode & "  " & mclsBarCodes.barCodes(intIndex).readableSymbology)
                    Next

                    Me.lbxCommMessages.Items.Add("...data received.")
                End If

                Me.Cursor = Cursors.Arrow
            Catch ex As Exception

                Me.Cursor = Cursors.Arrow

                mstrError = ex.Message
                strMessage(mstrError, 1)

            End Try

        Catch ex As Exception
            mstrError = ex.Message
            Me.lbxCommMessages.Items.Add(mstrError)
        End Try
    End Sub

    Private Sub ClearDataCS3070()

        Try

            strMessage("", 0)
            Me.Cursor = Cursors.WaitCursor
            'Clear the listbox of old messages
            Me.lbxCommMessages.Items.Clear()

            ' Clear does not call SaveUI, so this uses the path last stored in objSettings, not an
            ' unsaved edit in txtFilename.
            Me.lbxCommMessages.Items.Add("Motorola CS3070 Scanner Path: " & objSettings.strPathFileLoadCS3070)
            Me.lbxCommMessages.Items.Add("...clearing data...")

            ' Clearing this scanner type means deleting its load file. The existence check after
            ' Delete decides which result is reported. A missing file deletes nothing and reports
            ' no data.
            If IO.File.Exists(objSettings.strPathFileLoadCS3070) Then
                IO.File.Delete(objSettings.strPathFileLoadCS3070)
                If IO.File.Exists(objSettings.strPathFileLoadCS3070) Then
                    Me.lbxCommMessages.Items.Add("...could not clear scanner.")
                Else
                    Me.lbxCommMessages.Items.Add("...scanner cleared.")
                End If
            Else
                Me.lbxCommMessages.Items.Add("...no data on the scanner.")
            End If

            Me.Cursor = Cursors.Arrow

        Catch ex As Exception

            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        'PURPOSE: Edit information on this screen

        Try

            strMessage("", 0)

            If (objSettings.blnAdminMode) Then
                SetButtons(True)
                Exit Sub
            End If

            If (objSettings.blnAdminMode) Then
                SetButtons(True)
                Exit Sub
            End If

            ' Every path through this handler ends in SetButtons(True), whether or not
            ' blnAdminMode is set.
            SetButtons(True)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            Call PerformSave()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub PerformSave()
        Try

            strMessage("", 0)

            'Save the UI
            If (Not SaveUI(True)) Then Throw New Exception(mstrError)

            'Write a success message
            strMessage(objSettings.strMessage, 0)

            'Now we are in a unchanged mode again.
            SetButtons(False)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        'PURPOSE: To Save either to XML only or Settings and XML
        'INPUT:  pblnSaveToRegistry - Boolean True if Store to Registry
        '                             False if only run-time.  This might be used
        '                             when doing a TEST button.
        'OUTPUT: Boolean True if Saved, False if not  If there is a failure,
        '        set mstrError to contain the error message
        'PURPOSE: To Save the UI and Screen Fields

        Try
            strMessage("", 0)

            'Always set the Run-time variables
            objSettings.strColDevPort = txtCommPort.Text
            objSettings.intScanType = cboScanTypes.SelectedIndex

            ' Only index 7 writes its path back; for other types an edited filename is not kept.
            If (cboScanTypes.SelectedIndex = 7) Then objSettings.strPathFileLoadCS3070 = txtFilename.Text

            'Now save Both the Registry and XML settings
            If (pblnSaveToRegistry) Then
                'Perform Save
                If (Not objSettings.SaveCollectionDeviceSettings) Then Throw New Exception(objSettings.strError)

                'Write a success message
                strMessage(objSettings.strMessage, 0)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

            Return False
        End Try
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        'PURPOSE: To cancel changes or exit screen

        Try
            Call PerformCancel()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub PerformCancel()
        Try
            'PURPOSE: Close program
            strMessage("", 0)

            If (btnCancel.Text = "E&xit") Then
                Me.Close()
            Else
                ' The saved settings are read back, so the screen and objSettings drop the edits
                ' (a Test puts them into objSettings), and the controls are locked again.
                If (Not LoadUI()) Then Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        'PURPOSE: Write out a message and or differen color of text if needed
        '
        'INPUTS: strMessage - text to write to statusmessage label
        '        intColor - color red if 0 then black
        'OUTPUT: color set and message written to screen

        Dim colText As Color = Color.Black
        ' Blank or whitespace text leaves the label unchanged, so the many strMessage("", 0) calls
        ' do not clear it.
        If pintColor > 0 Then
            colText = Color.Red

            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = pstrMessage
            End If
        End If
    End Sub

    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        'PURPOSE: Write out a message and or differen color of text if needed
        '
        'INPUTS: strMessage - text to write to statusmessage label
        '        intColor - color red if 0 then black
        'OUTPUT: color set and message written to screen

        Dim colText As Color = Color.Black

        ' Blank text shows nothing. Both branches use the Information icon; only the label prefix
        ' and the title differ.
        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage

            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub


    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        'Open the help file
        Try
            ' strInstallPath is joined without a separator, so it must end in a backslash.
            Dim strFilePath As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOColDevice.pdf"

            If (System.IO.File.Exists(strFilePath)) Then
                System.Diagnostics.Process.Start(strFilePath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(sender As Object, e As EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(sender As Object, e As EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub

    Private Sub InitTabletEvents()
        'Setup Tablet orientation events fire when the screen is rotated
        Try

            strMessage("Initializing Tablet Functions...")

            If (objSettings.blnScreenRotate) Then
                'Only if we're configured for screen rotations
                AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub frmLANTAZOCollection_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub

    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sPrimary As System.Windows.Forms.Screen
        Dim rectPrimary As System.Drawing.Rectangle

        Try

            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation)

            sPrimary = Screen.PrimaryScreen
            rectPrimary = Screen.GetBounds(sPrimary.Bounds)

        Catch ex As Exception

            mstrError = ex.Message
            strMessageBox(mstrError, 1)

        End Try

    End Sub

    Private Sub cboScanTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboScanTypes.SelectedIndexChanged
        'PURPOSE:  Add the file name for the load file.
        Try
            txtFilename.Enabled = True
            Select Case cboScanTypes.SelectedIndex
                Case 1, 4
                    'Tash & Zebra
                    txtFilename.Text = objSettings.strPathFileLoadText
                Case 2
                    'Iscan
                    txtFilename.Text = objSettings.strPathFileLoadCSV
                Case 6
                    'Symbol
                    txtFilename.Text = objSettings.strPathFileLoadOPL9728CSV
                Case 7
                    'Motorola CS3070
                    txtFilename.Text = objSettings.strPathFileLoadCS3070
                    txtFilename.Enabled = True
                ' Covers indices 0, 3, 5, 8 and any other; these types use no load file.
                Case Else
                    'Opticon & Telxon & ?
                    txtFilename.Text = ""
            End Select

            ' Every selection change, including the one LoadUI makes, ends here and marks the form
            ' changed.
            Call SetButtons(True)

        Catch ex As Exception
            ' Errors here are recorded in mstrError but not shown.
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub btnDeviceMan_Click_1(sender As Object, e As EventArgs) Handles btnDeviceMan.Click

    End Sub

    Private Sub grpScannerDAta_Enter(sender As Object, e As EventArgs) Handles grpScannerDAta.Enter

    End Sub

    Private Sub grpScannerSettings_Enter(sender As Object, e As EventArgs) Handles grpScannerSettings.Enter

    End Sub
End Class
