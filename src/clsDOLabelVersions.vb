' Loads the label versions for a sheet from the local SQLite database into a DataTable, and lists
' the XML files in the label versions folder in a combo box. LoadVersions reads the Versions table
' and, when that table is missing, calls CreateDefaultVersions to recreate and seed it before
' retrying once. Each public function catches its own errors, stores the message in strError and
' returns a Boolean instead of throwing.
Imports System.Data.SQLite
Imports System.IO
Public Class clsDOLabelVersions
    Dim mstrDialog As String = "DOLabelVersions"
    Dim mstrError As String = ""
    Dim mstrMessage As String = ""
    ''' <summary>
    ''' This is read once, when the instance is created, so PopulateCBO keeps using that path even
    ''' if the setting changes later.
    ''' </summary>
    Dim mstrDefaultPath As String = objSettings.strLabelVersionsPath
    Dim mintSelectedVersion As Integer = 0
    Dim mstrSelectedVersion As String = ""


    ''' <summary>
    ''' This stays Nothing until LoadVersions runs ResetDT. The dt and intCount properties read it.
    ''' </summary>
    Dim mdt As DataTable

#Region "Constructor"

#End Region

#Region "Properties"
    Property strError() As String
        Get
            Return mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property
    Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(value As String)
            mstrMessage = value
        End Set
    End Property

    Property intSelectedVersion() As Integer
        Get
            Return mintSelectedVersion
        End Get
        Set(value As Integer)
            mintSelectedVersion = value
        End Set
    End Property

    Property strSelectedVersion() As String
        Get
            Return mstrSelectedVersion
        End Get
        Set(value As String)
            mstrSelectedVersion = value
        End Set
    End Property

    Property dt() As DataTable
        Get
            Return mdt
        End Get
        Set(value As DataTable)
            mdt = value
        End Set
    End Property
    ReadOnly Property intCount() As Integer
        Get
            ' If LoadVersions has not run, dt is Nothing and reading Rows throws. The error is
            ' stored and 0 is returned, so 0 means either no rows or no table loaded.
            Try
                Return dt.Rows.Count

            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try

        End Get
    End Property

#End Region

#Region "DataTable interface"
    ''' <summary>
    ''' A new table is made rather than the old one being cleared, so rows from an earlier load
    ''' never join the next one. A table already handed out through dt keeps its old rows.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If Not mdt Is Nothing Then
                mdt = Nothing
            End If
            mdt = New DataTable

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try
    End Function
#End Region

#Region "Functions"
    ''' <summary>
    ''' On success, dt holds every Versions row for the sheet, ordered by Name, and the connection
    ''' is closed. On failure, the result is False and strError holds the message.
    ''' </summary>
    Public Function LoadVersions(pintSheetID As Integer) As Boolean
        Dim bolRet As Boolean = False
        Dim strSQL As String = ""
        Dim intLoop As Integer = 0
        Dim dbCommand As SQLiteCommand = Nothing
        Try
            'Clear the current datatable
            ResetDT()
            'Open the local database
            objSettings.objDatabase.OpenConnection()
            'Create a new command
            dbCommand = objSettings.objDatabase.objConn.CreateCommand()
            ' Runs the query at most twice. The first failure recreates the default table and
            ' retries once. A second failure is passed on, and False is returned.
            Do

                Try
                    ' pintSheetID is an Integer, so only digits are spliced in. For example, 2
                    ' gives "Select * from Versions where SheetID = 2 Order by Name".
                    strSQL = "Select * from Versions where SheetID = " & pintSheetID.ToString & " Order by Name"
                    dbCommand.CommandText = strSQL
                    Dim dbReader As SQLiteDataReader = dbCommand.ExecuteReader()
                    mdt.Load(dbReader)       'This automatically populates fields and rows in the DataTable

                    Exit Do

                Catch ex As Exception
                    If intLoop >= 1 Then
                        Throw
                    End If
                    ' CreateDefaultVersions drops the table first, so it runs only when the table
                    ' is missing. Any other query error is passed on.
                    dbCommand.CommandText = "Select count(*) from sqlite_master where type = 'table' and name = 'Versions'"
                    ' The table exists, so the failure has another cause. The original exception
                    ' is rethrown, and the table and its rows are left alone.
                    If CInt(dbCommand.ExecuteScalar()) > 0 Then
                        Throw
                    End If
                    'Try to create the table
                    If Not CreateDefaultVersions() Then
                        'Give up
                        Throw New Exception("Couldn't create defaults.")
                    End If

                    ' After the first rebuild, intLoop is 1, so a failure on the retry reaches the
                    ' rethrow at the top of the Catch.
                    intLoop += 1

                    If intLoop = 1 Then
                        ' CreateDefaultVersions closes the connection when it finishes, so the
                        ' connection is reopened before the query runs again.
                        objSettings.objDatabase.OpenConnection()
                        Continue Do
                    Else
                        Exit Do
                    End If
                End Try
            Loop
            'Clean up
            dbCommand.Dispose()
            dbCommand = Nothing
            'Close the database connection
            objSettings.objDatabase.CloseConnection()

            bolRet = True
        Catch ex As Exception
            mstrError = ex.Message
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            objSettings.objDatabase.CloseConnection()
            bolRet = False
        End Try
        Return bolRet
    End Function

    ''' <summary>
    ''' Drops and rebuilds the Versions table, then seeds it with one row for SheetID 1 and one for
    ''' SheetID 2. It opens and closes its own connection.
    ''' </summary>
    Public Function CreateDefaultVersions() As Boolean
        Dim bolRet As Boolean = False

        Dim dbCommand As SQLiteCommand = Nothing

        Dim strSQL As String = ""
        Try
            Dim intRes As Integer = 0

            'Open the local database
            objSettings.objDatabase.OpenConnection()
            'Create a new command
            dbCommand = objSettings.objDatabase.objConn.CreateCommand()
            Try
                strSQL = "DROP TABLE [Versions] "
                dbCommand.CommandText = strSQL
                ' A failed drop, such as when the table is absent, is only noted in mstrError and
                ' does not stop the rebuild.
                intRes = dbCommand.ExecuteNonQuery()
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            Try
                strSQL = "CREATE TABLE [Versions] ([VersionID] INTEGER  NOT NULL PRIMARY KEY AUTOINCREMENT,[SheetID] Integer,[Name] varCHAR(20)  UNIQUE NOT NULL,[Description] VARCHAR(100)  NOT NULL)"
                dbCommand.CommandText = strSQL
                intRes = dbCommand.ExecuteNonQuery()
            Catch ex As Exception
                ' This appends to any message from the drop, so the thrown message holds both
                ' errors.
                mstrError += ex.Message
                Throw New Exception(mstrError)
            End Try
            ' Name is UNIQUE, so these inserts succeed only because the table was just created
            ' empty.
            strSQL = "Insert Into Versions (SheetID, Name, Description) VALUES (1, 'S1V1','1-Up Label 2x1, Item Barcode')"
            dbCommand.CommandText = strSQL
            intRes = dbCommand.ExecuteNonQuery()
            strSQL = "Insert Into Versions (SheetID, Name, Description) VALUES (2, 'S2V1','Sheet 3x10, Version 1')"
            dbCommand.CommandText = strSQL
            intRes = dbCommand.ExecuteNonQuery()

            'Clean up
            dbCommand.Dispose()
            dbCommand = Nothing
            'Close the database connection
            objSettings.objDatabase.CloseConnection()

            'If we got to here then we didn't hit an error
            If intRes = 1 Then
                bolRet = True
            Else
                bolRet = False
            End If


            Return bolRet

        Catch ex As Exception
            ' This overwrites mstrError with the caught message. For a create failure, that
            ' message is already the combined text built above.
            mstrError = ex.Message
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            objSettings.objDatabase.CloseConnection()
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Fills the combo box with the bare names of the .xml files in mstrDefaultPath, including the
    ''' extension but not the folder. Existing items are dropped first.
    ''' </summary>
    Public Function PopulateCBO(ByRef pcbx As ComboBox) As Boolean
        Dim strFolder As String
        Dim bolNew As Boolean = True
        Try
            'Ensure label versions folder is set and exists
            strFolder = mstrDefaultPath
            'Clear the combobox just in case
            pcbx.Items.Clear()
            'If folder does not exist then create it
            Try
                If Directory.Exists(strFolder) = False Then
                    Directory.CreateDirectory(strFolder)
                End If
            Catch ex As Exception
                ' A failed create is only recorded. If the folder is still missing, GetFiles
                ' throws below and the function returns False.
                mstrError = ex.Message
            End Try
            Dim di As New IO.DirectoryInfo(strFolder)
            Dim diar1 As IO.FileInfo() = di.GetFiles("*.xml")
            Dim dra As IO.FileInfo

            For Each dra In diar1
                If dra.Name.Length > 0 Then
                    pcbx.Items.Add(dra.Name)
                End If
            Next
            'Select the first item if items exist in the dropdown
            If pcbx.Items.Count >= 1 Then
                ' Choosing index 0 raises the combo box's selection-changed event, so any handler
                ' runs with the first file name.
                pcbx.SelectedIndex = 0
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region
End Class
