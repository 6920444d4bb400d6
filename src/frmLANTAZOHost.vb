''' <summary>
''' The screen for the host settings that no other screen edits. The fields are loaded from
''' objSettings; Save writes them with SaveHostSettings and closes. Each test button first copies
''' the fields into objSettings (without saving) and runs the host server's test on them.
''' </summary>
Public Class frmLANTAZOHost
    ''' <summary>
    ''' Holds the message of the last caught exception; in this form it is only assigned and then
    ''' shown in a message box.
    ''' </summary>
    Private mstrError As String = ""

    Private Sub frmLANTAZOHost_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If reading any setting throws, the fields already filled keep their values and the rest
        ' keep their designer values, and the error is shown instead.
        Try
            txtFTPSite.Text = objSettings.strHostFTPSite
            txtFTPSiteI.Text = objSettings.strHostFTPSiteI
            chkUseInternal.Checked = objSettings.blnHostUseInternal
            txtPort.Text = objSettings.strHostFTPPort
            txtTimeout.Text = objSettings.strHostCnnTimeout
            txtFolder.Text = objSettings.strHostDACFolder
            txtUser.Text = objSettings.strHostUsername
            txtPass.Text = objSettings.strHostPassword
            chkPassive.Checked = objSettings.blnHostUsePassive
            chkBinary.Checked = objSettings.blnHostUseBinary
            chkSSL.Checked = objSettings.blnHostEnableSSL
            chkZipDAC.Checked = objSettings.blnZipDACFiles
            chkZipDO.Checked = objSettings.blnZipDOFiles
            chkWriteToLog.Checked = objSettings.blnWriteToLog
            chkTestOnStart.Checked = objSettings.blnTestCnnOnStart
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        End Try
    End Sub

    ''' <summary>
    ''' Only the in-memory objSettings values change here; nothing is stored until SaveHostSettings
    ''' runs. Port and timeout are copied as text without checking that they are numbers.
    ''' </summary>
    Private Sub SaveUI()
        objSettings.strHostFTPSite = txtFTPSite.Text.Trim
        objSettings.strHostFTPSiteI = txtFTPSiteI.Text.Trim
        objSettings.blnHostUseInternal = chkUseInternal.Checked
        objSettings.strHostFTPPort = txtPort.Text.Trim
        objSettings.strHostCnnTimeout = txtTimeout.Text.Trim
        objSettings.strHostDACFolder = txtFolder.Text.Trim
        objSettings.strHostUsername = txtUser.Text.Trim
        ' Unlike the other text fields, the password is not trimmed, so leading or trailing spaces
        ' stay part of it.
        objSettings.strHostPassword = txtPass.Text
        objSettings.blnHostUsePassive = chkPassive.Checked
        objSettings.blnHostUseBinary = chkBinary.Checked
        objSettings.blnHostEnableSSL = chkSSL.Checked
        objSettings.blnZipDACFiles = chkZipDAC.Checked
        objSettings.blnZipDOFiles = chkZipDO.Checked
        objSettings.blnWriteToLog = chkWriteToLog.Checked
        objSettings.blnTestCnnOnStart = chkTestOnStart.Checked
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            SaveUI()
            ' SaveHostSettings signals failure by returning False with the reason in strError, and
            ' the throw sends that reason to the catch below.
            If Not objSettings.SaveHostSettings() Then Throw New Exception(objSettings.strError)
            ' On failure this line is skipped, so the form stays open, but the objSettings values
            ' already changed by SaveUI are kept.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        End Try
    End Sub

    ''' <summary>
    ''' A failed test shows the host server's error and message together, because
    ''' TestRCVConnection leaves its reason in strMessage.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestCnn.Click, btnTestUpload.Click, btnTestDownload.Click, btnTestRCV.Click
        Dim blnPass As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The test runs against the values as typed, and those values stay in objSettings
            ' whether or not Save is pressed later.
            SaveUI()
            With objSettings.objHostServer
                ' One handler serves all four buttons, and sender picks the test; the only handled
                ' button not matched above is btnTestRCV, which takes the Else branch.
                If sender Is btnTestCnn Then
                    blnPass = .TestFTPConnection
                ElseIf sender Is btnTestUpload Then
                    blnPass = .TestFTPUpload
                ElseIf sender Is btnTestDownload Then
                    blnPass = .TestFTPDownload
                Else
                    blnPass = .TestRCVConnection
                End If
                If Not blnPass Then Throw New Exception(.strError & " " & .strMessage)
                MsgBox(.strMessage, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
            End With
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Error")
        Finally
            ' Finally restores the cursor whether the test passed, failed, or threw.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
End Class
