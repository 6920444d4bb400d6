' Edits one order line in a modal dialog. Dialog_Load copies the passed item's quantity, unit,
' prices and reason code into the starting-value fields, then LoadUI fills the unit and reason
' combo boxes and labels, and ShowDialog opens the form. Every keystroke, text change or selection
' change re-runs DisplayUIButtons, which enables Save only when a control differs from its
' starting value. PerformSave validates quantity and price, writes the results into the shared
' mobjItem and sets mblnSAved, while PerformCancel writes the starting values back. Dialog_Load
' hands mobjItem back through its ByRef parameter only after a save. A display-settings handler is
' attached when screen rotation is enabled and removed when the form closes.
#Region " Imports "
Imports Microsoft.Win32
Imports System.IO
#End Region

Public Class frmLANTAZOOrderLine
#Region " Variables "
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Shared, so all instances of this form use one item slot, and each Dialog_Load call replaces
    ''' it. The Validated handlers and PerformSave write into it directly while the dialog is open.
    ''' </summary>
    Public Shared mobjItem As clsLANTAZOSelItem
    ''' <summary>
    ''' Cur fields hold the values the line had when the dialog opened and are never changed
    ''' afterwards, so PerformCancel can restore them. Chg fields are re-read from the controls by
    ''' DisplayUIButtons and the Validate functions, and 0 means nothing has been entered.
    ''' </summary>
    Private mintCurQty As Integer = 0
    Private mintChgQty As Integer = 0
    Private mintCurUnit As Integer = 0
    Private mintChgUnit As Integer = 0
    ''' <summary>
    ''' Price taken from strUP and shown as the regular price; ValidatePrice stores 0 whenever the
    ''' entered price equals it.
    ''' </summary>
    Private msngRegPrice As Single = 0
    Private msngCurPrice As Single = 0
    Private msngChgPrice As Single = 0
    ''' <summary>
    ''' Reason values are one-character codes compared against the first character of each cboReason
    ''' entry.
    ''' </summary>
    Private mstrDefReason As String = ""
    Private mstrCurReason As String = ""
    Private mstrChgReason As String = ""
    Private mstrOrderType As String = ""
    ''' <summary>
    ''' Set to True only by PerformSave, just before it closes the form; Dialog_Load reads it after
    ''' ShowDialog returns.
    ''' </summary>
    Public mblnSAved As Boolean = False
#End Region

#Region " Dialog "
    ''' <summary>
    ''' Entry point for callers: it shows the form itself with ShowDialog, so Show should not be
    ''' called separately. pobjItem is replaced with mobjItem only when the user saved.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pstrOrderType As String, ByRef pobjItem As clsLANTAZOSelItem, Optional ByVal pstrDefReason As String = "")
        Dim objControls As clsSELTAVOControls

        ' Failures in resizing, control setup or tablet events are only reported, and loading
        ' continues in the second Try block.
        Try
            ' Any order type other than "C" sets the width to 460 pixels and keeps the height;
            ' LoadUI shows the reason group only for "C".
            If pstrOrderType <> "C" Then
                Me.Size = New System.Drawing.Size(460, Me.Size.Height)
            End If
            objControls = New clsSELTAVOControls(Me)
            InitTabletEvents()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        Try
            lblMessage.Text = ""
            lblPriceFormat.Text = ""
            lblItem.Text = pobjItem.strItemNum + " : " + pobjItem.strItemDesc.Trim
            mobjItem = pobjItem
            mstrOrderType = pstrOrderType
            ' Val reads leading digits only, so "12abc" gives 12 and empty or non-numeric text
            ' gives 0.
            mintCurQty = Val(pobjItem.strQty)
            mintChgQty = 0
            mintCurUnit = Val(pobjItem.strUnit)
            mintChgUnit = 0
            msngRegPrice = Val(pobjItem.strUP)
            msngCurPrice = Val(pobjItem.strPrice)
            msngChgPrice = 0
            ' A failed reason load is logged only when blnWriteToLog is set, and the dialog still
            ' opens.
            If objSettings.LoadReasonsCBO(cboReason) = False Then
                If objSettings.blnWriteToLog Then
                    strMessage("*** Error Loading- reasons", 1)
                End If
                mstrError = "Could not reasons."
            End If
            ' A default reason equal to strNull is stored as an empty string, so PerformSave's
            ' default comparison cannot match it.
            If pstrDefReason = strNull Then
                mstrDefReason = ""
            Else
                mstrDefReason = pstrDefReason
            End If
            mstrCurReason = pobjItem.strCR
            mstrChgReason = ""
            ' LoadUI leaves its error in mstrError; throwing jumps to the handler below and skips
            ' ShowDialog.
            If Not LoadUI() Then Throw New Exception(mstrError)
            ' Focus starts in the quantity box when it is empty or holds zero.
            If Val(txtQty.Text) = 0 Then
                txtQty.Select()
            End If

            ' Blocks until PerformSave, PerformCancel or the window's close box closes the form.
            Me.ShowDialog()
            If mblnSAved = True Then
                pobjItem = mobjItem
            End If
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    Private Function LoadUI() As Boolean
        Try
            lblCurQty.Text = CStr(mintCurQty)
            ' Order types "C" and "R" take the pblnCredit path, which offers unit 1 without
            ' checking strU1ss.
            If mstrOrderType = "C" Then
                PopulateUnitCBO(mobjItem, True)
            ElseIf mstrOrderType = "R" Then
                PopulateUnitCBO(mobjItem, True)
            Else
                PopulateUnitCBO(mobjItem, False)
            End If
            ' Fewer than two entries means only "None" is listed, so the unit picker and its label
            ' are hidden.
            If cboUnit.Items.Count < 2 Then
                cboUnit.Visible = False
                lblUnit.Visible = False
            Else
                cboUnit.Visible = True
                lblUnit.Visible = True
            End If
            ' Entries are built as "number-name", the same text PopulateUnitCBO adds, so the
            ' string match selects the current unit. For example, strUnit "2" with strUM2 "CS"
            ' gives "2-CS".
            Select Case Val(mobjItem.strUnit)
                Case 1
                    lblCurUnit.Text = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM1
                    cboUnit.SelectedItem = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM1
                Case 2
                    lblCurUnit.Text = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM2
                    cboUnit.SelectedItem = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM2
                Case 3
                    lblCurUnit.Text = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM3
                    cboUnit.SelectedItem = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM3
                Case 4
                    lblCurUnit.Text = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM4
                    cboUnit.SelectedItem = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM4
                ' Unit 0 or non-numeric text shows the standard selling unit as the current unit
                ' and selects "None" at index 0.
                Case Else
                    Select Case mobjItem.objDEItem.strStdSell
                        Case 1
                            lblCurUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM1
                        Case 2
                            lblCurUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM2
                        Case 3
                            lblCurUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM3
                        Case 4
                            lblCurUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM4
                        Case Else
                            lblCurUnit.Text = "Unknown"
                    End Select
                    cboUnit.SelectedIndex = 0
            End Select

            Select Case mobjItem.objDEItem.strStdSell
                Case 1
                    lblStdSellUnit.Text = "Standard Selling Unit: " & mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM1
                Case 2
                    lblStdSellUnit.Text = "Standard Selling Unit: " & mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM2
                Case 3
                    lblStdSellUnit.Text = "Standard Selling Unit: " & mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM3
                Case 4
                    lblStdSellUnit.Text = "Standard Selling Unit: " & mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM4
                Case Else
                    lblStdSellUnit.Text = "Standard Selling Unit: Unknown"
            End Select
            lblRegPrice.Text = mobjItem.strUP
            ' A price of zero means the line has no override, so "None" is shown instead of a
            ' number.
            If Val(mobjItem.strPrice) = 0 Then
                lblCurPrice.Text = "None"
            Else
                lblCurPrice.Text = mobjItem.strPrice
            End If
            ' The price group, and with it txtNewPrice, can be edited only when settings allow
            ' price changes.
            If objSettings.blnAllowPriceChg = True Then
                Me.grpPrice.Enabled = True
            Else
                Me.grpPrice.Enabled = False
            End If
            If mstrOrderType = "C" Then
                grpCR.Visible = True
                lblDefReason.Text = mstrDefReason
                lblCurReason.Text = mstrCurReason
                ' When strCR is not strNull, the loop selects the first reason whose text starts
                ' with the current code. If the current code is blank, it selects the first reason
                ' that starts with the default code. If neither matches, the selection is left as
                ' loaded.
                If mobjItem.strCR = strNull Then
                    cboReason.SelectedIndex = -1
                Else
                    For i = 0 To cboReason.Items.Count - 1
                        If mstrCurReason.Trim() <> "" Then
                            If mstrCurReason = cboReason.Items.Item(i).ToString.Substring(0, 1) Then
                                cboReason.SelectedIndex = i
                                Exit For
                            End If
                        Else
                            If mstrDefReason = cboReason.Items.Item(i).ToString.Substring(0, 1) Then
                                cboReason.SelectedIndex = i
                                Exit For
                            End If
                        End If
                    Next
                End If
            Else
                grpCR.Visible = False
            End If
            ' Sets the first Save state after all controls are filled.
            DisplayUIButtons()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works out whether anything differs from the starting values and enables Save to match. Any
    ''' single difference is enough.
    ''' </summary>
    Private Sub DisplayUIButtons()
        Try
            Dim blnChange As Boolean = False
            ' Quantity and price count only when greater than zero, so clearing a box is not a
            ' change. For example, with a current quantity of 5, "5" is no change, "7" is a change
            ' and "" gives 0 and is ignored.
            mintChgQty = Val(txtQty.Text.Trim)
            If mintChgQty > 0 Then
                If mintCurQty <> mintChgQty Then
                    blnChange = True
                End If
            End If
            msngChgPrice = Val(txtNewPrice.Text.Trim)
            If msngChgPrice > 0 Then
                If msngCurPrice <> msngChgPrice Then
                    blnChange = True
                End If
            End If
            ' Val of "2-CS" is 2 and Val of "None" is 0, so picking "None" on a line whose unit is
            ' 0 is not a change.
            mintChgUnit = Val(Me.cboUnit.SelectedItem.ToString)
            If mintChgUnit <> mintCurUnit Then
                blnChange = True
            End If
            ' With no reason selected, SelectedItem is Nothing and this line throws. The empty
            ' Catch then leaves btnSave as it was.
            mstrChgReason = Me.cboReason.SelectedItem.ToString.Substring(0, 1)
            If mstrChgReason <> mstrCurReason Then
                blnChange = True
            End If
            If blnChange = True Then
                btnSave.Enabled = True
            Else
                btnSave.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Enter saves when the box holds a non-zero number. Zero beeps and selects the text for
    ''' retyping, and an empty box does nothing.
    ''' </summary>
    Private Sub txtQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.KeyDown
        Try
            Dim strTemp As String = txtQty.Text.Trim
            Select Case e.KeyCode
                Case Keys.Enter
                    If strTemp.Length > 0 Then
                        If Val(strTemp) = 0 Then
                            Beep()
                            strMessage("Invalid quantity", 0)
                            txtQty.Focus()
                            txtQty.Select(0, strTemp.Length)
                        Else
                            PerformSave()
                        End If
                    End If
                Case Else
                    mstrError = e.KeyCode
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Filters typed characters: digits up to three, Backspace passes through, and anything else is
    ''' rejected with a beep.
    ''' </summary>
    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        Try
            Dim strTextBox As String
            Dim strFriendlyName As String
            Dim intMaxLength As Integer
            strTextBox = txtQty.Text.Trim
            strFriendlyName = "Quantity"
            intMaxLength = 3
            Select Case e.KeyChar
                ' Enter is already handled in KeyDown; marking it handled keeps it out of the text
                ' box.
                Case ChrW(Keys.Enter)
                    e.Handled = True
                Case ChrW(Keys.Back)
                Case "0"c To "9"c
                    ' Length minus the selected length allows typing over a selection. With "123"
                    ' and one character selected, 3 - 1 = 2, so the digit is accepted.
                    If strTextBox.Length - txtQty.SelectionLength >= intMaxLength Then
                        Beep()
                        e.Handled = True
                        strMessage(strFriendlyName & " cannot be greater than " & intMaxLength.ToString & " digits.", 0)
                    Else
                        ' Runs before the new character reaches the box; TextChanged runs it again
                        ' with the final text.
                        DisplayUIButtons()
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try


    End Sub
    Private Sub txtQty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.TextChanged
        DisplayUIButtons()
    End Sub
    Private Sub txtQty_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.Validated
        Try
            lblMessage.Text = ""
            ' Writes the typed text into the item as soon as focus leaves, before any save;
            ' PerformCancel overwrites it with the starting quantity.
            mobjItem.strQty = txtQty.Text
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Blank or zero keeps the current quantity. For example, with the box empty and a current
    ''' quantity of 4, mintChgQty becomes 4. The result must then fall in 1 to 999, and a failure
    ''' leaves the message in mstrError.
    ''' </summary>
    Private Function ValidateQty() As Boolean
        Try
            mintChgQty = Val(txtQty.Text)
            If mintChgQty = 0 Then
                mintChgQty = mintCurQty
            End If
            If mintChgQty > 999 Then
                Throw New Exception("Quantity can't be greater than 999.")
            End If
            If mintChgQty <= 0 Then
                Throw New Exception("Quantity can't be less than or equal to 0.")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            DisplayUIButtons()
        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the unit list with "None" at index 0, followed by units 1 to 4 in order as
    ''' "number-name". A unit is added only when its name is not blank and it is not the standard
    ''' selling unit. Units 2 to 4, and unit 1 outside the credit path, also need their strU?ss flag
    ''' to be "Y".
    ''' </summary>
    Private Function PopulateUnitCBO(ByVal pobjItem As clsLANTAZOSelItem, Optional ByVal pblnCredit As Boolean = False) As Boolean
        Try
            lblMessage.Text = ""
            cboUnit.Items.Clear()
            cboUnit.Items.Add("None")
            If pblnCredit = True Then
                If pobjItem.objDEItem.strStdSell <> "1" Then
                    If pobjItem.objDEItem.strUM1.Trim.Length > 0 Then
                        cboUnit.Items.Add("1-" & pobjItem.objDEItem.strUM1)
                    End If
                End If
            Else
                If pobjItem.objDEItem.strU1ss = "Y" Then
                    If pobjItem.objDEItem.strStdSell <> "1" Then
                        If pobjItem.objDEItem.strUM1.Trim.Length > 0 Then
                            cboUnit.Items.Add("1-" & pobjItem.objDEItem.strUM1)
                        End If
                    End If
                End If
            End If
            If pobjItem.objDEItem.strU2ss = "Y" Then
                If pobjItem.objDEItem.strStdSell <> "2" Then
                    If pobjItem.objDEItem.strUM2.Trim.Length > 0 Then
                        cboUnit.Items.Add("2-" & pobjItem.objDEItem.strUM2)
                    End If
                End If
            End If
            If pobjItem.objDEItem.strU3ss = "Y" Then
                If pobjItem.objDEItem.strStdSell <> "3" Then
                    If pobjItem.objDEItem.strUM3.Trim.Length > 0 Then
                        cboUnit.Items.Add("3-" & pobjItem.objDEItem.strUM3)
                    End If
                End If
            End If
            If pobjItem.objDEItem.strU4ss = "Y" Then
                If pobjItem.objDEItem.strStdSell <> "4" Then
                    If pobjItem.objDEItem.strUM4.Trim.Length > 0 Then
                        cboUnit.Items.Add("4-" & pobjItem.objDEItem.strUM4)
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same Enter handling as the quantity box: a non-zero price saves, zero beeps and selects the
    ''' text, and empty does nothing.
    ''' </summary>
    Private Sub txtPrice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewPrice.KeyDown
        Try
            Dim strTemp As String = txtNewPrice.Text.Trim
            Select Case e.KeyCode
                Case Keys.Enter
                    If strTemp.Length > 0 Then
                        If Val(strTemp) = 0 Then
                            Beep()
                            strMessage("Invalid Price", 0)
                            txtNewPrice.Focus()
                            txtNewPrice.Select(0, strTemp.Length)
                        Else
                            PerformSave()
                        End If
                    End If
                Case Else
                    mstrError = e.KeyCode
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#Region " Price "
    ''' <summary>
    ''' Accepts digits, one decimal point and Backspace.
    ''' </summary>
    Private Sub txtPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewPrice.KeyPress
        Try
            Dim strTextBox As String
            Dim strFriendlyName As String
            Dim intMaxLength As Integer
            strTextBox = txtNewPrice.Text.Trim
            strFriendlyName = "Price"
            intMaxLength = 5
            Select Case e.KeyChar
                Case ChrW(Keys.Enter)
                    e.Handled = True
                Case ChrW(Keys.Back)
                Case "."c
                    ' A decimal point is refused once five characters are typed or when one is
                    ' already present.
                    If strTextBox.Length >= intMaxLength Then
                        Beep()
                        e.Handled = True
                        strMessage(strFriendlyName & " cannot be greater than " & intMaxLength.ToString & " digits.", 0)
                        Exit Sub
                    End If
                    If strTextBox.IndexOf(".") >= 0 Then
                        Beep()
                        e.Handled = True
                        strMessage(strFriendlyName & " can only have one decimal point.", 0)
                        Exit Sub
                    End If
                Case "0"c To "9"c
                    ' Tests the value typed before this keystroke; ValidatePrice checks the 999.99
                    ' limit again at save.
                    If Val(strTextBox) > 999 Then
                        Beep()
                        e.Handled = True
                        strMessage(strFriendlyName & " cannot be greater than 999.99.", 0)
                        Exit Sub
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try


    End Sub
    Private Sub txtPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewPrice.TextChanged
        Try
            DisplayUIButtons()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Like the quantity box, writes the raw text into the item before any save; PerformCancel
    ''' restores it.
    ''' </summary>
    Private Sub txtPrice_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewPrice.Validated
        Try
            lblMessage.Text = ""
            mobjItem.strPrice = txtNewPrice.Text
            DisplayUIButtons()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Blank or zero, or a value equal to the current price, keeps the current price. Otherwise the
    ''' entered value is rounded to two places through FormatNumber. A result equal to the regular
    ''' price becomes 0, the value LoadUI shows as "None". For example, with a regular price of 10
    ''' and "10" typed, the stored price is 0.
    ''' </summary>
    Private Function ValidatePrice() As Boolean
        Try
            msngChgPrice = Val(txtNewPrice.Text)
            If msngChgPrice = 0 Then
                msngChgPrice = FormatNumber(msngCurPrice, 2)
            ElseIf msngChgPrice = msngCurPrice Then
                msngChgPrice = FormatNumber(msngCurPrice, 2)
            Else
                msngChgPrice = FormatNumber(msngChgPrice, 2)
            End If
            If msngChgPrice = msngRegPrice Then
                msngChgPrice = FormatNumber(0, 2)
            End If
            If msngChgPrice > 999.99 Then
                Throw New Exception("Price can't be greater than 999.99")
            End If
            If msngChgPrice < 0 Then
                Throw New Exception("Price can't be less than or equal to 0.")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Updates the reason code and recomputes the Save state; a cleared selection throws here and
    ''' is reported.
    ''' </summary>
    Private Sub cboReason_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReason.SelectedIndexChanged
        Try
            mstrChgReason = Me.cboReason.SelectedItem.ToString.Substring(0, 1)
            DisplayUIButtons()
        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try

    End Sub
#End Region
#Region " Buttons "
    ''' <summary>
    ''' PerformCancel restores the item before the form closes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            lblMessage.Text = ""
            PerformCancel()
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try

    End Sub
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try

    End Sub
    ''' <summary>
    ''' Quantity is validated and written before price is validated, so a price error leaves the new
    ''' quantity in mobjItem while the dialog stays open.
    ''' </summary>
    Private Sub PerformSave()
        Try
            lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor
            If ValidateQty() = False Then Throw New Exception(mstrError)
            mobjItem.strQty = mintChgQty.ToString
            If ValidatePrice() = False Then Throw New Exception(mstrError)
            mobjItem.strPrice = msngChgPrice.ToString("N2")
            ' A reason equal to the default is stored as a single space. A missing selection
            ' throws here, and the save stops with the message shown.
            If mstrDefReason = cboReason.SelectedItem.Substring(0, 1) Then
                mobjItem.strCR = " "
            Else
                mobjItem.strCR = cboReason.SelectedItem.Substring(0, 1)
            End If
            ' mintChgUnit is the value DisplayUIButtons last computed. Val of the combo text gives
            ' the unit number, and 0 for "None".
            If mintCurUnit <> mintChgUnit Then
                mobjItem.strUnit = Val(cboUnit.Text)
            End If
            ' Must be set before Close so Dialog_Load sees it once ShowDialog returns.
            mblnSAved = True
            Me.Cursor = Cursors.Arrow
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Writes all four starting values back, undoing anything the Validated handlers or a failed
    ''' save already wrote. The price goes back unformatted, so 0 is written as "0".
    ''' </summary>
    Private Sub PerformCancel()
        Try
            lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor
            mblnSAved = False
            mobjItem.strQty = mintCurQty.ToString
            mobjItem.strUnit = mintCurUnit.ToString
            mobjItem.strPrice = msngCurPrice.ToString
            mobjItem.strCR = mstrCurReason
            Me.Cursor = Cursors.Arrow
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' strInstallPath is joined without a separator, so it needs to end with one.
            ' Process.Start opens the PDF with the viewer the shell has registered for that file
            ' type.
            Dim strHelpFile As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOLineEdit.pdf"
            If System.IO.File.Exists(strHelpFile) = True Then
                System.Diagnostics.Process.Start(strHelpFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try


    End Sub
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try

    End Sub
    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' A color value above 0 adds the "Error : " prefix. An empty or whitespace message leaves
    ''' lblMessage unchanged, so calls with "" do not clear it.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim pColor As Color = Color.Black
        If pintColor > 0 Then
            pColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = pstrMessage
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also shows a message box, titled with gstrAppName and "Error" or "Message". An empty message
    ''' shows nothing.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim pColor As Color = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub
#Region " Screen Rotation "
    ''' <summary>
    ''' Attaches the handler only when blnScreenRotate is set. SystemEvents is static, so the form
    ''' stays referenced until FormClosed removes the handler.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...")
            If objSettings.blnScreenRotate = True Then
                AddHandler SystemEvents.DisplaySettingsChanged, AddressOf Me.DetectScreenRotation
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every display-settings change while the form is open, showing the orientation taken
    ''' from gobjSettings.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation)
            Dim screenBounds As Rectangle
            screenBounds = System.Windows.Forms.Screen.GetBounds(System.Windows.Forms.Screen.PrimaryScreen.Bounds)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try


    End Sub
#End Region
    Private Sub frmLANTAZOOrderLine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Detaches the static event so it no longer calls into a closed form. Removing a handler that
    ''' was never added has no effect.
    ''' </summary>
    Private Sub frmLANTAZOOrderLine_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler SystemEvents.DisplaySettingsChanged, AddressOf Me.DetectScreenRotation
    End Sub
End Class
