' Shows the selected order's device history in a grid and lets the user turn history rows into
' order lines. A single click on Qty adds one, a double click lowers it, a click on Unit cycles
' through the item's permitted units, and the Min/Max/Avg buttons or a header click copy a whole
' column into Qty. Each change is written to the bound DataTable row and then passed to the shared
' order's line collection through AddItemLine, UpdateItemLine, UpdateItemUnit or DeleteItemLine,
' which refresh the parent order form. frmParent must be set before the form loads, because Load
' reads its unit, filter and category list. Prev/Next move the parent's category combo and reload
' the grid.
Imports Microsoft.Win32.SystemEvents
Public Class frmLANTAZODeviceHistory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Owning order form. It must be assigned before Show, since Load, LoadGrid, the Prev/Next
    ''' handlers and every order-line helper dereference it.
    ''' </summary>
    Public frmParent As frmLANTAZOOrderEdit
    Private mobjDeviceHistory As clsLANTAZODeviceHistory
    ''' <summary>
    ''' Holds the parent's unit combo SelectedIndex, converted to a string, and is passed as the
    ''' unit to every add, update and delete call. For example, index 2 becomes "2".
    ''' </summary>
    Private mstrDefaultUnit As String = "0"
    ''' <summary>
    ''' Filter mode copied from the parent at load and passed unchanged to dtHistory on each reload.
    ''' </summary>
    Private mintFilterBy As Integer = 0
    ''' <summary>
    ''' Filter value passed to dtHistory. It is copied from the parent at load, and Prev/Next then
    ''' replace it with the text before the first "-" of the newly selected category.
    ''' </summary>
    Private mstrFilterBy As String = ""
    ''' <summary>
    ''' Last error message caught anywhere in the form. It is only written here, and is shown
    ''' through strMessage or strMessageBox where the handlers do so.
    ''' </summary>
    Private mstrError As String = ""

    Private Sub frmLANTAZODeviceHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Writes "." into the message label, since strMessage ignores blank text and would
            ' leave the label unchanged.
            Call strMessage(".")
            '-----------------------------------------------------------------
            If (mobjDeviceHistory Is Nothing) Then mobjDeviceHistory = New clsLANTAZODeviceHistory()
            '-----------------------------------------------------------------
            lblCustomer.Text = objSettings.objSelOrder.objCustomer.strCustomer
            ' SelectedIndex is an Integer, so it is stored as text here. An empty parent combo
            ' gives -1, which becomes "-1".
            mstrDefaultUnit = frmParent.cboUnit.SelectedIndex

            mintFilterBy = frmParent.mintFilterBy
            mstrFilterBy = frmParent.mstrFilterBy
            ' The grid is loaded first so that the button states below reflect the parent's
            ' current category position.
            Call LoadGrid()
            Call EnablePrevNextButtons()
            Me.Location = New Point(20, 20)

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMin.Click
        Try
            ' Copies MinQty into Qty for every row that has a positive MinQty, adding each such
            ' item to the order. Failures inside the helper are reported by the helper itself, and
            ' this handler swallows anything else.
            If PerformUpdateGridWithColumn("MinQty") Then
                Call strMessage("Click the 'Save to Order' button to add items to order.")
            Else
                Call strMessageBox("Problem loading grid.")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMax.Click
        Try
            ' Same as Min, but uses the MaxQty column.
            If PerformUpdateGridWithColumn("MaxQty") Then
                Call strMessage("Click the 'Save to Order' button to add items to order.")
            Else
                Call strMessageBox("Problem loading grid.")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnAvg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvg.Click
        Try
            ' Same as Min, but uses the AvgQty column.
            If PerformUpdateGridWithColumn("AvgQty") Then
                Call strMessage("Click the 'Save to Order' button to add items to order.")
            Else
                Call strMessageBox("Problem loading grid.")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try

            Dim intX As Integer = 0
            ' Steps forward through the parent's categories until one yields grid rows or the last
            ' category is reached. Skipping empty categories this way means one click can move
            ' several places.
            Do
                intX = frmParent.cboCategories.SelectedIndex + 1
                ' Stops before going past the end. If the loop was already at the last category,
                ' the grid is not reloaded.
                If intX >= frmParent.cboCategories.Items.Count Then
                    Exit Do
                End If
                frmParent.cboCategories.SelectedIndex += 1

                ' Only the part before the first dash is used as the filter. For example,
                ' "12-Example" gives "12", and text with no dash is used whole.
                mstrFilterBy = frmParent.cboCategories.Text.Split("-"c)(0)

                Call LoadGrid()
            Loop Until dg.RowCount <> 0

            Call EnablePrevNextButtons()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        Try
            Dim intX As Integer = 0
            ' Mirror of btnNext: steps backward until a category has rows or index 0 is reached.
            Do
                intX = frmParent.cboCategories.SelectedIndex - 1
                ' At index 0 the loop exits without changing the selection or reloading.
                If intX < 0 Then
                    Exit Do
                End If
                frmParent.cboCategories.SelectedIndex -= 1

                mstrFilterBy = frmParent.cboCategories.Text.Split("-"c)(0)

                Call LoadGrid()
            Loop Until dg.RowCount <> 0

            Call EnablePrevNextButtons()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both buttons start disabled, so an empty category list leaves both off. Prev needs an index
    ''' above 0, and Next needs an index below Count-1. For example, with 5 items at index 4, only
    ''' Prev is enabled.
    ''' </summary>
    Private Sub EnablePrevNextButtons()
        Try
            btnPrev.Enabled = False
            btnNext.Enabled = False

            If frmParent.cboCategories.Items.Count > 0 Then
                If frmParent.cboCategories.SelectedIndex > 0 Then
                    btnPrev.Enabled = True
                End If
                If frmParent.cboCategories.SelectedIndex < (frmParent.cboCategories.Items.Count - 1) Then
                    btnNext.Enabled = True
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Function LoadGrid() As Boolean
        Try
            ' Shows the parent's currently selected category text, trimmed, as the filter caption.
            lblFilter.Text = frmParent.cboCategories.Text.Trim

            ' Rebinds the grid to a fresh history table for the current filter mode and value. The
            ' later handlers rely on DataSource being a DataTable whose rows are
            ' DataRowView-bound.
            dg.DataSource = mobjDeviceHistory.dtHistory(mintFilterBy, mstrFilterBy, 0, "")
            dg.AutoResizeColumns()

            Try
                ' Columns from index 8 onward are taken as numeric: right-aligned with thousands
                ' separators and no decimals. This has its own Try so that a formatting failure
                ' does not skip the visibility setup below.
                For intX As Integer = 8 To (dg.ColumnCount - 1)
                    dg.Columns(intX).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dg.Columns(intX).DefaultCellStyle.Format = "N0"
                Next
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Every column named here must exist in the returned table. A missing one throws, so
            ' LoadGrid returns False and the later columns keep their defaults.
            With dg

                .Columns("Qty").Visible = True
                .Columns("Unit").Visible = True
                .Columns("ItemNum").Visible = True
                .Columns("Item").Visible = True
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
                .Columns("UPC1").Visible = True
                .Columns("UPC2").Visible = True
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

            dg.Columns("Qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns("SSUQOH").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Qty cannot be sorted by a header click, so its values cannot be reordered while it
            ' is being edited through clicks.
            dg.Columns("Qty").SortMode = DataGridViewColumnSortMode.NotSortable

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Routes single clicks on data cells. Qty adds one to the line, Unit cycles the unit, and
    ''' every other column does nothing.
    ''' </summary>
    Private Sub dg_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellClick
        'Here you have to get the column by its index:
        If e.ColumnIndex < 0 Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub

        Try

            Dim strColName As String = dg.Columns(e.ColumnIndex).Name

            Select Case strColName.ToUpper
                Case "QTY", "UNIT"

                    If e.RowIndex >= 0 Then
                        If strColName.ToUpper = "QTY" Then
                            Call PerformUpdateGridWithAdd1(e.RowIndex, e.ColumnIndex)
                        Else
                            Call PerformUpdateUnit(e.RowIndex, e.ColumnIndex)
                        End If
                    End If

            End Select

        Catch ex As Exception
            Call strMessage("Could not open detail.")
        End Try
    End Sub

    ''' <summary>
    ''' A double click raises CellClick for its first click, which has already added one. The Sub1
    ''' path therefore subtracts two, so the net result is one below the value before the double
    ''' click.
    ''' </summary>
    Private Sub dg_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        'Here you have to get the column by its index:
        If e.ColumnIndex < 0 Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub

        Try

            Dim strColName As String = dg.Columns(e.ColumnIndex).Name

            Select Case strColName.ToUpper
                Case "QTY"

                    If e.RowIndex >= 0 Then
                        Call PerformUpdateGridWithSub1(e.RowIndex, e.ColumnIndex)
                    End If

            End Select

        Catch ex As Exception
            Call strMessage("Could not open detail.")
        End Try
    End Sub

    Private Sub dg_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dg.ColumnHeaderMouseClick
        'Here you have not to get the column by its index:
        'but by its name or text:
        If e.ColumnIndex < 0 Then Exit Sub

        Try

            ' The grid's own automatic sort also runs on a header click, independently of the
            ' prompt below.
            Dim strColName As String = dg.Columns(e.ColumnIndex).Name

            Select Case strColName.ToUpper

                ' Qty, ItemNum and Item headers match this empty case and are ignored. Every other
                ' header offers to copy its values into Qty.
                Case "QTY", "ITEMNUM", "ITEM"


                Case Else
                    ' Header clicks arrive with a row index of -1.
                    If e.RowIndex < 0 Then
                        If MsgBox("Update Qty column with values in the '" & strColName & "' column?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            If PerformUpdateGridWithColumn(strColName) Then
                                Call strMessage("Items and quantities updated.")
                            Else
                                Call strMessageBox("Problem loading grid.")
                            End If
                        End If
                    End If
                    Exit Select

            End Select

        Catch ex As Exception
            Call strMessage("Could not open detail.")
        End Try
    End Sub

    ''' <summary>
    ''' Increments Qty in the bound row and mirrors the change in the order. Moving from 0 or empty
    ''' to 1 adds a line, and any higher value updates the existing line.
    ''' </summary>
    Private Function PerformUpdateGridWithAdd1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try

            '-----------------------------------------------------------------
            Dim objDTUpdate As DataTable = dg.DataSource

            ' The row is the one behind the clicked grid row, which a header click may have
            ' sorted. The grid column index is used as the table column index, which holds while
            ' the grid shows the table's columns in their own order.
            Dim drRow As DataRow = CType(dg.Rows(pintRow).DataBoundItem, DataRowView).Row
            Dim intPrevQty As Integer = 0
            Dim intQty As Integer = 0

            ' An empty quantity counts as 0, so the first click on such a row gives 1 and adds a
            ' new order line.
            If drRow(pintCol) Is DBNull.Value Then
                intPrevQty = 0
            Else
                intPrevQty = drRow(pintCol)
            End If

            intQty = intPrevQty + 1
            drRow(pintCol) = intQty

            If intPrevQty = 0 Then
                AddItemLine(drRow("ItemNum"), mstrDefaultUnit, intQty)
            Else
                UpdateItemLine(drRow("ItemNum"), mstrDefaultUnit, intQty)
            End If

            ' Commits the edit so the table holds no pending row changes before it is rebound.
            objDTUpdate.AcceptChanges()
            dg.DataSource = objDTUpdate
            '-----------------------------------------------------------------

            If Val(dg("SSUQOH", pintRow).Value) < 0 Then
                dg("ItemNum", pintRow).Style.BackColor = Color.Red
            ElseIf Val(dg("SSUQOH", pintRow).Value) < 10 Then
                dg("ItemNum", pintRow).Style.BackColor = Color.Yellow
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Worked trace: Qty 1, click makes 2, double click makes 0 and deletes the line. Qty 3, click
    ''' makes 4, double click makes 2 and updates the line.
    ''' </summary>
    Private Function PerformUpdateGridWithSub1(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try

            '-----------------------------------------------------------------
            Dim objDTUpdate As DataTable = dg.DataSource

            Dim drRow As DataRow = CType(dg.Rows(pintRow).DataBoundItem, DataRowView).Row
            Dim intPrevQty As Integer = 0
            Dim intQty As Integer = 0

            If drRow(pintCol) Is DBNull.Value Then
                Throw New Exception("Quantity can be negative")
            Else
                intPrevQty = drRow(pintCol)
            End If

            ' A value of 1 or less before subtraction is refused, with the message shown in red
            ' and the row unchanged.
            If intPrevQty <= 1 Then
                Throw New Exception("Quantity can be negative")
            Else
                intQty = intPrevQty - 2
            End If

            drRow(pintCol) = intQty

            ' Reaching exactly 0 removes the order line instead of updating it to zero.
            If intQty = 0 Then
                DeleteItemLine(drRow("ItemNum"), mstrDefaultUnit)
            Else
                UpdateItemLine(drRow("ItemNum"), mstrDefaultUnit, intQty)
            End If

            objDTUpdate.AcceptChanges()
            dg.DataSource = objDTUpdate
            '-----------------------------------------------------------------
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Switches the row to the next permitted selling unit that differs from its current one, and
    ''' pushes that change to the order line. The row must already have a quantity.
    ''' </summary>
    Private Function PerformUpdateUnit(ByVal pintRow As Integer, ByVal pintCol As Integer) As Boolean
        Try

            '-----------------------------------------------------------------
            Dim objDTUpdate As DataTable = dg.DataSource
            Dim drRow As DataRow = CType(dg.Rows(pintRow).DataBoundItem, DataRowView).Row
            Dim intQty As Integer = 0
            Dim intPrevUnit As Integer = 0
            Dim intStdUnit As Integer = 0
            Dim intUnit As Integer = 0
            If drRow(pintCol) Is DBNull.Value Then
                intPrevUnit = 0
            Else
                intPrevUnit = drRow(pintCol)
            End If
            If drRow("Qty") Is DBNull.Value Then
                intQty = 0
            Else
                intQty = drRow("Qty")
            End If

            If intQty = 0 Then
                Throw New Exception("Set quantity before changing the unit")
            End If
            ' An empty or zero unit falls back to the row's StdSell value as the current unit.
            If intPrevUnit = 0 Then
                intPrevUnit = drRow("StdSell")
            End If

            Dim strUnits As String = ""
            ' Builds a comma list of unit numbers whose flag equals "Y", in order 1 to 4. For
            ' example, flags Y,N,Y,N give "1,3".
            If drRow("U1SS") = "Y" Then
                If strUnits.Trim.Length = 0 Then
                    strUnits &= "1"
                Else
                    strUnits &= ",1"
                End If
            End If
            If drRow("U2SS") = "Y" Then
                If strUnits.Trim.Length = 0 Then
                    strUnits &= "2"
                Else
                    strUnits &= ",2"
                End If
            End If
            If drRow("U3SS") = "Y" Then
                If strUnits.Trim.Length = 0 Then
                    strUnits &= "3"
                Else
                    strUnits &= ",3"
                End If
            End If
            If drRow("U4SS") = "Y" Then
                If strUnits.Trim.Length = 0 Then
                    strUnits &= "4"
                Else
                    strUnits &= ",4"
                End If
            End If

            ' Takes the first listed unit that is not the current one. With "1,3" and current unit
            ' 1 it picks 3; with current 3 it picks 1, so the clicks alternate. An empty list
            ' splits to one blank entry, which Val turns into 0, so nothing changes.
            Dim aUnits() As String = strUnits.Split(","c)
            Dim intNewUnit As Integer = 0
            For intX As Integer = 0 To (aUnits.Length - 1)

                Try
                    intNewUnit = Val(aUnits(intX).Trim)
                Catch ex As Exception
                    'do nothing
                End Try

                If (intNewUnit > 0) And (intNewUnit <> Str(intPrevUnit)) Then

                    intUnit = Val(aUnits(intX))
                    drRow(pintCol) = intUnit

                    UpdateItemUnit(drRow("ItemNum"), intUnit, drRow("Qty"))
                    objDTUpdate.AcceptChanges()
                    dg.DataSource = objDTUpdate

                    Exit For
                End If
            Next

            ' Clears any earlier message even when no different unit was found.
            Me.lblMessage.Text = ""
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' For each row with a positive value in the named column, fills Qty from that column when Qty
    ''' is empty or 0, then adds the item with the row's Qty. For example, MinQty 5 with an empty
    ''' Qty sets Qty to 5 and adds 5. A row already holding Qty 3 keeps 3, and AddItem is still
    ''' called with 3.
    ''' </summary>
    Private Function PerformUpdateGridWithColumn(ByVal pstrColName As String) As Boolean
        Try

            '-----------------------------------------------------------------
            Dim objDTUpdate As DataTable = dg.DataSource

            Dim intQty As Integer = 0
            For Each drRow As DataRow In objDTUpdate.Rows

                If drRow(pstrColName) Is DBNull.Value Then
                    'do nothing
                Else
                    If Val(drRow(pstrColName)) <= 0 Then
                        'do nothing
                    Else
                        '-------------------------------------
                        If drRow("Qty") Is DBNull.Value Then
                            drRow("Qty") = drRow(pstrColName)
                        Else
                            If Val(drRow("Qty")) = 0 Then
                                drRow("Qty") = drRow(pstrColName)
                            End If
                        End If
                        intQty = drRow("Qty")
                        Call AddItemLine(drRow("ItemNum"), mstrDefaultUnit, intQty)

                        '-------------------------------------

                    End If
                End If
            Next

            ' Commits all row edits at once after the loop.
            objDTUpdate.AcceptChanges()
            dg.DataSource = objDTUpdate
            '-----------------------------------------------------------------

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds a line to the shared selected order. On failure the collection's strError is raised and
    ''' shown in red. On success the parent's grid and prices are refreshed, so each added item
    ''' triggers a full parent refresh.
    ''' </summary>
    Private Sub AddItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try

            If Not objSettings.objSelOrder.objLines.AddItem(pstrItemNo, CInt(pstrQty), pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Else
                Call frmParent.RefreshGridNew()
                Call frmParent.UpdatePrices()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the quantity of an existing line for the item and unit, with the same error reporting
    ''' and parent refresh as AddItemLine.
    ''' </summary>
    Private Sub UpdateItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try

            If Not objSettings.objSelOrder.objLines.UpdateQty(pstrItemNo, CInt(pstrQty), pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Else
                Call frmParent.RefreshGridNew()
                Call frmParent.UpdatePrices()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Changes the unit of the item's line, keeping the given quantity. The unit number reaches
    ''' this method through the string parameter.
    ''' </summary>
    Private Sub UpdateItemUnit(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String)
        Try

            If Not objSettings.objSelOrder.objLines.UpdateUnit(pstrItemNo, CInt(pstrQty), pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Else
                Call frmParent.RefreshGridNew()
                Call frmParent.UpdatePrices()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the item's line for the given unit, reporting and refreshing like the other helpers.
    ''' </summary>
    Private Sub DeleteItemLine(ByVal pstrItemNo As String, ByVal pstrUnit As String)
        Try

            If Not objSettings.objSelOrder.objLines.DeleteItem(pstrItemNo, pstrUnit) Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Else
                Call frmParent.RefreshGridNew()
                Call frmParent.UpdatePrices()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub AddItemLine2(ByVal pstrItemNo As String, ByVal pstrQty As String)
        Try

            Dim intPrevUnit As Integer = 0
            Dim intPrevQty As Integer = 0
            Dim intNewQty As Integer = 0
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Writes to the message label only when the text is not blank. A positive pintColor adds the
    ''' "Error : " prefix.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objMessageColor As Color = Color.Black
        If pintColor > 0 Then
            objMessageColor = Color.Red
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
    ''' Blank text is ignored. Otherwise the message goes to the label and to a message box titled
    ''' with the application name, with "Error" or "Message" chosen by pintColor.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objMessageColor As Color = Color.Black
        If pstrMessage.Trim.Length = 0 Then Return
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End If
    End Sub

    ''' <summary>
    ''' Subscribes to display-setting changes only when screen rotation is enabled in settings. The
    ''' initialising message is shown either way.
    ''' </summary>
    Private Sub InitTabletEvents()
        '------------------------------------------------------------------------
        Try

            Call strMessage("Initializing Tablet Functions...")
            If Not objSettings.blnScreenRotate Then Exit Sub
            ' SystemEvents.DisplaySettingsChanged is a static event, so the handler stays attached
            ' until it is removed.
            AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation

        Catch ex As Exception
            '-------------------------------------------
            mstrError = ex.Message
            Call strMessageBox(mstrError, 1)
            '-------------------------------------------
        End Try
        '------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Reports the current orientation from the global settings in the message label whenever
    ''' display settings change.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Call strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())
            Dim rcDisplayBounds As Rectangle = Screen.GetBounds(Screen.PrimaryScreen.Bounds)

        Catch ex As Exception
            '-------------------------------------------
            mstrError = ex.Message
            Call strMessageBox(mstrError, 1)
            '-------------------------------------------
        End Try
    End Sub

End Class
