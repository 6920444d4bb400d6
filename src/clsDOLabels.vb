' Keeps a list of label sheet definitions. LoadSheets reads every row of the SQLite Sheets table
' into a DataTable, and builds the table with two default sheets when it is missing. Setting
' intSelectedLabel loads the sheet named in that row through clsDOLabel.LoadFromDB and then raises
' SelectedLabel, so LoadSheets has to run first. The database methods open the shared connection
' in objSettings.objDatabase and close it on their normal paths. The public functions report
' failure by returning False, with the message in strError. The two Populate methods fill list
' controls with .xml file names from the label sheet directory, not with table rows.
Imports System.Data
Imports System.Data.SQLite
Imports System.IO
Public Class clsDOLabels


#Region " Variables"
    Private mstrDialog As String = "DACLabels"
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Read from objSettings when the object is constructed. Both Populate methods scan this
    ''' directory.
    ''' </summary>
    Private mstrDefaultPath As String = objSettings.strLabelSheetPath
    Private mstrFilename As String = "xDOLabel0.xml"
    ''' <summary>
    ''' Row index into mdt of the current sheet. Because LoadSheets orders rows by Name, the default
    ''' table puts 'Labels:2x1' at 0 and 'Labels:3x10' at 1.
    ''' </summary>
    Private mintSelectedLabel As Integer = 0

    Private mobjSelectedLabel As clsDOLabel
    ''' <summary>
    ''' Filled by LoadSheets and replaced by a new empty table on each load.
    ''' </summary>
    Private mdt As DataTable

#End Region
#Region " Properties"
    Public Property strFilename() As String
        Get
            Return mstrFilename
        End Get
        Set(ByVal Value As String)
            mstrFilename = Value
        End Set
    End Property

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property
#End Region
#Region "Delegates"
    Public Delegate Sub SelectedLabelEventHandler()
#End Region
#Region "Public Events"
    Public Event SelectedLabel As SelectedLabelEventHandler
#End Region
#Region "Public Properties"

    Public Property intSelectedLabel() As Integer
        Get
            Return mintSelectedLabel
        End Get
        Set(ByVal Value As Integer)

            ' The index is stored before the lookup. If mdt is Nothing or the index is outside 0
            ' to Rows.Count-1, the exception leaves this setter uncaught and the field still holds
            ' the new index.
            mintSelectedLabel = Value
            If mobjSelectedLabel Is Nothing Then
                mobjSelectedLabel = New clsDOLabel
            End If
            mobjSelectedLabel.LoadFromDB(mdt.Rows(mintSelectedLabel).Item("Name").ToString)
            ' Raised only after LoadFromDB returns, so handlers see the newly loaded sheet.
            RaiseEvent SelectedLabel()
        End Set
    End Property
    Public Property objSelectedLabel() As clsDOLabel
        Get
            ' Created on first read so callers never receive Nothing.
            If mobjSelectedLabel Is Nothing Then
                mobjSelectedLabel = New clsDOLabel
            End If
            Return mobjSelectedLabel
        End Get
        Set(ByVal Value As clsDOLabel)
            mobjSelectedLabel = Value
        End Set
    End Property

    Public Property dt() As DataTable
        Get
            Return mdt
        End Get
        Set(ByVal Value As DataTable)
            mdt = Value
        End Set
    End Property
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                ' Before LoadSheets has run, dt is Nothing. The resulting error is caught, its
                ' message is kept in strError, and the count reads as 0.
                Return dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

#End Region
#Region "Functions"

    ''' <summary>
    ''' A fresh table is needed because DataTable.Load merges rows into an existing table, which
    ''' would otherwise keep or combine rows from the previous load.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then
                mdt = Nothing
            End If
            mdt = New DataTable
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A missing Sheets table is created with the default sheets and the read is retried once.
    ''' Any other read failure, or a failed retry, returns False with the message in strError.
    ''' </summary>
    Public Function LoadSheets() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Dim bytRetries As Integer = 0
        Try
            ResetDT()
            ' The connection must be open before the command is created from objConn.
            objSettings.objDatabase.OpenConnection()

            Dim objCmd As SQLiteCommand = objSettings.objDatabase.objConn.CreateCommand
            Do
                Try
                    strSQL = "Select * from Sheets Order by Name"
                    objCmd.CommandText = strSQL
                    Dim objReader As SQLiteDataReader = objCmd.ExecuteReader()
                    mdt.Load(objReader)
                    Exit Do
                Catch ex As Exception
                    ' Starts as True so that a failure of the existence check itself rethrows the
                    ' original error instead of rebuilding the table.
                    Dim blnExists As Boolean = True
                    Try
                        objCmd.CommandText = "Select count(*) From sqlite_master Where type='table' And name='Sheets'"
                        blnExists = Convert.ToInt64(objCmd.ExecuteScalar()) > 0
                    Catch
                    End Try
                    If blnExists Then
                        objCmd.Dispose()
                        objSettings.objDatabase.CloseConnection()
                        ' Rethrows the original read error to the outer handler, which returns
                        ' False.
                        Throw
                    End If
                    ' CreateDefaultSheets drops and recreates the table, then closes the shared
                    ' connection. That is why the connection is reopened before the retry.
                    If Not CreateDefaultSheets() Then
                        objCmd.Dispose()
                        objSettings.objDatabase.CloseConnection()
                        Throw New Exception("Couldn't create default sheets.")
                    End If
                    bytRetries += 1
                    ' The first creation leads to one more read. Reaching here a second time
                    ' leaves the loop without reading, so mdt stays empty and True is still
                    ' returned.
                    If bytRetries = 1 Then
                        objSettings.objDatabase.OpenConnection()
                        Continue Do
                    Else
                        Exit Do
                    End If
                End Try
            Loop


            objCmd.Dispose()
            objCmd = Nothing
            objSettings.objDatabase.CloseConnection()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Drops any existing Sheets table, creates it again and inserts the 2x1 and 3x10 sheets. Every
    ''' earlier row is lost. Returns True only when the last insert affects exactly one row.
    ''' </summary>
    Public Function CreateDefaultSheets() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Try
            Dim intRows As Integer = 0

            objSettings.objDatabase.OpenConnection()
            Dim objCmd As SQLiteCommand = objSettings.objDatabase.objConn.CreateCommand

            Try
                strSQL = "Drop Table Sheets "
                objCmd.CommandText = strSQL
                intRows = objCmd.ExecuteNonQuery
            Catch ex As Exception
                ' Dropping fails when the table does not exist yet. The message is kept so that a
                ' later create failure reports both errors together.
                mstrError = ex.Message
            End Try

            Try
                strSQL = "CREATE TABLE [Sheets] ([SheetID] INTEGER  PRIMARY KEY AUTOINCREMENT NOT NULL,"
                ' Name is UNIQUE, so inserting a second row with an existing name fails.
                strSQL &= " [Name] VARCHAR(20)  UNIQUE Not NULL,[Description] varCHAR(100) Not NULL,"
                strSQL &= " [PgH] FLOAT  NOT NULL,[PgW] FLOAT  NOT NULL,[PgRows] INTEGER  NOT NULL,"
                strSQL &= " [PgCols] FLOAT  NOT NULL,[RowSpace] FLOAT DEFAULT '0' NOT NULL,[ColSpace] fLOAT DEFAULT '0' NOT NULL,"
                strSQL &= " [LabH] FLOAT DEFAULT '1' NOT NULL,[LabW] fLOAT DEFAULT '2' NOT NULL,"
                strSQL &= " [MarTop] FLOAT DEFAULT '0.1' NOT NULL,[MarBot] fLOAT DEFAULT '0.1' NOT NULL,"
                strSQL &= " [MarLeft] fLOAT DEFAULT '0.1' NOT NULL,[MarRight] fLOAT DEFAULT '0.1' NOT NULL,"
                strSQL &= " [PrintLabMar] BOOLEAN DEFAULT 'False' NOT NULL,[PrintPageMar] bOOLEAN DEFAULT 'False' NOT NULL); "
                objCmd.CommandText = strSQL
                intRows = objCmd.ExecuteNonQuery
            Catch ex As Exception
                ' Appended to any drop message, then rethrown. The outer handler replaces strError
                ' with that combined text.
                mstrError &= ex.Message
                objCmd.Dispose()
                objSettings.objDatabase.CloseConnection()
                Throw New Exception(mstrError)
            End Try


            strSQL = "Insert Into Sheets (Name, Description, PgH, PgW, PgRows, PgCols, RowSpace, ColSpace, LabH, LabW "
            ' Single-label page: PgH 1, PgW 2, one row and one column, no spacing, and a label of
            ' 1 by 2 with 0.1 margins.
            strSQL &= ", MarTop, MarBot, MarLeft, MarRight, PrintLabMar, PrintPageMar) VALUES ('Labels:2x1','1-UP Labels: 2x1',1,2,"
            strSQL &= "1,1,0,0,1,2,0.1,0.1,0.1,0.1,'False','False'); "
            objCmd.CommandText = strSQL
            ' A failure of either insert goes straight to the outer handler, which returns False
            ' without closing the connection.
            intRows = objCmd.ExecuteNonQuery


            strSQL = "Insert Into Sheets (Name, Description, PgH, PgW, PgRows, PgCols, RowSpace, ColSpace, LabH, LabW "
            ' Values in column order are PgH 11, PgW 8.5, PgRows 10, PgCols 3, RowSpace 0.14,
            ' ColSpace 0.3, LabH 0.9, LabW 2.5, MarTop 0.5, and 0.25 for the other three margins.
            strSQL &= ", MarTop, MarBot, MarLeft, MarRight, PrintLabMar, PrintPageMar) VALUES ('Labels:3x10','Letter Sheet Labels: 3x10',11,8.5,"
            strSQL &= "10,3,0.14,0.3,0.9,2.5,0.5,0.25,0.25,0.25,'False','False'); "
            objCmd.CommandText = strSQL
            intRows = objCmd.ExecuteNonQuery


            objCmd.Dispose()
            objCmd = Nothing
            objSettings.objDatabase.CloseConnection()
            ' intRows is overwritten by each statement, so only the second insert's count decides
            ' the result.
            If intRows = 1 Then
                blnReturn = True
            Else
                blnReturn = False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Adds just the 3x10 row to an existing table and leaves other rows in place. If a row with
    ''' that name is already present, the UNIQUE constraint makes the insert fail, and the method
    ''' returns False with the message.
    ''' </summary>
    Public Function Create3x10Sheet() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Try
            Dim intRows As Integer = 0

            objSettings.objDatabase.OpenConnection()
            Dim objCmd As SQLiteCommand = objSettings.objDatabase.objConn.CreateCommand


            strSQL = "Insert Into Sheets (Name, Description, PgH, PgW, PgRows, PgCols, RowSpace, ColSpace, LabH, LabW "
            strSQL &= ", MarTop, MarBot, MarLeft, MarRight, PrintLabMar, PrintPageMar) VALUES ('Labels:3x10','Letter Sheet Labels: 3x10',11,8.5,"
            strSQL &= "10,3,0.14,0.3,0.9,2.5,0.5,0.25,0.25,0.25,'False','False'); "
            objCmd.CommandText = strSQL
            Try
                intRows = objCmd.ExecuteNonQuery
            Catch ex As Exception
                ' Closes the connection before rethrowing, so the outer handler only has to record
                ' the message.
                objCmd.Dispose()
                objSettings.objDatabase.CloseConnection()
                Throw
            End Try

            objCmd.Dispose()
            objCmd = Nothing
            objSettings.objDatabase.CloseConnection()
            If intRows = 1 Then
                blnReturn = True
            Else
                blnReturn = False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Lists the names of .xml files in the label sheet directory and selects the first one. If
    ''' there are none, a message box shows the path. A failure to create the directory is recorded
    ''' in strError and the scan still runs; GetFiles then fails, and the method returns False.
    ''' </summary>
    Public Function PopulateCBO(ByRef pcbx As ComboBox) As Boolean
        Try
            Dim strDir As String = mstrDefaultPath
            Dim blnFirst As Boolean = True
            pcbx.Items.Clear()
            Try
                If Not Directory.Exists(strDir) Then
                    Directory.CreateDirectory(strDir)
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            Dim Dir As DirectoryInfo
            Dim Fi() As FileInfo
            Dim Fiobj As FileInfo
            Dir = New DirectoryInfo(strDir)
            Fi = Dir.GetFiles("*.xml")
            For Each Fiobj In Fi
                If Fiobj.Name.Length > 0 Then
                    pcbx.Items.Add(Fiobj.Name)
                End If
            Next
            If pcbx.Items.Count >= 1 Then
                ' Setting SelectedIndex fires the control's selection change events during
                ' population.
                pcbx.SelectedIndex = 0
            Else
                MsgBox("Label sheet settings file need to be placed in the following directory: " & strDir)
            End If
            Return True
        Catch Ex As Exception
            mstrError = Ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works the same way for a CheckedListBox. Index 0 becomes selected but no item is checked.
    ''' </summary>
    Public Function PopulateCLB(ByRef pclb As CheckedListBox) As Boolean
        Try
            Dim strDir As String = mstrDefaultPath
            Dim blnFirst As Boolean = True
            pclb.Items.Clear()
            Try
                If Not Directory.Exists(strDir) Then
                    Directory.CreateDirectory(strDir)
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            Dim Dir As DirectoryInfo
            Dim Fi() As FileInfo
            Dim Fiobj As FileInfo
            Dir = New DirectoryInfo(strDir)
            Fi = Dir.GetFiles("*.xml")
            For Each Fiobj In Fi
                If Fiobj.Name.Length > 0 Then
                    pclb.Items.Add(Fiobj.Name)
                End If
            Next
            If pclb.Items.Count >= 1 Then
                pclb.SelectedIndex = 0
            Else
                MsgBox("Label sheet settings file need to be placed in the following directory: " & strDir)
            End If
            Return True
        Catch Ex As Exception
            mstrError = Ex.Message
            Return False
        End Try
    End Function
#End Region


End Class
