' Loads scanned barcodes into the selected order, clears the scanner or its import file, and lets
' the user edit or delete lines in the dgLines grid. Load and clear handlers branch on
' objSettings.intScanType: 0 uses modOpticon through a COM port, 1 and 2 use import files, 7 uses
' modMotorola, and 6 only shows a message. After a successful receive, the codes in mclsBarCodes
' go through ProcessScanCodes, then FindScannedItems, then AddScansToOrders, and the form calls
' RefreshGridNew and UpdatePrices. Functions report failure by returning False with the text in
' mstrError, which the handlers rethrow and show. The handlers track whether loaded items may
' still be on the device in mblnAlreadyLoaded.
Imports System.Runtime.InteropServices
Imports System
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.SqlClient
Imports PELNOTO.modLANTAZOGlobals
Imports System.Windows.Forms
Imports Opticon

Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sums the grid's Extended column into lblOrdTot and shows how many rows could not be priced.
    ''' It returns False only if something outside the per-row conversion fails; the text is then in
    ''' mstrError.
    ''' </summary>
    Private Function CalculateTotal() As Boolean
        Dim sngPrice As Single
        Dim sngOrdTot As Single
        Dim intBadLines As Integer
        Dim i As Integer

        Try
            sngPrice = 0
            sngOrdTot = 0
            intBadLines = 0
            ' With zero rows the loop does not run, so the total shows 0.00 and the problem label
            ' is hidden.
            For i = 0 To dgLines.RowCount - 1
                ' Only a conversion that throws counts as a bad line, and that row adds 0 to the
                ' total. Val returns 0 for text with no leading number, so such a row also adds 0
                ' but is not counted.
                Try
                    sngPrice = CSng(Val(dgLines.Rows(i).Cells("Extended").Value))
                Catch ex As Exception
                    intBadLines = intBadLines + 1
                    sngPrice = 0
                End Try
                ' Each line is rounded to cents before it is added. For example, 3.456 formats as
                ' "3.46" and Val reads it back as 3.46. The invariant culture keeps the decimal
                ' point a period, which is the only separator Val reads.
                sngOrdTot = CSng(sngOrdTot + Val(sngPrice.ToString("F2", System.Globalization.CultureInfo.InvariantCulture)))
            Next i
            ' The label text is reset even when hidden, so a later count never shows beside stale
            ' text.
            If intBadLines > 0 Then
                lblProblemItems.Text = "Lines without pricing: " & intBadLines
                lblProblemItems.Visible = True
            Else
                lblProblemItems.Text = "Lines without pricing: "
                lblProblemItems.Visible = False
            End If
            ' N2 uses the current culture with group separators. In en-US, 1234.5 shows as
            ' "1,234.50".
            lblOrdTot.Text = sngOrdTot.ToString("N2")
            CalculateTotal = True
            Exit Function
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub btnItemSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnItemSearch.Click
        Try
            strMessage("", modLANTAZOGlobals.MsgType.Information)
            btnItemSearch.Cursor = Cursors.WaitCursor
            ' An empty criteria string leaves mstrFilterBy empty, so the search opens unfiltered.
            PerformSearch("")
            btnItemSearch.Cursor = Cursors.Arrow
            strMessage("", modLANTAZOGlobals.MsgType.Information)
        Catch ex As Exception
            ' The cursor is restored on the failure path too, because PerformSearch rethrows to
            ' this handler.
            btnItemSearch.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, modLANTAZOGlobals.MsgType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the item search as a modal dialog with this form as its parent. mstrFilterBy is set
    ''' before the dialog opens, and whitespace-only criteria count as no filter.
    ''' </summary>
    Private Sub PerformSearch(ByVal pstrCritera As String)
        Try
            ' The search form is created on demand. Because it is released after every use, each
            ' search normally gets a fresh instance.
            If frmItemSearch2 Is Nothing Then
                frmItemSearch2 = New frmLANTAZOItemSearch2
            End If
            If frmItemSearch2.frmParent Is Nothing Then
                frmItemSearch2.frmParent = Me
            End If
            mstrFilterBy = ""
            If pstrCritera.Trim.Length > 0 Then
                mstrFilterBy = pstrCritera
            End If
            ' ShowDialog blocks until the search closes. The form is then closed and dropped, so
            ' the next call starts from a new form.
            frmItemSearch2.ShowDialog()
            frmItemSearch2.Close()
            frmItemSearch2 = Nothing

        Catch ex As Exception
            ' Errors are rethrown, so the caller handles the cursor and the message.
            Throw
        End Try
    End Sub

    Private Sub btnScannerClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerClear.Click
        Dim intResult As Integer
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The user is asked to confirm only when no load has happened since the last clear,
            ' since clearing could then discard unloaded scans. Only Yes goes on; No and Cancel do
            ' nothing.
            If mblnAlreadyLoaded = False Then
                intResult = MsgBox("Items have not been loaded, if items exist on the scanner they will be deleted. Are you sure you would like to clear the scanner?", _
                    MsgBoxStyle.YesNoCancel, "CALRODOR Express - Clear Scanner Data?")
            Else
                ' After a load, the scans are already in the order, so clearing needs no prompt.
                intResult = MsgBoxResult.Yes
            End If

            If intResult = MsgBoxResult.Yes Then
                ' Each clear helper has already set mstrError and shown it before returning False.
                ' The throw re-shows the same text through the Catch. Only types 0 and 7 reset
                ' mblnAlreadyLoaded, because the file types never set it.
                Select Case objSettings.intScanType
                    Case 0
                        If Clear() = False Then Throw New Exception(mstrError)
                        mblnAlreadyLoaded = False
                    Case 1
                        If ClearDataViaText() = False Then Throw New Exception(mstrError)
                    Case 2
                        If ClearDataViaCSV() = False Then Throw New Exception(mstrError)
                    Case 6
                        MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                    Case 7
                        If ClearCS3070() = False Then Throw New Exception(mstrError)
                        mblnAlreadyLoaded = False
                    Case Else : Throw New Exception("Scanner type not available.")
                End Select
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, modLANTAZOGlobals.MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when an exception is raised. Device result codes 1, 2 and others are
    ''' raised as exceptions, shown as error text, and the function returns False.
    ''' </summary>
    Private Function Clear() As Boolean
        ' Clears the serial device at the port held in objSettings.strColDevPort.
        Dim lngComPort As Long
        Dim lngResult As Long
        Try
            ' Val reads the port's leading number, so "3" gives port 3 and a non-numeric setting
            ' gives 0.
            lngComPort = CLng(Val(objSettings.strColDevPort))
            ' The code starts at -1, so a call that leaves it unchanged falls into the Case Else
            ' failure.
            lngResult = -1
            strMessage("", modLANTAZOGlobals.MsgType.Information)
            lngResult = modOpticon.clearDevice(lngComPort)
            Select Case lngResult
                Case 0
                    strMessage("Data clear successfully!", modLANTAZOGlobals.MsgType.Information)
                Case 1
                    Throw New Exception("Could not initialize the device at comm port " & lngComPort)
                Case 2
                    Throw New Exception("Could not clear the data on the device at comm port " & lngComPort)
                Case Else
                    Throw New Exception("Could not clear the data on the device at comm port " & lngComPort)
            End Select
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, modLANTAZOGlobals.MsgType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Empties the text-file source by deleting the file named in strPathFileLoadText.
    ''' </summary>
    Private Function ClearDataViaText() As Boolean
        Try
            Dim lngResult As Long
            Dim strFilePath As String
            lngResult = -1

            strFilePath = objSettings.strPathFileLoadText
            strMessage("", modLANTAZOGlobals.MsgType.Information)

            'Clear the file.
            Try
                ' File.Delete does nothing if the file does not exist, so a missing file still
                ' counts as cleared. A locked file or a bad path is reported with the path instead
                ' of the system message.
                File.Delete(strFilePath)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strFilePath)
            End Try

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, modLANTAZOGlobals.MsgType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as ClearDataViaText, but for the CSV file named in strPathFileLoadCSV.
    ''' </summary>
    Private Function ClearDataViaCSV() As Boolean
        Try
            Dim lngResult As Long
            Dim strFilePath As String
            lngResult = -1

            strFilePath = objSettings.strPathFileLoadCSV
            strMessage("", modLANTAZOGlobals.MsgType.Information)

            'Clear the file.
            Try
                File.Delete(strFilePath)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strFilePath)
            End Try

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, modLANTAZOGlobals.MsgType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts the same scanner types that btnScannerDump_Click handles (0, 1, 2, 6 and 7). Any
    ''' other value returns False.
    ''' </summary>
    Private Function ValidScannerForLoad() As Boolean
        Try
            Select Case objSettings.intScanType
                Case 0 : Return True
                Case 1 : Return True
                Case 2 : Return True
                Case 6 : Return True
                Case 7 : Return True
                Case Else : Return False
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub btnScannerDump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerDump.Click
        Dim intResult As Integer

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Types 0 and 7 keep scans on a device, so they warn before a reload and track
            ' mblnAlreadyLoaded. Types 1 and 2 read files with no prompt and no flag.
            Select Case objSettings.intScanType
                Case 0
                    If mblnAlreadyLoaded = True Then
                        intResult = MsgBox("Items have already been loaded, would you like to load these items again?", _
                            MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?")
                    Else
                        intResult = MsgBoxResult.Yes
                    End If

                    If intResult = MsgBoxResult.Yes Then
                        ' The device clock is set before the read. SetTime's result is ignored, so
                        ' a clock failure only shows a notice and the load goes on.
                        SetTime()
                        If ReceiveData() = False Then Throw New Exception(mstrError)
                        ' Clearing after a load is optional. If the clear fails, or clearing is
                        ' off, the flag stays True so the next load warns about duplicates. A
                        ' successful clear resets it.
                        If objSettings.blnClearScanner Then
                            If Clear() = False Then
                                strMessage("Items loaded and scanner could not be cleared.", modLANTAZOGlobals.MsgType.Error)
                                mblnAlreadyLoaded = True
                            Else
                                strMessage("Items loaded and scanner cleared.", modLANTAZOGlobals.MsgType.Information)
                                mblnAlreadyLoaded = False
                            End If
                        Else
                            'Load from other function where we check to see if clear worked
                            mblnAlreadyLoaded = True
                        End If
                    End If
                Case 1
                    If ReceiveDataViaText() = False Then Throw New Exception(mstrError)
                Case 2
                    If ReceiveDataViaCSV() = False Then Throw New Exception(mstrError)
                Case 6
                    MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                Case 7
                    If mblnAlreadyLoaded = True Then
                        intResult = MsgBox("Items have already been loaded, would you like to load these items again?", _
                            MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?")
                    Else
                        intResult = MsgBoxResult.Yes
                    End If

                    If intResult = MsgBoxResult.Yes Then
                        ' The type 7 device needs no clock set here. Otherwise the flow and flag
                        ' rules match type 0.
                        If ReceiveDataViaCS3070() = False Then Throw New Exception(mstrError)
                        If objSettings.blnClearScanner Then
                            If ClearCS3070() = False Then
                                strMessage("Items loaded and scanner could not be cleared.", modLANTAZOGlobals.MsgType.Error)
                                mblnAlreadyLoaded = True
                            Else
                                strMessage("Items loaded and scanner cleared.", modLANTAZOGlobals.MsgType.Information)
                                mblnAlreadyLoaded = False
                            End If
                        Else
                            'Load from other function where we check to see if clear worked
                            mblnAlreadyLoaded = True
                        End If
                    End If
                Case Else : Throw New Exception("Scanner type not available.")
            End Select

            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, modLANTAZOGlobals.MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the PC's current time, truncated to whole seconds, to the Opticon device through
    ''' csp2.SetTime. A non-zero result is shown as an information message only and does not set
    ''' mstrError.
    ''' </summary>
    Public Function SetTime() As Boolean
        Dim intResult As Integer = -1
        Dim MyDateTime As Date

        Try
            MyDateTime = New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
            intResult = Opticon.csp2.SetTime(MyDateTime)
            If intResult <> 0 Then Throw New Exception("Time could not set (" & intResult.ToString & ").")
            Return True
        Catch ex As Exception
            strMessage(ex.Message, MsgType.Information)
            SetTime = False
        End Try
    End Function


    ''' <summary>
    ''' Reads barcodes from the serial device into mclsBarCodes and turns them into order lines. The
    ''' grid and prices are refreshed only on success.
    ''' </summary>
    Private Function ReceiveData() As Boolean
        Dim lngComPort As Long
        Dim lngResult As Long
        Try
            lngResult = -1
            lngComPort = CLng(Val(objSettings.strColDevPort))
            strMessage("", MsgType.Information)
            ' The result code is read after the call. 0 means data was read, 1 means no scanner at
            ' the port, 2 means an empty scanner, and any other value is treated as a lost
            ' connection.
            mclsBarCodes = modOpticon.getBarcodes(CInt(lngComPort), lngResult)
            Select Case lngResult
                Case 0
                    ' Each failure shows a message box and then throws, so the user sees a dialog
                    ' and the Catch also puts the error in the status text.
                    If ProcessScanCodes() = False Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If

                    strMessage("Receive complete.", MsgType.Information)
                Case 1
                    MsgBox("The scanner could not be found at port " & lngComPort & ".  Please verify that the scanner is connected correctly. ", MsgBoxStyle.Exclamation, "Scanner NOT Connected")
                    Throw New Exception("The scanner cannot be found at port " & lngComPort & ".")
                Case 2
                    MsgBox("There is no data on the scanner. ", MsgBoxStyle.Exclamation, "No Data on Scanner")
                    Throw New Exception("There is no data on the scanner. ")
                Case Else
                    MsgBox("Problem with scanner, restart " & modLANTAZOGlobals.gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with scanner, restart " & modLANTAZOGlobals.gstrAppName & " and try again. (" & lngComPort & ")")
            End Select
            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' File version of ReceiveData. It reads DEItems.txt from the folder in objSettings.strDACPath
    ''' and uses the same result codes, with 1 meaning the file is missing and 2 meaning it is
    ''' empty.
    ''' </summary>
    Private Function ReceiveDataViaText() As Boolean
        Dim lngResult As Long
        Dim strFilePath As String
        Dim strFileName As String
        Try
            lngResult = -1

            strFilePath = objSettings.strDACPath

            strFileName = "DEItems.txt"

            strMessage("", MsgType.Information)
            mclsBarCodes = modTextFile.getBarcodesViaText(strFilePath, strFileName, lngResult)
            Select Case lngResult
                Case 0
                    If ProcessScanCodes() = False Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If

                    strMessage("Receive complete.", MsgType.Information)
                Case 1
                    ' The path shown is the folder and file name joined with a backslash. For
                    ' example, folder C:\Data gives C:\Data\DEItems.txt.
                    MsgBox("The text file could not be found at " & strFilePath & "\" & strFileName & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strFilePath & "\" & strFileName & ".")
                Case 2
                    MsgBox("There is no data in the file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with file, restart " & modLANTAZOGlobals.gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & modLANTAZOGlobals.gstrAppName & " and try again. (" & strFilePath & "\" & strFileName & ")")
            End Select
            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as ReceiveDataViaText, but for DEItems.csv in the same folder, read through
    ''' getBarcodesViaCSV.
    ''' </summary>
    Private Function ReceiveDataViaCSV() As Boolean
        Dim lngResult As Long
        Dim strFilePath As String
        Dim strFileName As String
        Try
            lngResult = -1

            strFilePath = objSettings.strDACPath

            strFileName = "DEItems.csv"

            strMessage("", MsgType.Information)
            mclsBarCodes = modTextFile.getBarcodesViaCSV(strFilePath, strFileName, lngResult)
            Select Case lngResult
                Case 0
                    If ProcessScanCodes() = False Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If

                    strMessage("Receive complete.", MsgType.Information)
                Case 1
                    MsgBox("The CSV file could not be found at " & strFilePath & "\" & strFileName & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The CSV file could not be found at " & strFilePath & "\" & strFileName & ".")
                Case 2
                    MsgBox("There is no data in the CSV file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with CSV file, restart " & modLANTAZOGlobals.gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & modLANTAZOGlobals.gstrAppName & " and try again. (" & strFilePath & "\" & strFileName & ")")
            End Select
            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the type 7 scanner through modMotorola. There is no result code, so an empty
    ''' collection is treated as a disconnected or empty scanner.
    ''' </summary>
    Private Function ReceiveDataViaCS3070() As Boolean
        Try
            strMessage("", MsgType.Information)
            mclsBarCodes = modMotorola.getBarcodes()
            If mclsBarCodes.barCodes.Count = 0 Then
                MsgBox("The scanner is empty. ", MsgBoxStyle.Exclamation, "No Data")
                ' Whatever text mstrError already holds is added to the message.
                Throw New Exception("The scanner is not connected or empty. " & mstrError)
            End If
            If ProcessScanCodes() = False Then
                MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
            End If
            strMessage("Receive complete.", MsgType.Information)
            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears the type 7 scanner. A False from clearScanner shows a dialog and returns False with
    ''' the text in mstrError.
    ''' </summary>
    Private Function ClearCS3070() As Boolean
        Try
            strMessage("", MsgType.Information)
            If modMotorola.clearScanner() = True Then
                strMessage("Scanner cleared.", MsgType.Information)
            Else
                MsgBox("Could not clear scanner. ", MsgBoxStyle.Exclamation, "Scanner Error")
                Throw New Exception("Could not clear scanner. " & mstrError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Records the clicked row's item, unit, row and column in the form fields that the edit and
    ''' delete handlers read later.
    ''' </summary>
    Private Sub dgLines_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLines.MouseDown
        Dim pos As DataGridView.HitTestInfo
        Try
            'Make sure mouse button press it is Right button or Left button
            'Right = scan button on SM2
            'Left = center select button on SM2
            If e.Button <> MouseButtons.Right And e.Button <> MouseButtons.Left Then
                Exit Sub
            End If
            'grab the row/column the mouse click was at
            pos = dgLines.HitTest(e.X, e.Y)
            If pos.RowIndex < 0 Then
                mstrSelItemNo = modLANTAZOGlobals.strNull
                mstrSelUnit = "0"
                mintSelItemRow = -1
                mintSelItemCol = -1
                Exit Sub
            End If
            ' CStr turns an empty cell into an empty string, which btnLineDel_Click treats as no
            ' selection.
            mstrSelItemNo = CStr(dgLines.Rows(pos.RowIndex).Cells("Item").Value)
            mstrSelUnit = CStr(dgLines.Rows(pos.RowIndex).Cells("Unit").Value)
            mintSelItemRow = pos.RowIndex
            mintSelItemCol = pos.ColumnIndex

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    Private Sub dgLines_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLines.MouseHover
        ' Hover only sets a status hint and does not touch the selection.
        strMessage("Click on item line in grid to Change or Delete.", MsgType.Information)
    End Sub

    ''' <summary>
    ''' Gives the user the option to change the Qty and Unit of the selected item line.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowQtyScreen()
        ' Retail label (type 2) and retail inventory (type 4) batches are refused. The Beep and
        ' dialog come first, and the throw puts the same text in the status line.
        Try
            strMessage("", MsgType.Information)
            If objSettings.objSelOrder.intType = 2 Then
                Beep()
                MsgBox("You can't change the quantity or unit on a retail label batch.")
                Throw New Exception("You can't change the quantity or unit on a retail label batch.")
            ElseIf objSettings.objSelOrder.intType = 4 Then
                Beep()
                MsgBox("You can't change the quantity or unit on a retail inventory batch.")
                Throw New Exception("You can't change the quantity or unit on a retail inventory batch.")
            Else
                Dim frmQty As New frmLANTAZOQty()
                frmQty.frmParent = Me
                ' The line at mintSelItemRow must load before the dialog opens. The empty Then
                ' branch means only a failure acts here.
                If objSettings.objSelOrder.objLines.LoadLine(mintSelItemRow) = True Then
                Else
                    Throw New Exception("can't load line")
                End If
                frmQty.ShowDialog()

                'Update order detail grid to show changed quantity
                RefreshGridNew()
                UpdatePrices()
                strMessage("Edited item " & mstrSelItemNo, MsgType.Information)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the line reason dialog for the selected row after loading that line, then refreshes
    ''' the grid and prices. Unlike ShowQtyScreen, it does not check the order type.
    ''' </summary>
    Private Sub ShowEditLineScreen()
        Try
            strMessage("", MsgType.Information)

            Dim frmEditLine As New frmLANTAZOLineReason()
            frmEditLine.frmParent = Me

            If objSettings.objSelOrder.objLines.LoadLine(mintSelItemRow) = True Then
            Else
                Throw New Exception("can't load line")
            End If
            frmEditLine.ShowDialog()

            RefreshGridNew()
            UpdatePrices()

            strMessage("Edited item " & mstrSelItemNo, MsgType.Information)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The lines grid menu's Edit: the line edit screen for the selected line. Its changes to
    ''' quantity, unit, price and (on a credit) reason are written back to that order line.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        Try
            strMessage("", MsgType.Information)
            If objSettings.objSelOrder.objLines.LoadLine(mintSelItemRow) = False Then Throw New Exception("can't load line")
            ' The dialog edits a copy. strUP takes the line's price and strPrice takes its
            ' override, so a later change is detected by comparing against strOverride.
            Dim objLine As clsSQLOrderLine = objSettings.objSelOrder.objLines.objSelLine
            Dim objItem As New clsLANTAZOSelItem
            objItem.strItemNum = objLine.strItem
            objItem.strItemDesc = objLine.strItemDesc
            objItem.strUnit = objLine.strUnit
            objItem.strQty = objLine.strQty
            objItem.strUP = objLine.strPrice
            objItem.strPrice = objLine.strOverride
            objItem.strCR = objLine.strCR
            ' The screen lists the item's units from a row laid out as the item file is: its topic
            ' first, then the ITEMS columns.
            Dim objSQLItem As New clsSQLItem
            ' If the item cannot be loaded, objDEItem is left unfilled and the dialog opens
            ' without the item's unit list.
            If objSQLItem.LoadItem(objLine.strItem) Then
                ' A copy is taken so that adding the computed column does not change
                ' objSQLItem.dt. The constant expression makes Topic read 'IB' in every row,
                ' SetOrdinal(0) moves it to the front, and only the first row is used.
                Dim dtItem As DataTable = objSQLItem.dt.Copy
                dtItem.Columns.Add("Topic", GetType(String), "'IB'").SetOrdinal(0)
                objItem.objDEItem.Fill(dtItem.Rows(0))
            End If
            ' Only order type 1 is opened as a credit ("C"). That is what lets the reason be
            ' edited and written back below.
            Dim strType As String = If(objSettings.objSelOrder.intType = 1, "C", "")
            Dim frmLine As New frmLANTAZOOrderLine
            ' The text boxes' Validated handlers write into objItem even after a Cancel, so only a
            ' Save is written back.
            frmLine.Dialog_Load(strType, objItem, objSettings.objSelOrder.strDefaultCR)
            If frmLine.mblnSAved = False Then Exit Sub
            With objSettings.objSelOrder.objLines
                ' The unit is updated first, and the later calls pass the new unit. Quantity and
                ' price are compared with Val, so "2" and "2.0" count as unchanged. Any failed
                ' update throws with the line collection's strError, and the updates already made
                ' are not undone here.
                If objItem.strUnit <> objLine.strUnit AndAlso Not .UpdateUnit(objLine.strItem, objLine.strUnit, objItem.strUnit) Then Throw New Exception(.strError)
                If Val(objItem.strQty) <> Val(objLine.strQty) AndAlso Not .UpdateQty(objLine.strItem, Val(objItem.strQty), objItem.strUnit) Then Throw New Exception(.strError)
                If Val(objItem.strPrice) <> Val(objLine.strOverride) AndAlso Not .UpdatePrice(objLine.strItem, objItem.strUnit, objItem.strPrice) Then Throw New Exception(.strError)
                ' The screen stores a blank for the order's default reason; the line then takes the
                ' default as the Delete Line's reason screen leaves it.
                If strType = "C" AndAlso objItem.strCR <> objLine.strCR AndAlso Not .UpdateReason(objLine.strItem, objItem.strUnit, objItem.strCR.Trim) Then Throw New Exception(.strError)
            End With

            RefreshGridNew()
            UpdatePrices()
            strMessage("Edited item " & mstrSelItemNo, MsgType.Information)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Serves both the Delete Line button and the grid menu. It deletes by item number and unit,
    ''' not by row, using the values MouseDown stored.
    ''' </summary>
    Private Sub btnLineDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineDel.Click, DeleteToolStripMenuItem.Click
        Try
            strMessage("", MsgType.Information)
            If mstrSelItemNo = "" Then
                MsgBox("Select an item in the grid first, then click the 'Delete Line' button to delete it.", MsgBoxStyle.Information, "Select Line to Delete")
                Exit Sub
            Else
                ' Both statements after Then are on one line, so the beep and the throw happen
                ' only when the delete fails.
                If objSettings.objSelOrder.objLines.DeleteItem(mstrSelItemNo, mstrSelUnit) = False Then PlayBeep() : Throw New Exception("Unable to delete line")
                PlaySound("Deleted")
            End If

            RefreshGridNew()
            UpdatePrices()

            strMessage("Deleted item " & mstrSelItemNo, MsgType.Information)
            ' The item number is cleared so that a second click asks for a new selection instead
            ' of deleting again. The stored row and unit are left as they were.
            mstrSelItemNo = ""
            ' The totals tab is reloaded after the grid and prices, so it reflects the line's
            ' removal.
            LoadTotalTab()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, MsgType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every code in mclsBarCodes to the scanner table through AddScan, then matches and
    ''' adds them to the order through FindScannedItems and AddScansToOrders. Any failure in the
    ''' chain returns False with the text in mstrError.
    ''' </summary>
    Private Function ProcessScanCodes() As Boolean
        Dim strOrderNumber As String
        Dim strScanCode As String
        Dim strReadableSymbology As String
        Dim strCustomer As String
        Dim intRow As Integer
        Dim intBatchID As Integer
        Dim blnDuplicateCode As Boolean

        Try
            strOrderNumber = ""
            strScanCode = ""
            strCustomer = ""
            blnDuplicateCode = False

            Dim objSQLItem As New clsSQLItem
            Dim objSQLScanner As New clsSQLScanner


            intBatchID = 0
            intRow = 0

            'Loop through scanner items and add to scan_xref table with appropriate build info.
            For intPos As Integer = 1 To mclsBarCodes.barCodes.Count
                strScanCode = CType(mclsBarCodes.barCodes.Item(intPos).barcode, String)
                strReadableSymbology = CType(mclsBarCodes.barCodes.Item(intPos).readableSymbology, String)

                'Add scanxref record
                If objSQLScanner.AddScan(intPos, strScanCode, strReadableSymbology) = False Then
                    Throw New Exception(objSQLScanner.strError)
                End If
            Next intPos

            Return FindScannedItems()
        Catch ex As Exception
            mstrError = ex.Message
            ProcessScanCodes = False
        End Try
    End Function

    ''' <summary>
    ''' Matches the stored scans to items for the selected order's ID, then adds them to the order.
    ''' The two steps must run in this order.
    ''' </summary>
    Private Function FindScannedItems() As Boolean
        Try
            'Find item record in SQL using xref values.
            Dim objSQLScanner As New clsSQLScanner
            If objSQLScanner.FindItems(objSettings.objSelOrder.intOrderID) = False Then Throw New Exception(objSQLScanner.strError)
            Return AddScansToOrders()
        Catch ex As Exception
            mstrError = ex.Message
            FindScannedItems = False
        End Try
    End Function

    ''' <summary>
    ''' Adds the matched scans to the selected order, passing the order's ID, its type and the unit
    ''' chosen in cboUnit.
    ''' </summary>
    Private Function AddScansToOrders() As Boolean
        Dim intUnitID As Integer
        Try
            Dim objSQLScanner As New clsSQLScanner

            'Set unit type selected from form
            intUnitID = 0
            ' The combo text maps to a unit number; for example, "Unit 3" gives 3. No selection,
            ' or any other text, gives 0.
            Select Case cboUnit.SelectedItem
                Case "Unit 1"
                    intUnitID = 1
                Case "Unit 2"
                    intUnitID = 2
                Case "Unit 3"
                    intUnitID = 3
                Case "Unit 4"
                    intUnitID = 4
                Case Else
                    intUnitID = 0
            End Select

            'Add Items to chosen order type along with the unit and qty
            If objSQLScanner.AddToOrder(objSettings.objSelOrder.intOrderID, objSettings.objSelOrder.intType, intUnitID) = False Then Throw New Exception(objSQLScanner.strError)

            ' Reached only when AddToOrder succeeds. That True travels back through
            ' FindScannedItems and ProcessScanCodes to the receive function.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddScansToOrders = False
        End Try
    End Function

End Class
