' Keeps label field layouts in two DataTables: one built from a label XML file whose ID1 to ID30
' elements each hold a semicolon-separated field definition, and one filled from the SQLite
' VersionData table for a named version. LoadFromXMLFile rebuilds the XML table through
' LoadNewDataTable and passes every slot to AddItem, which turns a value with 14 fields into one
' row; Item and Row then read that table by position. LoadFromDB fills the separate dt table over
' the shared objSettings.objDatabase connection and, when VersionData is missing, calls
' CreateVersionData to rebuild it with default rows before retrying. Failures are caught rather
' than raised: methods return False, an empty string, a new row or zero, and put the message in
' strError.
Option Strict Off
Option Explicit On

Imports System.Xml.Linq
Imports System.Data.SQLite

Public Class clsDOLabelData
    ''' <summary>
    ''' The ordinals 0 to 12 serve twice: as column positions in mdtData and as positions in the
    ''' split field string in AddItem. inteCount is 13, the number of columns LoadNewDataTable adds,
    ''' so a new column must be added here and there at the same position.
    ''' </summary>
    Private Enum enumDTColumns
        inteIndex
        inteName
        inteDesc
        inteBCType
        intePrint
        inteFont
        inteFontColor
        inteFontSize
        intePosX
        intePosY
        inteExample
        inteFormat
        inteBold
        inteCount
    End Enum

    ''' <summary>
    ''' Starts as "DOLabelData" and is overwritten with the Dialog element text of each root element
    ''' that LoadFromXMLFile reads, so after a load it holds the value from the last root.
    ''' </summary>
    Private mstrDialog As String = "DOLabelData"
    ''' <summary>
    ''' Holds the message from the most recent caught failure. Methods write it but none clears it,
    ''' so it is only meaningful after a call has returned False, "" or 0.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Public ReadOnly Property strError() As String
        Get
            strError = mstrError
        End Get
    End Property

    Public ReadOnly Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
    End Property

    ''' <summary>
    ''' Table built from the XML file. Its columns are all untyped and come from LoadNewDataTable,
    ''' unlike dt, whose columns come from the database query.
    ''' </summary>
    Private mdtData As DataTable
    ''' <summary>
    ''' Reading this property creates an empty table with the 13 columns when none exists yet, so
    ''' callers always get a table back; setting it replaces the table that Item and Row read.
    ''' </summary>
    Public Property dtData() As DataTable
        Get
            If mdtData Is Nothing Then
                LoadNewDataTable()
            End If
            dtData = mdtData
        End Get
        Set(ByVal value As DataTable)
            mdtData = value
        End Set
    End Property

    ''' <summary>
    ''' Always replaces mdtData with a new table, so any rows loaded earlier are discarded. Because
    ''' the table is new, the column check is always true and all 13 columns are added in enum
    ''' order.
    ''' </summary>
    Private Function LoadNewDataTable() As Boolean
        Try
            mdtData = New DataTable()
            If mdtData.Columns.Count = 0 Then
                mdtData.Columns.Add("colIndex")
                mdtData.Columns.Add("colName")
                mdtData.Columns.Add("colDesc")
                mdtData.Columns.Add("colBCType")
                mdtData.Columns.Add("colPrint")
                mdtData.Columns.Add("colFont")
                mdtData.Columns.Add("colFontColor")
                mdtData.Columns.Add("colFontSize")
                mdtData.Columns.Add("colPosX")
                mdtData.Columns.Add("colPosY")
                mdtData.Columns.Add("colExample")
                mdtData.Columns.Add("colFormat")
                mdtData.Columns.Add("colBold")
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' pstrFile is a file name relative to the label versions folder, not a full path. Returns True
    ''' when the file parsed, even if no slot produced a row.
    ''' </summary>
    Public Function LoadFromXMLFile(ByVal pstrFile As String) As Boolean
        Dim tintCount As Integer
        Dim tintMax As Integer
        Dim x As System.Xml.Linq.XElement
        Dim ns As XNamespace = ""
        Dim root As XName = ns + "root"
        Dim Dialog As XName = ns + "Dialog"
        Dim ID1 As XName = ns + "ID1"
        Dim ID2 As XName = ns + "ID2"
        Dim ID3 As XName = ns + "ID3"
        Dim ID4 As XName = ns + "ID4"
        Dim ID5 As XName = ns + "ID5"
        Dim ID6 As XName = ns + "ID6"
        Dim ID7 As XName = ns + "ID7"
        Dim ID8 As XName = ns + "ID8"
        Dim ID9 As XName = ns + "ID9"
        Dim ID10 As XName = ns + "ID10"
        Dim ID11 As XName = ns + "ID11"
        Dim ID12 As XName = ns + "ID12"
        Dim ID13 As XName = ns + "ID13"
        Dim ID14 As XName = ns + "ID14"
        Dim ID15 As XName = ns + "ID15"
        Dim ID16 As XName = ns + "ID16"
        Dim ID17 As XName = ns + "ID17"
        Dim ID18 As XName = ns + "ID18"
        Dim ID19 As XName = ns + "ID19"
        Dim ID20 As XName = ns + "ID20"
        Dim ID21 As XName = ns + "ID21"
        Dim ID22 As XName = ns + "ID22"
        Dim ID23 As XName = ns + "ID23"
        Dim ID24 As XName = ns + "ID24"
        Dim ID25 As XName = ns + "ID25"
        Dim ID26 As XName = ns + "ID26"
        Dim ID27 As XName = ns + "ID27"
        Dim ID28 As XName = ns + "ID28"
        Dim ID29 As XName = ns + "ID29"
        Dim ID30 As XName = ns + "ID30"

        Try
            ' Starts from an empty table so repeated loads don't pile up rows from earlier files.
            LoadNewDataTable()


            Dim tstrFile As String = pstrFile

            ' The folder and the name are joined with the platform separator, so pstrFile must not
            ' start with a separator or carry its own folder.
            tstrFile = objSettings.strLabelVersionsPath & IO.Path.DirectorySeparatorChar & tstrFile

            Dim tXML As XDocument = New XDocument
            ' Any load failure, whether the file is missing or the XML is malformed, is reported
            ' with the same fixed message, and the exception text is dropped.
            Try
                tXML = XDocument.Load(tstrFile)
            Catch ex As Exception
                mstrError = "No file to load."
                Return False
            End Try

            ' Slots 1 to 30 hold the text of ID1 to ID30; slot 0 is never used, which keeps slot
            ' numbers equal to element numbers.
            Dim tstrArr(30) As String
            Dim tintx As Integer
            For tintx = 1 To 30
                tstrArr(tintx) = ""
            Next

            tintMax = 30
            ' Each root element found anywhere in the document is read in turn, and its 30 slots
            ' are appended, so two root elements can give up to 60 rows, with colIndex values
            ' repeating from 1.
            For Each x In tXML.Descendants(root)
                mstrDialog = (x.Elements(Dialog).Value)
                tstrArr(1) = (x.Elements(ID1).Value)
                tstrArr(2) = (x.Elements(ID2).Value)
                tstrArr(3) = (x.Elements(ID3).Value)
                tstrArr(4) = (x.Elements(ID4).Value)
                tstrArr(5) = (x.Elements(ID5).Value)
                tstrArr(6) = (x.Elements(ID6).Value)
                tstrArr(7) = (x.Elements(ID7).Value)
                tstrArr(8) = (x.Elements(ID8).Value)
                tstrArr(9) = (x.Elements(ID9).Value)
                tstrArr(10) = (x.Elements(ID10).Value)
                tstrArr(11) = (x.Elements(ID11).Value)
                tstrArr(12) = (x.Elements(ID12).Value)
                tstrArr(13) = (x.Elements(ID13).Value)
                tstrArr(14) = (x.Elements(ID14).Value)
                tstrArr(15) = (x.Elements(ID15).Value)
                tstrArr(16) = (x.Elements(ID16).Value)
                tstrArr(17) = (x.Elements(ID17).Value)
                tstrArr(18) = (x.Elements(ID18).Value)
                tstrArr(19) = (x.Elements(ID19).Value)
                tstrArr(20) = (x.Elements(ID20).Value)
                tstrArr(21) = (x.Elements(ID21).Value)
                tstrArr(22) = (x.Elements(ID22).Value)
                tstrArr(23) = (x.Elements(ID23).Value)
                tstrArr(24) = (x.Elements(ID24).Value)
                tstrArr(25) = (x.Elements(ID25).Value)
                tstrArr(26) = (x.Elements(ID26).Value)
                tstrArr(27) = (x.Elements(ID27).Value)
                tstrArr(28) = (x.Elements(ID28).Value)
                tstrArr(29) = (x.Elements(ID29).Value)
                tstrArr(30) = (x.Elements(ID30).Value)

                ' The result of AddItem is ignored, so an empty or malformed slot just adds no row
                ' and leaves its message in mstrError without failing the load.
                For tintCount = 1 To tintMax
                    AddItem(tintCount, tstrArr(tintCount))
                Next
            Next

            Return True
        Catch ex1 As Exception
            mstrError = ex1.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads mdtData by zero-based row and column position; the columns follow enumDTColumns. An
    ''' out-of-range position returns "" with the message in strError. It expects mdtData to exist
    ''' already, through dtData or LoadFromXMLFile.
    ''' </summary>
    Public Function Item(ByVal pintRow As Integer, ByVal pintCol As Integer) As String
        Try
            Return mdtData.Rows(pintRow)(pintCol).ToString()
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' On an out-of-range index it returns a new row from mdtData that has not been added to the
    ''' table, so edits to it are not kept in the table.
    ''' </summary>
    Public Function Row(ByVal pintRow As Integer) As DataRow
        Try
            Return mdtData.Rows(pintRow)
        Catch ex As Exception
            mstrError = ex.Message
            Return mdtData.NewRow
        End Try
    End Function

    ''' <summary>
    ''' tintCol is the slot number (1 to 30) and becomes colIndex; pstrArray is the raw slot text.
    ''' Returns False if the value can't be used.
    ''' </summary>
    Private Function AddItem(ByVal tintCol As Integer, ByVal pstrArray As String) As Boolean
        Try
            ' An empty string splits into a single element, so reading element 1 below throws an
            ' index error, which the catch records; the slot is skipped either way.
            Dim tstrArr() As String = pstrArray.Split(";")
            Dim tDataRow As DataRow
            tDataRow = mdtData.NewRow
            ' Field 0 of the split string is never stored; colIndex always takes the slot number
            ' instead.
            tDataRow(enumDTColumns.inteIndex) = tintCol

            ' A blank name marks an unused slot. Throwing sends control to the catch, so it
            ' returns False with "Unused Field" in strError.
            If tstrArr(enumDTColumns.inteName).Trim = "" Then
                'Don't add row
                Throw New Exception("Unused Field")
            End If
            ' Only a value with exactly 14 fields (13 semicolons) makes a row. For example, 14
            ' fields in ID5 give a row with colIndex 5 and fields 1 to 12 in the matching columns,
            ' and field 13 is ignored. A value with 13 fields adds no row, yet the method still
            ' returns True.
            If tstrArr.Length = 14 Then
                tDataRow(enumDTColumns.inteName) = tstrArr(enumDTColumns.inteName)
                tDataRow(enumDTColumns.inteDesc) = tstrArr(enumDTColumns.inteDesc)
                tDataRow(enumDTColumns.inteBCType) = tstrArr(enumDTColumns.inteBCType)
                tDataRow(enumDTColumns.intePrint) = tstrArr(enumDTColumns.intePrint)
                tDataRow(enumDTColumns.inteFont) = tstrArr(enumDTColumns.inteFont)
                tDataRow(enumDTColumns.inteFontColor) = tstrArr(enumDTColumns.inteFontColor)
                tDataRow(enumDTColumns.inteFontSize) = tstrArr(enumDTColumns.inteFontSize)
                tDataRow(enumDTColumns.intePosX) = tstrArr(enumDTColumns.intePosX)
                tDataRow(enumDTColumns.intePosY) = tstrArr(enumDTColumns.intePosY)
                tDataRow(enumDTColumns.inteExample) = tstrArr(enumDTColumns.inteExample)
                tDataRow(enumDTColumns.inteFormat) = tstrArr(enumDTColumns.inteFormat)
                ' If storing the Bold field throws, the row is still added with Bold set to False.
                Try
                    tDataRow(enumDTColumns.inteBold) = tstrArr(enumDTColumns.inteBold)
                Catch ex As Exception
                    tDataRow(enumDTColumns.inteBold) = False
                End Try
                mdtData.Rows.Add(tDataRow)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Table filled by LoadFromDB. It is separate from mdtData, and its columns are those of
    ''' VersionData as returned by the query.
    ''' </summary>
    Private mdt As DataTable
    Public Property dt() As DataTable
        Get
            Return mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property

    ''' <summary>
    ''' Counts rows in dt only, not in dtData. If dt has never been loaded or set, the exception is
    ''' caught and 0 is returned.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Gives LoadFromDB a new empty table, so the columns come from each query's reader and no rows
    ''' carry over from an earlier load.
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

    ''' <summary>
    ''' pstrVersionName is matched against Versions.Name. If no version has that name, the subquery
    ''' yields NULL, no rows match, and the method still returns True with dt empty.
    ''' </summary>
    Public Function LoadFromDB(ByVal pstrVersionName As String) As Boolean
        Try
            LoadFromDB = False
            Dim tintTry As Integer
            Dim tstrSQL As String = ""
            tintTry = 0
            Dim tcmdDB As SQLiteCommand = Nothing
            Try
                Dim treader As SQLiteDataReader
                ' The table is reset before the connection is opened, so after a failed load dt is
                ' empty rather than holding old rows.
                ResetDT()
                objSettings.objDatabase.OpenConnection()
                tcmdDB = objSettings.objDatabase.objConn.CreateCommand()
' A missing VersionData table is rebuilt with the defaults and the query is retried once. If the
' retry also fails, the error is returned.
Again:
                Try
                    ' The name is passed as a parameter and the parameters are cleared first,
                    ' because the same command object is reused on the retry pass.
                    tstrSQL = "Select * from VersionData where versionid = (Select versionID from Versions where Name = @VersionName) Order by VersionID, DataName"
                    tcmdDB.CommandText = tstrSQL
                    tcmdDB.Parameters.Clear()
                    tcmdDB.Parameters.AddWithValue("@VersionName", pstrVersionName)
                    treader = tcmdDB.ExecuteReader()
                    mdt.Load(treader)
                Catch ex1 As Exception
                    ' CreateVersionData drops the table first, so it is only called when the
                    ' table is missing. Any other query error is passed on.
                    tcmdDB.CommandText = "Select count(*) from sqlite_master where type = 'table' and name = 'VersionData'"
                    tcmdDB.Parameters.Clear()
                    If CInt(tcmdDB.ExecuteScalar()) > 0 Then
                        Throw New Exception(ex1.Message)
                    End If
                    ' Trace: the first failure with no table leads to a rebuild, tintTry becomes 1
                    ' and the query runs again. If that also fails and the table is missing again,
                    ' tintTry becomes 2 and the original message is thrown. A False result from
                    ' CreateVersionData stops at once with its own message.
                    If CreateVersionData() Then
                        tintTry = tintTry + 1
                        If tintTry = 1 Then
                            ' CreateVersionData closes the shared connection when it finishes, so
                            ' it has to be reopened before the query runs again.
                            objSettings.objDatabase.OpenConnection()
                            GoTo Again
                        Else
                            Throw New Exception(ex1.Message)
                        End If
                    Else
                        Throw New Exception("Couldn't create defaults.")
                    End If
                End Try
                If mdt.Rows.Count = 0 Then
                End If

                ' The command is disposed and the connection closed on success here, and in the
                ' catch below on failure, so both paths leave the shared connection closed.
                tcmdDB.Dispose()
                tcmdDB = Nothing
                objSettings.objDatabase.CloseConnection()
                LoadFromDB = True
            Catch ex As Exception
                mstrError = ex.Message
                If tcmdDB IsNot Nothing Then tcmdDB.Dispose()
                objSettings.objDatabase.CloseConnection()
                LoadFromDB = False
            End Try
        Catch ex1 As Exception
            mstrError = ex1.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops VersionData and rebuilds it, so calling it removes the layout rows of every version,
    ''' not only missing ones. Returns True only when the last insert reports one affected row.
    ''' </summary>
    Public Function CreateVersionData() As Boolean
        CreateVersionData = False
        Dim tstrSQL As String = ""
        Dim tcmdDB As SQLiteCommand = Nothing
        Try
            Dim tintRows As Integer = 0
            objSettings.objDatabase.OpenConnection()
            tcmdDB = objSettings.objDatabase.objConn.CreateCommand()
            ' A failed DROP, such as when the table doesn't exist yet, is only noted in mstrError
            ' and the method goes on. That text stays in strError even if the rest succeeds.
            Try
                tstrSQL = "DROP TABLE [VersionData] "
                tcmdDB.CommandText = tstrSQL
                tintRows = tcmdDB.ExecuteNonQuery()
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            ' A failed CREATE adds its message to any DROP message and throws, which closes the
            ' connection and returns False through the outer catch.
            Try
                tstrSQL = "CREATE TABLE [VersionData] ([VersionID] INTEGER  NOT NULL,[DataName] Varchar(50) NOT NULL,[BarcodeType] VARCHAR(20) NOT NULL Default 'None',[FontName] varchar(20) Default 'Arial',[FontSize] integer NOT NULL Default 10,[FontColor] varchar(20) Default 'Black',[POSX] integer NOT NULL Default 1,[POSY] integer NOT NULL Default 1,[Example] varchar(100) NOT NULL Default 'X',[Format] varchar(20) NOT NULL Default 'None',[Bold] varchar(10) Default 'False'); "
                tcmdDB.CommandText = tstrSQL
                tintRows = tcmdDB.ExecuteNonQuery()
            Catch ex As Exception
                mstrError &= ex.Message
                Throw New Exception(mstrError)
            End Try

            ' Columns left out of an insert take the defaults in the CREATE statement. For
            ' example, the 'Item' row gets BarcodeType 'None', FontName 'Arial', FontColor
            ' 'Black', Format 'None' and Bold 'False', with FontSize 8 at POSX 1, POSY 1.
            tstrSQL = "Insert Into VersionData (VersionID, DataName, BarcodeType, [FontSize],[POSX],[POSY],[Example]) VALUES (1, 'BC-Item#','EAN8',110,5,20,'651900')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (1, 'BC-Item#-1st',8,10,45,'6519')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (1, 'BC-Item#-2nd',8,45,45,'0009')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (1, 'Item',8,1,1,'Item Description')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (1, 'Item#ZF',10,120,20,'000001')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (1, 'Retail',8,120,35,'4.50')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (1, 'Unit1-UM',6,145,35,'PAK')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (1, 'Retail Pak',6,120,50,'20 Pack')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()

            ' The same eight default rows are written again for version ID 2. Nothing here checks
            ' that IDs 1 and 2 exist in Versions.
            tstrSQL = "Insert Into VersionData (VersionID, DataName, BarcodeType, [FontSize],[POSX],[POSY],[Example]) VALUES (2, 'BC-Item#','EAN8',110,5,20,'651900')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (2, 'BC-Item#-1st',8,10,45,'6519')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (2, 'BC-Item#-2nd',8,45,45,'0009')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (2, 'Item',8,1,1,'Item Description')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (2, 'Item#ZF',10,120,20,'000001')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (2, 'Retail',8,120,35,'4.50')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (2, 'Unit1-UM',6,145,35,'PAK')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()
            tstrSQL = "Insert Into VersionData (VersionID, DataName, [FontSize],[POSX],[POSY],[Example]) VALUES (2, 'Retail Pak',6,120,50,'20 Pack')"
            tcmdDB.CommandText = tstrSQL
            tintRows = tcmdDB.ExecuteNonQuery()

            tcmdDB.Dispose()
            tcmdDB = Nothing
            objSettings.objDatabase.CloseConnection()
            ' tintRows holds only the count from the final insert, so the result reflects that
            ' statement alone. Earlier inserts either succeeded or threw into the catch.
            If tintRows = 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            If tcmdDB IsNot Nothing Then tcmdDB.Dispose()
            objSettings.objDatabase.CloseConnection()
            Return False
        End Try
    End Function
End Class
