''' <summary>
''' Lets the user change the quantity or unit of the selected line on the order held in
''' objSettings.objSelOrder, using an on-screen digit keypad, Each/SSU toggle buttons and a unit
''' combo box. Load takes a snapshot of the line's quantity, unit, price and credit reason, loads
''' the line's item through clsSQLItem, fills the unit combo according to the order type and then
''' calls LoadUI, which refreshes the unit controls. That order matters because RefreshUnit reads
''' the combo. Digit clicks and key presses append to strData, which ProcessKeyPress caps at three
''' digits and mirrors into txtQty, and ProcessBack removes digits again. Enter runs ProcessEnter,
''' which compares the typed digits and combo unit with the snapshot and then deletes the line,
''' re-adds it, updates its quantity or changes its unit through objLines, and the form closes
''' unless that step threw. frmParent supplies sounds and the placement size, so it must be set
''' before the form loads.
''' </summary>
Public Class frmLANTAZOQty
    ''' <summary>
    ''' Receives the message of an exception caught by LoadUI, RefreshUnit, ProcessKeyDown,
    ''' ProcessKeyPress or the combo loaders. Nothing here resets it, so it holds the most recent
    ''' failure rather than the outcome of the last call.
    ''' </summary>
    Public mstrError As String = ""
    ''' <summary>
    ''' Must be assigned before the form is shown: Load positions the form from its size, and the
    ''' handlers call its PlayBeep and PlaySound.
    ''' </summary>
    Public frmParent As frmLANTAZOOrderEdit
    ''' <summary>
    ''' Text of the order's intType; the values "1" and "5" select the credit unit list in
    ''' LoadUnitCBO and the relaxed naming rule in strUM.
    ''' </summary>
    Dim mstrOrderType As String = "O"
    Dim mstrDefReason As String = ""
    Dim mstrLineNum As String = ""
    ''' <summary>
    ''' Snapshot of the selected line taken in Load and again by LoadUI after each Enter;
    ''' ProcessEnter compares the new entry against these values to decide what changed.
    ''' </summary>
    Dim mstrPrevUnit As String = ""
    Dim mstrPrevQty As String = ""
    Dim mstrPrevPrice As String = ""
    Dim mstrPrevCR As String = ""
    ''' <summary>
    ''' Currently chosen unit number: 1 to 4 for a named unit and 0 for the standard sell unit. It
    ''' drives which combo entry RefreshUnit selects and what lblUM shows.
    ''' </summary>
    Dim mintSelUnit As Integer = 0
    ''' <summary>
    ''' Item record of the selected line. PopulateUnitCBO, RefreshUnit and strUM read its unit
    ''' names, standard sell unit and per-unit flags, so it must be loaded before any of them run.
    ''' </summary>
    Dim mobjItem As clsSQLItem
    ''' <summary>
    ''' Which value the typed digits apply to. ProcessKeyPress and ProcessBack only mirror strData
    ''' into txtQty when it is "Qty", and ProcessEnter switches it to "Unit" when Enter is pressed
    ''' with no digits.
    ''' </summary>
    Public strField As String = "Qty"
    Public blnEnterQty As Boolean = True
    Public blnEnterPrice As Boolean = False
    Public blnSSU As Boolean = True
    ''' <summary>
    ''' Digits typed so far, at most three once ProcessKeyPress has run; ProcessEnter reads it and
    ''' then clears it.
    ''' </summary>
    Public strData As String = ""
    ''' <summary>
    ''' Set by ProcessEnter when it throws, so btnEnter_Click keeps the form open with the error
    ''' left in lblMessage.
    ''' </summary>
    Dim mblnEnterFailed As Boolean = False

    ' Display messages
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim penColor As System.Drawing.Color = Drawing.Color.Black
        ' A positive pintColor marks an error and prefixes the text. In both branches a blank or
        ' whitespace-only message leaves lblMessage as it was.
        If pintColor > 0 Then
            penColor = Drawing.Color.Red
            ' Write to error screen
            If pstrMessage.Trim.Length > 0 Then lblMessage.Text = "Error : " & pstrMessage
        Else
            If pstrMessage.Trim.Length > 0 Then lblMessage.Text = pstrMessage
        End If
    End Sub

    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim penColor As System.Drawing.Color = Drawing.Color.Black
        ' A blank message shows nothing, neither in the label nor in a box.
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            ' Write to error screen
            lblMessage.Text = "Error : " & pstrMessage
            ' Style 64 is the information icon and is used for errors and plain messages alike;
            ' only the title and the label prefix differ.
            MsgBox(pstrMessage, 64, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, 64, gstrAppName & " - Message")
        End If
    End Sub

    Private Sub frmLANTAZOQty_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Starting with no typed digits means an Enter without input is treated by
            ' ProcessEnter as a unit change.
            strData = ""

            ' A missing order or line stops loading at this point. The message goes to lblMessage,
            ' the unit combo stays unfilled and the form stays open.
            If objSettings.objSelOrder Is Nothing Then
                Throw New Exception("Order not valid.")
            End If

            ' Get order type for later validation.
            mstrOrderType = CStr(objSettings.objSelOrder.intType)
            mstrDefReason = objSettings.objSelOrder.strDefaultCR

            If objSettings.objSelOrder.objLines.objSelLine Is Nothing Then
                Throw New Exception("Item not valid.")
            End If
            mstrLineNum = objSettings.objSelOrder.objLines.objSelLine.strLineNum

            ' Check if original item is already loaded.
            If mobjItem Is Nothing Then
                mobjItem = New clsSQLItem
            End If
            ' LoadItem must succeed before the combo is filled, because PopulateUnitCBO reads the
            ' item's units; a failure aborts the load with a message.
            If Not mobjItem.LoadItem(objSettings.objSelOrder.objLines.objSelLine.strItem) Then
                Throw New Exception("Item can't be changed.")
            End If


            ' Check if the line to be changed has a price.
            mstrPrevPrice = objSettings.objSelOrder.objLines.objSelLine.strPrice

            ' Get the quantity into the screen and pre-selected unit.
            mstrPrevQty = objSettings.objSelOrder.objLines.objSelLine.strQty
            ' Get the pre-selected unit.
            mstrPrevUnit = objSettings.objSelOrder.objLines.objSelLine.strUnit
            ' CInt throws on a non-numeric unit, which lands in the catch and skips the combo and
            ' UI setup. For a stored unit of "2" the form starts with unit 2 selected. This value
            ' and the filled combo must both be ready before LoadUI runs, since RefreshUnit
            ' selects the combo entry from it.
            mintSelUnit = CInt(objSettings.objSelOrder.objLines.objSelLine.strUnit)

            ' Get the credit reason.
            mstrPrevCR = objSettings.objSelOrder.objLines.objSelLine.strCR

            ' Initialize Unit combo
            LoadUnitCBO()

            ' Disable/Enable options.
            LoadUI()

            ' Resize and reposition the form
            Me.Location = New Point(frmParent.Width - 420, frmParent.Height - 470)
            ' Places the form so that its bottom-right corner sits 20 pixels inside the parent's
            ' width and height.
            Me.Location = New Point(frmParent.Width - Me.Width - 20, frmParent.Height - Me.Height - 20)
        Catch ex As Exception
            ' Any failure, including frmParent not being set, is only shown in the label; the form
            ' stays open.
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the selected line into the snapshot fields and refreshes the unit controls. Load
    ''' calls it after the combo is filled, and ProcessEnter calls it after each save so that the
    ''' next comparison uses the line as it now stands. Returns False with mstrError set on failure.
    ''' </summary>
    Public Function LoadUI() As Boolean
        Try
            ' Qty entry and two of the unit controls start off. RefreshUnit then decides which
            ' unit controls show, and only strField "Qty" turns qty entry back on with a green
            ' box.
            blnEnterQty = False
            btnEach.Visible = False
            cboUnit.Visible = False

            ' U/M
            mstrPrevUnit = objSettings.objSelOrder.objLines.objSelLine.strUnit
            RefreshUnit()

            ' Cycle fields
            mstrPrevQty = objSettings.objSelOrder.objLines.objSelLine.strQty
            mstrPrevPrice = objSettings.objSelOrder.objLines.objSelLine.strPrice
            mstrPrevCR = objSettings.objSelOrder.objLines.objSelLine.strCR
            Select Case strField
                Case "Qty"
                    blnEnterQty = True
                    Me.txtQty.BackColor = Drawing.Color.LightGreen
            End Select
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the unit controls only when the combo offers a choice besides "0-SSU", picks which
    ''' toggle button appears, selects the combo entry for mintSelUnit and updates lblUM. Returns
    ''' False with mstrError set if anything throws.
    ''' </summary>
    Private Function RefreshUnit() As Boolean
        Try
            ' Check how many units does the item allow.
            If cboUnit.Items.Count < 2 Then
                cboUnit.Visible = False
                btnEach.Visible = False
                btnSSU.Visible = False
            Else
                ' Options are Each or SSU.
                cboUnit.Visible = True
                ' btnEach appears while the standard sell unit is in use, either as 0 or as its
                ' own number; btnSSU appears for any other unit so the user can switch back. With
                ' strStdSell "2", units 0 and 2 show btnEach and unit 1 shows btnSSU. A
                ' non-numeric strStdSell makes CDbl throw, and the method returns False.
                If mintSelUnit = 0 Or mintSelUnit = CDbl(mobjItem.strStdSell) Then
                    btnEach.Visible = True
                    btnSSU.Visible = False

                Else
                    btnEach.Visible = False
                    btnSSU.Visible = True
                End If
            End If

            ' Highlight name of pre-selected unit.
            Select Case Val(mintSelUnit)
                Case 1
                    ' PopulateUnitCBO builds its entries as "n-name", so this text has to match
                    ' exactly: unit 1 with strUM1 "CS" selects "1-CS".
                    cboUnit.SelectedItem = CStr(Val(mintSelUnit)) & "-" & mobjItem.strUM1
                Case 2
                    cboUnit.SelectedItem = CStr(Val(mintSelUnit)) & "-" & mobjItem.strUM2
                Case 3
                    cboUnit.SelectedItem = CStr(Val(mintSelUnit)) & "-" & mobjItem.strUM3
                Case 4
                    cboUnit.SelectedItem = CStr(Val(mintSelUnit)) & "-" & mobjItem.strUM4
                Case Else
                    ' Unit 0, or any number outside 1 to 4, selects the first entry, which
                    ' PopulateUnitCBO always adds as "0-SSU".
                    cboUnit.SelectedIndex = 0
            End Select
            ' strUM clears lblMessage as a side effect, so any message shown before this call is
            ' lost.
            lblUM.Text = strUM(mintSelUnit)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub ProcessKeyDown(ByVal pKey As System.Windows.Forms.Keys)
        Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub frmLANTAZOQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn1.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn2.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn3.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn4.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn5.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn6.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn7.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn8_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn8.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn9_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn9.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btn0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn0.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btnEnter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnEnter.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub btnBack_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnBack.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    ''' <summary>
    ''' Returns the value the key handlers store in e.Handled, so a True result means the control
    ''' does no default handling of the character. Enter and backspace make no change here, because
    ''' backspace editing happens in ProcessBack before this is called. Callers are expected to have
    ''' appended a digit to strData already.
    ''' </summary>
    Private Function ProcessKeyPress(ByVal pChar As Char) As Boolean
        Try
            ' Options are Return or Number.
            Select Case pChar
                Case Chr(13)
                    Return True
                Case Chr(8)
                Case Chr(48) To Chr(57)
                    Select Case strField
                        Case "Qty"
                            ' Four digits after the append are cut back to three with a beep and a
                            ' message, and the box keeps its earlier value. With strData "123" and
                            ' a press of 4, strData becomes "1234" and then "123" again.
                            If strData.Length > 3 Then
                                strData = strData.Substring(0, 3)
                                frmParent.PlayBeep()
                                strMessage("Quantity cannot be greater than 3 digits.", 0)
                                Return True
                            End If
                            ' Only the Qty field shows the digits; in any other field they stay in
                            ' strData without being displayed.
                            txtQty.Text = strData
                    End Select
                Case Else
                    ' Any other character beeps and is consumed, leaving strData unchanged.
                    frmParent.PlayBeep()
                    strMessage("Not a valid number (" & pChar & ")", 0)
                    Return True
            End Select
            Return True
        Catch ex As Exception
            ' A failure returns False, which leaves the key to the control's default handling.
            mstrError = ex.Message
            frmParent.PlayBeep()
            strMessage(mstrError, 0)
            Return False
        End Try
    End Function

    Private Sub frmLANTAZOQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Unlike the button handlers, this one does not append the character, so a digit that
        ' reaches the form itself only re-shows the existing strData.
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn1.KeyPress
        ' A digit key character is appended before ProcessKeyPress, which then enforces the
        ' three-digit limit on the combined text.
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn2.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn3.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn4.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn5.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn6.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn7.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn8.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn9.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn0.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btnEnter_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnEnter.KeyPress
        ' A digit pressed while the Enter button has focus is also taken as input; it does not
        ' save anything.
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData &= e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btnBack_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnBack.KeyPress
        ' Backspace deletes through ProcessBack, which already runs ProcessKeyPress with Chr(8),
        ' so the second call below makes no further change to strData.
        If e.KeyChar = Chr(8) Then
            ProcessBack()
        ElseIf e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then
            strData &= e.KeyChar
        End If
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub

    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        Try
            ' Each digit button appends its digit, plays a click and then applies the three-digit
            ' limit through ProcessKeyPress. The return value is ignored because there is no key
            ' event to mark as handled.
            strData &= "1"
            frmParent.PlaySound("Click")
            ProcessKeyPress("1"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        Try
            strData &= "2"
            frmParent.PlaySound("Click")
            ProcessKeyPress("2"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
        Try
            strData &= "3"
            frmParent.PlaySound("Click")
            ProcessKeyPress("3"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4.Click
        Try
            strData &= "4"
            frmParent.PlaySound("Click")
            ProcessKeyPress("4"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5.Click
        Try
            strData &= "5"
            frmParent.PlaySound("Click")
            ProcessKeyPress("5"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn6.Click
        Try
            strData &= "6"
            frmParent.PlaySound("Click")
            ProcessKeyPress("6"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn7.Click
        Try
            strData &= "7"
            frmParent.PlaySound("Click")
            ProcessKeyPress("7"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn8.Click
        Try
            strData &= "8"
            frmParent.PlaySound("Click")
            ProcessKeyPress("8"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9.Click
        Try
            strData &= "9"
            frmParent.PlaySound("Click")
            ProcessKeyPress("9"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btn0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click
        Try
            ' A leading zero is kept as text, so "05" reaches ProcessEnter exactly as typed. A
            ' lone "0" makes ProcessEnter delete the line.
            strData &= "0"
            frmParent.PlaySound("Click")
            ProcessKeyPress("0"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            ProcessBack()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Removes the last typed digit and re-shows the rest in txtQty. With nothing left to remove,
    ''' it only makes the box match strData, for example by blanking text that btnEach or btnSSU
    ''' pre-filled.
    ''' </summary>
    Private Sub ProcessBack()
        Dim strMessage As String
        Try
            strMessage = ""
            strMessage = "Field: " & strField & vbNewLine
            strMessage &= "Data:" & strData & vbNewLine
            lblMessage.Text = ""
            If strData.Trim.Length > 0 Then
                strData = strData.Substring(0, strData.Length - 1)
                frmParent.PlaySound("Click")
                ProcessKeyPress(Chr(8))
                Select Case strField
                    Case "Qty"
                        Me.txtQty.Text = strData
                End Select
            Else
                ' When strData is empty, the box is blanked only if it still shows something else.
                If strData <> txtQty.Text.Trim Then
                    txtQty.Text = strData
                End If
            End If


        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form only if ProcessEnter completed. mobjItem is dropped first, and Load creates
    ''' a fresh one if this instance is shown again.
    ''' </summary>
    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            ProcessEnter()
            ' mblnEnterFailed is set only when ProcessEnter throws. A False result from
            ' DeleteLine, AddItem, UpdateQty or UpdateUnit only beeps, so the form still closes in
            ' that case.
            If mblnEnterFailed Then Exit Sub
            mobjItem = Nothing ' destroy this object
            Me.Close()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Applies the typed entry to the selected line by comparing it with the mstrPrev snapshot and
    ''' the combo's unit, and chooses between a delete, a delete and re-add, a quantity update or a
    ''' unit change. Afterwards it clears strData and re-reads the line through LoadUI. Exceptions
    ''' are shown in lblMessage and set mblnEnterFailed.
    ''' </summary>
    Private Sub ProcessEnter()
        Dim strMessage As String
        Dim strQty As String
        Dim strUnit As String
        Try
            mblnEnterFailed = False
            lblMessage.Text = ""
            strMessage = ""
            strQty = ""
            strUnit = ""
            strMessage = "Field: " & strField & vbNewLine
            strMessage &= "Data:" & strData & vbNewLine
            ' With no digits typed, only the unit can have changed. Val reads the leading number
            ' of the combo entry, so "2-CS" gives "2" and "0-SSU" gives "0".
            If strData = "" Then
                strField = "Unit"
                strUnit = Val(cboUnit.Text).ToString
            End If

            ' Check changes to qty and unit.
            Select Case strField
                Case "Qty"
                    ' If qty = 0 then remove item
                    If Val(strData) = 0 Then
                        ' Any all-zero entry, such as "0" or "000", removes the line; the result
                        ' only chooses between the beep and the Deleted sound.
                        If Not objSettings.objSelOrder.objLines.DeleteLine(objSettings.objSelOrder.objLines.objSelLine.strLineNum) Then
                            frmParent.PlayBeep()
                        Else
                            frmParent.PlaySound("Deleted")
                        End If
                    Else
                        ' The throw sets mblnEnterFailed, so the form stays open showing this
                        ' message and the typed digits are kept for correction.
                        If Val(strData) < 1 Or Val(strData) > 999 Then
                            frmParent.PlayBeep()
                            Throw New Exception("Invalid quantity, it should be between 1 and 999.")
                        End If
                        ' If qty = null and unit = previous unit then goto next option
                        If strData = strNull Then
                            ' Do nothing.
                        Else
                            ' Since update starts in unit, check if unit is different from original item.
                            ' IF qty = null and unit = original unit then goto next option
                            If mstrPrevUnit = strNull Then mstrPrevUnit = "0"
                            ' A different unit is not changed in place: the line is deleted and
                            ' the item re-added with the new quantity and unit. With previous unit
                            ' "1", the combo on "0-SSU" and strData "12", the line is removed and
                            ' 12 of unit 0 are added. If the delete fails, nothing is added.
                            If Val(cboUnit.Text) <> Val(mstrPrevUnit) Then
                                ' If qty <> null then update qty
                                If Not objSettings.objSelOrder.objLines.DeleteLine(objSettings.objSelOrder.objLines.objSelLine.strLineNum) Then
                                    frmParent.PlayBeep()
                                Else
                                    ' The quantity passed is the number that passed the 1 to 999
                                    ' check above, and the unit is the leading number of the combo
                                    ' entry.
                                    If Not objSettings.objSelOrder.objLines.AddItem(objSettings.objSelOrder.objLines.objSelLine.strItem, CInt(strData), CStr(Val(cboUnit.Text))) Then
                                        frmParent.PlayBeep()
                                    Else
                                        frmParent.PlaySound("QtyUpdated")
                                    End If
                                End If
                            Else
                                ' Since update is in unit and is the same as previous unit, check if qty is different.
                                If strData <> mstrPrevQty Then
                                    ' If qty <> null then update qty
                                    If Not objSettings.objSelOrder.objLines.UpdateQty(objSettings.objSelOrder.objLines.objSelLine.strItem, CInt(strData), objSettings.objSelOrder.objLines.objSelLine.strUnit) Then
                                        ' The quantity test above compares text, so "05" against a
                                        ' stored "5" counts as a change and UpdateQty is called
                                        ' with the same number. UpdateQty receives the line's
                                        ' current unit, which on this branch has the same number
                                        ' as the combo unit.
                                        frmParent.PlayBeep()
                                    Else
                                        frmParent.PlaySound("QtyUpdated")
                                    End If
                                Else
                                    ' Since update is in unit and is the same as previous unit and qty is the same as previous qty,
                                    ' check if price is different.
                                    If objSettings.objSelOrder.objLines.objSelLine.strPrice <> mstrPrevPrice Then

                                    Else
                                        ' Since update is in unit and is the same as previous unit and qty is the same as previous qty,
                                        ' and price is the same as previous price, check if credit reason is different.
                                        If objSettings.objSelOrder.objLines.objSelLine.strCR <> mstrPrevCR Then

                                        Else
                                            ' If credit reason = previous and price = previous and unit = previous unit and qty = previous then
                                            ' do nothing (close form)
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If
                ' Taken when Enter is pressed with no digits. UpdateUnit receives the item, the
                ' line's current unit and the combo's unit number, and it is not called when the
                ' two units already match.
                Case "Unit"
                    If objSettings.objSelOrder.objLines.objSelLine.strUnit <> strUnit Then
                        ' If credit reason = previous and price = previous and unit = previous unit and unit <> previous unit then
                        ' Update unit
                        If Not objSettings.objSelOrder.objLines.UpdateUnit(objSettings.objSelOrder.objLines.objSelLine.strItem, objSettings.objSelOrder.objLines.objSelLine.strUnit, strUnit) Then
                            frmParent.PlayBeep()
                        End If
                    End If
            End Select

            ' Clear data variables
            strData = ""
            ' Because strData is cleared and LoadUI re-reads the line, a later Enter compares
            ' against the saved values rather than the values the form opened with.
            LoadUI()
            blnSSU = True
        Catch ex As Exception
            ' Any exception above leaves the form open, because btnEnter_Click checks this flag
            ' before closing.
            mblnEnterFailed = True
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Switches the selection to unit 1 and refreshes the combo to match. If the quantity box is
    ''' empty, it pre-fills the previous quantity so that Enter takes the quantity path, which
    ''' detects the unit change by comparing the combo with mstrPrevUnit.
    ''' </summary>
    Private Sub btnEach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEach.Click
        Try
            ' Val of an empty or non-numeric item number is 0, which blocks the switch.
            If Val(objSettings.objSelOrder.objLines.objSelLine.strItem) = 0 Then
                frmParent.PlayBeep()
                lblMessage.Text = "Enter a valid item number before selecting each."
                Exit Sub
            End If
            Try
                mintSelUnit = 1
                If txtQty.Text = "" Then
                    strData = mstrPrevQty
                    txtQty.Text = strData
                End If
            Catch ex As Exception
                mintSelUnit = 0
            End Try
            lblUM.Text = strUM(mintSelUnit)
            RefreshUnit()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Works like btnEach_Click but returns to unit 0, which RefreshUnit shows as the "0-SSU"
    ''' entry.
    ''' </summary>
    Private Sub btnSSU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSSU.Click
        Try
            If Val(objSettings.objSelOrder.objLines.objSelLine.strItem) = 0 Then
                frmParent.PlayBeep()
                lblMessage.Text = "Enter a valid item number before selecting unit."
                Exit Sub
            End If
            Try
                mintSelUnit = 0
                If txtQty.Text = "" Then
                    strData = mstrPrevQty
                    txtQty.Text = strData
                End If
            Catch ex As Exception
                mintSelUnit = 0
            End Try
            lblUM.Text = strUM(mintSelUnit)
            RefreshUnit()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns the label text for a unit number: the unit's own name when it may be shown,
    ''' otherwise "SSU". Numbers outside 0 to 4 give "*", and a failure reading the item gives "*E".
    ''' It clears lblMessage every time it runs.
    ''' </summary>
    Private Function strUM(ByVal pintUnit As Integer) As String
        Dim strUM1 As String = ""
        Try
            lblMessage.Text = ""
            Select Case pintUnit
                Case 0
                    ' Unit 0 stands for the item's standard sell unit. With strStdSell "3" and
                    ' strU3SS "Y" it returns strUM3; with that flag unset, or a strStdSell outside
                    ' 1 to 4, it returns "SSU".
                    Select Case mobjItem.strStdSell
                        Case CStr(1)
                            If mobjItem.strU1SS = "Y" Then
                                strUM1 = mobjItem.strUM1
                            Else
                                strUM1 = "SSU"
                            End If

                        Case CStr(2)
                            If mobjItem.strU2SS = "Y" Then
                                strUM1 = mobjItem.strUM2
                            Else
                                strUM1 = "SSU"
                            End If

                        Case CStr(3)
                            If mobjItem.strU3SS = "Y" Then
                                strUM1 = mobjItem.strUM3
                            Else
                                strUM1 = "SSU"
                            End If

                        Case CStr(4)
                            If mobjItem.strU4SS = "Y" Then
                                strUM1 = mobjItem.strUM4
                            Else
                                strUM1 = "SSU"
                            End If

                        Case Else
                            strUM1 = "SSU"
                    End Select
                Case 1
                    ' On credit and quote orders a unit below the standard sell unit shows its own name even
                    ' without the "Y" flag. This matches the credit list built in PopulateUnitCBO.
                    If (mstrOrderType = "1" Or mstrOrderType = "5") And pintUnit < Val(mobjItem.strStdSell) Then
                        strUM1 = mobjItem.strUM1
                    Else
                        If mobjItem.strU1SS = "Y" Then
                            strUM1 = mobjItem.strUM1
                        Else
                            strUM1 = "SSU"
                        End If
                    End If
                Case 2
                    If (mstrOrderType = "1" Or mstrOrderType = "5") And pintUnit < Val(mobjItem.strStdSell) Then
                        strUM1 = mobjItem.strUM2
                    Else
                        If mobjItem.strU2SS = "Y" Then
                            strUM1 = mobjItem.strUM2
                        Else
                            strUM1 = "SSU"
                        End If

                    End If
                Case 3
                    If (mstrOrderType = "1" Or mstrOrderType = "5") And pintUnit < Val(mobjItem.strStdSell) Then
                        strUM1 = mobjItem.strUM3
                    Else
                        If mobjItem.strU3SS = "Y" Then
                            strUM1 = mobjItem.strUM3
                        Else
                            strUM1 = "SSU"
                        End If
                    End If
                Case 4
                    If (mstrOrderType = "1" Or mstrOrderType = "5") And pintUnit < Val(mobjItem.strStdSell) Then
                        strUM1 = mobjItem.strUM4
                    Else
                        If mobjItem.strU4SS = "Y" Then
                            strUM1 = mobjItem.strUM4
                        Else
                            strUM1 = "SSU"
                        End If
                    End If
                Case Else
                    strUM1 = "*"
            End Select
        Catch ex As Exception
            lblMessage.Text = ex.Message
            strUM1 = "*E"
        End Try
        Return strUM1
    End Function

    ''' <summary>
    ''' Fills the unit combo once during Load: order types "1" and "5" get the credit list and every
    ''' other type gets the standard list. The resulting entry count decides whether RefreshUnit
    ''' shows any unit controls. Returns False with mstrError set on failure.
    ''' </summary>
    Private Function LoadUnitCBO() As Boolean
        Try
            ' Add all the options
            If mstrOrderType = "1" Then
                ' For credits add every unit that item allows.
                PopulateUnitCBO(mobjItem, True)
            ElseIf mstrOrderType = "5" Then
                ' For quotes add every unit that item allows.
                PopulateUnitCBO(mobjItem, True)
            Else
                PopulateUnitCBO(mobjItem)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds cboUnit with entries of the form "n-name", always starting with "0-SSU". A unit
    ''' with a blank name is never listed, whichever list is built.
    ''' </summary>
    Private Function PopulateUnitCBO(ByVal pobjItem As clsSQLItem, Optional ByVal pblnCredit As Boolean = False) As Boolean
        Try
            lblMessage.Text = ""
            cboUnit.Items.Clear()
            cboUnit.Items.Add("0-SSU")
            If pblnCredit Then
                ' In the credit list a unit is added when its number is below the standard sell
                ' unit. The comparison is between strings, which orders single digits the same way
                ' as numbers. With strStdSell "3", the list holds "0-SSU" followed by the unit 1
                ' and unit 2 entries.
                If pobjItem.strStdSell > "1" Then
                    If pobjItem.strUM1.Trim.Length > 0 Then cboUnit.Items.Add("1-" & pobjItem.strUM1)
                End If
                If pobjItem.strStdSell > "2" Then
                    If pobjItem.strUM2.Trim.Length > 0 Then cboUnit.Items.Add("2-" & pobjItem.strUM2)
                End If
                If pobjItem.strStdSell > "3" Then
                    If pobjItem.strUM3.Trim.Length > 0 Then cboUnit.Items.Add("3-" & pobjItem.strUM3)
                End If
                If pobjItem.strStdSell > "4" Then
                    If pobjItem.strUM4.Trim.Length > 0 Then cboUnit.Items.Add("4-" & pobjItem.strUM4)
                End If

            Else
                ' In the standard list a unit appears when it is flagged "Y" and is not the
                ' standard sell unit itself, which is already offered as "0-SSU". With strStdSell
                ' "2" and units 2 and 3 flagged, only the unit 3 entry is added, and RefreshUnit
                ' then shows the unit controls because the combo holds two entries.
                If pobjItem.strU1SS = "Y" Then
                    If pobjItem.strStdSell <> "1" Then
                        If pobjItem.strUM1.Trim.Length > 0 Then cboUnit.Items.Add("1-" & pobjItem.strUM1)
                    End If
                End If
                If pobjItem.strU2SS = "Y" Then
                    If pobjItem.strStdSell <> "2" Then
                        If pobjItem.strUM2.Trim.Length > 0 Then cboUnit.Items.Add("2-" & pobjItem.strUM2)
                    End If
                End If
                If pobjItem.strU3SS = "Y" Then
                    If pobjItem.strStdSell <> "3" Then
                        If pobjItem.strUM3.Trim.Length > 0 Then cboUnit.Items.Add("3-" & pobjItem.strUM3)
                    End If

                End If
                If pobjItem.strU4SS = "Y" Then
                    If pobjItem.strStdSell <> "4" Then
                        If pobjItem.strUM4.Trim.Length > 0 Then cboUnit.Items.Add("4-" & pobjItem.strUM4)
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            ' A failure leaves the combo with whatever entries were added so far and shows the
            ' message in the label.
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function
End Class
