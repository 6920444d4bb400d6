Imports System.IO

Imports Chilkat

''' <summary>
''' Keeps authorization credentials and activation values, stores them under named keys through
''' LoadRegistryValueWithEncryption and SetRegistryValueWithEncryption, checks an account by
''' downloading a remote file over one shared Chilkat Ftp2 session, and turns that file's
''' Identifier:Value lines into activation fields. IsAuthHost must run before IsActiveAccount,
''' because the second only reads the local copy that the first downloads.
''' </summary>
Public Class clsSELTAVOAuthServer

    ''' <summary>
    ''' Catch blocks copy their exception text here. IsAuthHost and IsActiveAccount blank it first.
    ''' Every other method only overwrites it, so a message from an earlier failure can still be
    ''' here after a later success.
    ''' </summary>
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    ''' <summary>
    ''' IsAuthHost and InternalConnectToAuthSite build this progress text step by step, one
    ''' vbCrLf-terminated line per step, so after a failure it shows how far the sequence got.
    ''' </summary>
    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Only ClearLog and AddToLog write this. The constructor clears it before adding its first
    ''' entry.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property


    ''' <summary>
    ''' Holds mftp.LastErrorText as captured after the most recent FTP step, or after the file parse
    ''' in IsActiveAccount.
    ''' </summary>
    Private mstrMessageDetail As String = ""
    Public Property strMessageDetail() As String
        Get
            strMessageDetail = mstrMessageDetail
        End Get
        Set(ByVal value As String)
            mstrMessageDetail = value
        End Set
    End Property


    ''' <summary>
    ''' Clearing a string field cannot normally throw. The Try only keeps this in the same shape as
    ''' the other members.
    ''' </summary>
    Public Sub ClearLog()

        Try


            mstrLog = ""

        Catch ex As Exception
            mstrError = ex.Message

        End Try

    End Sub

    Private Sub AddToLog(pstrMessage As Object)

        Try

            ' The & operator turns the Object argument into text. A Nothing argument therefore
            ' adds just an empty line rather than throwing.
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message

        End Try

    End Sub


    Private mstrFTPMethod As String = "SELTAVO's FTP2 Control"
    ''' <summary>
    ''' InternalUnlockComponent passes this to Ftp2.UnlockComponent. Every connection attempt
    ''' depends on that call succeeding.
    ''' </summary>
    Private mstrFTPLicense As String = "<CHILKAT_UNLOCK_CODE>"
    ''' <summary>
    ''' A single Ftp2 instance is shared by all FTP steps. Its LastErrorText is read after each
    ''' step, so the detail always reflects the latest call.
    ''' </summary>
    Private mftp As Ftp2 = New Ftp2

    Public Sub New()

        Try
            ClearLog()
            AddToLog("clsSELTAVOAuthServer : New.")
            ' Each construction increments this shared counter. Nothing shown here decrements it.
            objSettings.intAuthServerInstance += 1
            ' The field initializer has already created mftp, so this branch runs only if that
            ' initializer failed to produce an object.
            If mftp Is Nothing Then
                AddToLog("...create new mftp.")
                mftp = New Ftp2
            End If

        Catch ex As Exception
            AddToLog("***" & ex.Message)

        End Try

    End Sub


    ''' <summary>
    ''' This default has seven characters, the exact length InternalValidateAuthAccount requires.
    ''' </summary>
    Private mstrAuthAccount As String = "8880000"
    Public Property strAuthAccount() As String
        Get
            strAuthAccount = mstrAuthAccount
        End Get
        Set(ByVal value As String)
            mstrAuthAccount = value
        End Set
    End Property


    Private mstrAuthUser As String = "88880000"
    Public ReadOnly Property strAuthUser() As String
        Get
            ' The user name is rebuilt from the account on every read, so the stored field is
            ' overwritten each time. For example, account "8880000" gives "88880000", the eight
            ' characters InternalValidateAuthUser demands.
            mstrAuthUser = "8" & strAuthAccount
            strAuthUser = mstrAuthUser
        End Get
    End Property

    Private mstrAuthPass As String = ""
    Public Property strAuthPass() As String
        Get
            strAuthPass = mstrAuthPass
        End Get
        Set(ByVal value As String)
            mstrAuthPass = value
        End Set
    End Property

    Private mstrHostAccount As String = ""
    Public Property strHostAccount() As String
        Get
            strHostAccount = mstrHostAccount
        End Get
        Set(ByVal value As String)
            mstrHostAccount = value
        End Set
    End Property

    Private mstrHostPass As String = ""
    Public Property strHostPass() As String
        Get
            strHostPass = mstrHostPass
        End Get
        Set(ByVal value As String)
            mstrHostPass = value
        End Set
    End Property

    Private mstrHostFolder As String = ""
    Public Property strHostFolder() As String
        Get
            strHostFolder = mstrHostFolder
        End Get
        Set(ByVal value As String)
            mstrHostFolder = value
        End Set
    End Property


    Private mstrHostPort As String = ""
    Public Property strHostPort() As String
        Get
            strHostPort = mstrHostPort
        End Get
        Set(ByVal value As String)
            mstrHostPort = value
        End Set
    End Property

    ''' <summary>
    ''' Each key is read with the property's current value as the third argument. A False return
    ''' blanks the property instead of keeping the old value. The method returns True even when
    ''' every key fails to load; it returns False only when an exception escapes.
    ''' </summary>
    Public Function LoadAuthenticationSettings() As Boolean

        Dim strValue As String
        Dim blnReturn As Boolean

        Try

            strValue = ""
            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("AuthAccount", strValue, strAuthAccount, mstrError)
            If blnReturn Then
                ' Values are trimmed on load, so whitespace written into the store does not reach
                ' the validators' length checks.
                strAuthAccount = strValue.Trim

            Else
                strAuthAccount = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("AuthPassword", strValue, strAuthPass, mstrError)
            If blnReturn Then
                strAuthPass = strValue.Trim

            Else
                strAuthPass = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("HostAccount", strValue, strHostAccount, mstrError)
            If blnReturn Then

                strHostAccount = strValue.Trim

            Else
                strHostAccount = ""
            End If

            blnReturn = LoadRegistryValueWithEncryption("HostPass", strValue, strHostPass, mstrError)
            If blnReturn Then
                strHostPass = strValue.Trim

            Else
                strHostPass = ""
            End If

            blnReturn = LoadRegistryValueWithEncryption("HostFolder", strValue, strHostFolder, mstrError)
            If blnReturn Then
                strHostFolder = strValue.Trim

            Else
                strHostFolder = ""
            End If

            blnReturn = LoadRegistryValueWithEncryption("HostPort", strValue, strHostPort, mstrError)
            If blnReturn Then
                strHostPort = strValue.Trim

            Else
                strHostPort = ""
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Individual save results are not checked. The method reports True unless an exception
    ''' escapes, so a partial write still looks like success.
    ''' </summary>
    Public Function SaveAuthenticationSettings() As Boolean

        Dim blnReturn As Boolean
        Dim strValue As String

        Try

            blnReturn = SetRegistryValueWithEncryption("AuthAccount", strAuthAccount, mstrError)
            ' Order matters here. Once the account is saved, LoadHostSettings replaces all four
            ' Host* properties from its table. The host values written below are therefore the
            ' table's entries for this account, not whatever the caller set beforehand.
            If blnReturn Then
                LoadHostSettings(strAuthAccount)

            End If
            blnReturn = SetRegistryValueWithEncryption("AuthPassword", strAuthPass, mstrError)

            blnReturn = SetRegistryValueWithEncryption("HostAccount", strHostAccount, mstrError)

            blnReturn = SetRegistryValueWithEncryption("HostPass", strHostPass, mstrError)

            blnReturn = SetRegistryValueWithEncryption("HostFolder", strHostFolder, mstrError)

            blnReturn = SetRegistryValueWithEncryption("HostPort", strHostPort, mstrError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try


    End Function


    Private mstrCompany As String = ""
    Public ReadOnly Property strCompany() As String
        Get
            strCompany = mstrCompany
        End Get
    End Property


    ''' <summary>
    ''' Filled from the "Authorization" key when loaded from the store. When parsed from the file,
    ''' it is InternalConvertToNumber of the Company value.
    ''' </summary>
    Private mintCompany As Integer = 0
    Public ReadOnly Property intCompany() As Integer
        Get
            intCompany = mintCompany
        End Get
    End Property


    Private mstrExpirationDate As String = ""
    Public ReadOnly Property strExpirationDate() As String
        Get
            strExpirationDate = mstrExpirationDate
        End Get
    End Property

    ''' <summary>
    ''' gdateNull stands for no value until the store or the file supplies one.
    ''' </summary>
    Private mdteExpired As Date = gdateNull
    Public ReadOnly Property dteExpired() As Date
        Get
            dteExpired = mdteExpired
        End Get
    End Property

    Private mstrDACHost As String = "0.0.0.0"
    Public ReadOnly Property strDACHost() As String
        Get
            strDACHost = mstrDACHost
        End Get
    End Property

    Private mstrDACHostI As String = "0.0.0.0"
    Public ReadOnly Property strDACHostI() As String
        Get
            strDACHostI = mstrDACHostI
        End Get
    End Property


    Public ReadOnly Property strDACHostFriendly() As String
        Get
            If strDACHost = "203.0.113.80" Then
                strDACHostFriendly = "WelvaZo"
            Else
                strDACHostFriendly = mstrDACHost
            End If

        End Get
    End Property


    ''' <summary>
    ''' Reads the same keys, in the same order, that SaveActivationSettings writes. As with the
    ''' authentication loader, a failed key resets its field to a default and the method still
    ''' returns True.
    ''' </summary>
    Public Function LoadActivationSettings() As Boolean

        Dim strValue As String
        Dim blnReturn As Boolean

        Try

            strValue = ""
            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("Company", strValue, mstrCompany, mstrError)
            If blnReturn Then
                mstrCompany = strValue.Trim

            Else
                mstrCompany = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("Authorization", strValue, mintCompany, mstrError)
            If blnReturn Then

                ' Val reads the leading number and ignores the rest. For example, "12x" gives 12
                ' and non-numeric text gives 0. The Double result is then narrowed into the
                ' Integer field.
                mintCompany = Val(strValue.Trim)
            Else
                mintCompany = 0
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("DistributionCode", strValue, mstrDistributionCode, mstrError)
            If blnReturn Then
                mstrDistributionCode = strValue.Trim

            Else
                mstrDistributionCode = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("ProcessCode", strValue, mstrProcessCode, mstrError)
            If blnReturn Then
                mstrProcessCode = strValue.Trim

            Else
                mstrProcessCode = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("StatementCode", strValue, mstrStatementCode, mstrError)
            If blnReturn Then

                mstrStatementCode = strValue.Trim

            Else
                mstrStatementCode = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("ExpirationCode", strValue, mstrExpirationCode, mstrError)
            If blnReturn Then
                mstrExpirationCode = strValue.Trim

            Else
                mstrExpirationCode = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("InstallCode", strValue, mstrInstallCode, mstrError)
            If blnReturn Then
                mstrInstallCode = strValue.Trim

            Else
                mstrInstallCode = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("UpgradeCode", strValue, mstrUpgradeCode, mstrError)
            If blnReturn Then
                mstrUpgradeCode = strValue.Trim

            Else
                mstrUpgradeCode = ""
            End If


            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("ExpirationDate", strValue, mstrExpirationDate, mstrError)
            If blnReturn Then
                mstrExpirationDate = strValue.Trim

            Else
                mstrExpirationDate = ""
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("Expired", strValue, mdteExpired, mstrError)
            If blnReturn Then
                mdteExpired = "12/31/2013"
            Else
                ' A failed read restores the gdateNull marker so callers can tell that no date is
                ' held.
                mdteExpired = gdateNull
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("DACHost", strValue, mstrDACHost, mstrError)
            If blnReturn Then
                mstrDACHost = strValue.Trim

            Else
                mstrDACHost = "0.0.0.0"
            End If

            strValue = ""
            blnReturn = LoadRegistryValueWithEncryption("DACHostI", strValue, mstrDACHostI, mstrError)
            If blnReturn Then
                mstrDACHostI = strValue.Trim

            Else
                mstrDACHostI = "0.0.0.0"
            End If

            Return True

        Catch ex As Exception

            mstrError = ex.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Persists the fields parsed from the file. mstrAuthorization, mdteExpiredConfirm and the two
    ''' license strings are not written, so they exist only in memory until IsActiveAccount parses
    ''' the file again.
    ''' </summary>
    Public Function SaveActivationSettings() As Boolean

        Dim blnReturn As Boolean
        Dim strValue As String

        Try


            blnReturn = SetRegistryValueWithEncryption("Company", mstrCompany, mstrError)
            ' The numeric company value is stored under the "Authorization" key, and
            ' LoadActivationSettings reads it back into mintCompany. The raw mstrAuthorization
            ' text is never stored.
            blnReturn = SetRegistryValueWithEncryption("Authorization", mintCompany, mstrError)


            blnReturn = SetRegistryValueWithEncryption("DistributionCode", mstrDistributionCode, mstrError)
            blnReturn = SetRegistryValueWithEncryption("ProcessCode", mstrProcessCode, mstrError)
            blnReturn = SetRegistryValueWithEncryption("StatementCode", mstrStatementCode, mstrError)
            blnReturn = SetRegistryValueWithEncryption("ExpirationCode", mstrExpirationCode, mstrError)
            blnReturn = SetRegistryValueWithEncryption("InstallCode", mstrInstallCode, mstrError)
            blnReturn = SetRegistryValueWithEncryption("UpgradeCode", mstrUpgradeCode, mstrError)
            blnReturn = SetRegistryValueWithEncryption("ExpirationDate", mstrExpirationDate, mstrError)
            blnReturn = SetRegistryValueWithEncryption("Expired", mdteExpired, mstrError)

            blnReturn = SetRegistryValueWithEncryption("DACHost", mstrDACHost, mstrError)
            blnReturn = SetRegistryValueWithEncryption("DACHostI", mstrDACHostI, mstrError)


            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try


    End Function

    Private mstrAuthFTPSite As String = "authserver.example"
    Public ReadOnly Property strAuthFTPSite() As String
        Get
            strAuthFTPSite = mstrAuthFTPSite
        End Get
    End Property


    Private mstrOutput As String = ""
    ''' <summary>
    ''' The same name serves as the remote path and as the local file name. InternalGetFile and
    ''' InternalLoadSettingsFromFile both append it to an install path.
    ''' </summary>
    Private mstrRemoteFile As String = "DEVICES.DAT"
    ''' <summary>
    ''' Re-checks using the account and password already held, for example after
    ''' LoadAuthenticationSettings.
    ''' </summary>
    Public Function IsAuthHost() As Boolean
        Try

            Return IsAuthHost(strAuthAccount, strAuthPass)


        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try


    End Function


    ''' <summary>
    ''' InternalConnectToAuthSite forces this to True before reading it.
    ''' </summary>
    Private mblnPassive As Boolean = False
    ''' <summary>
    ''' "0" means no explicit port, and the connection code then picks 21, or 990 for implicit SSL.
    ''' strHostPort is not consulted for this connection.
    ''' </summary>
    Private mstrPort As String = "0"
    Private mblnEnableSSL As Boolean = False
    ''' <summary>
    ''' The value is in milliseconds. InternalConnectToAuthSite divides it by 1000 because
    ''' Ftp2.ConnectTimeout is set in seconds.
    ''' </summary>
    Private mstrCnnTimeout As String = "10000"
    ''' <summary>
    ''' Runs a fixed sequence: validate the account, store it, validate the derived user and the
    ''' password, store the password, unlock, connect, download, disconnect. Each failed step throws
    ''' into the single Catch, which puts the message in mstrError and returns False. The account is
    ''' stored before the user and password checks, so a later failure still leaves the new account
    ''' in strAuthAccount.
    ''' </summary>
    Public Function IsAuthHost(pstrAccount As String, pstrPass As String) As Boolean

        Try

            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' This local shadows the strError property inside this method. It carries the
            ' validators' messages only.
            Dim strError As String = ""
            If InternalValidateAuthAccount(pstrAccount, strError) = False Then
                Throw New Exception(strError)
            End If

            strAuthAccount = pstrAccount

            ' The check runs on the derived user rather than the raw input, which catches padded
            ' accounts. For example, " 123456" trims to seven characters and passes the account
            ' check, but becomes "8 123456", which trims to eight and still passes; "1234567 "
            ' yields "81234567 ", also eight after trimming.
            If InternalValidateAuthUser(strAuthUser, strError) = False Then
                Throw New Exception(strError)
            End If
            If InternalValidateAuthPass(pstrPass, strError) = False Then
                Throw New Exception(strError)
            End If
            strAuthPass = pstrPass

            If mftp Is Nothing Then mftp = New Ftp2()
            ' UnlockComponent must succeed before Connect or GetFile will work on this Ftp2
            ' instance. That is why the license check comes first.
            If InternalUnlockComponent() Then

                mstrMessage = "FTP Control- unlocked." & vbCrLf
                'connect to the FTP server, fetch it
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)

            End If

            ' InternalConnectToAuthSite sets the host, user, password, port, passive mode and TLS
            ' options on the shared mftp before calling Connect.
            If InternalConnectToAuthSite() Then
                mstrMessage = mstrMessage & "Connection Success." & vbCrLf

                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage = mstrMessage & "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' A successful download of the remote file is what counts as validation. It shows that
            ' the credentials were accepted and the file exists for this user.
            If InternalGetFile() Then
                mstrMessage = mstrMessage & "Settings Validated." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage = mstrMessage & "Failed to validate settings." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)

            End If

            If InternalDisconnectFromHost() Then
                mstrMessage = mstrMessage & "Disconnect Success." & vbCrLf

            Else
                mstrMessage = mstrMessage & "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)

            End If


            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Compares trimmed account strings only. A Nothing argument throws inside the Try, so the
    ''' method reports False.
    ''' </summary>
    Public Function WillHostChange(pstrAccount As String, pstrPass As String) As Boolean

        Try

            If pstrAccount.Trim = mstrAuthAccount.Trim Then
                Return False
            Else

                Return True

            End If


        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Accepts only a non-blank string whose trimmed length is exactly 7. The error text goes back
    ''' through pstrError so that IsAuthHost can rethrow it with its own message.
    ''' </summary>
    Private Function InternalValidateAuthAccount(pstr As String, ByRef pstrError As String) As Boolean

        Try

            Dim intAccount As Integer
            ' Val runs before the blank check. It returns 0 for empty input, so this line cannot
            ' throw even for "".
            intAccount = Val(pstr)
            pstrError = ""
            If Not pstr.Trim.Length > 0 Then
                Throw New Exception("User cannot be blank.")

            End If
            If pstr.Trim.Length = 7 Then
                ' intAccount holds the same Val result narrowed to Integer, so the two differ only
                ' when Val yields a fraction. For example, "12345.6" gives 12346 against 12345.6
                ' and fails, while "1234abc" parses to 1234 on both sides and passes.
                If intAccount <> Val(pstr) Then
                    Throw New Exception("Invalid authorization account (7)- might contain invalid digits.")
                End If
            Else
                Throw New Exception("Invalid account length.")
            End If

            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The only rule is a trimmed length of exactly 8. The characters themselves are not checked.
    ''' </summary>
    Private Function InternalValidateAuthUser(pstr As String, ByRef pstrError As String) As Boolean

        Try


            pstrError = ""
            If Not pstr.Trim.Length > 0 Then
                Throw New Exception("User cannot be blank.")

            End If
            If pstr.Trim.Length = 8 Then

            Else

                Throw New Exception("Invalid user length.")
            End If

            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Any non-blank password passes. Length and content are left for the server to reject.
    ''' </summary>
    Private Function InternalValidateAuthPass(pstr As String, ByRef pstrError As String) As Boolean

        Try


            pstrError = ""
            If Not pstr.Trim.Length > 0 Then
                Throw New Exception("Password cannot be blank.")

            End If

            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Ftp2.UnlockComponent reports success as a Boolean. On False, IsAuthHost reads
    ''' mftp.LastErrorText for the detail.
    ''' </summary>
    Private Function InternalUnlockComponent() As Boolean

        Try

            Return mftp.UnlockComponent(mstrFTPLicense)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function InternalConnectToAuthSite() As Boolean
        Try
            ' Credentials come through the properties, so strAuthUser is rebuilt from
            ' strAuthAccount right here.
            mftp.Hostname = strAuthFTPSite
            mftp.Username = strAuthUser
            mftp.Password = strAuthPass

            mstrMessage = mstrMessage & "...attempting to connect to: " & mftp.Hostname & _
                " as " & mftp.Username & vbCrLf

            mblnPassive = True
            If mblnPassive Then
                mstrMessage = mstrMessage & "...passive mode is on " & vbCrLf
                ' In passive mode the client opens the data connection. PassiveUseHostAddr makes
                ' Ftp2 reuse the control connection's host address instead of the address the
                ' server returns in its PASV reply.
                mftp.Passive = True
                mftp.PassiveUseHostAddr = True
            Else
                mstrMessage = mstrMessage & "...passive mode is off " & vbCrLf
                mftp.Passive = False
                mftp.PassiveUseHostAddr = False
            End If


            ' Keeping the session log means the control's SessionLog holds the raw command
            ' exchange after Connect.
            mftp.KeepSessionLog = True

            ' With mstrPort "0" and SSL off, the port resolves to 21. A non-zero value is used as
            ' is, and CInt throws for text that Val reads as non-zero but CInt cannot convert.
            If Val(mstrPort) = 0 Then
                If mblnEnableSSL Then  'Implicit
                    mftp.Port = 990
                Else
                    mftp.Port = 21

                End If

            Else
                mftp.Port = CInt(mstrPort)
            End If

            mstrMessage = mstrMessage & "...on port: " & mftp.Port & vbCrLf

            Try

                ' The default "10000" gives 10 seconds. Any conversion failure is swallowed, so
                ' the connection then uses the control's existing timeout.
                mftp.ConnectTimeout = (Val(mstrCnnTimeout) / 1000)
            Catch ex As Exception
                'ok

            End Try

            ' Implicit SSL turns on Ssl and leaves AuthTls off. In the plain branch neither
            ' property is set, so the control's own defaults stay in effect.
            If mblnEnableSSL Then  'Implicit
                mftp.AuthTls = False
                mstrMessage = mstrMessage & "...Auth TLS is " & mftp.AuthTls & vbCrLf
                mftp.Ssl = True
                mstrMessage = mstrMessage & "...Implicit SSL is " & mftp.Ssl & vbCrLf
            Else
                mstrMessage = mstrMessage & "...Auth TLS is off " & vbCrLf
                mstrMessage = mstrMessage & "...Implicit SSL is off" & vbCrLf
                mstrMessage = mstrMessage & "...using Standard FTP " & vbCrLf
            End If



            ' Connect also performs the login with the credentials set above. A False here covers
            ' both network and authentication failures.
            Return mftp.Connect()


        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function InternalGetFile() As Boolean

        Try
            Dim blnReturn As Boolean = True
            ' No path separator is added, so gstrInstallPath must already end with one.
            Dim strLocalFile As String = gstrInstallPath & mstrRemoteFile
            blnReturn = mftp.GetFile(mstrRemoteFile, strLocalFile)

            If Not blnReturn Then
                ' Adds the control's error text to the progress message. IsAuthHost then also
                ' copies it into mstrMessageDetail.
                mstrMessage = mstrMessage & mftp.LastErrorText & vbCrLf
            End If
            Return blnReturn

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function InternalDisconnectFromHost() As Boolean
        Try

            Return mftp.Disconnect()

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' These hold the raw code text from the file. Their numeric forms exist only as locals in
    ''' InternalLoadSettingsFromFile and feed mstrDACHost and mdteExpiredConfirm.
    ''' </summary>
    Private mstrDistributionCode As String = ""
    Private mstrProcessCode As String = ""
    Private mstrStatementCode As String = ""
    Private mstrExpirationCode As String = ""

    Private mstrInstallCode As String = ""
    Private mstrUpgradeCode As String = ""
    Private mstrAuthorization As String = ""
    Public ReadOnly Property strAuthorization() As String
        Get
            strAuthorization = mstrAuthorization
        End Get
    End Property

    ''' <summary>
    ''' Works only on the local file left by a prior IsAuthHost download; no FTP call happens here.
    ''' So the mftp.LastErrorText copied below is whatever the last FTP step left behind. After a
    ''' successful parse, SaveActivationSettings persists the values, and its result is not checked.
    ''' </summary>
    Public Function IsActiveAccount() As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            Dim strError As String = ""

            If InternalLoadSettingsFromFile() Then
                mstrMessage = mstrMessage & "Settings Validated." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                SaveActivationSettings()

            Else
                mstrMessage = mstrMessage & "Failed to validate settings." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)

            End If
            Return True



        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Built from the InstallCode and UpgradeCode lines plus the current year while parsing the
    ''' file. It is never read from or written to the store.
    ''' </summary>
    Private mdteExpiredConfirm As Date = gdateNull
    Public ReadOnly Property dteExpiredConfirm() As Date
        Get
            dteExpiredConfirm = mdteExpiredConfirm
        End Get
    End Property


    Private mstrLicApp As String = ""
    Private mstrLicWin As String = ""

    Public ReadOnly Property strLicApp() As String
        Get
            strLicApp = mstrLicApp
        End Get

    End Property

    Public ReadOnly Property strLicWin() As String
        Get
            strLicWin = mstrLicWin
        End Get

    End Property


    ''' <summary>
    ''' Both DAC credentials simply mirror the host account and password that LoadHostSettings
    ''' assigns.
    ''' </summary>
    Public ReadOnly Property strDACUser() As String
        Get
            strDACUser = strHostAccount
        End Get
    End Property

    Public ReadOnly Property strDACPass() As String
        Get
            strDACPass = strHostPass
        End Get
    End Property

    Public ReadOnly Property strDACHostFolder() As String
        Get
            ' Wraps the folder and user in backslashes. For example, folder "F" and user "A" give
            ' "\F\A\". A folder value that already has forward slashes keeps them inside this
            ' string.
            strDACHostFolder = "\" & strHostFolder & "\" & strDACUser & "\"
        End Get
    End Property

    ''' <summary>
    ''' Maps an exact seven-character account string, with no trimming, to a host account, folder,
    ''' password and port. Any account not listed, including blank and the "8880000" default, falls
    ''' to Case Else. Several accounts share a host account but differ in port.
    ''' SaveAuthenticationSettings is the only caller.
    ''' </summary>
    Private Function LoadHostSettings(pstrAccount As String) As Boolean
        Dim blnReturn As Boolean = False
        Try

            Select Case pstrAccount

                Case "8880101"


                    strHostAccount = "130101"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881333"

                    strHostAccount = "dacexp"
                    strHostFolder = "/OBLERA/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21021"

                Case "8881439"

                    strHostAccount = "141139"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881598"

                    strHostAccount = "151198"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"


                Case "8881702"
                    strHostAccount = "170502"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881706"

                    strHostAccount = "171006"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881712"
                    strHostAccount = "170112"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881714"

                    strHostAccount = "170614"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881721"

                    strHostAccount = "170321"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8882075"
                    strHostAccount = "FTPCDR"
                    strHostFolder = "/FTPCDR/DACEXP"
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"


                Case "8882156"
                    strHostAccount = "212456"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"
                Case "8882731"
                    strHostAccount = "276531"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8883352"

                    strHostAccount = "dacexp2"
                    strHostFolder = "/OBLERA/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8884195"
                    strHostAccount = "412895"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8884196"
                    strHostAccount = "412896"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"
                Case "8885623"
                    strHostAccount = "563323"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"
                Case "8885722"
                    strHostAccount = "571222"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"
                Case "8886475"
                    strHostAccount = "641975"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"
                Case "8887352"
                    strHostAccount = "736452"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"
                Case "8889321"

                    strHostAccount = "dacexp"
                    strHostFolder = "/OBLERA/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881300"

                    strHostAccount = "dacexp"
                    strHostFolder = "/OBLERA/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "26"

                Case "8881112"

                    strHostAccount = "115612"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881219"

                    strHostAccount = "120719"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881235"

                    strHostAccount = "126435"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881256"

                    strHostAccount = "123456"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8881565"

                    strHostAccount = "150165"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8882018"

                    strHostAccount = "201218"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                Case "8885589"

                    strHostAccount = "557289"
                    strHostFolder = "/WelvaZo/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

                ' The fallback means every account receives some host settings, so the Host*
                ' properties are never left blank after a save.
                Case Else
                    strHostAccount = "dacexp"
                    strHostFolder = "/OBLERA/" & strHostAccount
                    strHostPass = "<HOST_PASSWORD>"
                    strHostPort = "21"

            End Select

            Return True

        Catch ex As Exception
            blnReturn = False
            mstrError = ex.Message

        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Parses the downloaded file line by line as Identifier:Value into the activation fields.
    ''' Fields for identifiers that are missing from the file keep their earlier values.
    ''' </summary>
    Private Function InternalLoadSettingsFromFile() As Boolean

        Try

            ' This path comes from objSettings.strInstallPath, while InternalGetFile writes to
            ' gstrInstallPath. The two must name the same folder for the downloaded file to be
            ' found.
            Dim strFile As String = objSettings.strInstallPath & mstrRemoteFile
            Dim objReader As StreamReader

            Dim strLine As String = ""

            Dim intChars As Integer = 0

            Dim strCode As String = ""
            Dim intLength As Integer = 0
            Dim intDist As Integer = 0
            Dim intProcess As Integer = 0
            Dim intStatement As Integer = 0
            Dim intExpire As Integer = 0
            ' These defaults apply when InstallCode is missing or appears after UpgradeCode,
            ' because UpgradeCode consumes strInstall as soon as it is read.
            Dim strInstall As String = "06"
            Dim strUpgrade As String = "01"

            Dim intCharCount As Integer
            Dim strIdentifier As String
            Dim strValue As String
            Dim intFind As Integer
            ' OpenText runs before the inner Try. A missing file therefore throws straight to the
            ' outer Catch, which returns False with the "InternalLoadFromFile-" prefix, and the
            ' Finally never touches an unopened reader.
            objReader = File.OpenText(strFile)
            Try


                ' Peek returns -1 at end of stream, which ends the loop without an extra empty
                ' read.
                Do While objReader.Peek() <> -1
                    intCharCount = 0
                    strLine = objReader.ReadLine()

                    Try

                        ' Blank lines and single characters are skipped rather than treated as
                        ' malformed.
                        If strLine.Trim.Length < 2 Then
                            Continue Do
                        End If
                        intFind = strLine.IndexOf(":")
                        ' The first non-blank line without a colon stops parsing and reports
                        ' success. Fields parsed up to that point are kept, and the outer Finally
                        ' still closes the reader.
                        If intFind < 0 Then
                            Return True ' invalid file is ok
                        End If
                        ' Split breaks at every colon, so the value is only the text between the
                        ' first and second colon. For example, "Key:a:b" yields "a". Neither part
                        ' is trimmed, and the identifier match is case-sensitive.
                        strIdentifier = strLine.Split(":")(0)
                        strValue = strLine.Split(":")(1)


                        Select Case strIdentifier

                            Case "Company"
                                mstrCompany = strValue
                                mintCompany = InternalConvertToNumber(strValue)
                            Case "Authorization"
                                mstrAuthorization = strValue

                            Case "DistributionCode"
                                mstrDistributionCode = strValue
                                intDist = InternalConvertToNumber(strValue)
                            Case "ProcessCode"
                                mstrProcessCode = strValue
                                intProcess = InternalConvertToNumber(strValue)
                            Case "StatementCode"
                                mstrStatementCode = strValue
                                intStatement = InternalConvertToNumber(strValue)
                            Case "ExpirationCode"
                                mstrExpirationCode = strValue
                                intExpire = InternalConvertToNumber(strValue)
                                mstrDACHost = intDist.ToString & "." & intProcess.ToString & "." & _
                                    intStatement.ToString & "." & intExpire.ToString

                            Case "InstallCode"
                                mstrInstallCode = strValue
                                ' Only the converted number is kept, so a two-digit value depends
                                ' on the PadLeft below. For example, 3 becomes "03".
                                strInstall = InternalConvertToNumber(strValue).ToString
                            Case "UpgradeCode"
                                mstrUpgradeCode = strValue
                                strUpgrade = InternalConvertToNumber(strValue)
                                ' The year becomes two digits by subtracting 2000. The string
                                ' passed on is "1", then that year, then install and upgrade, each
                                ' padded to two digits.
                                Dim intYear As Integer = Year(Today) - 2000
                                mdteExpiredConfirm = FormatDACDateToDate("1" & intYear.ToString & strInstall.PadLeft(2, "0") & strUpgrade.PadLeft(2, "0"))
                            Case "ExpirationDate"
                                mstrExpirationDate = strValue
                                mdteExpired = FormatDACDateToDate(mstrExpirationDate)
                            Case "WindowsLicense"
                                mstrLicWin = strValue
                            Case "AppleLicense"
                                mstrLicApp = strValue
                            Case "Internal"
                                mstrDACHostI = strValue

                            ' Unknown identifiers are ignored, so additional lines in the file do
                            ' no harm.
                            Case Else
                                'do nothing invalid line, bad join
                        End Select
                    Catch Exception As Exception
                        ' An exception on any line, for example from FormatDACDateToDate, stops
                        ' reading. Earlier fields stay set, and the method still returns True.
                        Exit Do
                    End Try


                Loop
            Catch Exception As Exception
                ' A read error is recorded, but execution continues to the Return True below.
                ' Callers cannot tell it apart from a clean parse except through strError.
                mstrError = Exception.Message
            Finally

                ' Close the stream.
                objReader.Close()
                objReader.Dispose()
                objReader = Nothing
            End Try



            Return True

        Catch ex As Exception
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Converts a letter code to an Integer one character at a time. The first character chooses a
    ''' lookup table, and each later character adds one decimal digit. The digits are joined as text
    ''' and then read with Val. Empty input gives 0.
    ''' </summary>
    Private Function InternalConvertToNumber(pstrCode As String) As Integer

        Try

            Dim intValue As Integer = 0
            Dim intAscii As Integer = 0
            Dim intTime As Integer = 0
            Dim strAvg As String = ""
            Dim strIntermediate As String = ""
            Dim intLength As Integer = 0


            intLength = pstrCode.Length

            For intLoop = 0 To intLength - 1


                ' Upper-casing first means the lowercase letters noted beside the codes below
                ' match too. Code 74 is "J", so "j" and "J" both give 1.
                intAscii = Asc(pstrCode.ToUpper.Substring(intLoop, 1))


                If intLoop = 0 Then

                    ' A first character of "1", "2" or "3" gives 0, 1 or 2 here. It then only
                    ' selects the table and is skipped. Any first character above "3" resets the
                    ' table to 0 and is itself decoded. A first character below "1", such as "0"
                    ' or "*", leaves a negative value, so every later character falls to Case Else
                    ' and becomes 0.
                    intTime = intAscii - 49

                    If intTime > 2 Then
                        intTime = 0
                    Else
                        Continue For
                    End If


                End If


                Select Case intTime
                    Case 0

                        Select Case intAscii

                            Case 42 '*
                                intValue = 0
                            Case 65 'A
                                intValue = 1
                            Case 66 'B
                                intValue = 2
                            Case 67 'C
                                intValue = 3
                            Case 68 'D
                                intValue = 4
                            Case 69 'E
                                intValue = 5
                            Case 70 'F
                                intValue = 6
                            Case 71 'G
                                intValue = 7
                            Case 72 'H
                                intValue = 8
                            Case 73 'I
                                intValue = 9

                            Case 74 'j
                                intValue = 1
                            Case 75 'k
                                intValue = 2
                            Case 76 'l
                                intValue = 3
                            Case 77 'm
                                intValue = 4
                            Case 78 'n
                                intValue = 5
                            Case 79 'o
                                intValue = 6
                            Case 80 'p
                                intValue = 7
                            Case 81 'q
                                intValue = 8
                            Case 82 'r
                                intValue = 9

                            Case 83 's
                                intValue = 1
                            Case 84 't
                                intValue = 2
                            Case 85 'u
                                intValue = 3
                            Case 86 'v
                                intValue = 4
                            Case 87 'w
                                intValue = 5
                            Case 88 'x
                                intValue = 6
                            Case 89 'y
                                intValue = 7
                            Case 90 'z
                                intValue = 8
                            Case 48 '0
                                intValue = 9


                            Case Else
                                intValue = 0
                        End Select

                    ' Table 1 accepts only J–R, as 1–9, and "*" as 0. For example, "2JK" gives 12,
                    ' while letters from other ranges become 0.
                    Case 1
                        Select Case intAscii

                            Case 42 '*
                                intValue = 0
                            Case 74 'j
                                intValue = 1
                            Case 75 'k
                                intValue = 2
                            Case 76 'l
                                intValue = 3
                            Case 77 'm
                                intValue = 4
                            Case 78 'n
                                intValue = 5
                            Case 79 'o
                                intValue = 6
                            Case 80 'p
                                intValue = 7
                            Case 81 'q
                                intValue = 8
                            Case 82 'r
                                intValue = 9

                            Case Else
                                intValue = 0
                        End Select

                    ' Table 2 accepts S–Z as 1–8 and "0" as 9. For example, "3S0" gives 19.
                    Case 2
                        Select Case intAscii

                            Case 42 '*
                                intValue = 0
                            Case 83 's
                                intValue = 1
                            Case 84 't
                                intValue = 2
                            Case 85 'u
                                intValue = 3
                            Case 86 'v
                                intValue = 4
                            Case 87 'w
                                intValue = 5
                            Case 88 'x
                                intValue = 6
                            Case 89 'y
                                intValue = 7
                            Case 90 'z
                                intValue = 8

                            Case 48 '0
                                intValue = 9

                            Case Else
                                intValue = 0
                        End Select

                    Case Else
                        intValue = 0
                End Select

                ' Both strings always hold the same accumulated digits. Each pass appends one
                ' digit, and an unknown character adds "0", which keeps its position.
                If strIntermediate.Length = 0 Then
                    strIntermediate = intValue.ToString
                    strAvg = strIntermediate
                Else

                    strAvg = strIntermediate & intValue.ToString
                    strIntermediate = strAvg.ToString
                End If
            Next


            ' Val drops leading zeros, so "1*A" gives "01", which is 1. More than ten digits
            ' overflow the Integer conversion, which the Catch turns into 0.
            Return Val(strAvg)

        Catch ex As Exception
            mstrError = ex.Message
            Return 0

        End Try

    End Function


End Class
