' A numeric keypad form that collects digits for one of three fields (customer, item or quantity)
' and passes each finished entry to the parent order edit form. Digits come from button clicks and
' from key presses on the form, its buttons and its text boxes. Each digit is appended to the
' shared strData buffer, and ProcessKeyPress then caps the buffer's length for the active field
' and copies it into that field's text box. Enter hands the buffer to the parent's UpdateCustBox,
' UpdateItemBox or UpdateQtyBox, moves strField forward, clears the buffer and calls LoadUI to
' recolour the boxes. Back removes one digit and Each toggles the selling unit through the parent,
' and Load and most handlers read frmParent.
Option Explicit On
Public Class frmLANTAZO10keyLg
    ''' <summary>
    ''' Holds the message of the last exception caught in LoadUI, ProcessKeyDown or ProcessKeyPress;
    ''' it is overwritten each time and never cleared.
    ''' </summary>
    Public mstrError As String = ""
    Public frmParent As frmLANTAZOOrderEdit
    Public frmParent2 As frmLANTAZOProductSearch

    ''' <summary>
    ''' The active field, one of "Cust", "Item" or "Qty". It starts on "Item" unless the caller sets
    ''' it before Load. Any other value leaves LoadUI with all three flags False and no box
    ''' highlighted.
    ''' </summary>
    Public strField As String = "Item"
    ''' <summary>
    ''' LoadUI sets exactly one of these three flags True for the active field. ProcessEach reads
    ''' blnEnterItem to refuse the Each toggle while an item number is still being typed.
    ''' </summary>
    Public blnEnterCust As Boolean = True        'true frist time
    Public blnEnterItem As Boolean = True
    Public blnEnterQty As Boolean = True
    ''' <summary>
    ''' The unit choice shown in chkUnit. ProcessEach flips it, and ProcessEnter sets it back to
    ''' True after every Enter, so each new entry starts on the default unit.
    ''' </summary>
    Public blnSSU As Boolean = True
    ''' <summary>
    ''' Digits typed so far for the active field. It is emptied on Load, after every Enter, and when
    ''' focus moves into txtCust from another field.
    ''' </summary>
    Public strData As String = ""

    ''' <summary>
    ''' Each new keypad adds one to objSettings.intFrm10KeyInstance, so the shared settings object
    ''' can count how many of these forms have been created.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        objSettings.intFrm10KeyInstance += 1
    End Sub

    Private Sub frmLANTAZO10keyLg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            strData = ""
            ' LoadUI runs first so the highlighted box matches strField. Selecting btnEnter then
            ' gives it focus, so keystrokes reach its KeyDown and KeyPress handlers.
            LoadUI()
            btnEnter.Select()
            ' The position comes from the parent's size, not its location. For a 1024 by 768
            ' parent the keypad is placed at (374, 148) on screen.
            Me.Location = New System.Drawing.Point(frmParent.Width - 650, frmParent.Height - 620)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Resets all three flags and hides btnEach, then turns on only the parts that belong to
    ''' strField: the flag, the green box and the chkUnit visibility. It returns False and stores
    ''' the message in mstrError if anything throws, and the callers here ignore the result.
    ''' </summary>
    Public Function LoadUI() As Boolean

        Try

            blnEnterCust = False
            blnEnterItem = False
            blnEnterQty = False
            btnEach.Visible = False

            Select Case strField
                Case "Cust"
                    blnEnterCust = True
                    chkUnit.Visible = False
                    txtCust.BackColor = System.Drawing.Color.LightGreen
                    txtItem.BackColor = System.Drawing.Color.Gainsboro
                    txtQty.BackColor = System.Drawing.Color.Gainsboro
                Case "Item"
                    blnEnterItem = True
                    chkUnit.Visible = True
                    txtCust.BackColor = System.Drawing.Color.Gainsboro
                    txtItem.BackColor = System.Drawing.Color.LightGreen
                    txtQty.BackColor = System.Drawing.Color.Gainsboro
                Case "Qty"
                    blnEnterQty = True
                    chkUnit.Visible = True
                    ' btnEach appears only when the parent's unit list has at least two entries
                    ' and Val of the second entry is 1. Val reads leading digits, so a list of
                    ' "12" and "1 EA" shows the button, while a single-entry list hides it.
                    If Not frmParent.cboItemUnit.Items.Count <= 1 Then
                        If Val(frmParent.cboItemUnit.Items(1).ToString) = 1 Then
                            btnEach.Visible = True
                        End If
                    End If
                    txtCust.BackColor = System.Drawing.Color.Gainsboro
                    txtItem.BackColor = System.Drawing.Color.Gainsboro
                    txtQty.BackColor = System.Drawing.Color.LightGreen
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    Private Sub frmLANTAZO10key_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    ''' <summary>
    ''' Every keypad button forwards its key code here, so Enter, Back and the keypad decimal key
    ''' work whichever button has focus.
    ''' </summary>
    Private Sub btn1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn1.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn2.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn3.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn4.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn5.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn6.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn7.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn8.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn9.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btn0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn0.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btnEnter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnEnter.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub btnBack_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnBack.KeyDown
        Me.ProcessKeyDown(e.KeyCode)
    End Sub

    ''' <summary>
    ''' Enter moves to the parent quantity box if it is enabled. Otherwise the quantity is forced to
    ''' 1 and the parent validates the item, which also validates the quantity. Back deletes one
    ''' digit, and the keypad decimal key toggles Each.
    ''' </summary>
    Private Sub ProcessKeyDown(ByVal pKey As System.Windows.Forms.Keys)
        Dim strPrevious As String
        Dim strQPrevious As String

        Try
            ' The parent's quantity text is read before the Select so that the Enter branch can
            ' select exactly that many characters.
            strPrevious = frmParent.txtItemNo.Text.Trim
            strQPrevious = frmParent.txtQty.Text
            Select Case pKey
                Case Keys.Enter
                    If frmParent.txtQty.Enabled = True Then
                        frmParent.txtQty.Focus()
                        ' The whole existing quantity is selected so that the next keystrokes in
                        ' the parent replace it rather than append to it.
                        frmParent.txtQty.Select(0, strQPrevious.Length())
                    Else
                        ' This path talks to the parent directly and does not go through
                        ' ProcessEnter, so strField and strData here are left unchanged.
                        frmParent.txtQty.Text = "1"
                        frmParent.ValidateItem2()
                    End If
                Case Keys.Back
                    Me.ProcessBack()
                Case Keys.Decimal
                    Me.ProcessEach()
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            ' Passing 1 makes strMessage prefix the text with "Error : ".
            Me.strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Only digit characters get past this test. Val("5") is 5 and passes, and "0" is allowed
    ''' explicitly because Val gives 0 for it. Val("a") is also 0, so letters are ignored and not
    ''' marked handled.
    ''' </summary>
    Private Sub frmLANTAZO10key_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            ' The handler marks the key handled, so a text box does not insert the character
            ' itself. ProcessKeyPress writes the whole buffer into the box instead.
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn1.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn2.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn3.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn4.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn5.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn6.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn7.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn8.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn9.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btn0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn0.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btnEnter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnEnter.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub btnBack_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnBack.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    ''' <summary>
    ''' The three text boxes use the same filter as the buttons, so typing into them feeds the
    ''' shared buffer rather than editing the box directly.
    ''' </summary>
    Private Sub txtCust_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCust.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub txtItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItem.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData = strData & e.KeyChar
            e.Handled = Me.ProcessKeyPress(e.KeyChar)
        End If
    End Sub


    ''' <summary>
    ''' Callers must append the character to strData before calling, because the length limits are
    ''' checked against the buffer, not against pChar. It returns True on every normal path and
    ''' False only when an exception is caught, which tells KeyPress callers not to mark the key
    ''' handled.
    ''' </summary>
    Private Function ProcessKeyPress(ByVal pChar As Char) As Boolean

        Try
            Select Case pChar
                Case ChrW(System.Windows.Forms.Keys.Enter)
                    Return True
                Case ChrW(System.Windows.Forms.Keys.Back)
                    ' Back only clears the character here and falls through to return True. The
                    ' actual deletion is done by ProcessBack, reached from KeyDown or the Back
                    ' button.
                    pChar = Nothing
                Case "0"c To "9"c
                    Select Case strField
                        Case "Cust"
                            ' When the buffer grows past the limit it is cut back to the limit and
                            ' the box keeps its old text. For example, a seventh customer digit
                            ' turns "1234567" back into "123456", beeps and shows the message,
                            ' while txtCust still reads "123456".
                            If strData.Length > 6 Then
                                strData = strData.Substring(0, 6)
                                frmParent.PlayBeep()
                                strMessage("Customer number cannot be greater than 6 digits.")
                                Return True
                            Else
                                txtCust.Text = strData
                            End If
                        Case "Item"
                            If strData.Length > 15 Then
                                strData = strData.Substring(0, 15)
                                frmParent.PlayBeep()
                                strMessage("UPC number cannot be greater than 15 digits.")
                                Return True
                            Else
                                txtItem.Text = strData
                            End If
                        Case "Qty"
                            If strData.Length > 3 Then
                                strData = strData.Substring(0, 3)
                                frmParent.PlayBeep()
                                strMessage("Quantity cannot be greater than 3 digits.")
                                Return True
                            Else
                                txtQty.Text = strData
                            End If
                    End Select
                Case Else
                    frmParent.PlayBeep()
                    ' The rejected character is included in the message so the user can see what
                    ' was typed.
                    strMessage("Not a valid number (" & pChar & ")")
                    Return True
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            frmParent.PlayBeep()
            strMessage(mstrError)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' The digit is appended before ProcessKeyPress runs, because that method measures the length
    ''' of strData, which must already include the new digit.
    ''' </summary>
    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        Try
            strData = strData & "1"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("1"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        Try
            strData = strData & "2"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("2"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
        Try
            strData = strData & "3"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("3"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4.Click
        Try
            strData = strData & "4"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("4"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5.Click
        Try
            strData = strData & "5"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("5"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn6.Click
        Try
            strData = strData & "6"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("6"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn7.Click
        Try
            strData = strData & "7"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("7"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn8.Click
        Try
            strData = strData & "8"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("8"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9.Click
        Try
            strData = strData & "9"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("9"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btn0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click
        Try
            strData = strData & "0"
            frmParent.PlaySound("Click")
            Me.ProcessKeyPress("0"c)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Each can also be reached from the keypad decimal key through ProcessKeyDown, and both paths
    ''' share ProcessEach.
    ''' </summary>
    Private Sub btnEach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEach.Click
        Try
            Me.ProcessEach()
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Refuses the toggle while the item field is active. Otherwise it flips blnSSU and asks the
    ''' parent to switch the unit. If the parent rejects the change, blnSSU is forced to True, so a
    ''' True to False flip that fails ends back on True.
    ''' </summary>
    Private Function ProcessEach() As Boolean
        Try
            If blnEnterItem Then
                frmParent.PlayBeep()
                lblMessage.Text = "Enter a valid item number before selecting each."
                GoTo Cleanup
            Else
                blnSSU = Not blnSSU
                If Not frmParent.UpdateUnitBox(blnSSU) Then
                    frmParent.PlayBeep()
                    lblMessage.Text = "Item is not sellable at that unit."
                    blnSSU = True
                End If
            End If

' The refusal path jumps here too, so chkUnit is always synced with blnSSU and the "Break" sound
' plays whether the toggle succeeded or not.
Cleanup:
            chkUnit.Checked = blnSSU
            frmParent.PlaySound("Break")

            Return True
        Catch ex As Exception
            lblMessage.Text = ex.Message
            Return False
        End Try
    End Function
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            Me.ProcessBack()
        Catch ex As Exception
            Me.lblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            Me.ProcessEnter()
        Catch ex As Exception
            Me.lblMessage.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Sends the buffer to the parent method for the active field and picks the next field. A valid
    ''' customer moves on to Item, and a found item moves on to Qty. An accepted quantity returns to
    ''' Item for the next line. A rejected value stays on the same field and clears its box.
    ''' </summary>
    Private Sub ProcessEnter()

        Try
            lblMessage.Text = ""
            Dim strdeb As String = ""

            strdeb = "Field: " & strField & vbNewLine
            strdeb &= "Data:" & strData & vbNewLine
            ' The field name and buffer are written to rtbTest, which a double-click on txtQty
            ' shows or hides.
            rtbTest.Text = strdeb

            Select Case strField
                Case "Cust"
                    If frmParent.UpdateCustBox(strData) Then
                        frmParent.PlaySound("Enter")
                        lblItem.Text = frmParent.lblCustomer.Text
                        strField = "Item"
                        txtItem.Text = ""
                    Else
                        frmParent.PlayBeep()
                        lblItem.Text = "Customer number not on file."
                        strField = "Cust"
                        txtCust.Text = ""
                    End If
                Case "Item"
                    If frmParent.UpdateItemBox(strData) Then
                        ' The parent can accept the item number yet leave txtItemNo empty, and
                        ' that case is treated the same as an item not on file.
                        If frmParent.txtItemNo.Text = "" Then
                            frmParent.PlayBeep()
                            lblItem.Text = "Item not on file."
                            strField = "Item"
                            txtItem.Text = ""
                        Else
                            frmParent.PlaySound("Enter")
                            lblItem.Text = frmParent.lblItemDescription.Text
                            strField = "Qty"
                        End If
                    Else
                        frmParent.PlayBeep()
                        lblItem.Text = "Item not on file."
                        strField = "Item"
                        txtItem.Text = ""
                    End If
                Case "Qty"
                    If frmParent.UpdateQtyBox(strData) Then
                        strField = "Item"
                        txtItem.Text = ""
                        txtQty.Text = ""
                    Else
                        frmParent.PlayBeep()
                        lblItem.Text = "Invalid quantity."
                        strField = "Qty"
                        txtQty.Text = ""
                    End If

            End Select

            ' The buffer is emptied whatever the outcome, so the next field or the retry starts
            ' from no digits. LoadUI then recolours the boxes for the new strField.
            strData = ""
            LoadUI()

            blnSSU = True
            chkUnit.Checked = blnSSU

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Drops the last digit of the buffer and copies the shorter buffer into the active field's
    ''' box. For example, "123" becomes "12". An empty buffer does nothing and plays no sound.
    ''' </summary>
    Private Sub ProcessBack()

        Try
            Dim strdeb As String = ""

            strdeb = "Field: " & strField & vbNewLine
            strdeb &= "Data:" & strData & vbNewLine
            rtbTest.Text = strdeb

            lblMessage.Text = ""
            If strData.Trim.Length > 0 Then
                strData = strData.Substring(0, strData.Length - 1)
                frmParent.PlaySound("Click")
                Select Case strField
                    Case "Cust"
                        txtCust.Text = strData
                    Case "Item"
                        txtItem.Text = strData
                    Case "Qty"
                        txtQty.Text = strData
                End Select
            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Shows a message in lblMessage. A positive pintColor adds the "Error : " prefix, and a blank
    ''' message leaves the current text unchanged.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim cColor = System.Drawing.Color.Black

        If pintColor > 0 Then
            ' Red color font
            cColor = System.Drawing.Color.Red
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
    ''' Like strMessage, but it also opens a message box titled with gstrAppName and "Error" or
    ''' "Message". A blank message returns before touching anything.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim cColor = System.Drawing.Color.Black

        If pstrMessage.Trim.Length = 0 Then
            Exit Sub
        End If
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, vbInformation, "" & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, vbInformation, "" & gstrAppName & " - Message")
        End If

    End Sub

    Private Sub txtQty_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.DoubleClick
        ' Double-clicking the quantity box shows or hides the rtbTest panel that ProcessEnter and
        ' ProcessBack fill with the field and buffer.
        rtbTest.Visible = Not (rtbTest.Visible)
    End Sub

    Private Sub txtCust_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust.GotFocus
        ' The buffer is cleared only when focus arrives from another field, so digits typed for an
        ' item or quantity do not carry into the customer number. Returning to a customer entry
        ' already in progress keeps its digits.
        If strField <> "Cust" Then
            strData = ""
        End If
        strField = "Cust"
        Me.LoadUI()
    End Sub


End Class
