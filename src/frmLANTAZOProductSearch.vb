''' <summary>
''' Opened from the order screen's history tab for the current order. Lists the items of the
''' category, class or heading chosen there, with the order's quantities and the customer's prices.
''' Clicking Qty adds one to the order line, double-clicking Qty takes one off, and clicking Unit
''' steps to the next sellable unit.
''' </summary>
Public Class frmLANTAZOProductSearch
    ''' <summary>
    ''' Must be set before the form is shown, because Load reads the parent's filter and unit.
    ''' </summary>
    Public frmParent As frmLANTAZOOrderEdit
    Dim mobjProductSearch As clsLANTAZOProductSearch

    Dim mstrDefaultUnit As String = "0"
    Dim mintFilterBy As Integer = 0
    Dim mstrFilterBy As String = ""
    Dim mstrSortBy As String = "Item"
    Dim mstrError As String = ""

    Private Sub frmLANTAZOProductSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            strMessage(".")
            If mobjProductSearch Is Nothing Then mobjProductSearch = New clsLANTAZOProductSearch

            lblCustomer.Text = objSettings.objSelOrder.objCustomer.strCustomer
            ' The parent's unit index and filter are read once, at load. The combo shows
            ' "code:name", and the search class keeps the code before the colon.
            mstrDefaultUnit = frmParent.cboUnit.SelectedIndex
            mintFilterBy = frmParent.mintFilterBy
            mstrFilterBy = frmParent.cboCategories.Text
            lblFilter.Text = mstrFilterBy

            If LoadGrid() = False Then Throw New Exception(mstrError)
            Me.Location = New Point(20, 20)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the grid from the items table, so the quantities follow the order lines.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        Try
            dg.DataSource = mobjProductSearch.dtHistory(mintFilterBy, mstrFilterBy, 0, "", mstrSortBy, False, "")
            If dg.RowCount = 0 Then Throw New Exception("No items found for " & mstrFilterBy)

            For Each col As DataGridViewColumn In dg.Columns
                col.Visible = "Qty,Unit,ItemNum,Item,SSPrice,Retail,RtlPak,SSUQOH".Split(","c).Contains(col.Name)
            Next
            dg.Columns("Qty").SortMode = DataGridViewColumnSortMode.NotSortable
            dg.AutoResizeColumns()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub dg_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellClick
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
        Try
            Select Case dg.Columns(e.ColumnIndex).Name.ToUpper
                Case "QTY"
                    SaveQty(e.RowIndex, Val(dg("Qty", e.RowIndex).Value & "") + 1)
                Case "UNIT"
                    PerformUpdateUnit(e.RowIndex)
            End Select
        Catch ex As Exception
            strMessage(ex.Message, 1)
        End Try
    End Sub

    Private Sub dg_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
        Try
            ' The first click of a double-click has already added one, so two are taken off.
            If dg.Columns(e.ColumnIndex).Name.ToUpper = "QTY" Then
                SaveQty(e.RowIndex, Val(dg("Qty", e.RowIndex).Value & "") - 2)
            End If
        Catch ex As Exception
            strMessage(ex.Message, 1)
        End Try
    End Sub

    ''' <summary>
    ''' The first quantity adds the order line, later ones update it, and zero or less removes it.
    ''' </summary>
    Private Sub SaveQty(ByVal pintRow As Integer, ByVal pintQty As Integer)
        Try
            Dim strItemNo As String = dg("ItemNum", pintRow).Value
            Dim blnAns As Boolean

            With objSettings.objSelOrder.objLines
                If pintQty <= 0 Then
                    blnAns = .DeleteItem(strItemNo, mstrDefaultUnit)
                ElseIf Val(dg("Qty", pintRow).Value & "") = 0 Then
                    blnAns = .AddItem(strItemNo, pintQty, mstrDefaultUnit)
                Else
                    blnAns = .UpdateQty(strItemNo, pintQty, mstrDefaultUnit)
                End If
                If blnAns = False Then Throw New Exception(.strError)
            End With

            RefreshAll(pintRow)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Steps the order line to the next unit flagged sellable, wrapping from 4 back to 1. For
    ''' example, with units 1 and 3 sellable, 1 becomes 3 and 3 becomes 1.
    ''' </summary>
    Private Sub PerformUpdateUnit(ByVal pintRow As Integer)
        Try
            Dim intQty As Integer = Val(dg("Qty", pintRow).Value & "")
            Dim intUnit As Integer = Val(dg("Unit", pintRow).Value & "")
            Dim intNewUnit As Integer = intUnit

            If intQty = 0 Then Throw New Exception("Set quantity before changing the unit")

            For intX As Integer = 1 To 4
                intNewUnit = (intUnit + intX - 1) Mod 4 + 1
                If dg("U" & intNewUnit & "SS", pintRow).Value & "" = "Y" Then Exit For
            Next
            If intNewUnit = intUnit Then Exit Sub

            ' The line is found by its quantity, as the order line keeps the unit it was added in.
            If objSettings.objSelOrder.objLines.UpdateUnit(dg("ItemNum", pintRow).Value, intQty, intNewUnit.ToString) = False Then
                Throw New Exception(objSettings.objSelOrder.objLines.strError)
            End If

            RefreshAll(pintRow)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads this grid and the parent's order grid and prices, then goes back to the clicked row.
    ''' </summary>
    Private Sub RefreshAll(ByVal pintRow As Integer)
        LoadGrid()
        frmParent.RefreshGridNew()
        frmParent.UpdatePrices()
        If pintRow < dg.RowCount Then dg.CurrentCell = dg("Qty", pintRow)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' A pintColor above 0 marks an error and adds the "Error : " prefix. A blank message leaves
    ''' the label unchanged.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
        Else
            lblMessage.Text = pstrMessage
        End If
    End Sub

End Class
