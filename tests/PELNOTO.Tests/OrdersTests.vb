Imports System.Reflection

''' <summary>
''' CustNum and ItemNum are the same string. NewOrder imports the customer and item only when their
''' rows are missing, so every test after the first reuses those rows.
''' </summary>
Public Class OrdersTests
    Private Const CustNum As String = "110011"
    Private Const ItemNum As String = "110011"

    ''' Imports one customer and one item through the program's import code (once), then saves a
    ''' held order for them with two lines through the order classes. pblnSent moves it to history
    ''' the way a send does: ready, then history. Returns the order's ID.
    Friend Shared Function NewOrder(Optional ByVal pblnSent As Boolean = False) As Integer
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        ' The import keeps every customer only in salesman mode (0).
        Dim intMode As Integer = objSettings.intModeIndex
        objSettings.intModeIndex = 0
        ' The Finally puts the caller's mode back even when an Assert in the import throws, so
        ' later code runs in its own mode.
        Try
            ' Each import runs only when its row is missing, so repeated NewOrder calls import
            ' once. The count is converted with CLng before it is compared with 0.
            If CLng(DbScalar("SELECT count(*) FROM CUSTS WHERE Num = '" & CustNum & "'")) = 0 Then
                ' Fixed pads each value to the width at the same index in strCDTColumnLength,
                ' giving one fixed-width customer record followed by CRLF.
                File.WriteAllText(objSettings.strCustomerPathFile, Fixed(strCDTColumnLength, "CU", CustNum, "Orders Test Market", "1 Main St", "Springfield", "IL", "1", "7"))
                Assert.True(objSettings.objDatabase.LoadCustomersFromFile(objSettings.strCustomerPathFile))
            End If
            If CLng(DbScalar("SELECT count(*) FROM ITEMS WHERE ItemNum = '" & ItemNum & "'")) = 0 Then
                ' The item record gives a value for each width in strIDTColumnLength in order.
                ' Blank strings still pad to their width, so later fields keep their offsets.
                File.WriteAllText(objSettings.strItemPathFile, Fixed(strIDTColumnLength, "IB", "1", ItemNum, "Test Widget", "EA", "CS", "", "", "1", "1", "", "", "1", "12", "", "", "", "", "", "", "", "", "", "", "", "", "", "A", "1", "", "10", "100", "1000", "ACME", "20"))
                Assert.True(objSettings.objDatabase.LoadItemsFromFile(objSettings.strItemPathFile))
            End If
        Finally
            objSettings.intModeIndex = intMode
        End Try
        ' The order is saved before its lines are added, and intOrderID is read only afterwards.
        objSettings.objSelOrder = New clsSQLOrder
        objSettings.objSelOrder.strCustNum = CustNum
        objSettings.objSelOrder.objCustomer.LoadCustomer(CInt(CustNum))
        ' The total is set directly rather than summed from the lines.
        ' HistoryViewsCopiesAndDeletesSentOrders expects this same 12.5 on the copied order.
        objSettings.objSelOrder.dblTotal = 12.5
        Assert.True(objSettings.objSelOrder.SaveOrder())
        ' The two lines are the same item, 2 in unit "1" and 3 in unit "2". That gives 2 lines and
        ' 5 pieces, the counts the history test checks.
        Assert.True(objSettings.objSelOrder.objLines.AddItem(ItemNum, 2, "1"))
        Assert.True(objSettings.objSelOrder.objLines.AddItem(ItemNum, 3, "2"))
        Dim intID As Integer = objSettings.objSelOrder.intOrderID
        If pblnSent Then
            Dim objOrders As New clsSQLOrders
            ' AndAlso skips MoveToHistory when ReadyToSend fails, and the Assert then fails.
            Assert.True(objOrders.ReadyToSend(intID) AndAlso objOrders.MoveToHistory(intID))
        End If
        Return intID
    End Function

    ''' <summary>
    ''' Each value is left-aligned and space-padded, never cut. A value longer than its width shifts
    ''' every later field, and more values than widths raise an index error.
    ''' </summary>
    Private Shared Function Fixed(ByVal parrLengths() As String, ByVal ParamArray parrValues() As String) As String
        Return String.Concat(parrValues.Select(Function(s, i) s.PadRight(CInt(parrLengths(i))))) & vbCrLf
    End Function

    ''' <summary>
    ''' The tests expect status 0 after a toggle to held, 1 after a toggle to ready and 9 after a
    ''' delete.
    ''' </summary>
    Private Shared Function Status(ByVal pintID As Integer) As Long
        Return CLng(DbScalar("SELECT status FROM Orders WHERE OrderID = " & pintID))
    End Function

    ''' <summary>
    ''' Single throws when no row or more than one row holds the ID, so a lost or duplicated order
    ''' fails at once. Rows are looked up again after each action rather than reusing an old index.
    ''' </summary>
    Private Shared Function RowOf(ByVal pdg As DataGridView, ByVal pintCol As Integer, ByVal pintID As Integer) As Integer
        Return pdg.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells(pintCol).Value) = pintID).Index
    End Function

    ''' Raises a mouse button release on a grid cell, as a click there does.
    Private Shared Sub ClickCell(ByVal pdg As DataGridView, ByVal pButton As MouseButtons, ByVal pintCol As Integer, ByVal pintRow As Integer)
        ' The point 3 pixels inside the displayed rectangle falls in the cell. The cell must be on
        ' screen, or the rectangle is empty.
        Dim rc As Drawing.Rectangle = pdg.GetCellDisplayRectangle(pintCol, pintRow, False)
        Raise(pdg, "OnMouseUp", New MouseEventArgs(pButton, 1, rc.X + 3, rc.Y + 3, 0))
    End Sub

    Private Shared Sub Raise(ByVal pctl As Control, ByVal pstrOn As String, ByVal e As EventArgs)
        ' Calls the control's protected On* method through reflection, as the real input would.
        ' DoEvents then lets queued work finish before the test checks.
        GetType(Control).GetMethod(pstrOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pctl, {e})
        Application.DoEvents()
    End Sub

    ''' The main grid lists the order; Space, a click in column 0 and Enter toggle it between
    ''' ready and held; the context menu's Edit, Edit Selected and Create New open the order screen, and
    ''' Delete marks the order deleted; Space on an order with no lines leaves it unsent.
    <Fact>
    Public Sub MainGridTogglesEditsAndDeletesOrders()
        Dim intID As Integer = NewOrder()
        ' This second order has no lines. Space must refuse to mark it ready.
        objSettings.objSelOrder = New clsSQLOrder With {.strCustNum = CustNum}
        Assert.True(objSettings.objSelOrder.SaveOrder())
        Dim intEmpty As Integer = objSettings.objSelOrder.intOrderID
        Dim lstOpened As New List(Of String)
        ' Every dialog is closed. For the order edit form the selected order's ID is recorded, so
        ' lstOpened shows which order each command opened.
        Using ans As New ModalAnswerer(Function(dia)
                                           If TypeOf dia Is frmLANTAZOOrderEdit Then lstOpened.Add(objSettings.objSelOrder.intOrderID.ToString)
                                           dia.Close()
                                           Return True
                                       End Function, DialogResult.OK)
            Using frm As New frmDEPmain
                frm.Show()
                Application.DoEvents()
                Dim dg As DataGridView = frm.dgOrders
                ' Column 5 of the main grid holds the order ID.
                Dim intRow As Integer = RowOf(dg, 5, intID)
                Assert.Equal("Orders Test Market", dg.Rows(intRow).Cells("Customer").Value)
                Assert.Equal("2", dg.Rows(intRow).Cells("LineCnt").Value.ToString)

                dg.CurrentCell = dg.Rows(intRow).Cells(0)
                ' Space on the current cell moves the order from held (0) to ready (1).
                Raise(dg, "OnKeyDown", New KeyEventArgs(Keys.Space))
                Assert.Equal(1L, Status(intID))
                intRow = RowOf(dg, 5, intID)
                Assert.Equal(Of Object)(True, dg.Rows(intRow).Cells(0).FormattedValue)

                ' A left click in column 0 turns the order back to held, and Enter then makes it
                ' ready again.
                ClickCell(dg, MouseButtons.Left, 0, intRow)
                Assert.Equal(0L, Status(intID))
                dg.CurrentCell = dg.Rows(RowOf(dg, 5, intID)).Cells(0)
                Raise(dg, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.Equal(1L, Status(intID))

                ' The right click on the row comes before the context menu's Edit.
                ClickCell(dg, MouseButtons.Right, 4, RowOf(dg, 5, intID))
                frm.EditToolStripMenuItem.PerformClick()
                Application.DoEvents()
                dg.CurrentCell = dg.Rows(RowOf(dg, 5, intID)).Cells(0)
                frm.btnEdit.PerformClick()
                frm.btnNew.PerformClick()
                ' Edit and Edit Selected both open intID, while Create New opens with order ID 0.
                Assert.Equal({CStr(intID), CStr(intID), "0"}, lstOpened)

                ClickCell(dg, MouseButtons.Right, 4, RowOf(dg, 5, intID))
                frm.DeleteToolStripMenuItem.PerformClick()
                Application.DoEvents()
                ' Delete sets status 9 and removes the row from the grid.
                Assert.Equal(9L, Status(intID))
                Assert.DoesNotContain(dg.Rows.Cast(Of DataGridViewRow), Function(r) CInt(r.Cells(5).Value) = intID)

                ' Counting the texts first means only messages from the Space below are searched.
                Dim intSeen As Integer = ans.Texts.Count
                dg.CurrentCell = dg.Rows(RowOf(dg, 5, intEmpty)).Cells(0)
                Raise(dg, "OnKeyDown", New KeyEventArgs(Keys.Space))
                Assert.Equal(0L, Status(intEmpty))
                Assert.Contains("Add items to order before sending", String.Join(" ", ans.Texts.Skip(intSeen)))
            End Using
        End Using
    End Sub

    ''' Orders > View History lists the sent order; Select All ticks every row and clears them
    ''' again; View shows it read-only with its total; Copy brings a ticked order back among the current orders
    ''' with its lines and total; Delete marks a ticked order deleted.
    <Fact>
    Public Sub HistoryViewsCopiesAndDeletesSentOrders()
        ' The sent order is in history, with 2 of unit 1 and 3 of unit 2.
        Dim intID As Integer = NewOrder(True)
        ' Unit 1 at 1.25 and unit 2 (12 of unit 1) at 15.00: the order's 2 + 3 lines total 47.50.
        File.WriteAllText(objSettings.strPricePathFile, CustNum & "," & ItemNum & ",1,1.25,15.00,0,0,0")
        ' Clearing first leaves this file's row as the only price loaded.
        Assert.True(objSettings.objDatabase.ClearPrices() AndAlso objSettings.objDatabase.LoadPricesFromFile(objSettings.strPricePathFile))
        Dim lstViewed As New List(Of Object)
        Using ans As New ModalAnswerer(Function(dia)
                                           Dim v As frmLANTAZOOrderView = TryCast(dia, frmLANTAZOOrderView)
                                           ' For the view form, seven of its fields are recorded
                                           ' in a fixed order. For any other dialog, only its type
                                           ' name is recorded.
                                           If v Is Nothing Then lstViewed.Add(dia.GetType.Name) Else lstViewed.AddRange({v.lblCustomer.Text, v.txtRemoteOrderNo.Text, v.lblItemCnt.Text, v.lblPieceCnt.Text, v.lblTotalOrder.Text, v.dgLines.ReadOnly, v.txtPO.Enabled})
                                           dia.Close()
                                           Return True
                                       End Function, DialogResult.OK)
            Using frm As New frmLANTAZOHistory
                frm.Show()
                Application.DoEvents()
                Dim dg As DataGridView = frm.dgOrders
                ' In the history grid, column 4 holds the order ID and column 3 the customer name.
                Dim intRow As Integer = RowOf(dg, 4, intID)
                Assert.Equal("Orders Test Market", dg.Rows(intRow).Cells(3).Value)
                ' Select All toggles: the first click ticks every row and the second clears them.
                frm.btnSelectAll.PerformClick()
                Assert.All(dg.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.True(r.Cells(0).Value))
                frm.btnSelectAll.PerformClick()
                Assert.All(dg.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.False(r.Cells(0).Value))

                ClickCell(dg, MouseButtons.Left, 1, intRow)
                frm.btnView.PerformClick()
                ' Item count 2 and piece count 5 come from the 2 + 3 lines. The total 47.50 is 2 ×
                ' 1.25 + 3 × 15.00. The lines grid is read-only and PO is disabled.
                Assert.Equal(New Object() {CustNum & ":Orders Test Market", CStr(intID), "2", "5", "47.50", True, False}, lstViewed)

                ClickCell(dg, MouseButtons.Left, 0, intRow)
                Assert.Equal(Of Object)(True, dg.Rows(intRow).Cells(0).FormattedValue)
                frm.btnCopy.PerformClick()
            End Using
            ' The copy is taken to be the newest order, found by max(OrderID).
            Dim intCopy As Integer = CInt(DbScalar("SELECT max(OrderID) FROM Orders"))
            ' The copy is held (0) and keeps the stored total 12.5, not the priced 47.50, with 2
            ' lines and 5 pieces.
            Assert.Equal("0|" & CustNum & "|12.5|2|5", DbScalar("SELECT status||'|'||CustNum||'|'||total||'|'||(SELECT count(*)||'|'||sum(Qty) FROM OrderLines L WHERE L.OrderID = O.OrderID) FROM Orders O WHERE OrderID = " & intCopy))

            Using frm As New frmLANTAZOHistory
                frm.Show()
                Application.DoEvents()
                ' A new history form is opened, and the original order is ticked in column 0
                ' before Delete.
                ClickCell(frm.dgOrders, MouseButtons.Left, 0, RowOf(frm.dgOrders, 4, intID))
                frm.btnDelete.PerformClick()
                Assert.Equal(9L, Status(intID))
                Assert.DoesNotContain(frm.dgOrders.Rows.Cast(Of DataGridViewRow), Function(r) CInt(r.Cells(4).Value) = intID)
            End Using

            lstViewed.Clear()
            Using frm As New frmDEPmain
                frm.Show()
                Application.DoEvents()
                frm.OrdersToolStripMenuItem.ShowDropDown()
                frm.ViewHistoryToolStripMenuItem.PerformClick()
                ' The history form is the only dialog recorded, by its type name.
                Assert.Equal({"frmLANTAZOHistory"}, lstViewed)
            End Using
        End Using
    End Sub

    ''' Maintenance > Vacuum Database compacts the database, Help > About shows the version, and the
    ''' log tab's Clear shows the instance counts and rebuilds the order line indexes.
    <Fact>
    Public Sub VacuumAboutAndLogClear()
        Using ans As New ModalAnswerer(DialogResult.OK)
            Using frm As New frmDEPmain
                frm.Show()
                Application.DoEvents()
                Dim intSeen As Integer = ans.Texts.Count
                frm.MaintenanceToolStripMenuItem.ShowDropDown()
                frm.VacuumDatabaseToolStripMenuItem.PerformClick()
                frm.HelpToolStripMenuItem.ShowDropDown()
                frm.AboutToolStripMenuItem.PerformClick()
                ' Exactly two messages appear: the vacuum's completion first, then About.
                Assert.Equal(intSeen + 2, ans.Texts.Count)
                Assert.Contains("Completed database maintenance!", ans.Texts(intSeen))
                Assert.Contains("Version " & gstrVersion, ans.Texts(intSeen + 1))

                ' The log is cleared so the index message found below comes from btnClear.
                objSettings.objDatabase.ClearLog()
                frm.TabControl1.SelectedTab = frm.TabPage2
                frm.btnClear.PerformClick()
                Assert.StartsWith("Customer Instances:", frm.rtbNotes.Text)
                Assert.Contains("Created Index: 'IDX_ORDERLINES_OrderID_LineNum'", objSettings.objDatabase.strLog)
            End Using
        End Using
    End Sub

    ''' The line lookup by warehouse takes the warehouse from the line's order: order lines have none.
    <Fact>
    Public Sub FindWhseItemLooksUpTheOrdersWarehouse()
        NewOrder()
        Dim objLines As clsSQLOrderLines = objSettings.objSelOrder.objLines
        ' The warehouse argument is the order's strWhse, and strError is shown if the lookup
        ' fails.
        Assert.True(objLines.FindWhseItem(objSettings.objSelOrder.strWhse, ItemNum, "2"), objLines.strError)
        ' The selected line must be the order's unit "2" line. The check that follows against 0
        ' keeps an unset value from passing.
        Assert.Equal(CLng(DbScalar("SELECT LineNum FROM OrderLines WHERE Unit = '2' AND OrderID = " & objSettings.objSelOrder.intOrderID)), CLng(objLines.intSelLineNum))
        Assert.NotEqual(0, objLines.intSelLineNum)
    End Sub
End Class
