' Shows the table loaded by clsLANTAZOVoids in a grid and lets the user turn its rows into lines
' on the order held in objSettings.objSelOrder. Clicking a Qty cell adds one, double-clicking it
' takes two off, and clicking a Unit cell switches the row to another sellable unit. Each change
' goes through a data-change routine that edits objLines and then refreshes the parent order form.
' The unit for new lines is captured from the parent at load into mstrDefaultUnit, so frmParent
' must be assigned before the form loads. The fields mintCurrrentRow and mblnLineFailed carry
' state between the click handlers and the data-change routines.
Option Explicit On

Public Class frmLANTAZOVoidsReport

    ''' <summary>
    ''' Must be set before Load, which reads its cboUnit; every successful line change also calls
    ''' its RefreshGridNew and UpdatePrices so the parent view follows the order.
    ''' </summary>
    Public frmParent As frmLANTAZOOrderEdit

    ''' <summary>
    ''' Supplies the grid's table. Load creates it only if it is still Nothing, and Cancel releases
    ''' it.
    ''' </summary>
    Private mobjVoids As clsLANTAZOVoids

    ''' <summary>
    ''' Unit given to a line when it is first added, and whenever strLineUnit finds no override. It
    ''' stays "0" until Load replaces it with the parent's unit combo index as text, so index 2
    ''' becomes "2", and no selection (-1) becomes "-1".
    ''' </summary>
    Private mstrDefaultUnit As String = "0"

    ''' <summary>
    ''' Last error text; each catch writes it and then shows it through strMessage or strMessageBox.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrSearchData As String = ""
    ''' <summary>
    ''' Row to reselect after a quantity change. CellClick sets it for Qty and Unit cells and a
    ''' header click resets it to 0. The double-click path does not set it, so it reuses the last
    ''' clicked row.
    ''' </summary>
    Private mintCurrrentRow As Integer = 0
    ''' <summary>
    ''' AddItemLine and UpdateItemLine catch their own exceptions, so this flag is the only way
    ''' PerformUpdateGridWithAdd1 learns that the order rejected the change.
    ''' </summary>
    Private mblnLineFailed As Boolean = False

    Private Sub frmLANTAZOVoidsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            strMessage(".")

            ' Keeps a voids object that was already assigned. LoadGrid dereferences it, so it must
            ' exist before that call.
            If mobjVoids Is Nothing Then
                mobjVoids = New clsLANTAZOVoids
            End If

            lblCustomer.Text = objSettings.objSelOrder.objCustomer.strCustomer

            mstrDefaultUnit = CStr(frmParent.cboUnit.SelectedIndex)

            ' LoadGrid reports failure only by returning False with mstrError filled in, so the
            ' message is shown here.
            If LoadGrid() = False Then
                strMessage(mstrError, 1)
            End If

            Me.Location = New Point(20, 20)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#Region "Grid Functions"
    Private Function LoadGrid() As Boolean
        Try
            '*** Populate the voids table
            If mobjVoids.dtVoids Is Nothing Then
                mobjVoids.LoadVoids()
            End If

            '*** Propogate the grid
            '*** Item Used to order
            dg.DataSource = mobjVoids.dtVoids

            dg.AutoResizeColumns()
            ' The empty catch means a missing column stops the rest of this visibility block
            ' without any message. The alignment lines below sit outside it, so a missing column
            ' there fails the whole LoadGrid.
            Try
                With dg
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

            dg.Columns("Qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns("Unit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns("SSPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns("Retail").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns("SSUQOH").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Stops the Qty header from sorting the grid. A click on that header still reaches
            ' CellClick with RowIndex -1.
            dg.Columns("Qty").SortMode = DataGridViewColumnSortMode.NotSortable

            '*** End populate the grid

            Return True
        Catch ex As Exception
            ' Failure is recorded in mstrError. The Load handler displays it when False is returned.
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub dg_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellClick
        ' Clicks on the row-header column (ColumnIndex -1) are ignored.
        If e.ColumnIndex < 0 Then
            Exit Sub
        Else
            Dim lstrColumnName As String = dg.Columns(e.ColumnIndex).Name

            ' A column header click can re-sort the rows, which would leave the stored row index
            ' pointing at a different item, so it is reset to row 0. The SortOrder branches do
            ' nothing.
            If e.RowIndex < 0 Then
                '*** Column sorting completed in the frmOrderEdit datagrid

                If dg.SortOrder <> System.Windows.Forms.SortOrder.Descending Then
                    '*** Decending
                Else
                    '*** Ascending
                End If

                mintCurrrentRow = 0

                Exit Sub
            End If

            Try
                ' The name is compared in upper case, so only the Qty and Unit columns react,
                ' whatever their case.
                If lstrColumnName.ToUpper <> "QTY" And lstrColumnName.ToUpper <> "UNIT" Then
                    '*** not the qty or unit column
                    Exit Sub
                End If

                '*** row and column
                If e.RowIndex >= 0 Then
                    mintCurrrentRow = e.RowIndex

                    If lstrColumnName.ToUpper = "QTY" Then
                        ' The results are not used because both functions already display their
                        ' own errors.
                        If (PerformUpdateGridWithAdd1(e.RowIndex, e.ColumnIndex)) = False Then

                        End If
                    Else
                        If (PerformUpdateUnit(e.RowIndex, e.ColumnIndex)) = False Then

                        End If
                    End If

                End If
            Catch ex As System.Exception
                strMessage("Could not open detail.")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lowers the quantity through PerformUpdateGridWithSub1, but only for body cells of the Qty
    ''' column.
    ''' </summary>
    Private Sub dg_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        If e.ColumnIndex < 0 Then
            Exit Sub
        End If
        If e.RowIndex < 0 Then
            Exit Sub
        End If

        Try
            Dim lstrColumnName As String = dg.Columns(e.ColumnIndex).Name
            If lstrColumnName.ToUpper <> "QTY" Then
                ' Not the quantity column so exit
                Exit Sub
            End If

            If e.RowIndex >= 0 Then
                PerformUpdateGridWithSub1(e.RowIndex, e.ColumnIndex)
            End If
        Catch ex As System.Exception
            strMessage("Could not open detail.")
        End Try
    End Sub

    ''' <summary>
    ''' Raises the row's quantity by one and writes it to the grid, then creates or updates the
    ''' order line. It reverts the cell if the order rejects the change, and otherwise recolours the
    ''' item by stock and reselects the row.
    ''' </summary>
    Private Function PerformUpdateGridWithAdd1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try
            Dim lintCurrentValue As Integer = 0
            Dim lintNewValue As Integer = 0

            ' An empty cell counts as 0, so the first click gives a quantity of 1 and creates the
            ' line.
            If dg.Item("Qty", pintRow).Value Is System.DBNull.Value Then
                lintCurrentValue = 0
            Else
                lintCurrentValue = CInt(dg.Item("Qty", pintRow).Value)
            End If

            lintNewValue = lintCurrentValue + 1

            ' The grid is written before the order is changed, and the lines below restore the old
            ' value if that change fails.
            dg.Item("Qty", pintRow).Value = lintNewValue

            ' Going from 0 to 1 creates the order line with the unit captured from the parent at
            ' load. Later clicks use that unit too, unless the row's Unit cell holds a unit other
            ' than the standard sell unit (set by a unit click), which the line then has.
            Dim lstrUnit As String = strLineUnit(pintRow)

            ' Cleared first so that a failure from an earlier click cannot roll back this one.
            mblnLineFailed = False
            ' A line is created only when the quantity goes from 0 to 1, and it is created in the
            ' default unit. Later clicks update the line in whatever unit strLineUnit reports.
            If lintCurrentValue = 0 Then
                AddItemLine(CStr(dg.Item("ItemNum", pintRow).Value), mstrDefaultUnit, CStr(lintNewValue))
            Else
                UpdateItemLine(CStr(dg.Item("ItemNum", pintRow).Value), lstrUnit, CStr(lintNewValue))
            End If

            ' The order line was not changed, so the grid keeps the previous quantity.
            If mblnLineFailed Then
                dg.Item("Qty", pintRow).Value = lintCurrentValue
                Return False
            End If

            dg.Update()

            ' Colours ItemNum by stock on hand (SSUQOH) against the new quantity. For example,
            ' SSUQOH 0 gives red; SSUQOH 4 with quantity 4 gives red with a yellow selection;
            ' SSUQOH 7 with quantity 2 gives yellow; SSUQOH 20 leaves the existing style, so an
            ' earlier colour stays.
            If Val(dg.Item("SSUQOH", pintRow).Value) <= 0 Then
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Red
            ElseIf Val(dg.Item("SSUQOH", pintRow).Value) <= lintNewValue Then
                '*** BACKORDER
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Red
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Yellow
            ElseIf Val(dg.Item("SSUQOH", pintRow).Value) < 10 Then
                '*** Low in stock - order stock in now.
                dg.Item("ItemNum", pintRow).Style.BackColor = Color.Yellow
                dg.Item("ItemNum", pintRow).Style.SelectionBackColor = Color.Yellow
            End If

            Try
                '*** Returns to the same row so they can update more quantities
                Dim lrow As DataGridViewRow = Nothing
                ' A stored row equal to RowCount is one past the last row, so selection wraps to
                ' the first row. Any failure while repositioning is ignored and does not undo the
                ' quantity change.
                If mintCurrrentRow = dg.RowCount Then
                    lrow = dg.Rows(0)
                Else
                    lrow = dg.Rows(mintCurrrentRow)
                End If
                dg.CurrentCell = lrow.Cells(0)
                lrow.Selected = True
                dg.FirstDisplayedCell = lrow.Cells("Qty")
            Catch ex As Exception
            End Try

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lowers the row's quantity by two, then deletes the order line when the result reaches zero
    ''' and updates it otherwise. A quantity that is empty or 1 or less raises an exception, and the
    ''' catch below shows it as an error with the order unchanged.
    ''' </summary>
    Private Function PerformUpdateGridWithSub1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try
            Dim lintCurrentValue As Integer = 0
            Dim lintNewValue As Integer = 0

            If dg.Item("Qty", pintRow).Value Is System.DBNull.Value Then
                Throw New Exception("Quantity can be negative")
            Else
                lintCurrentValue = CInt(dg.Item("Qty", pintRow).Value)

                If lintCurrentValue <= 1 Then
                    Throw New Exception("Quantity can be negative")
                End If
            End If

            ' For example, a quantity of 2 becomes 0 and the line is deleted, while 5 becomes 3
            ' and the line is updated.
            lintNewValue = lintCurrentValue - 2

            dg.Item("Qty", pintRow).Value = lintNewValue

            ' Both calls use strLineUnit, so they target the line in the unit it was added or
            ' changed with.
            If lintNewValue = 0 Then
                DeleteItemLine(CStr(dg.Item("ItemNum", pintRow).Value), strLineUnit(pintRow))
            Else
                UpdateItemLine(CStr(dg.Item("ItemNum", pintRow).Value), strLineUnit(pintRow), CStr(lintNewValue))
            End If

            dg.Update()

            Try
                '*** Returns to the same row so they can update more quantities
                Dim lrow As DataGridViewRow = Nothing
                If mintCurrrentRow = dg.RowCount Then
                    lrow = dg.Rows(0)
                Else
                    lrow = dg.Rows(mintCurrrentRow)
                End If
                dg.CurrentCell = lrow.Cells(0)
                lrow.Selected = True
                dg.FirstDisplayedCell = lrow.Cells("Qty")
            Catch ex As Exception
            End Try

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The unit of the row's order line: the row's Unit cell when it differs from StdSell (a unit
    ''' click set it), otherwise the unit the line was added with.
    ''' </summary>
    Private Function strLineUnit(ByVal pintRow As Integer) As String
        ' For example, Unit 3 with StdSell 1 returns "3". Unit 1 with StdSell 1, or an empty or
        ' zero Unit cell, returns mstrDefaultUnit.
        If Not dg.Item("Unit", pintRow).Value Is System.DBNull.Value AndAlso Val(dg.Item("Unit", pintRow).Value) > 0 _
            AndAlso Val(dg.Item("Unit", pintRow).Value) <> Val(dg.Item("StdSell", pintRow).Value) Then
            Return CStr(dg.Item("Unit", pintRow).Value)
        End If
        Return mstrDefaultUnit
    End Function

    ''' <summary>
    ''' Moves the row to another unit whose selling flag is "Y" and updates the order line to that
    ''' unit with the row's current quantity. It returns False and shows the error if the row has no
    ''' quantity yet.
    ''' </summary>
    Private Function PerformUpdateUnit(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean

        Try
            Dim lintQty As Integer = 0
            Dim lintCurrentUnit As Integer = 0
            Dim lintNewUnit As Integer = 0

            ' Set local values
            If dg.Item("Unit", pintRow).Value Is System.DBNull.Value Then
                lintCurrentUnit = 0
            Else
                lintCurrentUnit = CInt(dg.Item("Unit", pintRow).Value)
            End If

            If dg.Item("Qty", pintRow).Value Is System.DBNull.Value Then
                lintQty = 0
            Else
                lintQty = CInt(dg.Item("Qty", pintRow).Value)
            End If

            ' Changing the unit needs an existing order line, and one exists only once the
            ' quantity is above zero.
            If lintQty = 0 Then
                Throw New Exception("Set quantity before changing the unit")
            End If

            ' An empty Unit cell is treated as the row's standard sell unit.
            If lintCurrentUnit = 0 Then
                lintCurrentUnit = CInt(dg.Item("StdSell", pintRow).Value)
            End If


            ' Set a string with the available flags
            Dim lstrSelling As String = ""
            ' Builds a comma list of the unit numbers whose U1SS to U4SS flag is "Y". For example,
            ' flags Y, N, Y, N give "1,3".
            If dg.Item("U1SS", pintRow).Value = "Y" Then
                If lstrSelling.Trim.Length = 0 Then
                    lstrSelling += "1"
                Else
                    lstrSelling += ",1"
                End If
            End If

            If dg.Item("U2SS", pintRow).Value = "Y" Then
                If lstrSelling.Trim.Length = 0 Then
                    lstrSelling += "2"
                Else
                    lstrSelling += ",2"
                End If
            End If

            If dg.Item("U3SS", pintRow).Value = "Y" Then
                If lstrSelling.Trim.Length = 0 Then
                    lstrSelling += "3"
                Else
                    lstrSelling += ",3"
                End If
            End If

            If dg.Item("U4SS", pintRow).Value = "Y" Then
                If lstrSelling.Trim.Length = 0 Then
                    lstrSelling += "4"
                Else
                    lstrSelling += ",4"
                End If
            End If

            ' Split the flags into a string area
            Dim larrSelling() As String
            ' When no flag is "Y", splitting "" gives one empty entry whose Val is 0, so the loop
            ' below changes nothing.
            larrSelling = lstrSelling.Split(",")

            ' Find the correct flag to switch to and set it
            Dim lintCount As Integer
            Dim lintYesNo As Integer = 0
            ' Picks the first listed unit that differs from the current one. With "1,3", current 1
            ' goes to 3 and current 3 goes to 1. With "1,2,4", current 1 goes to 2 and current 2
            ' goes to 1.
            For lintCount = 0 To larrSelling.Length - 1
                Try
                    lintYesNo = CInt(Val(larrSelling(lintCount).Trim))
                Catch ex As System.Exception
                End Try

                If lintYesNo > 0 And lintYesNo <> CDbl(Str(lintCurrentUnit)) Then
                    lintNewUnit = CInt(Val(larrSelling(lintCount)))
                    dg.Item("Unit", pintRow).Value = lintNewUnit

                    ' The unit is written to the grid first, and then the order line is moved to
                    ' it with the row's quantity.
                    UpdateItemUnit(CStr(dg.Item("ItemNum", pintRow).Value), CStr(lintNewUnit), CStr(dg.Item("Qty", pintRow).Value))

                    dg.Update()

                    Exit For
                End If
            Next lintCount

            lblMessage.Text = ""

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "Routines"

#Region "Data Change Routines"
    ''' <summary>
    ''' Adds a new order line. On failure it sets mblnLineFailed and throws objLines.strError into
    ''' its own catch, which displays it. On success it rebinds the grid and refreshes the parent.
    ''' </summary>
    Private Sub AddItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)

        Try
            ' AddItem takes the quantity before the unit, the opposite of this routine's parameter
            ' order.
            If objSettings.objSelOrder.objLines.AddItem(pstrItemNo, CInt(pstrQty), pstrUnit) = False Then
                mblnLineFailed = True
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Else
                LoadGrid()
                frmParent.RefreshGridNew()
                frmParent.UpdatePrices()
            End If
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as AddItemLine, but it uses UpdateQty to change the quantity of the existing
    ''' line with this item and unit.
    ''' </summary>
    Private Sub UpdateItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)

        Try
            If objSettings.objSelOrder.objLines.UpdateQty(pstrItemNo, CInt(pstrQty), pstrUnit) = False Then
                mblnLineFailed = True
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Else
                LoadGrid()
                frmParent.RefreshGridNew()
                frmParent.UpdatePrices()
            End If
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Moves a line to a new unit and refreshes only the parent. It does not rebind this grid or
    ''' set mblnLineFailed, so any failure reaches the user only through the message label.
    ''' </summary>
    Private Sub UpdateItemUnit(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)

        Try
            ' UpdateUnit takes the quantity, as a number, before the unit.
            If objSettings.objSelOrder.objLines.UpdateUnit(pstrItemNo, CInt(pstrQty), pstrUnit) = False Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Else
                frmParent.RefreshGridNew()
                frmParent.UpdatePrices()
            End If
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the line with this item and unit and then refreshes the parent. A failure is only
    ''' displayed.
    ''' </summary>
    Private Sub DeleteItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String)

        Try
            If objSettings.objSelOrder.objLines.DeleteItem(pstrItemNo, pstrUnit) = False Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Else
                frmParent.RefreshGridNew()
                frmParent.UpdatePrices()
            End If
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Function SaveSettings() As Boolean
        Try

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Lets the voids object clean up and drops the reference before the form closes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            '*** Blow out object
            mobjVoids.Cleanup()
            mobjVoids = Nothing

            Me.Close()
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Form Processing"
    ''' <summary>
    ''' Writes only to lblMessage. When pintColor is above 0 the text gets an "Error : " prefix, and
    ''' blank text leaves the label unchanged. This is why Load's "." call is what clears the label.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        'Handles label control print to the display.  For more extensive printing I am not
        'allowing the lib message to the form.

        Dim Green As System.Drawing.Color = Color.Black

        If pintColor > 0 Then
            Green = Color.Red
            If pstrMessage.Trim.Length > 0 Then lblMessage.Text = "Error : " & pstrMessage
        Else
            If pstrMessage.Trim.Length > 0 Then lblMessage.Text = pstrMessage
        End If
    End Sub

    ''' <summary>
    ''' Like strMessage, but it also opens a message box whose title is gstrAppName followed by " -
    ''' Error" or " - Message". Blank text is ignored entirely.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim Green As System.Drawing.Color = Color.Black

        If pstrMessage.Trim.Length = 0 Then
            Exit Sub
        End If

        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage

            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage

            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End If
    End Sub
#End Region

#Region "Tablet Functions"
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...")

            ' Subscribes only when objSettings.blnScreenRotate is True. SystemEvents is a static
            ' event source, so the subscription lasts until a RemoveHandler with the same
            ' delegate.
            If objSettings.blnScreenRotate = True Then
                AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on DisplaySettingsChanged and shows the orientation reported by gobjSettings in the
    ''' label. Errors go to a message box instead.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())
            Dim lObjRect As Rectangle = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
        Catch ex As System.Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region

End Class
