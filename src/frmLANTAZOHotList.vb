' Shows the hot lists for the selected order's customer and lets the user build order lines by
' clicking in a grid of the chosen list's items. Loading the form fills cboHotList. Each selection
' change reads the list ID from the combo text and binds that list's items to dgItems. A click in
' Qty adds one, a double click on Qty takes quantity off, and a click in Unit switches to another
' flagged unit. Each change goes through objSettings.objSelOrder.objLines and then refreshes the
' parent order form, while failures travel through mstrError to lblMessage.
Imports System.IO
Imports Microsoft.Win32
Imports System.Math


Public Class frmLANTAZOHotList
    ''' <summary>
    ''' Order form that owns this window; Load reads its cboUnit and every line change calls its
    ''' RefreshGridNew and UpdatePrices, so it must be assigned before the form is shown.
    ''' </summary>
    Public frmParent As frmLANTAZOOrderEdit
    ''' <summary>
    ''' Holds dtHotLists for the combo and dtHotListItems for the grid; created in Load if not
    ''' already supplied.
    ''' </summary>
    Dim mobjHotList As clsLANTAZOHotList

    Dim mblnLoading As Boolean = True
    ''' <summary>
    ''' Unit sent with every add, update and delete of a quantity; filled once in Load, so later
    ''' changes to the parent's unit combo are not picked up here.
    ''' </summary>
    Dim mstrDefaultUnit As String = "0"
    Dim mstrSearchData As String = ""
    ''' <summary>
    ''' Last error text; helper functions store it and return False, and their callers throw it
    ''' again so one handler shows it.
    ''' </summary>
    Dim mstrError As String = ""
    ''' <summary>
    ''' Taken from the leading number of the combo text, for example "12 Produce" gives 12; text
    ''' with no leading digits gives 0.
    ''' </summary>
    Dim mintSelHotListID As Integer = 0
    Dim mintSelBookHeadingID As Integer = 0

    Dim mstrSortBy As String = "Item"
    Dim mblnSortDesc As Boolean = False
    ''' <summary>
    ''' Grid row the last body click in Qty or Unit hit; reset to 0 on a header click and used to
    ''' restore the selection after quantity changes.
    ''' </summary>
    Dim mintCurrrentRow As Integer = 0

    Private Sub frmLANTAZOHotList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' strMessage ignores blank text, so a visible character is needed to replace any
            ' earlier message.
            strMessage(".")

            If mobjHotList Is Nothing Then mobjHotList = New clsLANTAZOHotList


            lblCustomer.Text = objSettings.objSelOrder.objCustomer.strCustomer
            ' SelectedIndex is an Integer stored as text, for example index 2 becomes "2" and no
            ' selection becomes "-1".
            mstrDefaultUnit = frmParent.cboUnit.SelectedIndex

            If LoadHotList() = False Then Throw New Exception(mstrError)
            ' Selects the first list so its items load through cboHotList_SelectedIndexChanged
            ' when the index changes; with no lists the grid stays unbound.
            If cboHotList.Items.Count >= 1 Then
                cboHotList.SelectedIndex = 0
            End If


            Me.Location = New Point(20, 20)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Function LoadHotList() As Boolean
        Dim blnAns As Boolean = False

        Try

            ' On failure an empty DataTable is bound instead, so the combo shows no lists rather
            ' than a stale set.
            blnAns = mobjHotList.LoadHotLists
            If blnAns = True Then
                ' The display member goes first, so the selection that binding raises already
                ' shows the list's text, whose leading number picks the list.
                cboHotList.DisplayMember = "Hot List"
                cboHotList.DataSource = mobjHotList.dtHotLists
            Else
                Dim dt As New DataTable
                cboHotList.DataSource = dt
            End If

        Catch ex As Exception

            mstrError = ex.Message
            blnAns = False

        End Try
Exitproc:
        Return blnAns

    End Function

    Private Sub cboHotList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHotList.SelectedIndexChanged
        Try
            mintSelHotListID = Val(cboHotList.Text)

            strMessage("Loading hot list items for ID: " & mintSelHotListID.ToString())

            ' LoadHotListItems reports through mstrError, which is rethrown here so the message
            ' reaches the label.
            If Me.LoadHotListItems = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Function LoadHotListItems() As Boolean
        Dim blnAns As Boolean = False

        Try

            ' Loads the items of the list picked in the combo; an empty DataTable is bound when
            ' that fails.
            blnAns = mobjHotList.LoadHotListItems(mintSelHotListID)
            If blnAns = True Then
                dgItems.DataSource = mobjHotList.dtHotListItems
            Else
                Dim dt As DataTable
                dt = New DataTable()
                dgItems.DataSource = dt
            End If

            ' Sizes columns from the new data before hidden columns are set, so visible widths
            ' follow the bound values.
            dgItems.AutoResizeColumns()
            Try
                ' Each column named here must exist in dtHotListItems; a missing name raises an
                ' error that the empty handler below swallows, skipping the rest of the visibility
                ' settings without failing the load.
                With dgItems
                    .Columns("Qty").Visible = True
                    .Columns("Unit").Visible = True
                    .Columns("ItemNum").Visible = True
                    .Columns("Item").Visible = True
                    .Columns("SSPrice").Visible = True
                    .Columns("Retail").Visible = True

                    .Columns("Whse").Visible = False
                    .Columns("UM1").Visible = False
                    .Columns("UM2").Visible = False
                    .Columns("UM3").Visible = False
                    .Columns("UM4").Visible = False
                    .Columns("U1ss").Visible = False
                    .Columns("U2ss").Visible = False
                    .Columns("U3ss").Visible = False
                    .Columns("U4ss").Visible = False
                    .Columns("QM1").Visible = False
                    .Columns("QM2").Visible = False
                    .Columns("QM3").Visible = False
                    .Columns("QM4").Visible = False
                    .Columns("UPC1").Visible = False
                    .Columns("UPC2").Visible = False
                    .Columns("UPC3").Visible = False
                    .Columns("UPC4").Visible = False

                    .Columns("RtlPak").Visible = True

                    .Columns("GuReturn").Visible = False
                    .Columns("SubItem").Visible = False
                    .Columns("Status").Visible = False
                    .Columns("StdSell").Visible = False
                    .Columns("SSUQOH").Visible = True
                    .Columns("CatNum").Visible = False
                    .Columns("SCNum").Visible = False
                    .Columns("PCNum").Visible = False
                    .Columns("Brand").Visible = False
                    .Columns("PHNum").Visible = False

                End With

            Catch ex As Exception
            End Try

            dgItems.Columns("Qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgItems.Columns("Unit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            dgItems.Columns("SSPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgItems.Columns("Retail").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgItems.Columns("SSUQOH").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Qty is clicked to change quantities, so its header does not re-sort the grid.
            dgItems.Columns("Qty").SortMode = DataGridViewColumnSortMode.NotSortable


        Catch ex As Exception
            mstrError = ex.Message
            blnAns = False

        End Try
Exitproc:
        Return blnAns

    End Function

    Private Sub dg_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgItems.CellClick
        Dim strCol As String = "Unit"

        ' Clicks on the row-header column have index -1 and are ignored.
        If e.ColumnIndex < 0 Then Exit Sub

        strCol = dgItems.Columns(e.ColumnIndex).Name

        ' Row index -1 is the column header; the grid sorts by itself, and this branch only
        ' records the direction and returns to the first row.
        If e.RowIndex < 0 Then
            '--sort column
            mblnSortDesc = False
            ' Descending is recorded when the grid is not already sorted descending, for example
            ' unsorted or ascending gives True.
            If dgItems.SortOrder <> SortOrder.Descending Then
                mblnSortDesc = True
            End If
            mintCurrrentRow = 0

        Else

            '-- check column
            Try

                Select Case strCol.ToUpper
                    Case "QTY", "UNIT"
                        If e.RowIndex >= 0 Then
                            mintCurrrentRow = e.RowIndex
                            If strCol.ToUpper = "QTY" Then
                                ' The result is not needed here because PerformUpdateGridWithAdd1
                                ' already shows its own error.
                                If PerformUpdateGridWithAdd1(e.RowIndex, e.ColumnIndex) = False Then
                                End If

                            Else
                                ' Switches the row to the next unit its U?SS flags allow; other
                                ' columns fall through to Exit Sub.
                                PerformUpdateUnit(e.RowIndex, e.ColumnIndex)
                            End If
                        End If '--If e.RowIndex >= 0 Then

                    Case Else
                        Exit Sub
                End Select
            Catch ex As Exception
                strMessage("Could not open detail.")
            End Try
        End If

    End Sub

    Private Sub dgItems_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgItems.CellDoubleClick
        Dim strCol As String = "Unit"

        If e.ColumnIndex < 0 Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub

        Try
            strCol = dgItems.Columns(e.ColumnIndex).Name

            '-- check column
            Select Case strCol.ToUpper
                Case "QTY"
                    If e.RowIndex >= 0 Then
                        ' Takes quantity off the row; the selection restore inside uses the row
                        ' last stored by dg_CellClick.
                        PerformUpdateGridWithSub1(e.RowIndex, e.ColumnIndex)
                    End If '--If e.RowIndex >= 0 Then
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
            strMessage("Could not open detail.")

        End Try
    End Sub

    Private Function PerformUpdateGridWithAdd1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try
            Dim intCurrentQty As Integer = 0
            Dim intNewQty As Integer = 0

            ' A null quantity means the item is not yet on the order, so it counts as 0.
            If dgItems("Qty", pintRow).Value Is DBNull.Value Then
                intCurrentQty = 0
            Else
                intCurrentQty = dgItems("Qty", pintRow).Value
            End If

            intNewQty = intCurrentQty + 1

            dgItems("Qty", pintRow).Value = intNewQty
            ' Going from 0 to 1 creates the order line, while higher counts update the existing
            ' line. If the add fails, the cell is put back to its old value and the error passed
            ' up.
            If intCurrentQty = 0 Then
                Try
                    AddItemLine(dgItems("ItemNum", pintRow).Value, mstrDefaultUnit, intNewQty)
                Catch ex As Exception
                    dgItems("Qty", pintRow).Value = intCurrentQty
                    Throw
                End Try
            Else
                ' UpdateItemLine shows its own errors and does not rethrow, so this branch leaves
                ' the new quantity in the cell.
                UpdateItemLine(dgItems("ItemNum", pintRow).Value, mstrDefaultUnit, intNewQty)
            End If

            dgItems.Update()

            ' Colours the item number from stock on hand. For example, SSUQOH 0 gives red, SSUQOH
            ' 3 with quantity 3 gives red, SSUQOH 8 with quantity 2 gives yellow, and 15 leaves
            ' the style unchanged. Non-numeric stock reads as 0 through Val.
            If Val(dgItems("SSUQOH", pintRow).Value) <= 0 Then
                dgItems("ItemNum", pintRow).Style.BackColor = Color.Red
                dgItems("ItemNum", pintRow).Style.SelectionBackColor = Color.Red
                dgItems("ItemNum", pintRow).Style.SelectionForeColor = Color.Black
            ElseIf Val(dgItems("SSUQOH", pintRow).Value) <= intNewQty Then
                dgItems("ItemNum", pintRow).Style.BackColor = Color.Red
                dgItems("ItemNum", pintRow).Style.SelectionBackColor = Color.Red
                dgItems("ItemNum", pintRow).Style.SelectionForeColor = Color.Black
            ElseIf Val(dgItems("SSUQOH", pintRow).Value) < 10 Then
                dgItems("ItemNum", pintRow).Style.BackColor = Color.Yellow
                dgItems("ItemNum", pintRow).Style.ForeColor = Color.Black
                dgItems("ItemNum", pintRow).Style.SelectionBackColor = Color.Yellow
                dgItems("ItemNum", pintRow).Style.SelectionForeColor = Color.Black
            End If

            Try
                Dim row As DataGridViewRow

                ' AddItemLine and UpdateItemLine reload the grid, so the current row is put back
                ' here; a stored row equal to RowCount falls back to the first row. Positioning
                ' errors are ignored because the quantity change already went through.
                If mintCurrrentRow = dgItems.RowCount Then

                    row = dgItems.Rows(0)
                Else
                    row = dgItems.Rows(mintCurrrentRow)

                End If

                dgItems.CurrentCell = row.Cells(0)
                row.Selected = True
                dgItems.FirstDisplayedCell = row.Cells("Qty")
            Catch ex As Exception

            End Try

            PerformUpdateGridWithAdd1 = True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            PerformUpdateGridWithAdd1 = False
        End Try

    End Function

    Private Function PerformUpdateGridWithSub1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try
            Dim intCurrentQty As Integer = 0
            Dim intNewQty As Integer = 0

            ' A null quantity or one of 1 or less stops here, so the result below can never drop
            ' under 0.
            If dgItems("Qty", pintRow).Value Is DBNull.Value Then
                Throw New Exception("Quantity can be negative")
            End If
            intCurrentQty = dgItems("Qty", pintRow).Value
            If intCurrentQty <= 1 Then
                Throw New Exception("Quantity can be negative")
            End If
            ' Takes 2 off the count, for example 5 becomes 3 and 2 becomes 0, which removes the
            ' line.
            intNewQty = intCurrentQty - 2

            dgItems("Qty", pintRow).Value = intNewQty
            If intNewQty = 0 Then
                ' DeleteItemLine does not reload the hot list, so the 0 written above is what the
                ' grid keeps.
                DeleteItemLine(dgItems("ItemNum", pintRow).Value, mstrDefaultUnit)
            Else
                UpdateItemLine(dgItems("ItemNum", pintRow).Value, mstrDefaultUnit, intNewQty)
            End If

            dgItems.Update()

            Try
                Dim row As DataGridViewRow

                If mintCurrrentRow = dgItems.RowCount Then
                    row = dgItems.Rows(0)
                Else
                    row = dgItems.Rows(mintCurrrentRow)

                End If

                dgItems.CurrentCell = row.Cells(0)
                row.Selected = True
                dgItems.FirstDisplayedCell = row.Cells("Qty")
            Catch ex As Exception

            End Try

            PerformUpdateGridWithSub1 = True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            PerformUpdateGridWithSub1 = False
        End Try
    End Function

    Private Function PerformUpdateUnit(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Dim intUnit As Integer = 1
        Dim intUnitPrice As Integer = 0
        Dim intQty As Integer = 0
        Dim intNewUnit As Integer
        Dim strUnitSS, arrUnitsSS() As String
        Dim i As Integer
        Dim strProfiles As String = ""

        Try

            intUnitPrice = 0
            intQty = 0
            intNewUnit = 0

            ' intUnitPrice holds the current value of the Unit column, with null read as 0.
            If dgItems("Unit", pintRow).Value Is DBNull.Value Then
                intUnitPrice = 0
            Else
                intUnitPrice = dgItems("Unit", pintRow).Value
            End If

            If dgItems("Qty", pintRow).Value Is DBNull.Value Then
                intQty = 0
            Else
                intQty = dgItems("Qty", pintRow).Value
            End If

            ' A unit can only change on an item that is already on the order.
            If intQty = 0 Then
                Throw New Exception("Set quantity before changing the unit")

            End If

            ' With no unit yet, the StdSell value is used as the current unit for the comparison
            ' below.
            If intUnitPrice = 0 Then
                intUnitPrice = dgItems("StdSell", pintRow).Value
            End If

            ' Builds a comma list of the units whose U1SS to U4SS flag is "Y", in order 1 to 4,
            ' for example "1,3".
            strProfiles = ""
            If dgItems("U1SS", pintRow).Value = "Y" Then
                If strProfiles.Trim.Length = 0 Then
                    strProfiles &= "1"
                Else
                    strProfiles &= ",1"
                End If
            End If

            If dgItems("U2SS", pintRow).Value = "Y" Then
                If strProfiles.Trim.Length = 0 Then
                    strProfiles &= "2"
                Else
                    strProfiles &= ",2"
                End If
            End If

            If dgItems("U3SS", pintRow).Value = "Y" Then
                If strProfiles.Trim.Length = 0 Then
                    strProfiles &= "3"
                Else
                    strProfiles &= ",3"
                End If
            End If

            If dgItems("U4SS", pintRow).Value = "Y" Then
                If strProfiles.Trim.Length = 0 Then
                    strProfiles &= "4"
                Else
                    strProfiles &= ",4"
                End If
            End If

            ' With no flags set, the split yields one empty entry that Val reads as 0, so no unit
            ' changes.
            arrUnitsSS = strProfiles.Split(",")

            intUnit = 0
            For i = 0 To arrUnitsSS.Length - 1
                Try
                    intUnit = Val(arrUnitsSS(i).Trim)
                Catch ex As Exception

                End Try

                ' Takes the first flagged unit that differs from the current one, compared as
                ' numbers. For example, with "1,3" a current unit of 1 becomes 3 and a current
                ' unit of 3 becomes 1. If only the current unit is flagged, nothing changes.
                If intUnit > 0 And intUnit <> Str(intUnitPrice) Then
                    intNewUnit = Val(arrUnitsSS(i))
                    dgItems("Unit", pintRow).Value = intNewUnit

                    UpdateItemUnit(dgItems("ItemNum", pintRow).Value, intNewUnit, dgItems("Qty", pintRow).Value)

                    dgItems.Update()
                    Exit For
                End If
            Next

            ' Cleared directly because strMessage leaves the label alone for blank text, and an
            ' earlier error would otherwise stay visible.
            lblMessage.Text = ""
            PerformUpdateUnit = True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            PerformUpdateUnit = False
        End Try

    End Function

    ''' <summary>
    ''' The quantity arrives as text and is converted with CInt. Errors are shown in the label and
    ''' passed back, so the calling Perform function returns False.
    ''' </summary>
    Private Sub AddItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try
            ' AddItem returns False on failure and leaves the reason in objLines.strError.
            If objSettings.objSelOrder.objLines.AddItem(pstrItemNo, CInt(pstrQty), pstrUnit) = False Then

                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If

            ' Reloads the hot list first so its Qty column reflects the order, then refreshes the
            ' parent's line grid and totals.
            LoadHotListItems()
            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Throw

        End Try
    End Sub

    Private Sub UpdateItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try
            ' UpdateQty sets the line to the new count; a failure is shown here and not passed to
            ' the caller.
            If objSettings.objSelOrder.objLines.UpdateQty(pstrItemNo, CInt(pstrQty), pstrUnit) = False Then

                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If

            LoadHotListItems()
            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub UpdateItemUnit(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try
            ' Changes the line to the new unit with its current quantity. The hot list is not
            ' reloaded, so the Unit cell set by the caller stays as shown.
            If objSettings.objSelOrder.objLines.UpdateUnit(pstrItemNo, CInt(pstrQty), pstrUnit) = False Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If

            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub DeleteItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String)
        Try
            ' The line is found by item number and the default unit.
            If objSettings.objSelOrder.objLines.DeleteItem(pstrItemNo, pstrUnit) = False Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If

            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try

            Me.Close()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        Try
            ' strInstallPath is joined without a separator, so it must already end with one.
            Dim strFile As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOHotList.pdf"
            If System.IO.File.Exists(strFile) = True Then
                ' Opens the PDF with whatever program the system associates with it.
                System.Diagnostics.Process.Start(strFile)

            Else
                Throw New Exception("Help file has not been installed.")

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub btnHelp_MouseHover(sender As System.Object, e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")

        Catch ex As Exception
            strMessage("")

        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(sender As Object, e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")

        Catch ex As Exception
            strMessage("")

        End Try
    End Sub

    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrMessage As System.Drawing.Color = Color.Black
        ' Any pintColor above 0 marks an error and adds the "Error : " prefix; blank or whitespace
        ' messages leave the label unchanged.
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

    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrMessage As System.Drawing.Color = Color.Black

        ' Blank messages are ignored entirely, neither changing the label nor opening a box.
        If pstrMessage.Trim.Length = 0 Then
            Exit Sub
        End If
        ' The label gets the same text as strMessage would set, and a message box titled with
        ' gstrAppName shows it as well.
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End If

    End Sub

    Private Sub InitTabletEvents()

        Try
            strMessage("Initializing Tablet Functions...")

            ' Rotation is only tracked when the settings enable it; otherwise just the status text
            ' is set.
            If objSettings.blnScreenRotate = False Then Exit Sub

            '---display rotation
            AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, New EventHandler(AddressOf DetectScreenRotation)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)

        End Try
    End Sub

    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ' Reports the orientation given by gobjSettings; errors here open a message box rather
            ' than only using the label.
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())
            Dim resolution As Rectangle

            resolution = Screen.GetBounds(Screen.PrimaryScreen.Bounds)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)

        End Try
    End Sub

End Class
