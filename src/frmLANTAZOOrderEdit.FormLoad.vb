' Prepares the order dialog and shows it modally, either blank for a new order or filled from an
' existing order number. Both entry points follow one sequence: shared control and combo setup,
' then a fresh grid or the previous order, then the remaining UI setup, maximize and ShowDialog.
' Errors are kept in mstrError and shown through strMessageBox, and an exception before ShowDialog
' means the dialog never appears. Flags in modLANTAZOGlobals.objSettings decide which controls and
' tab pages stay visible.
Partial Public Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

#Region " Form Load Stuff "

    Public Sub Dialog_Load_New()
        Try
            LoadBasicUIStuff()
            Me.Text = "CALRODOR Express - New Order"
            If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("Loading- new order", 1)
            RefreshGridNew()
            LoadMoreUIStuff()
            Me.WindowState = FormWindowState.Maximized
            ' ShowDialog blocks until the user closes the form, so this method returns only after
            ' the dialog is dismissed.
            Me.ShowDialog()
            Exit Sub
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Public Sub Dialog_Load(ByVal pstrOrdNum As String)
        Try
            LoadBasicUIStuff()
            mstrOrdNum = pstrOrdNum
            ' Whitespace-only numbers count as blank; for example, "  " trims to length 0 and
            ' opens a new order. A Nothing argument would raise NullReferenceException here and be
            ' reported by the catch.
            If mstrOrdNum.Trim.Length > 0 Then
                Me.Text = "CALRODOR Express - Order Edit"
                If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("Loading- previous order", 1)
                If Not LoadPreviousOrder() Then
                    If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- previous order", 1)
                    ' Throwing sends control to the catch below with the current mstrError text
                    ' and skips LoadMoreUIStuff and ShowDialog, so a failed load never shows the
                    ' dialog.
                    Throw New Exception(mstrError)
                End If
            Else
                Me.Text = "CALRODOR Express - New Order"
                If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("Loading- new order", 1)
                RefreshGridNew()
            End If
            LoadMoreUIStuff()
            Me.WindowState = FormWindowState.Maximized
            Me.ShowDialog()
            Exit Sub
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Both load paths run this setup. The first Try keeps a failure in creating clsSELTAVOControls
    ''' or in InitTabletEvents from stopping the combo loading.
    ''' </summary>
    Private Sub LoadBasicUIStuff()
        Dim objSELTAVOControls As clsSELTAVOControls
        Dim ex As Exception

        Try
            objSELTAVOControls = New clsSELTAVOControls(Me)
            InitTabletEvents()
        Catch ex
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

        Try
            mblnLoading = True
            strMessage("", 0) : lblItemDescription.Text = ""
            'Load print formats
            If Not modLANTAZOGlobals.objSettings.LoadPrintFormatCBO(Me.cboPrintFormat, 0) Then
                If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- Print Format", 1)
                ' A failed combo load only records a message and loading goes on, so a later
                ' failure overwrites an earlier one in mstrError.
                mstrError = "Could not load print formats."
            End If
            If Not modLANTAZOGlobals.objSettings.LoadUnitCBO(Me.cboUnit, 0) Then
                If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- Unit", 1)
                mstrError = "Could not load unit."
            End If
            If Not modLANTAZOGlobals.objSettings.LoadWarehouseCBO(Me.cboWarehouse, 0) Then
                If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- Warehouse", 1)
                mstrError = "Could not warehouse."
            End If
            If Not modLANTAZOGlobals.objSettings.LoadReasonsCBO(Me.cboDefReason) Then
                If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- reasons", 1)
                mstrError = "Could not reasons."
            End If
            If Not LoadClasses() Then
                If modLANTAZOGlobals.objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- classes", 1)
                mstrError = "Could not classes."
            End If
            If modLANTAZOGlobals.objSettings.blnMultipleWarehouse Then
                lblWarehouse.Visible = True
                cboWarehouse.Visible = True
            Else
                lblWarehouse.Visible = False
                cboWarehouse.Visible = False
            End If

            ' With the empty Then branch, TabPage3 stays only when blnDACOffice is set.
            If modLANTAZOGlobals.objSettings.blnDACOffice Then
            Else
                Me.TabControl1.TabPages.Remove(TabPage3)
            End If
            btnVoids.Visible = modLANTAZOGlobals.objSettings.blnVoidsReport
            ' TabPage2 stays when any one of these four flags is set, because each Exit Sub
            ' returns first; the page is removed only when all four are false.
            If modLANTAZOGlobals.objSettings.blnCompanyEmail Then Exit Sub
            If modLANTAZOGlobals.objSettings.blnDACConnect Then Exit Sub
            If modLANTAZOGlobals.objSettings.blnCompanyWeb Then Exit Sub
            If modLANTAZOGlobals.objSettings.blnInfobate Then Exit Sub
            Me.TabControl1.TabPages.Remove(TabPage2)

            Exit Sub
        Catch ex

        End Try

    End Sub


#End Region

End Class
