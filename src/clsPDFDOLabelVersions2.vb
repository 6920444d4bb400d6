' Loads, edits, copies and deletes label versions held in the LabelVersions and LabelVersionData
' tables of an SQLite database. It also fills data tables of priced customers, their orders and
' priced item rows. Each database method opens its own connection from
' objSettings.objDatabase.strConn, so the methods share no connection and need no call order. The
' exception is SaveVersionToDB, which writes from mobjLabelVersion; LoadVersionFromDB or a first
' read of objLabelVersion must set that field first. Results are kept in member tables and objects
' behind lazily created properties, so readers see an empty table rather than Nothing before any
' load. Failures come back as False (or 0), with the exception text in strError and, in most catch
' blocks, a line added to strLog through AddToLog.
Imports System.IO
Public Class clsPDFDOLabelVersions2
    Inherits clsSQLDatabase
#Region " Member Variables & Properties "
    ''' <summary>
    ''' Appends the message and a newline to strLog. If the append itself throws, the error is only
    ''' kept in strError, so logging never raises to the caller.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            strLog += pstrMessage & vbNewLine
        Catch ex As Exception
            strError = ex.Message
        End Try
    End Sub
    Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "GENERAL FUNCTIONS"
    ''' <summary>
    ''' The table name is exposed read-only, but the SQL in this class writes LabelVersions
    ''' literally and never reads this value, so changing it does not change any query.
    ''' </summary>
    Dim mstrDOTable As String = "LabelVersions"
    Public ReadOnly Property strDOTable() As String
        Get
            Return Me.mstrDOTable
        End Get
    End Property
    '------------------------------------------------------------
    Dim mdtLabelVersions As DataTable
    ''' <summary>
    ''' Created empty on first read, so callers can use Rows without a Nothing check. The load
    ''' methods replace the table with a new one rather than clearing it.
    ''' </summary>
    Public Property dtLabelVersions() As DataTable
        Get
            If mdtLabelVersions Is Nothing Then
                mdtLabelVersions = New DataTable
            End If
            Return Me.mdtLabelVersions
        End Get
        Set(ByVal pData As DataTable)
            mdtLabelVersions = pData
        End Set
    End Property
    ''' <summary>
    ''' dtLabelVersions is never Nothing here because its getter creates it. The catch returns 0 and
    ''' keeps the message.
    ''' </summary>
    Public ReadOnly Property intLabelVersionsCount() As Integer
        Get
            Try
                Return (dtLabelVersions.Rows.Count)
            Catch ex As Exception
                strError = ex.Message
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Fills dtLabelVersions with one column, IDName, built from VersionID, a colon and Name, for
    ''' the versions of one sheet and type, ordered by name. For example, VersionID 7 named Shelf
    ''' gives "7:Shelf". A failure inside Load is swallowed, so True can come back with an empty or
    ''' partial table; only connection or command errors give False.
    ''' </summary>
    Public Function LoadLabelVersionsFromDB(ByVal pintSheetID As Int32, ByVal pstrType As String) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Try
            'set data table
            If mdtLabelVersions IsNot Nothing Then
                mdtLabelVersions = Nothing
            End If
            ' A new table on every call keeps rows from an earlier load from mixing with this one.
            mdtLabelVersions = New DataTable

            Dim dt As New DataTable
            Dim dr As SQLite.SQLiteDataReader
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                ' The Int32 sheet id is concatenated into the text, while the type string is bound
                ' as @Type.
                lstrSQL = "SELECT (VersionID || ':' || Name) as IDName FROM LabelVersions WHERE SheetID = " & pintSheetID & " and Type=@Type ORDER BY Name "
                cmd.CommandText = lstrSQL
                cmd.Parameters.AddWithValue("@Type", pstrType)
                dr = cmd.ExecuteReader
                Try
                    mdtLabelVersions.Load(dr)
                    AddToLog(" LabelVersions Loaded: " & mdtLabelVersions.Rows.Count)
                Catch ex As Exception
                End Try
                cmd.Dispose()
                cmd = Nothing
            End Using

            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadLabelVersionsFromDB " & strError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works like the overload above without the sheet filter: it returns every version of the
    ''' given type across all sheets, as IDName rows ordered by name.
    ''' </summary>
    Public Function LoadLabelVersionsFromDB(ByVal pstrType As String) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Try
            'set data table
            If mdtLabelVersions IsNot Nothing Then
                mdtLabelVersions = Nothing
            End If
            mdtLabelVersions = New DataTable

            Dim dt As New DataTable
            Dim dr As SQLite.SQLiteDataReader
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                lstrSQL = "SELECT (VersionID || ':' || Name) as IDName FROM LabelVersions WHERE Type=@Type ORDER BY Name "
                cmd.CommandText = lstrSQL
                cmd.Parameters.AddWithValue("@Type", pstrType)
                dr = cmd.ExecuteReader
                Try
                    mdtLabelVersions.Load(dr)
                    AddToLog(" LabelVersions Loaded: " & mdtLabelVersions.Rows.Count)
                Catch ex As Exception
                End Try
                cmd.Dispose()
                cmd = Nothing
            End Using

            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadLabelVersionsFromDB " & strError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills the combo with three fixed entries, each a short code, a hyphen and a description.
    ''' Nothing is read from the database. Existing items are cleared first, so repeated calls don't
    ''' duplicate entries.
    ''' </summary>
    Public Function LoadLabelVersionTypes(ByVal pcbo As ComboBox) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Try
            pcbo.Items.Clear()
            pcbo.Items.Add("CAL-Customer Address Label")
            pcbo.Items.Add("RSL-Retail Shelf Label")
            pcbo.Items.Add("WBL-Warehouse Bin Label")
            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadLabelVersionTypes " & strError)
            Return False
        End Try
    End Function
    'Customer Labels
    Public Function LoadCustomersDTFromDB(ByRef pdt As DataTable, ByVal pblnSortByNum As Boolean) As Boolean
        ' Replaces the caller's table through ByRef with IDName rows of Num, a colon and Customer.
        ' The IN subquery limits these to customers with at least one Price row. When
        ' pblnSortByNum is set the rows are ordered by number, otherwise by customer name.
        ' DISTINCT drops repeats of the same number and name.
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Try
            'set data table
            If pdt IsNot Nothing Then
                pdt = Nothing
            End If
            pdt = New DataTable

            Dim dt As New DataTable
            Dim dr As SQLite.SQLiteDataReader
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                'only customers with Prices
                If pblnSortByNum Then
                    lstrSQL = "SELECT DISTINCT (Num || ':' || Customer) as IDName FROM Custs WHERE Num in (SELECT Distinct CustNum FROM Price) ORDER BY num "
                Else
                    lstrSQL = "SELECT DISTINCT (Num || ':' || Customer) as IDName FROM Custs WHERE Num in (SELECT Distinct CustNum FROM Price) ORDER BY Customer "
                End If
                cmd.CommandText = lstrSQL
                dr = cmd.ExecuteReader
                Try
                    ' Errors while loading the reader are swallowed, so the method still returns
                    ' True with whatever rows arrived.
                    pdt.Load(dr)
                    AddToLog(" Customers Loaded: " & pdt.Rows.Count)
                Catch ex As Exception
                End Try
                cmd.Dispose()
                cmd = Nothing
            End Using

            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadCustomersDTFromDB " & strError)
            Return False
        End Try
    End Function
    Public Function LoadCustSOsDTFromDB(ByRef pdt As DataTable, ByVal pstrCustNum As String) As Boolean
        ' Replaces the caller's table with every column of the customer's Orders rows, highest
        ' OrderID first, with the customer number bound as @CustNum. As in the other list loaders,
        ' a failure during Load is swallowed and True is still returned.
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Try
            'set data table
            If pdt IsNot Nothing Then
                pdt = Nothing
            End If
            pdt = New DataTable

            Dim dt As New DataTable
            Dim dr As SQLite.SQLiteDataReader
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                lstrSQL = "SELECT DISTINCT * FROM Orders O WHERE O.CustNum = @CustNum ORDER BY O.OrderID desc "
                cmd.CommandText = lstrSQL
                cmd.Parameters.AddWithValue("@CustNum", pstrCustNum)
                dr = cmd.ExecuteReader
                Try
                    pdt.Load(dr)
                    AddToLog(" Orders Loaded: " & pdt.Rows.Count)
                Catch ex As Exception
                End Try
                cmd.Dispose()
                cmd = Nothing
            End Using

            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadCustomersDTFromDB " & strError)
            Return False
        End Try
    End Function
#End Region

#Region "VERSION"
    ''' <summary>
    ''' Created lazily like the tables. LoadVersionFromDB swaps in a new instance, so a reference
    ''' taken before a load keeps pointing at the old object.
    ''' </summary>
    Dim mobjLabelVersion As clsPDFLabelVersion2
    Public ReadOnly Property objLabelVersion() As clsPDFLabelVersion2
        Get
            If mobjLabelVersion Is Nothing Then
                mobjLabelVersion = New clsPDFLabelVersion2
            End If
            Return (mobjLabelVersion)
        End Get
    End Property
    ''' <summary>
    ''' Holds the sheet for the loaded version. LoadVersionFromDB keeps this instance when its
    ''' intSheetID already matches and replaces it only when the id differs; it reloads the sheet in
    ''' both cases.
    ''' </summary>
    Dim mobjLabelSheet As clsPDFLabelSheet2
    Public ReadOnly Property objLabelSheet() As clsPDFLabelSheet2
        Get
            If mobjLabelSheet Is Nothing Then
                mobjLabelSheet = New clsPDFLabelSheet2
            End If
            Return (mobjLabelSheet)
        End Get
    End Property
    ''' <summary>
    ''' Reads the LabelVersions row for the id into a new objLabelVersion. Each column is copied as
    ''' trimmed text, which relies on implicit conversion into the int properties. Success needs
    ''' exactly one row, so zero rows or duplicates give False. With one row, the sheet is loaded
    ''' next and its LoadSheetFromDB result becomes the return value, so a failed sheet load also
    ''' gives False.
    ''' </summary>
    Public Function LoadVersionFromDB(ByVal pintVersionID As Int32) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Dim lintRecsRet As Int32 = 0
        Try
            If mobjLabelVersion IsNot Nothing Then
                mobjLabelVersion = Nothing
            End If
            mobjLabelVersion = New clsPDFLabelVersion2
            Dim dr As SQLite.SQLiteDataReader
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand

                'create a flat table that represents the object
                lstrSQL = "SELECT * FROM LabelVersions WHERE VersionID = '" & pintVersionID & "' "
                cmd.CommandText = lstrSQL
                dr = cmd.ExecuteReader
                While dr.Read
                    Try
                        lintRecsRet += 1
                        mobjLabelVersion.intVersionID = dr.Item("VersionID").ToString.Trim
                        mobjLabelVersion.intSheetID = dr.Item("SheetID").ToString.Trim
                        mobjLabelVersion.strType = dr.Item("Type").ToString.Trim
                        mobjLabelVersion.strName = dr.Item("Name").ToString.Trim
                    Catch ex As Exception
                        ' This fallback name is set when any of the four column reads or
                        ' conversions above throws. The row is still counted, so the load can
                        ' succeed with only the fields assigned before the failure.
                        mobjLabelVersion.strName = "2 by 1 inch"
                    End Try
                End While
                cmd.Dispose()
                cmd = Nothing
            End Using
            If lintRecsRet = 1 Then
                lblnRet = True
                If mobjLabelSheet Is Nothing Then
                    mobjLabelSheet = New clsPDFLabelSheet2
                ElseIf mobjLabelSheet.intSheetID <> mobjLabelVersion.intSheetID Then
                    mobjLabelSheet = Nothing
                    mobjLabelSheet = New clsPDFLabelSheet2
                End If
                lblnRet = mobjLabelSheet.LoadSheetFromDB(mobjLabelVersion.intSheetID)
            Else
                lblnRet = False
            End If
            Return lblnRet

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadVersionFromDB " & strError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes SheetID, Type and Name from objLabelVersion to the row whose id is passed. The
    ''' argument picks the row and is not compared with objLabelVersion.intVersionID. True means the
    ''' statement ran without error, not that a row changed. If the field was never set, the access
    ''' throws and False is returned.
    ''' </summary>
    Public Function SaveVersionToDB(ByVal pintVersionID As Int32) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Dim lintRecs As Int32 = 0
        Dim lintRet As Int32 = 0
        Try
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand

                lstrSQL = "UPDATE LabelVersions SET SheetID = :S, Type= @T, Name = @N WHERE VersionID=" & pintVersionID.ToString
                ' The ":S" placeholder becomes the sheet id as text before execution, so sheet 3
                ' gives "SET SheetID = 3". Only @T and @N are bound parameters.
                lstrSQL = lstrSQL.Replace(":S", mobjLabelVersion.intSheetID)
                cmd.CommandText = lstrSQL
                cmd.Parameters.AddWithValue("@T", mobjLabelVersion.strType)
                cmd.Parameters.AddWithValue("@N", mobjLabelVersion.strName)
                lintRet = cmd.ExecuteScalar
                cmd.Dispose()
                cmd = Nothing

            End Using
            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadVersionFromDB " & strError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Deletes the version row and its LabelVersionData rows in one transaction. If either delete
    ''' throws before Commit, disposing the transaction rolls both back and the outer catch returns
    ''' False. An unknown id simply affects no rows and still returns True.
    ''' </summary>
    Public Function DeleteVersionFromDB(ByVal pintVersionID As Int32) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Dim lintRecs As Int32 = 0
        Dim lintRet As Int32 = 0
        Try
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                Dim tran As SQLite.SQLiteTransaction = cn.BeginTransaction()
                Using tran
                    lstrSQL = "DELETE FROM LabelVersions WHERE VersionID=" & pintVersionID.ToString
                    cmd.CommandText = lstrSQL
                    lintRet = cmd.ExecuteNonQuery()
                    lstrSQL = "DELETE FROM LabelVersionData WHERE VersionID=" & pintVersionID.ToString
                    cmd.CommandText = lstrSQL
                    lintRet = cmd.ExecuteNonQuery()
                    tran.Commit()
                End Using
                tran.Dispose()
                cmd.Dispose()
                cmd = Nothing

            End Using
            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : DeleteVersionFromDB " & strError)
            Return False
        End Try
    End Function
#End Region

#Region "Clone Version"
    ''' <summary>
    ''' Copies a version under a new sheet, type and name, all within one transaction. It inserts a
    ''' LabelVersions row, reads back its generated id, then duplicates every LabelVersionData row
    ''' of the source under that id.
    ''' </summary>
    Public Function CopyAndSaveAsNewVersion(ByVal pintVersionID As Int32, pintSheetID As Int32, pstrType As String, pstrNewName As String) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Dim lintRecs As Int32 = 0
        Dim lintRet As Int32 = 0
        Dim lintNewVersionID As Int32 = 0
        Try
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                Dim tran As SQLite.SQLiteTransaction = cn.BeginTransaction()
                Using tran
                    Try
                        ' The INSERT ... SELECT adds one row per LabelVersions row matching
                        ' pintVersionID, but takes only constants from it. The sheet goes in as
                        ' literal text through ":S"; the type and name go in as parameters.
                        lstrSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) SELECT :S, @T, @N FROM LabelVersions WHERE VersionID=" & pintVersionID.ToString
                        lstrSQL = lstrSQL.Replace(":S", pintSheetID)
                        cmd.CommandText = lstrSQL
                        cmd.Parameters.AddWithValue("@T", pstrType)
                        cmd.Parameters.AddWithValue("@N", pstrNewName)
                        lintRet = cmd.ExecuteNonQuery()
                        ' The command object is reused for the next two statements, so the @T and
                        ' @N bindings are cleared first.
                        cmd.Parameters.Clear()
                        'then get the new identity value
                        cmd.CommandText = "SELECT last_insert_rowid()"
                        ' last_insert_rowid on this same connection returns the VersionID just
                        ' generated. For example, 15 then replaces ":ID", so every copied data row
                        ' gets VersionID 15.
                        lintNewVersionID = cmd.ExecuteScalar()

                        ' Every field column is copied from the source rows unchanged; only
                        ' VersionID differs.
                        lstrSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) SELECT :ID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align FROM LabelVersionData WHERE VersionID=" & pintVersionID.ToString
                        lstrSQL = lstrSQL.Replace(":ID", lintNewVersionID)
                        cmd.CommandText = lstrSQL
                        lintRet = cmd.ExecuteNonQuery()

                        ' Commit is reached only when all three statements succeed. On an
                        ' exception the message goes to strError, False is returned and the
                        ' transaction is disposed uncommitted, which rolls it back.
                        tran.Commit()
                    Catch ex As Exception
                        ' This inner catch returns False without writing to strLog, so errors from
                        ' the three statements appear in strError only.
                        strError = ex.Message
                        Return False
                    End Try
                End Using
                tran.Dispose()
                cmd.Dispose()
                cmd = Nothing

            End Using
            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : DeleteVersionFromDB " & strError)
            Return False
        End Try
    End Function
#End Region

#Region "TEMPLATE"
#End Region

#Region "Create Version from existing file"
    ''' <summary>
    ''' Inserts only a LabelVersions header row for the sheet, type and name, with no
    ''' LabelVersionData rows, and returns the id generated for it. lintNewVersionID stays 0 when
    ''' the insert or the id query throws. The inner catch only sets strError; the outer catch logs
    ''' and returns 0.
    ''' </summary>
    Public Function CreateVersionFromLegacyFile(ByVal pintSheetID As Int32, pstrType As String, pstrNewName As String) As Int32
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Dim lintRecs As Int32 = 0
        Dim lintRet As Int32 = 0
        Dim lintNewVersionID As Int32 = 0
        Try
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                Dim tran As SQLite.SQLiteTransaction = cn.BeginTransaction()
                Using tran
                    Try
                        lstrSQL = "INSERT INTO LabelVersions (SheetID, Type, Name) VALUES (:ID, @T, @N) "
                        ' Uses the same placeholder pattern as the copy, but ":ID" here carries
                        ' the sheet id, not a version id.
                        lstrSQL = lstrSQL.Replace(":ID", pintSheetID)
                        cmd.CommandText = lstrSQL
                        cmd.Parameters.AddWithValue("@T", pstrType)
                        cmd.Parameters.AddWithValue("@N", pstrNewName)
                        lintRet = cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                        'then get the new identity value
                        cmd.CommandText = "SELECT last_insert_rowid()"
                        lintNewVersionID = cmd.ExecuteScalar()

                        tran.Commit()
                    Catch ex As Exception
                        strError = ex.Message
                    End Try
                End Using
                tran.Dispose()
                cmd.Dispose()
                cmd = Nothing

            End Using
            Return lintNewVersionID

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : CreateVersionFromLegacyFile " & strError)
            Return 0
        End Try
    End Function
#End Region

#Region "Version Data"
    ''' <summary>
    ''' Holds the field rows of one version. It is replaced on each LoadVersionDataFromDB call and
    ''' created empty on first read.
    ''' </summary>
    Dim mdtVersionData As DataTable
    Public Property dtVersionData() As DataTable
        Get
            If mdtVersionData Is Nothing Then
                mdtVersionData = New DataTable
            End If
            Return (mdtVersionData)
        End Get
        Set(ByVal Value As DataTable)
            mdtVersionData = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads all LabelVersionData columns for the version. It returns False when no rows come back,
    ''' so a version with no fields and an unknown id look the same, and the table is left empty in
    ''' both cases. Unlike the list loaders, a failure in Load is not swallowed here; it leads to a
    ''' log line and False.
    ''' </summary>
    Public Function LoadVersionDataFromDB(ByVal pintVersionID As Int32) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Dim lintRecsRet As Int32 = 0
        Try
            'set data table
            If mdtVersionData IsNot Nothing Then
                mdtVersionData = Nothing
            End If
            mdtVersionData = New DataTable

            Dim dr As SQLite.SQLiteDataReader
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand

                lstrSQL = "SELECT * FROM LabelVersionData WHERE VersionID=" & pintVersionID.ToString
                cmd.CommandText = lstrSQL
                dr = cmd.ExecuteReader

                mdtVersionData.Load(dr)
                lintRecsRet = mdtVersionData.Rows.Count
                cmd.Dispose()
                cmd = Nothing
            End Using
            If lintRecsRet = 0 Then
                Return False
            End If
            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadVersionDataFromDB " & strError)
            Return False
        End Try
    End Function
#End Region

#Region "Retail Data Tab: Description"
    ''' <summary>
    ''' Holds item rows filled by ImportRetailItemsFromDB or ImportSOLinesFromDB. Both build the
    ''' same column list, so rows from either have the same columns.
    ''' </summary>
    Dim mdtRetailData As DataTable
    Public Property dtRetailData() As DataTable
        Get
            If mdtRetailData Is Nothing Then
                mdtRetailData = New DataTable
            End If
            Return (mdtRetailData)
        End Get
        Set(ByVal Value As DataTable)
            mdtRetailData = Value
        End Set
    End Property
    Dim mblnActiveOnly As Boolean = True
    Public Property blnActiveOnly() As Boolean
        Get
            Return mblnActiveOnly
        End Get
        Set(ByVal value As Boolean)
            mblnActiveOnly = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the warehouse code non-blank: both the getter and the setter turn an empty or
    ''' whitespace value into "1", so setting "  " stores "1".
    ''' </summary>
    Dim mstrWarehouse As String = "1"
    Public Property strWarehouse() As String
        Get
            If mstrWarehouse.Trim.Length = 0 Then mstrWarehouse = "1"
            Return mstrWarehouse
        End Get
        Set(ByVal value As String)
            If value.Trim.Length = 0 Then value = "1"
            mstrWarehouse = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the item filter, gets the query from getSQLforRSL and loads the priced item rows into
    ''' dtRetailData. It returns False when nothing matches. A blank pstrItems adds no WHERE, so
    ''' every item is returned.
    ''' </summary>
    Public Function ImportRetailItemsFromDB(ByVal pstrCustNum As String, ByVal pstrItems As String, ByVal pblnCalcRetail As Boolean) As Boolean
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Dim lstrWHERE As String = ""
        Dim lintRecsRet As Int32 = 0
        Dim lstrItemList As String() = Nothing
        Try
            'set data table
            If mdtRetailData IsNot Nothing Then
                mdtRetailData = Nothing
            End If
            mdtRetailData = New DataTable

            '1/8/2019 updated to allow blank for everyone
            If pstrItems.Trim.Length > 0 Then
                ' Example: "'A1', B2" has its first comma after position 0, so it splits into
                ' placeholders @Item0 and @Item1, giving "IN (@Item0, @Item1)". Each value is
                ' bound below after trimming spaces and single quotes, so the values are A1 and
                ' B2. A string with no comma, or one that starts with a comma, is matched whole as
                ' @Item.
                If pstrItems.IndexOf(",") > 0 Then
                    lstrItemList = pstrItems.Split(","c)
                    Dim lstrNames(lstrItemList.Length - 1) As String
                    For i As Integer = 0 To lstrItemList.Length - 1
                        lstrNames(i) = "@Item" & i.ToString
                    Next
                    lstrWHERE = " WHERE I.ITEMNUM in (" & String.Join(", ", lstrNames) & ") "
                Else
                    lstrWHERE = " WHERE I.ITEMNUM = @Item "
                End If
            End If

            lstrSQL = getSQLforRSL(pstrCustNum, lstrWHERE)

            Dim dr As SQLite.SQLiteDataReader
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                cmd.CommandText = lstrSQL
                ' @CustNum is bound only for a non-blank customer, because getSQLforRSL refers to
                ' it only then and uses the literal '000000' otherwise.
                If pstrCustNum.Trim.Length > 0 Then cmd.Parameters.AddWithValue("@CustNum", pstrCustNum)
                ' This condition mirrors the single-item branch above. The value is bound as
                ' given, untrimmed, unlike the list items.
                If pstrItems.Trim.Length > 0 AndAlso pstrItems.IndexOf(",") <= 0 Then cmd.Parameters.AddWithValue("@Item", pstrItems)
                If lstrItemList IsNot Nothing Then
                    For i As Integer = 0 To lstrItemList.Length - 1
                        cmd.Parameters.AddWithValue("@Item" & i.ToString, lstrItemList(i).Trim.Trim("'"c))
                    Next
                End If
                dr = cmd.ExecuteReader
                ' Unlike the list loaders, Load errors here reach the outer catch, which logs and
                ' returns False.
                mdtRetailData.Load(dr)
                lintRecsRet = mdtRetailData.Rows.Count
                cmd.Dispose()
                cmd = Nothing
            End Using
            If lintRecsRet = 0 Then
                Return False
            End If
            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : ImportRetailItemsFromDB " & strError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' pstrWhere is placed as-is between FROM and ORDER BY, so it must be empty or begin with
    ''' WHERE. Constant columns (Vendor, EntryDt, MSRP, ConUnits, the MOQs, LocWidth, LocDepth)
    ''' keep the result shape the same for every row.
    ''' </summary>
    Private Function getSQLforRSL(ByVal pstrCustNum As String, ByVal pstrWhere As String) As String
        Dim lstrSQL As String = ""
        Dim lstrSelect As String = ""
        Dim lstrFROM As String = ""
        Dim lstrWHERE As String = ""
        Dim lstrOrder As String = ""
        Try
            lstrSelect = "SELECT "
            ' With a customer, CustNum echoes the bound parameter; without one, both this column
            ' and the price join use the literal '000000'.
            If pstrCustNum.Trim.Length > 0 Then
                lstrSelect &= " @CustNum as CustNum"
            Else
                lstrSelect &= " '000000' as CustNum"
            End If
            lstrSelect &= ", I.Whse, I.CatNum,I.SCNum, '' as Vendor, I.ItemNum"
            lstrSelect &= ", I.Item,'' as EntryDt, I.Status "
            lstrSelect &= ", I.PHNum, I.QM1, I.QM2, I.QM3, I.QM4 "
            lstrSelect &= ", I.UM1, I.UM2, I.UM3, I.UM4 "
            lstrSelect &= ", I.UPC1, I.UPC2, I.UPC3, I.UPC4 "
            ' The left join keeps items that have no price row for the customer, and IFNull turns
            ' their missing Retail and U1 to U4 prices into 0.
            lstrSelect &= ", 0 MSRP, IFNull(P.U1Retail,0) as Retail, 0 as ConUnits, I.RtlPak as RtlPakDesc "
            lstrSelect &= ", I.GuReturn as GRet, I.StdSell  "
            lstrSelect &= ", 0 as U1MOQ, 0 as U2MOQ, 0 as U3MOQ, 0 as U4MOQ "
            lstrSelect &= ", IFNull(P.U1Price,0) as U1Price, IFNull(P.U2Price,0) as U2Price, IFNull(P.U3Price,0) as U3Price, IFNull(P.U4Price,0) as U4Price  "
            lstrSelect &= ", C.ClsName as Class "
            lstrSelect &= ", '' as LocWidth, '' as LocDepth "

            lstrFROM = " FROM ITEMS I "
            If pstrCustNum.Trim.Length > 0 Then
                lstrFROM &= " left join price P on (P.CustNum = @CustNum and P.ItemNum= I.ItemNum) "
            Else
                lstrFROM &= " left join price P on (P.CustNum = '000000' and P.ItemNum= I.ItemNum) "
            End If
            ' Class comes from the classes row of type 'SC' whose ClsNum matches the item's SCNum;
            ' items without such a row get a null Class.
            lstrFROM &= " left join classes C on (C.ClassType = 'SC' and C.ClsNum = I.SCNum) "

            lstrWHERE = pstrWhere

            lstrOrder = " ORDER BY I.Item "

            lstrSQL = lstrSelect & lstrFROM & lstrWHERE & lstrOrder
            Return lstrSQL
        Catch ex As Exception
            ' On an exception, the partial SQL plus "::" and the message is returned, and callers
            ' pass that text to ExecuteReader without checking it.
            Return lstrSQL & "::" & ex.Message
        End Try
    End Function
    Public Function ImportSOLinesFromDB(ByVal pstrCustNum As String, ByVal pstrSO As String) As Boolean
        ' Loads the same item columns as ImportRetailItemsFromDB, limited to items on the lines of
        ' order pstrSO and priced for pstrCustNum. A blank order means all items, and False means
        ' no rows.
        Dim lblnRet As Boolean = False
        Dim lstrSQL As String = ""
        Dim lstrWHERE As String = ""
        Dim lintRecsRet As Int32 = 0
        Try
            'set data table
            If mdtRetailData IsNot Nothing Then
                mdtRetailData = Nothing
            End If
            mdtRetailData = New DataTable

            '1/8/2019 updated to allow blank for everyone
            If pstrSO.Trim.Length > 0 Then
                ' The subquery only tests membership, so each ITEMS row appears once even when the
                ' item is on several lines of the order.
                lstrWHERE = " WHERE I.ITEMNUM in (SELECT Distinct ItemNum FROM OrderLines where OrderID = @SO) "
            End If

            lstrSQL = getSQLforRSLOrder(pstrCustNum, lstrWHERE)

            Dim dr As SQLite.SQLiteDataReader
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As SQLite.SQLiteCommand = cn.CreateCommand
                cmd.CommandText = lstrSQL
                ' Always bound, since getSQLforRSLOrder uses @CustNum unconditionally. A blank
                ' customer is bound as given, so the price join matches only price rows with that
                ' same CustNum and otherwise yields 0 prices.
                cmd.Parameters.AddWithValue("@CustNum", pstrCustNum)
                If pstrSO.Trim.Length > 0 Then cmd.Parameters.AddWithValue("@SO", pstrSO)
                dr = cmd.ExecuteReader
                mdtRetailData.Load(dr)
                lintRecsRet = mdtRetailData.Rows.Count
                cmd.Dispose()
                cmd = Nothing
            End Using
            If lintRecsRet = 0 Then
                Return False
            End If
            Return True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : ImportSOLinesFromDB " & strError)
            Return False
        End Try
    End Function
    Private Function getSQLforRSLOrder(ByVal pstrCustNum As String, ByVal pstrWhere As String) As String
        ' Uses the same column list and joins as getSQLforRSL, except that CustNum and the price
        ' join always use @CustNum with no '000000' fallback. This keeps the columns of both
        ' importers the same in dtRetailData.
        Dim lstrSQL As String = ""
        Dim lstrSelect As String = ""
        Dim lstrFROM As String = ""
        Dim lstrWHERE As String = ""
        Dim lstrOrder As String = ""
        Try
            lstrSelect = "SELECT @CustNum as CustNum "
            lstrSelect &= ", I.Whse, I.CatNum,I.SCNum, '' as Vendor, I.ItemNum"
            lstrSelect &= ", I.Item,'' as EntryDt, I.Status "
            lstrSelect &= ", I.PHNum, I.QM1, I.QM2, I.QM3, I.QM4 "
            lstrSelect &= ", I.UM1, I.UM2, I.UM3, I.UM4 "
            lstrSelect &= ", I.UPC1, I.UPC2, I.UPC3, I.UPC4 "
            lstrSelect &= ", 0 MSRP, IFNull(P.U1Retail,0) as Retail, 0 as ConUnits, I.RtlPak as RtlPakDesc "
            lstrSelect &= ", I.GuReturn as GRet, I.StdSell  "
            lstrSelect &= ", 0 as U1MOQ, 0 as U2MOQ, 0 as U3MOQ, 0 as U4MOQ "
            lstrSelect &= ", IFNull(P.U1Price,0) as U1Price, IFNull(P.U2Price,0) as U2Price, IFNull(P.U3Price,0) as U3Price, IFNull(P.U4Price,0) as U4Price  "
            lstrSelect &= ", C.ClsName as Class "
            lstrSelect &= ", '' as LocWidth, '' as LocDepth "

            lstrFROM = " FROM ITEMS I "
            lstrFROM &= " left join price P on (P.CustNum = @CustNum and P.ItemNum= I.ItemNum) "
            lstrFROM &= " left join classes C on (C.ClassType = 'SC' and C.ClsNum = I.SCNum) "

            lstrWHERE = pstrWhere

            lstrOrder = " ORDER BY I.Item "

            lstrSQL = lstrSelect & lstrFROM & lstrWHERE & lstrOrder
            Return lstrSQL
        Catch ex As Exception
            Return lstrSQL & "::" & ex.Message
        End Try
    End Function
#End Region

End Class
