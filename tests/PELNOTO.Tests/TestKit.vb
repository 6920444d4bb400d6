Imports System.Data.SQLite

''' <summary>
''' Helpers for driving the program's screens: answers the modal message boxes and dialogs that a
''' handler shows, and reads the program's database.
''' </summary>
Public Class ModalAnswerer
    Implements IDisposable

    Private WithEvents mTimer As New Timer With {.Interval = 100}
    Private mResults As Queue(Of DialogResult)
    Private mLast As DialogResult = DialogResult.OK
    Private mOnForm As Func(Of Form, Boolean)
    Private mSeen As New HashSet(Of Form)
    ''' The texts of the message boxes answered, in order.
    Public ReadOnly Texts As New List(Of String)

    ''' Answers each message box with the next result (the last one repeats). pOnForm, when given,
    ''' is called for any other modal form that opens; it returns True once it has closed it.
    Public Sub New(ByVal ParamArray pResults() As DialogResult)
        Me.New(Nothing, pResults)
    End Sub

    Public Sub New(ByVal pOnForm As Func(Of Form, Boolean), ByVal ParamArray pResults() As DialogResult)
        mResults = New Queue(Of DialogResult)(pResults)
        mOnForm = pOnForm
        For Each frm As Form In Application.OpenForms
            mSeen.Add(frm)
        Next
        mTimer.Start()
    End Sub

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If mSeen.Contains(frm) OrElse Not frm.Modal Then Continue For
            If frm.GetType.Name = "MessageBoxForm" Then
                mSeen.Add(frm)
                Texts.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text).Where(Function(t) t.Length > 0)) & " " & MessageText(frm))
                If mResults.Count > 0 Then mLast = mResults.Dequeue
                frm.DialogResult = mLast
                frm.Close()
            ElseIf mOnForm IsNot Nothing Then
                If mOnForm(frm) Then mSeen.Add(frm)
            End If
        Next
    End Sub

    Private Shared Function MessageText(ByVal frm As Form) As String
        Dim fld = frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(fld Is Nothing, "", CStr(fld.GetValue(frm)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        mTimer.Dispose()
    End Sub
End Class

Public Module TestKit
    ''' Runs a query on the program's database and returns the first column of the first row.
    Public Function DbScalar(ByVal pstrSQL As String) As Object
        Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
            cn.Open()
            Using cmd As New SQLiteCommand(pstrSQL, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module

Public Module TestHost
    ''' The FTP server that tests/run starts on this machine, and the folder it serves.
    Public ReadOnly Property strRoot As String = Environment.GetEnvironmentVariable("PELNOTO_FTP_ROOT")

    ''' Points the host settings at the FTP server on this machine and begins behind the FTP
    ''' component's licence check. Returns the host's DAC folder on disk, with IN, OUT, DEVICES,
    ''' DACOFF and COPY made.
    Public Function UseTestHost() As String
        Chilkat.Ftp2.TestUnlocked = True
        objSettings.strHostFTPSite = "127.0.0.1"
        objSettings.blnHostUseInternal = False
        objSettings.strHostFTPPort = Environment.GetEnvironmentVariable("PELNOTO_FTP_PORT")
        objSettings.strHostUsername = "dac"
        objSettings.strHostPassword = "dacpass"
        objSettings.blnHostUsePassive = True
        objSettings.strHostDACFolder = "/QDLS/DACExp"
        Dim strDAC As String = Path.Combine(strRoot, "QDLS", "DACEXP")
        For Each strSub In {"IN", "OUT", "DEVICES", "DACOFF", "COPY"}
            Directory.CreateDirectory(Path.Combine(strDAC, strSub))
        Next
        Return strDAC
    End Function
End Module
