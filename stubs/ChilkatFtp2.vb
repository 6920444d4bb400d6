' Stand-in for the outside FTP component's Ftp2 class (with its progress event arguments), holding
' only the members the callers use. The FTP work is handed on to FluentFTP. Failures return
' False (or -1 / "") and leave the reason in LastErrorText; nothing is thrown to callers.
Imports FluentFTP

Namespace Global.Chilkat

    Public Class PercentDoneEventArgs
        Inherits EventArgs
        Public Property PercentDone As Integer
    End Class

    Public Class ProgressInfoEventArgs
        Inherits EventArgs
        Public Property Name As String
        Public Property Value As String
    End Class

    Public Class Ftp2
        ' The licence check refuses every code; only a test's own call sets this switch.
        Public Shared TestUnlocked As Boolean = False

        Public Property Hostname As String = ""
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property Port As Integer = 21
        Public Property ConnectTimeout As Integer = 0
        Public Property Passive As Boolean = True
        Public Property PassiveUseHostAddr As Boolean = False
        ''' <summary>
        ''' This switch is stored but ignored here, and no session log is kept. In the real
        ''' component, setting it records the session's commands and replies.
        ''' </summary>
        Public Property KeepSessionLog As Boolean
        Public Property AuthTls As Boolean
        Public Property Ssl As Boolean
        Public Property AutoGetSizeForProgress As Boolean
        Public Property LastErrorText As String = ""

        Public Event OnPercentDone(sender As Object, args As PercentDoneEventArgs)
        Public Event OnProgressInfo(sender As Object, args As ProgressInfoEventArgs)

        Private mClient As FtpClient
        Private mLoginError As String = ""
        Private mType As FtpDataType = FtpDataType.Binary
        Private mPercent As Integer

        ''' <summary>The last reply line from the server, "" before any.</summary>
        Public ReadOnly Property LastReply As String
            Get
                If mClient Is Nothing OrElse mClient.LastReply.Code Is Nothing Then Return ""
                Return mClient.LastReply.Code & " " & mClient.LastReply.Message
            End Get
        End Property

        Public Function UnlockComponent(code As String) As Boolean
            If TestUnlocked Then
                LastErrorText = ""
                Return True
            End If
            LastErrorText = "UnlockComponent: the unlock code is invalid."
            Return False
        End Function

        Public Sub SetTypeBinary()
            mType = FtpDataType.Binary
        End Sub

        Public Sub SetTypeAscii()
            mType = FtpDataType.ASCII
        End Sub

        Public Function Connect() As Boolean
            Return ConnectOnly() AndAlso LoginAfterConnectOnly()
        End Function

        Public Function ConnectOnly() As Boolean
            Return Run("ConnectOnly", AddressOf OpenSession, False)
        End Function

        Private Sub OpenSession()
            If mClient IsNot Nothing Then mClient.Dispose()
            Dim cfg As New FtpConfig()
            cfg.ConnectTimeout = ConnectTimeout * 1000
            If Ssl Then
                cfg.EncryptionMode = FtpEncryptionMode.Implicit
            ElseIf AuthTls Then
                cfg.EncryptionMode = FtpEncryptionMode.Explicit
            End If
            ' Server certificates are not verified; callers go up with "..".
            cfg.ValidateAnyCertificate = True
            cfg.SanitizeTraversal = False
            If Not Passive Then
                cfg.DataConnectionType = FtpDataConnectionType.AutoActive
            ElseIf PassiveUseHostAddr Then
                cfg.DataConnectionType = FtpDataConnectionType.PASVEX
            Else
                cfg.DataConnectionType = FtpDataConnectionType.PASV
            End If
            mClient = New FtpClient(Hostname, Username, Password, Port, cfg, Nothing)
            mLoginError = ""
            ' FtpClient logs in inside Connect (the host refuses its other opening commands before
            ' login), so a refused login is kept here and reported by LoginAfterConnectOnly.
            Try
                mClient.Connect()
            Catch ex As Exceptions.FtpAuthenticationException
                mLoginError = Describe("", ex).Trim()
            End Try
        End Sub

        Public Function LoginAfterConnectOnly() As Boolean
            Return Run("LoginAfterConnectOnly",
                       Sub()
                           If mLoginError <> "" OrElse Not mClient.IsAuthenticated Then
                               Throw New Exception(If(mLoginError = "", "not logged in.", mLoginError))
                           End If
                       End Sub)
        End Function

        Public Function Disconnect() As Boolean
            Return Run("Disconnect",
                       Sub()
                           mClient.Disconnect()
                           mClient.Dispose()
                           mClient = Nothing
                       End Sub)
        End Function

        Public Function GetCurrentRemoteDir() As String
            ' A failure gives "" here, whereas the real component returns Nothing from a failed
            ' string call.
            Dim dir As String = ""
            Run("GetCurrentRemoteDir", Sub() dir = mClient.GetWorkingDirectory())
            Return dir
        End Function

        Public Function ChangeRemoteDir(dir As String) As Boolean
            Return Run("ChangeRemoteDir", Sub() mClient.SetWorkingDirectory(dir))
        End Function

        Public Function GetFile(remote As String, local As String) As Boolean
            Return Run("GetFile", Sub() Download(remote, local))
        End Function

        Public Function PutFile(local As String, remote As String) As Boolean
            Return Run("PutFile",
                       Sub()
                           If Not IO.File.Exists(local) Then Throw New Exception("local file not found: " & local)
                           mClient.Config.UploadDataType = mType
                           mPercent = 0
                           Finish(mClient.UploadFile(local, remote, FtpRemoteExists.NoCheck, False, FtpVerify.None, AddressOf Progress),
                                  "upload of " & local & " to " & remote)
                       End Sub)
        End Function

        ''' <summary>Downloads every file of the current remote folder whose name matches the
        ''' pattern (* and ?, case ignored) into localDir. Returns the count, -1 on failure.</summary>
        Public Function MGetFiles(pattern As String, localDir As String) As Integer
            Dim count As Integer = 0
            Dim ok = Run("MGetFiles",
                         Sub()
                             For Each item In mClient.GetListing()
                                 If item.Type = FtpObjectType.File AndAlso LCase(item.Name) Like LCase(pattern) Then
                                     Download(item.Name, IO.Path.Combine(localDir, item.Name))
                                     count += 1
                                 End If
                             Next
                         End Sub)
            Return If(ok, count, -1)
        End Function

        Public Function DeleteRemoteFile(name As String) As Boolean
            Return Run("DeleteRemoteFile", Sub() mClient.DeleteFile(name))
        End Function

        Private Sub Download(remote As String, local As String)
            mClient.Config.DownloadDataType = mType
            mPercent = 0
            Finish(mClient.DownloadFile(local, remote, FtpLocalExists.Overwrite, FtpVerify.None, AddressOf Progress),
                   "download of " & remote & " to " & local)
        End Sub

        Private Sub Finish(st As FtpStatus, what As String)
            If st <> FtpStatus.Success Then Throw New Exception("the " & what & " failed. " & LastReply)
            Progress(Nothing)
        End Sub

        ' Called by FluentFTP during a transfer (Nothing = transfer finished).
        Private Sub Progress(p As FtpProgress)
            Dim pct As Integer = If(p Is Nothing, 100, CInt(Math.Max(0, Math.Min(100, Math.Floor(p.Progress)))))
            If p IsNot Nothing Then RaiseEvent OnProgressInfo(Me, New ProgressInfoEventArgs With {.Name = "TransferredBytes", .Value = CStr(p.TransferredBytes)})
            For i As Integer = mPercent + 1 To pct
                mPercent = i
                RaiseEvent OnPercentDone(Me, New PercentDoneEventArgs With {.PercentDone = i})
            Next
        End Sub

        ' Runs one operation; any exception becomes False with its reasons in LastErrorText.
        Private Function Run(name As String, op As Action, Optional needClient As Boolean = True) As Boolean
            LastErrorText = ""
            If needClient AndAlso mClient Is Nothing Then
                LastErrorText = name & ": not connected."
                Return False
            End If
            Try
                op()
                Return True
            Catch ex As Exception
                LastErrorText = Describe(name & ":", ex)
                Return False
            End Try
        End Function

        Private Shared Function Describe(msg As String, ex As Exception) As String
            Do While ex IsNot Nothing
                msg &= " " & ex.Message
                ex = ex.InnerException
            Loop
            Return msg
        End Function
    End Class

End Namespace
