' Handles the order-edit form's help, status and battery display, quick category selection by
' color, and sending the order. Status text goes through strMessage for the label, or
' strMessageBox when a dialog is also wanted, and the handlers report caught errors through them.
' The nine color buttons all go through SetPH, which maps a color name to an index in
' cboCategories. Sending runs a fixed sequence of checks: version age, host account, order not
' empty and user confirmation. Only after all of them does it call SendCurrentOrder, then bump and
' save the receive code and close the form.
Imports System
Imports System.IO
Imports System.Threading.Thread
Imports System.Windows.Forms.SystemInformation
Imports Microsoft.Win32
Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    Private Sub btnHelp_Click(sender As Object, e As EventArgs)
        Try
            ' Starts from the order-header help as the default, so an unknown order type still
            ' opens a help file; each case only swaps the PDF name under the help folder of the
            ' install path.
            Dim strFileName As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewOrderHdr.pdf"
            Select Case objSettings.objSelOrder.intType
                Case 0 'Order
                    ' New orders show header help until the grid has at least one line, then
                    ' switch to the line-entry help.
                    If (Me.dgLines.Rows.Count = 0) Then
                        strFileName = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewOrderHdr.pdf"
                    Else
                        strFileName = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewOrderLines.pdf"
                    End If

                Case 1 'Credit
                    strFileName = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewCredit.pdf"
                Case 2 'Retail Invoice
                    strFileName = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewRetailInv.pdf"
                Case 3 'Labels
                    strFileName = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewLabels.pdf"
                Case 4 'Auto Labels
                    strFileName = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewAutoLabels.pdf"
                Case 5 'Pre-booking
                    strFileName = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewPrebook.pdf"
                Case Else
                    strFileName = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZONewOrderHdr.pdf"
            End Select


            ' Process.Start opens the PDF with whatever viewer the system associates with it. A
            ' missing file is turned into an exception so the catch below shows it in red on the
            ' status label.
            If System.IO.File.Exists(strFileName) Then
                Process.Start(strFileName)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(sender As Object, e As EventArgs)
        Try
            ' Hover text is shown in black. On leave, passing an empty string leaves the label
            ' text as is and only resets its color, because strMessage skips blank text.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(sender As Object, e As EventArgs)
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...")
            ' The display-change handler is attached only when rotation is enabled in settings.
            ' Each call adds another subscription, so this is meant to run once per form.
            If objSettings.blnScreenRotate Then
                AddHandler SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If

        Catch exp As Exception
            mstrError = exp.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub DetectScreenRotation(sender As Object, e As EventArgs)
        Try

            ' Runs whenever display settings change, not only on rotation, and reports the
            ' orientation string from the global settings in the status label.
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())
            Dim rectScreenBounds As Drawing.Rectangle = Windows.Forms.Screen.GetBounds(Windows.Forms.Screen.PrimaryScreen.Bounds)
        Catch exp As Exception
            mstrError = exp.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub checkBatteryLife()
        Try
            ' Sorts the percentage into bands. Below zero means no battery and hides the label. 0
            ' to 19 shows it in red, 20 to 99 in green, and 100 or more hides it. For example, 15
            ' shows "Battery: 15%" in red, and 100 hides the label with the text fixed at 100%.
            Dim intBattery As Integer = CInt(CheckBatteryPercent())
            If intBattery < 0 Then
                ' picAutoSave follows the label's visibility, so its double-click message can only
                ' be reached while a battery reading between 0 and 99 is shown.
                picAutoSave.Visible = False
                lblBattery.Visible = False
                lblBattery.ForeColor = Color.Black
                lblBattery.Text = "Battery: None"
            ElseIf intBattery < 20 Then
                picAutoSave.Visible = True
                lblBattery.Visible = True
                lblBattery.ForeColor = Color.Red
                lblBattery.Text = "Battery: " & intBattery & "%"
            ElseIf intBattery < 100 Then
                picAutoSave.Visible = True
                lblBattery.Visible = True
                lblBattery.ForeColor = Color.Green
                lblBattery.Text = "Battery: " & intBattery & "%"
            Else
                picAutoSave.Visible = False
                lblBattery.Visible = False
                lblBattery.ForeColor = Color.Black
                lblBattery.Text = "Battery: 100%"
            End If
        Catch ex As Exception
            strMessage(ex.Message)
        End Try
    End Sub

    Private Sub picAutoSave_DoubleClick(sender As Object, e As EventArgs) Handles picAutoSave.DoubleClick
        Try
            ' Any error while showing the battery message is ignored.
            MsgBox(strBatteryMessage)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A positive pintColor turns the label red and adds the "Error : " prefix. Blank or
    ''' whitespace-only text leaves the label text unchanged, but the color is still applied, which
    ''' turns a blank call into a color reset.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim ocolor As System.Drawing.Color = Color.Black
        If pintColor > 0 Then
            ocolor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = pstrMessage
            End If
        End If
        lblMessage.ForeColor = ocolor

    End Sub

    ''' <summary>
    ''' Unlike strMessage, blank text returns at once, before any label or dialog change. The label
    ''' color is never touched, and the dialog is modal, so the caller waits until it is closed.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim ocolor As System.Drawing.Color = Color.Black
        If pstrMessage.Trim.Length = 0 Then
            Exit Sub
        End If

        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub

    Private Sub SetPH(pstrColor As String)
        Try
            'set select based on color
            Dim IntLen As Integer
            Dim IntInc As Integer
            Dim strValue As String
            Dim lngWhite As Integer
            Dim lngPink As Integer
            Dim lngYellow As Integer
            Dim lngGreen As Integer
            Dim lngTan As Integer
            Dim lngBlue As Integer
            Dim lngGray As Integer
            Dim lngOrange As Integer
            Dim lngPurple As Integer

            ' The item count drives the evenly spaced fallback below. Nine indices are computed,
            ' one per color button.
            IntLen = Me.cboCategories.Items.Count

            strValue = "0070,0117,0347,0431,0575,0850,1172,1375" 'JALRANIA
            Dim lstrPrefixes As String() = strValue.Split(","c)
            lngWhite = 0
            lngPink = 0
            lngYellow = 0
            lngGreen = 0
            lngTan = 0
            lngBlue = 0
            lngGray = 0
            lngOrange = 0
            lngPurple = 0

            ' For this one company setting, each color after White picks the first category whose
            ' text starts with the matching prefix. FindString returns -1 when no item matches,
            ' which clears the selection rather than failing.
            If objSettings.objAuthServer.strCompany = "JALRANIA" Then
                strValue = "0070,0117,0347,0431,0575,0850,1172,1375" 'JALRANIA
                lstrPrefixes = strValue.Split(","c)
                lngWhite = 0
                lngPink = Me.cboCategories.FindString(lstrPrefixes(0))
                lngYellow = Me.cboCategories.FindString(lstrPrefixes(1))
                lngGreen = Me.cboCategories.FindString(lstrPrefixes(2))
                lngTan = Me.cboCategories.FindString(lstrPrefixes(3))
                lngBlue = Me.cboCategories.FindString(lstrPrefixes(4))
                lngGray = Me.cboCategories.FindString(lstrPrefixes(5))
                lngOrange = Me.cboCategories.FindString(lstrPrefixes(6))
                lngPurple = Me.cboCategories.FindString(lstrPrefixes(7))
            Else
                ' With an empty list, IntInc is (-1)\8, which truncates to 0, so every color maps
                ' to index 0. Setting that index on an empty combo throws, and the exception is
                ' swallowed by the empty catch.
                strValue = ""
                ' Integer division of one less than the item count by eight, so Purple, eight
                ' steps in, stays inside the list: 17 items gives 2, so the buttons land on 0, 2,
                ' 4 … 16; 20 items gives 2 and 28 gives 3. With 28 items, Purple works out to 24.
                IntInc = (IntLen - 1) \ 8
                lngWhite = 0
                lngPink = lngWhite + IntInc
                lngYellow = lngPink + IntInc
                lngGreen = lngYellow + IntInc
                lngTan = lngGreen + IntInc
                lngBlue = lngTan + IntInc
                lngGray = lngBlue + IntInc
                lngOrange = lngGray + IntInc
                lngPurple = lngOrange + IntInc
            End If

            ' Any name not listed falls back to the first category. Any exception from an
            ' out-of-range index is swallowed, so the selection simply stays as it was.
            Select Case pstrColor
                Case "White"
                    cboCategories.SelectedIndex = lngWhite
                    Exit Sub
                Case "Pink"
                    cboCategories.SelectedIndex = lngPink
                    Exit Sub
                Case "Yellow"
                    cboCategories.SelectedIndex = lngYellow
                    Exit Sub
                Case "Green"
                    cboCategories.SelectedIndex = lngGreen
                    Exit Sub
                Case "Tan"
                    cboCategories.SelectedIndex = lngTan
                    Exit Sub
                Case "Blue"
                    cboCategories.SelectedIndex = lngBlue
                    Exit Sub
                Case "Gray"
                    cboCategories.SelectedIndex = lngGray
                    Exit Sub
                Case "Orange"
                    cboCategories.SelectedIndex = lngOrange
                    Exit Sub
                Case "Purple"
                    cboCategories.SelectedIndex = lngPurple
                    Exit Sub
                Case Else
                    Me.cboCategories.SelectedIndex = 0
                    Exit Sub
            End Select
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnPHWhite_Click(sender As Object, e As EventArgs) Handles btnPHWhite.Click
        Try
            ' Each color button only forwards its color name. SetPH already traps its own errors,
            ' so these outer catches stay silent too.
            SetPH("White")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnPHPink_Click(sender As Object, e As EventArgs) Handles btnPHPink.Click
        Try
            SetPH("Pink")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPHYellow_Click(sender As Object, e As EventArgs) Handles btnPHYellow.Click
        Try
            SetPH("Yellow")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPHGreen_Click(sender As Object, e As EventArgs) Handles btnPHGreen.Click
        Try
            SetPH("Green")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnPHTan_Click(sender As Object, e As EventArgs) Handles btnPHTan.Click
        Try
            SetPH("Tan")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPHBlue_Click(sender As Object, e As EventArgs) Handles btnPHBlue.Click
        Try
            SetPH("Blue")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPHGray_Click(sender As Object, e As EventArgs) Handles btnPHGray.Click
        Try
            SetPH("Gray")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPHOrange_Click(sender As Object, e As EventArgs) Handles btnPHOrange.Click
        Try
            SetPH("Orange")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPHPurple_Click(sender As Object, e As EventArgs) Handles btnPHPurple.Click
        Try
            SetPH("Purple")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Try
            Try
                ' Three bands by days since dateToExpire. More than 60 days past expiry, sending
                ' is blocked and the button disabled unless TestDeviceCnnForSend succeeds. Expired
                ' but within 60 days, a failed test only warns. Not yet expired, the button is
                ' simply enabled. At 70 days past, for example, the first branch applies.
                If DateAdd(DateInterval.Day, 60, dateToExpire) < Today Then
                    'do not allow user to send orders until they update the version. 
                    If objSettings.objHostServer.TestDeviceCnnForSend() Then

                    Else
                        strMessage("An update is required. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                        btnSend.Enabled = False
                        Exit Sub
                    End If

                ElseIf dateToExpire < Today Then
                    'allow uset to send once, then do not allow them to send again. 
                    If objSettings.objHostServer.TestDeviceCnnForSend() Then
                    Else
                        strMessage("It's recommended that you update your version. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                        btnSend.Enabled = True
                    End If
                Else
                    btnSend.Enabled = True
                End If
            Catch ex As Exception
                ' Errors in the version check are only recorded in mstrError and do not stop the
                ' send; flow continues to the account check.
                mstrError = ex.Message
            End Try

            'check account is active. 
            If objSettings.objHostServer.ActivateAccount(False) Then
            Else
                If MsgBox("There is a problem with this connection. Verify you have an active internet connection and click Retry to try " & _
                          "again. ", MsgBoxStyle.RetryCancel, "Verify Internet Connection") = MsgBoxResult.Retry Then
                    If objSettings.objHostServer.ActivateAccount(False) Then
                    Else
                        MsgBox("Verify you have an active account and contact your host for activation support. ", MsgBoxStyle.Information, "Verify Active Account")
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

            ' Reached only after the checks above; an empty order becomes an exception, and the
            ' outer catch shows it in a message box.
            If (objSettings.objSelOrder.objLines.intCount = 0) Then
                Throw New Exception("You can't send an empty order.")
            End If

            If MsgBox("Are you sure you want to send this order?  No changes can be made after sending. Click OK to send the order, cancel to return to the order.", MsgBoxStyle.OkCancel, gstrAppName & " - Send Order?") = MsgBoxResult.Ok Then
                Dim blnOK As Boolean
                ' Nothing else changes if sending fails: the receive code is not bumped, settings
                ' are not saved and the form stays open.
                blnOK = objSettings.objSelOrder.SendCurrentOrder()
                If Not blnOK Then
                    Throw New Exception("Could not send order.")
                Else
                    'increment receive code (for poss to pick up order)
                    objSettings.strRCVCode += 1
                    ' The receive code is increased before saving, so the saved settings hold the
                    ' new value. PerformClose runs last, only after a successful send.
                    objSettings.SaveModeSettings()
                    PerformClose()
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError)
        End Try
    End Sub


    Private Sub lblMessage_DoubleClick(sender As Object, e As EventArgs) Handles lblMessage.DoubleClick
        ' Double-clicking the status label shows the database connection log held in settings.
        MsgBox(objSettings.strDBCnnLog)
    End Sub

    Private Sub dgLines_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLines.CellContentClick

    End Sub

    Private Sub txtItemNo_TextChanged(sender As Object, e As EventArgs) Handles txtItemNo.TextChanged

    End Sub
End Class
