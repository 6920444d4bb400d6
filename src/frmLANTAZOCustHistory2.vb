''' <summary>
''' Opened from the order screen's history tab for the current order. Lists the customer's
''' purchase history from CustHist for the order's warehouse, with the last purchase, the
''' guaranteed return, and the order's quantity and the customer's price in each of the four units.
''' Clicking a unit's Qty adds one to the order line in that unit and double-clicking takes one off.
''' </summary>
Public Class frmLANTAZOCustHistory2
    ''' <summary>
    ''' Must be set before the form is shown, because Load reads the parent's filter.
    ''' </summary>
    Public frmParent As frmLANTAZOOrderEdit

    Dim mblnLoading As Boolean = True
    Dim mintFilterBy As Integer = 0
    Dim mstrSortBy As String = "Item"
    Dim mstrError As String = ""

    Private Sub frmLANTAZOCustHistory2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            strMessage(".")
            lblCustomer.Text = objSettings.objSelOrder.objCustomer.strCustomer

            ' The shared history object keeps the order it was built for, so it is pointed at
            ' this one.
            objSettings.objCustHistory.strCustNum = objSettings.objSelOrder.strCustNum
            objSettings.objCustHistory.intOrderID = objSettings.objSelOrder.intOrderID

            ' The first combo lists the customer's values of the parent's filter kind, with the
            ' parent's choice selected. No filter kind, or a value the customer never bought,
            ' leaves it empty and every row is shown.
            mintFilterBy = frmParent.mintFilterBy
            If objSettings.objCustHistory.LoadFilter1(mintFilterBy) = False Then Throw New Exception(objSettings.objCustHistory.strError)
            If objSettings.objCustHistory.dtFilter1.Columns.Count > 0 Then
                cboFilter1.DataSource = objSettings.objCustHistory.dtFilter1
                cboFilter1.DisplayMember = "Display"
                cboFilter1.SelectedIndex = cboFilter1.FindString(frmParent.cboCategories.Text.Split(":"c)(0) & ":")
            End If
            cboFilter1.Enabled = cboFilter1.Items.Count > 0

            LoadFilter2()
            If LoadGrid() = False Then Throw New Exception(mstrError)
            Me.Location = New Point(20, 20)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' The second combo lists the subcategories of the chosen category, and is only used when the
    ''' filter is by category. Nothing is selected in it at first, so the whole category shows.
    ''' </summary>
    Private Sub LoadFilter2()
        mblnLoading = True
        cboFilter2.DataSource = Nothing
        If mintFilterBy = 1 And cboFilter1.SelectedIndex >= 0 Then
            If objSettings.objCustHistory.LoadFilter2(cboFilter1.Text.Split(":"c)(0)) Then
                cboFilter2.DataSource = objSettings.objCustHistory.dtFilter2
                cboFilter2.DisplayMember = "Display"
                cboFilter2.SelectedIndex = -1
            End If
        End If
        cboFilter2.Enabled = cboFilter2.Items.Count > 0
        mblnLoading = False
    End Sub

    Private Function LoadGrid() As Boolean
        Try
            With objSettings.objCustHistory
                If .LoadHistoryV2(mintFilterBy, cboFilter1.Text, 2, cboFilter2.Text, mstrSortBy, False) = False Then Throw New Exception(.strError)
                dg.DataSource = .dt
            End With

            For Each col As DataGridViewColumn In dg.Columns
                col.Visible = "Item,ItemNum,LastPurch,UM,MinQty,MaxQty,AvgQty,U1Qty,U1Price,U2Qty,U2Price,U3Qty,U3Price,U4Qty,U4Price,Retail,RtlPak,GuReturn,SSUQOH".Split(","c).Contains(col.Name)
            Next
            dg.AutoResizeColumns()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub cboFilter1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilter1.SelectedIndexChanged
        If mblnLoading Then Exit Sub
        LoadFilter2()
        If LoadGrid() = False Then strMessage(mstrError, 1)
    End Sub

    Private Sub cboFilter2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilter2.SelectedIndexChanged
        If mblnLoading Then Exit Sub
        If LoadGrid() = False Then strMessage(mstrError, 1)
    End Sub

    Private Sub dg_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellClick
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
        Dim strCol As String = dg.Columns(e.ColumnIndex).Name
        If strCol Like "U#Qty" Then SaveQty(e.RowIndex, strCol, Val(dg(strCol, e.RowIndex).Value & "") + 1)
    End Sub

    Private Sub dg_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
        ' The first click of a double-click has already added one, so two are taken off.
        Dim strCol As String = dg.Columns(e.ColumnIndex).Name
        If strCol Like "U#Qty" Then SaveQty(e.RowIndex, strCol, Val(dg(strCol, e.RowIndex).Value & "") - 2)
    End Sub

    ''' <summary>
    ''' pstrCol is U1Qty to U4Qty and gives the unit. Only a unit flagged sellable can be ordered.
    ''' The first quantity inserts the order line, later ones update it, and zero or less deletes
    ''' it. The grid, the parent's order grid and its prices then reload.
    ''' </summary>
    Private Sub SaveQty(ByVal pintRow As Integer, ByVal pstrCol As String, ByVal pintQty As Integer)
        Try
            Dim strItemNo As String = dg("ItemNum", pintRow).Value
            Dim strUnit As String = pstrCol.Substring(1, 1)
            Dim blnAns As Boolean

            If dg("U" & strUnit & "SS", pintRow).Value & "" <> "Y" Then Throw New Exception("Unit " & strUnit & " is not sold")

            With objSettings.objCustHistory
                If pintQty <= 0 Then
                    blnAns = .DeleteItemLine(strItemNo, strUnit)
                ElseIf Val(dg(pstrCol, pintRow).Value & "") = 0 Then
                    blnAns = .InsertItemLine(strItemNo, strUnit, pintQty)
                Else
                    blnAns = .UpdateItemLine(strItemNo, strUnit, pintQty)
                End If
                If blnAns = False Then Throw New Exception(.strError)
            End With

            If LoadGrid() = False Then Throw New Exception(mstrError)
            frmParent.RefreshGridNew()
            frmParent.UpdatePrices()
            If pintRow < dg.RowCount Then dg.CurrentCell = dg(pstrCol, pintRow)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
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
