''' <summary>
''' Wraps the shared database object in objSettings for customer price data. Each clear, load and
''' count call forwards to objSettings.objDatabase and turns a False result into an exception whose
''' message lands in strError, so callers test the Boolean and then read strError. FindItem queries
''' the Price table directly for one customer and item pair and returns a clsLANTAZOPriceLine, which
''' is empty when nothing matches. FileIsCurrent checks whether the customer price file in the local
''' import folder was written today. strLog gathers trace lines from the constructor, Cleanup,
''' FileIsCurrent and failed lookups until ClearLog empties it.
''' </summary>
Public Class clsLANTAZOPrice
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrLog As String = ""

    ''' <summary>
    ''' Both paths are copied from objSettings when the instance is created, so a later change to
    ''' the settings does not reach an existing instance. LoadPricesFromFile and
    ''' LoadPricesFromAltFile use these copies.
    ''' </summary>
    Private mstrPricePathFile As String = objSettings.strPricePathFile
    Private mstrAltPricePathFile As String = objSettings.strAltPricePathFile

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property

    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            ' Each entry ends with a newline, so strLog reads as one line per call.
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Public Sub New()
        Dim ex As Exception

        Try
            Call ClearLog()

            Call AddToLog("clsLANTAZOPrice : New.")

            ' This is a counter shared through objSettings and is raised once per construction.
            ' Cleanup only logs and does not lower it.
            objSettings.intPriceInstance += 1
        Catch ex
            Call AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Sub Cleanup()
        Dim ex As Exception

        Try
            AddToLog("clsLANTAZOPrice : Cleanup")

        Catch ex
            Call AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Function ClearPrices() As Boolean
        Dim ex As Exception

        Try
            If objSettings.objDatabase.ClearPrices = False Then Throw New Exception(objSettings.objDatabase.strError)

            Return True
        Catch ex
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function LoadPricesFromFile() As Boolean
        Dim ex As Exception

        Try
            ' The same database loader serves both files, and only the path differs from
            ' LoadPricesFromAltFile.
            If objSettings.objDatabase.LoadPricesFromFile(mstrPricePathFile) = False Then Throw New Exception(objSettings.objDatabase.strError)

            Return True
        Catch ex
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function LoadPricesFromAltFile() As Boolean
        Dim ex As Exception

        Try
            If objSettings.objDatabase.LoadPricesFromFile(mstrAltPricePathFile) = False Then Throw New Exception(objSettings.objDatabase.strError)

            Return True
        Catch ex
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function LoadPriceCountFromDB() As Boolean
        Dim ex As Exception

        Try
            If objSettings.objDatabase.LoadPriceCountFromDB = False Then Throw New Exception(objSettings.objDatabase.strError)

            Return True
        Catch ex
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public ReadOnly Property intCount() As Integer
        Get
            Dim ex As Exception

            Try
                Return objSettings.objDatabase.intPriceLines()
            Catch ex
                mstrError = ex.Message
                ' A failure reads as 0, the same as an empty table, so only strError tells the two
                ' apart.
                Return 0
            End Try
        End Get
    End Property

    Public Function FileIsCurrent() As Boolean
        Dim blnReturn As Boolean = False
        Dim ex As Exception

        AddToLog("FileIsCurrent")

        Try
            Dim strCustomerFile As String = objSettings.strPriceFilename
            Dim strImportFile As String = ""
            Dim dtLastModified As Date = dteNull

            ' The file name from settings is joined to the local import folder with the platform
            ' separator, so folder Import and name prices.csv give Import\prices.csv.
            strImportFile = objSettings.strLocalImportPath & IO.Path.DirectorySeparatorChar & strCustomerFile
            Dim objFI As System.IO.FileInfo
            objFI = New System.IO.FileInfo(strImportFile)

            If objFI.Exists = True Then
                dtLastModified = objFI.LastWriteTime.Date
                ' Only the calendar date is compared, in local time. A file written at 23:59
                ' yesterday gives False, and one written at 00:01 today gives True.
                If dtLastModified = Today.Date Then
                    blnReturn = True
                End If
            End If
        Catch ex
            mstrError = "***: " & ex.Message
            AddToLog(mstrError)
        End Try

        Return blnReturn
    End Function
    ''' <summary>
    ''' pstrCustCommaItem is "customer,item", as the callers build it. The Price row of that pair
    ''' fills the line; with none, the line is empty and every price is 0.
    ''' </summary>
    Public Function FindItem(ByVal pstrCustCommaItem As String) As clsLANTAZOPriceLine
        Try
            Dim objLine As New clsLANTAZOPriceLine()
            ' Without a comma, strKey has one element and strKey(1) throws, so the Catch returns
            ' an empty line with strError set.
            Dim strKey() As String = pstrCustCommaItem.Split(","c)
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                cmd.CommandText = "SELECT CustNum, ItemNum, SSU, U1Price, U2Price, U3Price, U4Price, U1Retail FROM Price WHERE CustNum = @CN AND ItemNum = @IN"
                ' Both parts are trimmed, so " C1 , I9 " looks up CustNum C1 and ItemNum I9. The
                ' values go in as parameters, not into the SQL text.
                cmd.Parameters.AddWithValue("@CN", strKey(0).Trim)
                cmd.Parameters.AddWithValue("@IN", strKey(1).Trim)
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader)
                ' Only the first row is used if the pair matches several.
                If dt.Rows.Count > 0 Then objLine.Fill(dt.Rows(0))
                cmd.Dispose()
            End Using
            Return objLine

        Catch ex As Exception
            mstrError = "***Find-" & ex.Message
            Call AddToLog(mstrError)
            ' A fresh line is returned rather than Nothing, so callers can read its prices, all 0,
            ' without a null check.
            Return New clsLANTAZOPriceLine()
        End Try
    End Function
End Class
