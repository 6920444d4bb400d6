''' <summary>
''' A modal customer search dialog for the order edit form. Dialog_Load sets the salesperson box
''' from the settings mode, fills the customer number from the currently selected customer, runs a
''' first search and then blocks in ShowDialog. Every later search (the Find button, or Enter in the
''' salesperson, name, number or city box) goes through FillCustomerGrid: FilterCustomers builds a
''' SELECT on CUSTS from the filled boxes, the database object loads it into dtCusts, the grid is
''' bound to that table, and RefreshGrid sets column widths. A double-click on a row passes cell 7
''' of that row to frmParent.LoadCustomerDetails and closes the form. Each level catches its own
''' exceptions and shows them through strMessage, with mstrError carrying the last message upward.
''' </summary>
Public Class frmLANTAZOCustSearch

    Public frmParent As frmLANTAZOOrderEdit
    Private mstrError As String = ""
    Private mblnAllCustomers As Boolean = False   'options/settings salesrep flag, wasn't using all customers normally.

    Private mobjSelCustomer As clsLANTAZOCustomer
    ''' <summary>
    ''' Customer value taken from the double-clicked row and handed to the parent form;
    ''' mintSelCustRow and mintSelCustCol hold -1 while nothing is selected.
    ''' </summary>
    Private mstrSelCustNo As String = ""
    Private mintSelCustRow As Integer = -1
    Private mintSelCustCol As Integer = -1

#Region "Form Routines"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Uses two separate Try blocks, so a failure while setting up dynamic controls or tablet
    ''' events is shown but the search setup and ShowDialog still run.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pblnAllCustomers As Boolean)
        Try
            Dim objDynamicControls As New clsSELTAVOControls(Me)
            InitTabletEvents()
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try

        Try
            strMessage("Enter search criteria and click Find.  Double-Click to select a customer.")
            mblnAllCustomers = pblnAllCustomers
            SetDefaultSearch()
            Try
                ' Val reads leading digits, so "0", an empty number or a non-numeric one such as
                ' "ABC" leaves the box blank, while "1001" is copied in; the inner Catch also
                ' blanks the box if the selected-customer chain cannot be read.
                If Val(objSettings.objCustomers.objSelCustomer.strNum) = 0 Then
                    txtCustNo.Text = ""
                Else
                    txtCustNo.Text = objSettings.objCustomers.objSelCustomer.strNum
                End If
            Catch
                txtCustNo.Text = ""
            End Try
            ' A refused search or a grid without the expected columns is only shown in the label;
            ' LoadCustomers still returns True, so the dialog opens and the search can be changed.
            If LoadCustomers() = False Then Throw New Exception(mstrError)
            ' ShowDialog blocks until the form closes, so the first search above has already
            ' filled the grid before the user sees the form.
            Me.ShowDialog()
            txtCustName.SelectAll()
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Called at load and again from FilterCustomers when a salesman search is empty; a mode not
    ''' listed here leaves the boxes unchanged, and any exception is swallowed.
    ''' </summary>
    Private Sub SetDefaultSearch()
        Try
            Select Case objSettings.intModeIndex
                ' In salesman mode the box defaults to the user's own salesperson number, which
                ' limits the first search to that salesperson's customers unless all customers
                ' were requested.
                Case clsLANTAZOSettings.enumMode.inteSalesman
                    If mblnAllCustomers Then
                        txtSlsrep.Text = ""
                    Else
                        txtSlsrep.Text = objSettings.strSlsmnNo
                    End If
                    Exit Select
                Case clsLANTAZOSettings.enumMode.inteCustomer
                    ' Customer mode shows a message box and closes the form, so no customer can be
                    ' chosen from here in that mode.
                    MsgBox("Can't select other customers in Customer Mode")
                    Me.Close()
                Case clsLANTAZOSettings.enumMode.inteCorporate
                    ' Corporate mode always searches every salesperson, whatever flag Dialog_Load
                    ' was given.
                    mblnAllCustomers = True
                    txtSlsrep.Text = ""
                    Exit Select
            End Select
        Catch
        End Try
    End Sub

    Private Function LoadCustomers() As Boolean
        Try
            FilterCustomers()             'Set Datatable Filter for search terms
            RefreshGrid()         'Reload Grid 
            Return True
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            txtSlsrep.Text = ""
            txtCustNo.Text = ""
            txtCustName.Text = ""
            txtState.Text = ""
            txtCity.Text = ""
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds the SQL text from the search boxes and loads it through the database object; it
    ''' returns False with the message shown on error, and True even when the load itself reports
    ''' failure.
    ''' </summary>
    Private Function FilterCustomers() As Boolean
        Try
            Dim blnBeginsWithSpace As Boolean = False
            Dim strTmp As String
            strMessage("Enter search criteria and click Find.  Double-Click to select a Customer.")


            'by changing the begin with space to the command we should be OK send a flag prefix and reconstruct select

            If objSettings.intModeIndex = clsLANTAZOSettings.enumMode.inteSalesman Then
                ' In salesman mode a search with all five boxes empty is refused: the default
                ' salesperson is put back first, so pressing Find again searches that
                ' salesperson's customers.
                If txtSlsrep.Text.Trim.Length = 0 AndAlso txtCustNo.Text.Trim.Length = 0 AndAlso txtCustName.Text.Trim.Length = 0 AndAlso _
                   txtCity.Text.Trim.Length = 0 AndAlso txtState.Text.Trim.Length = 0 Then
                    SetDefaultSearch()
                    Throw New Exception("Restrict your search further by entering a partial customer name.")
                End If
            End If

            strTmp = ""
            ' The || operator joins name and number as "name:number" (for example "ACME:1001"),
            ' giving the NameNum column that the ORDER BY below sorts on.
            strTmp = strTmp & "SELECT *, ( customer || ':' || Num ) as NameNum FROM CUSTS "
            If txtSlsrep.Text.Trim.Length > 0 Then
                ' The base text holds no "WHERE", so the first filled box opens the WHERE clause
                ' and each later one adds AND; for salesperson "12" and name "smi" the result is
                ' "WHERE Slsrep = '12' AND Customer like 'smi%'".
                If strTmp.IndexOf("WHERE") > 0 Then
                    strTmp = strTmp & "AND Slsrep = '" & SqlQuote(txtSlsrep.Text.Trim) & "' "
                Else
                    strTmp = strTmp & "WHERE Slsrep = '" & SqlQuote(txtSlsrep.Text.Trim) & "' "
                End If
            End If
            If txtCustName.Text.Trim.Length > 0 Then
                ' A name typed with a leading space switches to a contains match: " smith" becomes
                ' like '%smith%', while "smith" becomes like 'smith%'; the length check above
                ' guarantees the first character exists.
                If txtCustName.Text.Substring(0, 1) = " " Then blnBeginsWithSpace = True
                If strTmp.IndexOf("WHERE") > 0 Then
                    If blnBeginsWithSpace Then
                        strTmp = strTmp & "AND Customer like '%" & SqlQuote(txtCustName.Text.Trim) & "%' "
                    Else
                        strTmp = strTmp & "AND Customer like '" & SqlQuote(txtCustName.Text.Trim) & "%' "
                    End If
                Else
                    If blnBeginsWithSpace Then
                        strTmp = strTmp & "WHERE Customer like '%" & SqlQuote(txtCustName.Text.Trim) & "%' "
                    Else
                        strTmp = strTmp & "WHERE Customer like '" & SqlQuote(txtCustName.Text.Trim) & "%' "
                    End If
                End If
            End If
            If txtCustNo.Text.Trim.Length > 0 Then
                If strTmp.IndexOf("WHERE") > 0 Then
                    ' Customer number, city and state all use prefix matches on the trimmed text;
                    ' a percent or underscore typed by the user still acts as a LIKE wildcard,
                    ' because SqlQuote only doubles apostrophes.
                    strTmp = strTmp & "AND Num like '" & SqlQuote(txtCustNo.Text.Trim) & "%' "
                Else
                    strTmp = strTmp & "WHERE Num like '" & SqlQuote(txtCustNo.Text.Trim) & "%' "
                End If
            End If


            If txtCity.Text.Trim.Length > 0 Then
                If strTmp.IndexOf("WHERE") > 0 Then
                    strTmp = strTmp & "AND City like '" & SqlQuote(txtCity.Text.Trim) & "%' "
                Else
                    strTmp = strTmp & "WHERE City like '" & SqlQuote(txtCity.Text.Trim) & "%' "
                End If
            End If

            If txtState.Text.Trim.Length > 0 Then
                If strTmp.IndexOf("WHERE") > 0 Then
                    strTmp = strTmp & "AND State like '" & SqlQuote(txtState.Text.Trim) & "%' "
                Else
                    strTmp = strTmp & "WHERE State like '" & SqlQuote(txtState.Text.Trim) & "%' "
                End If
            End If


            strTmp = strTmp & "ORDER BY NameNum "

            ' A failed load only puts a message in the label; the grid is still bound below to
            ' whatever dtCusts holds.
            If objSettings.objDatabase.LoadCustomersFromDB(strTmp) = False Then
                strMessage("Could not load customers.")
            End If

            dgCusts.DataSource = objSettings.objDatabase.dtCusts
            Return True
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets fixed widths on the named grid columns; if any of these columns is absent from the
    ''' bound table the assignment throws and the function returns False with the message shown.
    ''' </summary>
    Private Function RefreshGrid() As Boolean
        Try
            With dgCusts
                .Columns("Num").Width = 80
                .Columns("Customer").Width = 300
                .Columns("Address").Width = 250
                .Columns("City").Width = 150
                .Columns("State").Width = 70
                .Columns("Branch").Width = 70
                .Columns("Slsrep").Width = 70
                .Columns("NameNum").Width = 400
            End With
            Return True
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub txtSlsrep_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSlsrep.KeyDown
        Try
            strMessage("")
            Select Case e.KeyCode
                Case Keys.Enter
                    If FillCustomerGrid() = False Then Throw New Exception(mstrError)
            End Select
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Marking Enter as handled stops the text box from processing the key further; the search
    ''' itself runs from the matching KeyDown handler.
    ''' </summary>
    Private Sub txtSlsrep_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSlsrep.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = True
            End If
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustName.KeyDown
        Try
            strMessage("")
            Select Case e.KeyCode
                Case Keys.Enter
                    If FillCustomerGrid() = False Then Throw New Exception(mstrError)
            End Select
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustName.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = True
            End If
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustNo.KeyDown
        Try
            strMessage("")
            Select Case e.KeyCode
                Case Keys.Enter
                    If FillCustomerGrid() = False Then Throw New Exception(mstrError)
            End Select
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = True
            End If
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCitySt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCity.KeyDown
        Try
            strMessage("")
            Select Case e.KeyCode
                Case Keys.Enter
                    If FillCustomerGrid() = False Then Throw New Exception(mstrError)
            End Select
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCitySt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCity.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = True
            End If
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            strMessage("Enter search criteria and click Find.  Double-Click to select a customer.")

            If FillCustomerGrid() = False Then Throw New Exception(mstrError)
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Shared search path for the Find button and the Enter key; unlike LoadCustomers it checks
    ''' RefreshGrid's result, and the arrow cursor is put back on both the success and the error
    ''' path.
    ''' </summary>
    Private Function FillCustomerGrid() As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The return value is not checked; FilterCustomers already shows its own error, so a
            ' refused empty search leaves the previous grid contents in place.
            FilterCustomers()             'Set Datatable Filter for search terms
            If RefreshGrid() = False Then Throw New Exception(mstrError)
            Me.Cursor = Cursors.Arrow
            Return True
        Catch pobjException As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub dgCusts_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCusts.MouseDoubleClick
        Try
            ' A double-click with any button other than the left skips selection and falls through
            ' to PerformExit, closing the dialog without loading a customer.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                'check row selection
                Dim selectedRow As DataGridView.HitTestInfo = Me.dgCusts.HitTest(e.X, e.Y)
                ' A negative row index means the click hit a header or empty area; the selection
                ' is cleared and the method returns without closing the form.
                If selectedRow.RowIndex < 0 Then
                    Me.mstrSelCustNo = strNull
                    mintSelCustRow = -1
                    mintSelCustCol = -1
                    Exit Sub
                Else
                    ' An empty first cell is treated as an invalid row: the selection is cleared
                    ' and the thrown message is shown, and the form stays open.
                    If Me.dgCusts.Rows(selectedRow.RowIndex).Cells(0).Value = "" Then
                        mstrSelCustNo = strNull
                        mintSelCustRow = -1
                        mintSelCustCol = -1
                        Throw New Exception("Invalid customer, double click on a valid customer to select it")
                    Else
                        mstrSelCustNo = dgCusts.Rows(selectedRow.RowIndex).Cells(0).Value
                        ' The value from cell 7 replaces the one just read from cell 0, so cell 7
                        ' is what reaches the parent form.
                        mstrSelCustNo = dgCusts.Rows(selectedRow.RowIndex).Cells(7).Value
                        mintSelCustRow = selectedRow.RowIndex
                        mintSelCustCol = selectedRow.ColumnIndex
                        frmParent.LoadCustomerDetails(mstrSelCustNo)
                    End If
                End If
            End If
            PerformExit()
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub dgCustomers_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCusts.CellContentClick


    End Sub
#End Region

#Region "Button Processing"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformExit()
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Closes and then disposes the form; an exception here is only stored in mstrError and is not
    ''' shown.
    ''' </summary>
    Private Sub PerformExit()
        Try
            Me.Close()
            Me.Dispose()
        Catch pobjException As Exception
            mstrError = pobjException.Message
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            'open the pdf help file in a browser or adobe
            Dim strLANTAZOHelp As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOCustSearch.pdf"

            If System.IO.File.Exists(strLANTAZOHelp) Then
                ' Process.Start with a file path opens the PDF in whatever program the system
                ' associates with that file type.
                System.Diagnostics.Process.Start(strLANTAZOHelp)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch pobjException As Exception
            Cursor = Cursors.Arrow
            mstrError = pobjException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnHelp.MouseHover

        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
           Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch
            strMessage("")
        End Try
    End Sub

#End Region

#Region "Routines"
    ''' <summary>
    ''' Shows a message in lblMessage, adding an "Error : " prefix when pintColor is above zero; an
    ''' empty or all-space message leaves the current label text unchanged, so the strMessage("")
    ''' calls in the key handlers do not clear it.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim colColors As System.Drawing.Color = Drawing.Color.Black

        If pintColor > 0 Then
            colColors = Drawing.Color.Red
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
    ''' Like strMessage but also raises a message box titled with the application name and " -
    ''' Error" or " - Message"; an empty message returns before touching the label or showing a box.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim colColors As System.Drawing.Color = Drawing.Color.Black
        'Add a messagebox 
        If pstrMessage.Trim.Length = 0 Then Return

        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, strNull & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, strNull & gstrAppName & " - Message")
        End If
    End Sub

    Private Function SqlQuote(ByVal pstrValue As String) As String
        Return pstrValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Subscribes to the system-wide display settings event only when the settings enable screen
    ''' rotation; the FormClosed handler removes the subscription again.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...")
            'Add Screen rotation events-Windows XP does not have this feature
            If objSettings.blnScreenRotate Then
                ' SystemEvents is static and keeps a reference to this handler, so without the
                ' RemoveHandler on close the closed form would stay referenced and keep receiving
                ' display changes.
                AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf Me.DetectScreenRotation
            End If
        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

#Region "Tablet Events"
    ''' <summary>
    ''' Runs on each display settings change while the form is subscribed, showing the orientation
    ''' from gobjSettings in the message label.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation)
            Dim bounds As Rectangle = Screen.GetBounds(Screen.PrimaryScreen.Bounds)

        Catch pobjException As Exception
            mstrError = pobjException.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub frmLANTAZOCustSearch_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Removing a handler that was never added has no effect, so this is harmless when screen
        ' rotation is turned off.
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf Me.DetectScreenRotation
    End Sub

#End Region

#End Region

End Class
