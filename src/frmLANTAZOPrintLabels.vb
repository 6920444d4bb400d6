''' <summary>
''' Prints retail labels for the sales order held in objSettings.objSelOrder and shows the form
''' modally. Dialog_Load runs a fixed chain: it clears the log, deletes leftover Pag*.gif and
''' RSL*.gif files, enables printing, builds the clsPDFRetailLabels2 object and its version list,
''' then binds the order lines to the grid. Every later handler works through the mcls instance that
''' InitClass creates. Choosing a version loads that version's sheet and version data into
''' mcls.objLabelVersions, and the Print button copies fixed options plus two check boxes onto mcls
''' before calling ExportToPDF. Errors go to mstrError, are shown in lblMessage and are appended to
''' the rtbLog text box.
''' </summary>
Public Class frmLANTAZOPrintLabels
    Private WithEvents mcls As clsPDFRetailLabels2

    Private mstrMessage As String = ""
    Private mstrError As String = ""
    Private mstrLog As String = ""
    ''' <summary>
    ''' Both index fields stay at -1 until LoadSettings sets them to 0; RefreshUI copies
    ''' mintVersionIndex into the combo box.
    ''' </summary>
    Private mintDisplayRetailIndex As Integer = -1
    Private mintVersionIndex As Integer = -1
    ''' <summary>
    ''' Holds the "IDName" column of the selected combo row, kept as text and converted with Val
    ''' when the version is loaded.
    ''' </summary>
    Private mstrVersionIDName As String = ""
    Public Sub Dialog_Load()
        Try
            ' Each step catches its own errors and its Boolean result is ignored, so a failing
            ' step does not stop the later ones. LoadSalesOrder needs mcls, so InitClass must run
            ' before it.
            InitLogging()
            CleanUpFiles()
            LoadSecurity()
            InitClass()
            LoadSalesOrder()

            ShowDialog()

        Catch ex As Exception
            ' Reached only for exceptions that escape the steps above or are raised by ShowDialog
            ' itself.
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

#Region "Logging and Messaging"
    Private Function InitLogging() As Boolean

        Try
            mstrError = ""
            lblMessage.Text = ""
            rtbLog.Text = ""

            AddToLog("Initialize Logging")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            AddToLog("*** Error: " & mstrError)

            Return False
        End Try
    End Function
    Private Function LoadSecurity() As Boolean
        Try
            AddToLog("Security Check")

            ' The button is disabled only if an exception occurs here.
            btnPrint.Enabled = True

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            AddToLog("*** Error: " & mstrError)

            btnPrint.Enabled = False
            Return False
        End Try
    End Function
    Private Function ClearLog() As Boolean
        Try
            rtbLog.Text = ""

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError

            Return False
        End Try
    End Function
    Private Function AddToLog(pstrMessage As String) As Boolean
        Try

            ' Appends one line per message, so the log reads in call order.
            rtbLog.Text &= pstrMessage & vbCrLf

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError

            Return False
        End Try
    End Function
    Private Function CleanUpFiles() As Boolean
        Try
            Dim pattern As String = "Pag*.gif"
            ' A failed delete only adds to mstrError and the method still returns True. Only an
            ' exception returns False, and that error goes to mstrLog rather than the label.
            If Not RecursiveDelete(objSettings.strRetailLabelsPath, pattern) Then
                mstrError &= "Could not delete existing files." & vbCrLf
            End If
            pattern = "RSL*.gif"
            If Not RecursiveDelete(objSettings.strRetailLabelsPath, pattern) Then
                mstrError &= "Could not delete existing files." & vbCrLf
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message

            mstrLog &= mstrError & vbCrLf
            Return False
        End Try
    End Function
    Private Function InitClass() As Boolean
        Try
            ' Each call drops any earlier instance, so state from a previous load does not carry
            ' over.
            If Not mcls Is Nothing Then
                mcls = Nothing
            End If
            ' mcls is assigned before the combo box is filled, so any SelectedIndexChanged raised
            ' during filling finds it already set.
            mcls = New clsPDFRetailLabels2

            If Not mcls.InitFolderStructure() Then
                Throw New Exception(mcls.strError)
            End If

            If Not mcls.FillLabelVersionsCBO(cboVersions) Then
                Throw New Exception(mcls.strError)
            End If
            AddToLog("Versions: " & mcls.objLabelVersions.intLabelVersionsCount)
            ' With no versions stored, the sheets and versions are initialised and the combo box
            ' is refilled. If that fails it is only logged, and the combo box stays empty.
            If mcls.objLabelVersions.intLabelVersionsCount = 0 Then
                If Not mcls.objLabelVersions.InitLabelSheetsAndVersions() Then
                    AddToLog("Couldn't load sheets and versions: " & mcls.objLabelVersions.strError)
                Else
                    If Not mcls.FillLabelVersionsCBO(cboVersions) Then
                        Throw New Exception(mcls.strError)
                    End If
                    AddToLog("Versions: " & mcls.objLabelVersions.intLabelVersionsCount)
                End If
            End If

            Return True
        Catch ex As Exception
            mstrError = "***" & ex.Message
            lblMessage.Text = mstrError
            AddToLog(mstrError)

            Return False
        End Try
    End Function
    Private Sub btnReload_Click(sender As System.Object, e As System.EventArgs)
        Try

            ' The data is rebuilt only after the drop succeeds. Otherwise the user is told to
            ' retry and the old list stays.
            If mcls.objLabelVersions.DropLabelSheetsAndVersions() Then
                If Not mcls.objLabelVersions.InitLabelSheetsAndVersions() Then
                    AddToLog("Couldn't load sheets and versions: " & mcls.objLabelVersions.strError)
                Else
                    If Not mcls.FillLabelVersionsCBO(cboVersions) Then
                        Throw New Exception(mcls.strError)
                    End If
                    AddToLog("Versions: " & mcls.objLabelVersions.intLabelVersionsCount)
                End If
            Else
                MsgBox("Could not reload data, try again later.")
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("Couldn't reload: " & mstrError)
        End Try
    End Sub

    Private Function LoadSettings() As Boolean
        Try
            ' Selects the first version and the first display-retail choice.
            mintVersionIndex = 0

            mintDisplayRetailIndex = 0

            Return True
        Catch ex As Exception
            mstrError = "***" & ex.Message
            lblMessage.Text = mstrError
            AddToLog(mstrError)

            Return False
        End Try
    End Function
    Private Sub RefreshUI()

        Try

            ' -1 clears the selection. An index past the end throws, and the catch below reports
            ' it.
            cboVersions.SelectedIndex = mintVersionIndex

        Catch ex As Exception
            mstrError = "***" & ex.Message
            AddToLog(mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
#End Region

    Private Sub cboVersions_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboVersions.SelectedIndexChanged
        Try


            ' Returns early when no row is selected, for example while the list is being cleared
            ' or rebound.
            If cboVersions.SelectedItem Is Nothing Then Exit Sub
            mstrVersionIDName = CType(cboVersions.SelectedItem, DataRowView)("IDName")

            ' Val reads the leading number of the text, so "12" gives 12 and non-numeric text
            ' gives 0.
            If Not (mcls.objLabelVersions.LoadVersionFromDB(Val(mstrVersionIDName))) Then
                Throw New Exception("Couldn't load version.")
            End If

            ' The second load is keyed by the version ID that the first load set. If it fails, the
            ' labels fall back to their bare captions.
            If Not mcls.objLabelVersions.LoadVersionDataFromDB(mcls.objLabelVersions.objLabelVersion.intVersionID) Then
                lblSheet.Text = "Sheet: "
                lblVersion.Text = "Version: "
            Else
                lblSheet.Text = "Sheet: " & mcls.objLabelVersions.objLabelSheet.strDescription
                lblVersion.Text = "Version: " & mcls.objLabelVersions.objLabelVersion.strName
            End If

        Catch ex As Exception
            mstrError = "***" & ex.Message
            AddToLog(mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Function LoadSalesOrder() As Boolean
        Try
            Dim lngOrderID As Integer = objSettings.objSelOrder.intOrderID
            ' An ID of 0 means no order is selected, so the grid is left unbound.
            If lngOrderID = 0 Then
                Return False
            End If
            Dim strCustID As String = objSettings.objSelOrder.strCustNum

            ' A failed import is only logged. The grid is still bound to whatever dtRetailData
            ' holds.
            If Not mcls.objLabelVersions.ImportSOLinesFromDB(strCustID, lngOrderID) Then
                AddToLog("***Couldn't load order: " & lngOrderID)
            End If
            dg.DataSource = mcls.objLabelVersions.dtRetailData
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("Couldn't load SO: " & mstrError)
            Return False
        End Try
    End Function

#Region "Help"

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' strInstallPath is joined without a separator, so it must already end with one.
            Dim strFileName As String = objSettings.strInstallPath & "LANTAZOHelp" & IO.Path.DirectorySeparatorChar & "LANTAZOPrintLabels.pdf"
            If IO.File.Exists(strFileName) Then
                Process.Start(strFileName)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            ' Colour code 1 makes strMessage prefix the text with "Error : ".
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
    ''' <summary>
    ''' Any pintColor above 0 is treated as an error. A blank or whitespace-only message leaves
    ''' lblMessage as it is.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim color1 As Color = Color.Black
        If pintColor > 0 Then

            color1 = Color.Red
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
    ''' Blank messages are ignored. Otherwise the label is updated and a message box opens, titled
    ''' with gstrAppName plus " - Error" or " - Message"; both use the Information icon.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim color1 As Color = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End If
    End Sub
#End Region

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try
            ' Zero or one row only triggers this notice, and the export still goes ahead.
            If mcls.objLabelVersions.dtRetailData.Rows.Count <= 1 Then
                MsgBox("Select the items to export on the items tab, sample data will be used.")
            End If

            ' Only the logo and retail exclusions come from the form. The header, view, indices
            ' and printer offset are fixed here on every print.
            mcls.blnPrintHeader = False
            mcls.blnPDFView8511 = True
            mcls.intDisplayRetailIndex = 0
            mcls.intUPCUnitIndex = 1
            mcls.intPrinterOffset = 0
            mcls.blnExcludeLogo = chkExcLogo.Checked
            mcls.blnExcludeRetail = chkExcRetail.Checked


            ' A failed export combines the text with mcls.strError and throws it to the catch
            ' below, which shows it in lblMessage.
            If Not mcls.ExportToPDF() Then
                mstrMessage = "Could not export the labels.  " & mcls.strError
                Throw New Exception(mstrMessage)
            End If


        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

End Class
