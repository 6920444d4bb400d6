' A modal, view-only window for one stored order. Dialog_Load loads the order by ID into
' objSettings.objSelOrder, fills the customer, header, line-item and total tabs in that order, and
' then shows the form modally. Each tab loader catches its own error, stores the text in mstrError
' and returns False. The caller rethrows that text, so the first failing tab stops the rest and
' the dialog is not shown. When screen rotation is enabled, a display-change handler is attached
' for the dialog's lifetime and detached after the dialog closes.
Imports Microsoft.Win32

Imports System.Data.SqlClient
Public Class frmLANTAZOOrderView

    ''' <summary>
    ''' Shared failure text: each loader writes it before returning False, and its caller rethrows
    ''' it as the message of a new exception.
    ''' </summary>
    Private mstrError As String = ""

    ''' <summary>
    ''' A blank or whitespace-only message leaves lblMessage unchanged rather than clearing it. Any
    ''' positive pintColor marks the text as an error by adding the "Error : " prefix.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim clrMessage As Color = Color.Black
        If pintColor > 0 Then
            clrMessage = Color.Red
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
    ''' Blank text returns before anything is shown. Both branches use the information icon; only
    ''' the label prefix and the title suffix tell an error from a message.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim clrMessage As Color = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, vbInformation, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, vbInformation, gstrAppName & " - Message")
        End If

    End Sub

    ''' <summary>
    ''' The first Try is separate, so a failure while setting up controls or tablet events shows in
    ''' the label and loading still goes on.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pstrOrderID As String)

        Try

            Dim objSELTAVO As New clsSELTAVOControls(Me)

            'Initialize tablet features.
            InitTabletEvents()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

        Try

            lblMessage.Text = ""

            ' A False result from LoadOrder only changes the status text; the tabs are still
            ' filled from whatever objSelOrder holds. A non-numeric ID makes CInt throw, so the
            ' error box is shown and the dialog is not.
            If objSettings.objSelOrder.LoadOrder(CInt(pstrOrderID)) Then
                strMessage("Order Loaded:" & pstrOrderID)
            Else
                strMessage("*** Order Not Loaded:" & pstrOrderID)
            End If

            ' When any tab fails, ShowDialog is skipped and the failure text is shown in a
            ' message box.
            If Not LoadUI() Then Throw New Exception(mstrError)

            ' ShowDialog blocks until the form closes, for example through btnExit, so the code
            ' after the Try runs only after the user is done.
            Me.ShowDialog()

        Catch ex As Exception
            mstrError = ex.Message

            strMessageBox(mstrError, 1)
        End Try

        ' This runs on every path, shown or not. Removing a handler that was never added does
        ' nothing, so this is harmless when rotation is disabled. It also releases the static
        ' SystemEvents reference to this form.
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation

    End Sub

    ''' <summary>
    ''' The order matters: LoadTotalTab reads the rows that LoadLineItemTab bound to dgLines.
    ''' </summary>
    Private Function LoadUI() As Boolean

        Try

            lblMessage.Text = ""

            If Not LoadCustomerTab() Then Throw New Exception(mstrError)
            If Not LoadHeaderTab() Then Throw New Exception(mstrError)
            If Not LoadLineItemTab() Then Throw New Exception(mstrError)
            If Not LoadTotalTab() Then Throw New Exception(mstrError)
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try

    End Function

    Private Function LoadCustomerTab() As Boolean

        Try

            lblMessage.Text = "Loading customer..."

            ' The customer is reloaded only when the cached customer number differs from the
            ' order's, so an order for the same customer reuses the loaded record.
            If objSettings.objSelOrder.objCustomer.strNum <> objSettings.objSelOrder.strCustNum Then
                'Update the customer object used to establish the order.
                objSettings.objSelOrder.objCustomer.LoadCustomer(CInt(objSettings.objSelOrder.strCustNum))
            End If

            lblCustomer.Text = objSettings.objSelOrder.strCustNum & ":" & objSettings.objSelOrder.objCustomer.strCustomer
            lblAddr1.Text = objSettings.objSelOrder.objCustomer.strAddress
            lblCitySt.Text = objSettings.objSelOrder.objCustomer.strCity
            lblCitySt.Text &= ", " & objSettings.objSelOrder.objCustomer.strState

            lblWhse.Text = "Default Warehouse: " & objSettings.objSelOrder.objCustomer.strBranch
            lblSlsmn.Text = "Default Salesman: " & objSettings.objSelOrder.objCustomer.strSlsrep

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try

    End Function

    Private Function LoadHeaderTab() As Boolean

        Try

            'Remote Order ID
            txtRemoteOrderNo.Text = CStr(objSettings.objSelOrder.intOrderID)

            'Order Type and route / message
            Select Case objSettings.objSelOrder.strTypeAbbr
                ' Credit-type orders reuse the route box to show the default reason (strDefaultCR)
                ' under a "Reason" caption.
                Case "C"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    lblRouteHeader.Text = "Reason"
                    txtRoute.Text = objSettings.objSelOrder.strDefaultCR
                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True
                    txtMessage.Text = objSettings.objSelOrder.strMessage
                Case "R"
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    txtRoute.Visible = False
                    lblRouteHeader.Visible = False
                    txtMessage.Text = objSettings.objSelOrder.strMessage
                Case "P"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    lblRouteHeader.Text = "Ship Date"
                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True

                    ' For "P" orders, strMessage packs a ship date and the message text together.
                    ' The first 5 characters are skipped, characters 5 to 10 fill the Ship Date
                    ' box, and the rest go to the message. For example, a 20-character value gives
                    ' 6 characters of date and 9 of message. A value of 11 characters or fewer
                    ' leaves both boxes blank.
                    If objSettings.objSelOrder.strMessage = strNull Then
                        txtRoute.Text = ""
                        txtMessage.Text = ""
                    Else
                        If objSettings.objSelOrder.strMessage.Length > 11 Then
                            txtRoute.Text = objSettings.objSelOrder.strMessage.Substring(5, 6)
                            txtMessage.Text = objSettings.objSelOrder.strMessage.Substring(11, objSettings.objSelOrder.strMessage.Length - 11)
                        Else
                            txtRoute.Text = ""
                            txtMessage.Text = ""
                        End If
                    End If

                Case "L"
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    txtRoute.Visible = False
                    lblRouteHeader.Visible = False
                    txtMessage.Text = objSettings.objSelOrder.strMessage
                ' Any other type code shows the order's own route, blanked when it equals strNull.
                Case Else
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    If objSettings.objSelOrder.strRoute = strNull Then
                        txtRoute.Text = ""
                    Else
                        txtRoute.Text = objSettings.objSelOrder.strRoute
                    End If

                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True
                    txtMessage.Text = objSettings.objSelOrder.strMessage
            End Select

            'PONumber
            If objSettings.objSelOrder.strPONum <> strNull Then
                txtPO.Text = objSettings.objSelOrder.strPONum
            Else
                txtPO.Text = ""
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try

    End Function

    Private Function LoadLineItemTab() As Boolean

        Try

            ' Only a failure inside LoadLines makes this return False. RefreshGrid handles its own
            ' errors, so a grid problem does not stop the remaining tabs.
            objSettings.objSelOrder.objLines.LoadLines("")
            lblMessage.Text = "Items Loaded (" & CStr(objSettings.objSelOrder.objLines.intCount) & ")"

            RefreshGrid()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try

    End Function

    Private Sub RefreshGrid()

        Try

            ' The grid binds directly to the lines' DataTable, so the rows shown are the loaded
            ' line objects' data.
            dgLines.DataSource = objSettings.objSelOrder.objLines.dt

            'Set Column Widths
            dgLines.AutoResizeColumns(System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells)

            ' If a named column is missing from the table, the first one not found ends this block
            ' at that point. The later columns keep their autosized layout, and no message is
            ' shown.
            Try
                dgLines.Columns("OrderID").Visible = False
                dgLines.Columns("LineNum").Width = 60
                dgLines.Columns("LineNum").Visible = False
                ' The warehouse column is shown only when the settings allow more than one
                ' warehouse.
                If objSettings.blnMultipleWarehouse Then
                    dgLines.Columns("Whse").Width = 60
                    dgLines.Columns("Whse").Visible = True
                Else
                    dgLines.Columns("Whse").Visible = False
                End If
                dgLines.Columns("Item").Width = 100
                dgLines.Columns("ItemDesc").Width = 350
                dgLines.Columns("Unit").Width = 40
                dgLines.Columns("Unit").Visible = False
                dgLines.Columns("UM").Width = 60
                dgLines.Columns("Qty").Width = 40
                dgLines.Columns("Qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgLines.Columns("Override").Visible = False
                dgLines.Columns("Price").Width = 0
                dgLines.Columns("Price").Visible = False
                dgLines.Columns("Extended").Width = 100
                dgLines.Columns("Extended").Visible = True
                dgLines.Columns("Extended").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgLines.Columns("CR").Visible = False
                dgLines.Columns("RtlPak").Width = 60
                dgLines.Columns("Retail").Width = 60
                dgLines.Columns("Retail").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            Catch ex As Exception

            End Try

            ' Totals are recomputed whenever the grid is rebound, so LoadUI's own LoadTotalTab
            ' call later repeats the same sums.
            LoadTotalTab()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Function LoadTotalTab() As Boolean

        Try

            Dim lintTotalQty As Integer
            Dim lsngTotal As Single

            ' Because strMessage ignores blank text, this call does not clear the label; the
            ' "Items Loaded" text stays visible.
            strMessage("")

            'LINE ITEM COUNT
            lblItemCnt.Text = CStr(dgLines.RowCount)

            'TOTAL PIECE COUNT
            lblPieceCnt.Text = "0"
            lintTotalQty = 0
            ' Quantities are read from the grid cells, not from the line objects. Val turns each
            ' into a number, so cells holding "3" and "2" give a piece count of 5.
            For lintCnt As Integer = 0 To dgLines.RowCount - 1
                If dgLines.Rows(lintCnt).Cells("Qty").Value <> strNull Then
                    lintTotalQty += Val(dgLines.Rows(lintCnt).Cells("Qty").Value)
                End If
                ' The order total sums the lines' Extended values as the order screen does; a line
                ' without a price (no Extended) adds nothing.
                If dgLines.Rows(lintCnt).Cells("Extended").Value IsNot DBNull.Value Then lsngTotal += dgLines.Rows(lintCnt).Cells("Extended").Value
            Next

            lblPieceCnt.Text = lintTotalQty.ToString
            ' The Single sum is shown with two decimals. For example, Extended values 10.5 and
            ' 4.25 display as "14.75".
            lblTotalOrder.Text = lsngTotal.ToString("N2")

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try

    End Function

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closing ends ShowDialog, and control returns to Dialog_Load, which then detaches the
        ' rotation handler.
        Me.Close()
    End Sub

    ''' <summary>
    ''' IF screen rotation is enabled, initialize to detect screen rotation.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitTabletEvents()

        Try

            strMessage("Initializing Tablet Functions...")

            ' With rotation disabled, no handler is attached, and Dialog_Load's later
            ' RemoveHandler has nothing to remove.
            If Not objSettings.blnScreenRotate Then Exit Sub

            ' SystemEvents is static and raises this event for display changes on the whole
            ' machine, not just this window. Dialog_Load removes the handler again once the dialog
            ' closes.
            AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Customize system changes for screen rotation or other settings.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim objScreenRes As Rectangle

            ' Orientation comes from gobjSettings, not from objSettings, which the rest of this
            ' form uses.
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())

            'Get current screen resolution.
            objScreenRes = System.Windows.Forms.Screen.GetBounds(Screen.PrimaryScreen.Bounds)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

End Class
