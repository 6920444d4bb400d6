' Builds and fills SQLite tables through a shared connection string, mstrConn, which the strConn
' and strConnNew getters assign and which most methods use to open their own short-lived
' connections. AddRSLWithImage writes one label version and its seven layout rows in one
' transaction. The Classes members keep an in-memory DataTable, drop and recreate the CLASSES
' table, and reload it sorted. LoadClassesFromFile runs one importer per class type; each importer
' rereads the same fixed-width text file, keeps the records whose type code matches, turns them
' into INSERT text and runs it. Failures are logged, and the message is kept in mstrError, which
' each catch overwrites.
#Region " Imports "

Imports System.Data.SQLite
Imports System.Text

#End Region

#Region " Public Class clsSQLDatabase "

Partial Public Class clsSQLDatabase

#Region " Private Constants and Variables "

    'Class Files

#Region " Class File Variables "

#End Region

#End Region

#Region " Public Constructor and Detructor "


#End Region

#Region " Create and save new Labels and Label Versions along with Instructions Properties and methods "

    ''' <summary>
    ''' Adds a LabelVersions row of type RSL for the sheet, then seven LabelVersionData rows keyed
    ''' to that row's new id, all on one connection and one transaction. Returns True only after the
    ''' commit, and False after logging if any step throws.
    ''' </summary>
    Public Function AddRSLWithImage(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        Dim blnReturn As Boolean = False
        Dim strIns1 As String = ""
        Dim intResults As Integer = 0
        Dim intCounter As Integer = 0
        Dim strType As String = "RSL"
        Dim strName As String = "DO RSL With Image"
        Dim intVersionID As Integer = 0
        Dim strFont As String = "Arial"
        Dim strColor As String = "Black"
        Dim strBold As String = "N"

        Dim strUnit1RP As String = ""

        ' The outer Try also catches the exception that the inner catch rethrows. A failed insert
        ' therefore rolls back, sets mstrError, logs, and returns False.
        Try
            'Get Connection
            Using mySQLConn As New SQLiteConnection(mstrConn)
                mySQLConn.Open()

                'Get a Command
                Dim mySQLComm As SQLiteCommand = mySQLConn.CreateCommand
                'Set the transaction
                Dim mySQLTrans As SQLiteTransaction = mySQLConn.BeginTransaction

                Using mySQLTrans
                    Try
                        ' Values go in by text replacement, and the quotes around :T and :N in the
                        ' template make them SQL string literals. For sheet 12 this yields VALUES
                        ' (12, 'RSL','DO RSL With Image').
                        strIns1 = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        ' The Integer sheet id is converted to its decimal text by VB's implicit
                        ' conversion, because Replace takes strings.
                        strIns1 = strIns1.Replace(":S", pintSheetID)
                        strIns1 = strIns1.Replace(":T", strType)
                        strIns1 = strIns1.Replace(":N", strName)

                        'Execute the Command
                        mySQLComm.CommandText = strIns1
                        intResults = mySQLComm.ExecuteNonQuery

                        'get inserted variation id 
                        mySQLComm.CommandText = "SELECT last_insert_rowid()"
                        ' last_insert_rowid gives the rowid of the last insert on this connection,
                        ' which here is the LabelVersions row just added. The scalar comes back as
                        ' a 64-bit value and is narrowed implicitly into the Integer.
                        intVersionID = mySQLComm.ExecuteScalar

                        'Create Instructions 

                        'UPC SYMBOL
                        strIns1 = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " & _
                                      "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        ' The version id, font and bold flag are the same for all seven rows, so
                        ' they are filled in once, before the template is saved.
                        strIns1 = strIns1.Replace(":ID", intVersionID)
                        strIns1 = strIns1.Replace(":FNT", strFont)
                        strIns1 = strIns1.Replace(":B", strBold)

                        'Build up the non-changing part of the instructions in case we need to re-add it
                        strUnit1RP = strIns1

                        'UPC Symbol
                        strIns1 = strUnit1RP
                        ' intCounter numbers the rows' Loc values 1 to 7 in insertion order; this
                        ' first row gets 1.
                        intCounter = intCounter + 1
                        strIns1 = strIns1.Replace(":L", intCounter)
                        ' The row for Graphic-UPC1 becomes (id, 'Graphic-UPC1', 1, 2, 2, 'Arial',
                        ' 8, 'Black', 45, 45, 'N', 'L').
                        strIns1 = strIns1.Replace(":FLD", "Graphic-UPC1")
                        strIns1 = strIns1.Replace(":FC", strColor)
                        strIns1 = strIns1.Replace(":FS", 8)
                        strIns1 = strIns1.Replace(":X", 2)
                        strIns1 = strIns1.Replace(":Y", 2)
                        strIns1 = strIns1.Replace(":W", 45)
                        strIns1 = strIns1.Replace(":H", 45)
                        strIns1 = strIns1.Replace(":A", "L")

                        'Execute the Command
                        mySQLComm.CommandText = strIns1
                        intResults = mySQLComm.ExecuteNonQuery

                        'Unit 1 Retail Price
                        strIns1 = strUnit1RP
                        intCounter = intCounter + 1
                        strIns1 = strIns1.Replace(":L", intCounter)
                        ' Retail Price-$ is the only row aligned 'R'. With X 70 and width 70, its
                        ' box spans 70 to 140 on the X axis.
                        strIns1 = strIns1.Replace(":FLD", "Retail Price-$")
                        strIns1 = strIns1.Replace(":FC", strColor)
                        strIns1 = strIns1.Replace(":FS", 20)
                        strIns1 = strIns1.Replace(":X", 70)
                        strIns1 = strIns1.Replace(":Y", 2)
                        strIns1 = strIns1.Replace(":W", 70)
                        strIns1 = strIns1.Replace(":H", 25)
                        strIns1 = strIns1.Replace(":A", "R")

                        'Execute the Command
                        mySQLComm.CommandText = strIns1
                        intResults = mySQLComm.ExecuteNonQuery

                        'Item Description - Item Description
                        strIns1 = strUnit1RP
                        intCounter = intCounter + 1
                        strIns1 = strIns1.Replace(":L", intCounter)
                        strIns1 = strIns1.Replace(":FLD", "Item Description")
                        strIns1 = strIns1.Replace(":FC", strColor)
                        strIns1 = strIns1.Replace(":FS", 6)
                        strIns1 = strIns1.Replace(":X", 2)
                        strIns1 = strIns1.Replace(":Y", 50)
                        ' This row and the Item#-MSIPlessey row have width 225, the largest of the
                        ' seven, and sit below the 45-high symbol at Y 2.
                        strIns1 = strIns1.Replace(":W", 225)
                        strIns1 = strIns1.Replace(":H", 8)
                        strIns1 = strIns1.Replace(":A", "L")

                        'Execute the Command
                        mySQLComm.CommandText = strIns1
                        intResults = mySQLComm.ExecuteNonQuery

                        'UPC 1
                        strIns1 = strUnit1RP
                        intCounter = intCounter + 1
                        strIns1 = strIns1.Replace(":L", intCounter)
                        strIns1 = strIns1.Replace(":FLD", "UPC-Unit1")
                        strIns1 = strIns1.Replace(":FC", strColor)
                        strIns1 = strIns1.Replace(":FS", 6)
                        strIns1 = strIns1.Replace(":X", 2)
                        strIns1 = strIns1.Replace(":Y", 60)
                        strIns1 = strIns1.Replace(":W", 60)
                        strIns1 = strIns1.Replace(":H", 8)
                        strIns1 = strIns1.Replace(":A", "L")

                        'Execute the Command
                        mySQLComm.CommandText = strIns1
                        intResults = mySQLComm.ExecuteNonQuery

                        'Item Number
                        strIns1 = strUnit1RP
                        intCounter = intCounter + 1
                        strIns1 = strIns1.Replace(":L", intCounter)
                        strIns1 = strIns1.Replace(":FLD", "Item Number")
                        strIns1 = strIns1.Replace(":FC", strColor)
                        strIns1 = strIns1.Replace(":FS", 8)
                        strIns1 = strIns1.Replace(":X", 100)
                        strIns1 = strIns1.Replace(":Y", 60)
                        strIns1 = strIns1.Replace(":W", 60)
                        strIns1 = strIns1.Replace(":H", 11)
                        strIns1 = strIns1.Replace(":A", "L")

                        'Execute the Command
                        mySQLComm.CommandText = strIns1
                        intResults = mySQLComm.ExecuteNonQuery

                        'Item#-MSIPlessey
                        strIns1 = strUnit1RP
                        intCounter = intCounter + 1
                        strIns1 = strIns1.Replace(":L", intCounter)
                        strIns1 = strIns1.Replace(":FLD", "Item#-MSIPlessey")
                        strIns1 = strIns1.Replace(":FC", strColor)
                        strIns1 = strIns1.Replace(":FS", 7)
                        strIns1 = strIns1.Replace(":X", 1)
                        strIns1 = strIns1.Replace(":Y", 70)
                        strIns1 = strIns1.Replace(":W", 225)
                        strIns1 = strIns1.Replace(":H", 10)
                        strIns1 = strIns1.Replace(":A", "L")

                        'Execute the Command
                        mySQLComm.CommandText = strIns1
                        intResults = mySQLComm.ExecuteNonQuery

                        'Print Date
                        strIns1 = strUnit1RP
                        intCounter = intCounter + 1
                        strIns1 = strIns1.Replace(":L", intCounter)
                        strIns1 = strIns1.Replace(":FLD", "Print Date-MM/YY")
                        strIns1 = strIns1.Replace(":FC", strColor)
                        strIns1 = strIns1.Replace(":FS", 7)
                        strIns1 = strIns1.Replace(":X", 100)
                        strIns1 = strIns1.Replace(":Y", 70)
                        strIns1 = strIns1.Replace(":W", 30)
                        strIns1 = strIns1.Replace(":H", 9)
                        strIns1 = strIns1.Replace(":A", "L")

                        'Execute the Command
                        mySQLComm.CommandText = strIns1
                        intResults = mySQLComm.ExecuteNonQuery


                        ' The commit is reached only after all eight inserts succeed. Any earlier
                        ' exception goes to Rollback instead, so no part-written label version is
                        ' left behind.
                        mySQLTrans.Commit()

                    Catch ex As Exception
                        'There was a problem
                        mstrError = ex.Message
                        'This will undo the transaction
                        mySQLTrans.Rollback()
                        ' The rethrow passes the failure to the outer catch, which logs it and
                        ' makes the function return False.
                        Throw
                    End Try

                End Using

                'Do some cleanup
                mySQLTrans.Dispose()
                mySQLComm.Dispose()
                mySQLComm = Nothing
            End Using
            ' This is reached only when the transaction committed and the connection block ended
            ' without an exception.
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLWithImage " & mstrError)
            blnReturn = False
        End Try


        Return blnReturn

    End Function

#End Region

#Region " Super Class stuff "

    ' strConn = Connection String to normal database
    Public ReadOnly Property strConn() As String
        Get
            ' Reading this property has a side effect: it overwrites mstrConn with the New=False
            ' string, which later opens then use. Connections are pooled up to 100.
            mstrConn = "Data Source=" & objSettings.strDBPathFile & _
            ";Version=3;Pooling=True;Max Pool Size=100;New=False;"
            strConn = mstrConn
        End Get
    End Property

    ' strConnNew = Connection String to create a new database
    Public ReadOnly Property strConnNew() As String
        Get
            ' This getter also overwrites mstrConn, with New=True, so every later open uses that
            ' string until strConn is read again.
            mstrConn = "Data Source=" & objSettings.strDBPathFile & _
            ";Version=3;Pooling=True;Max Pool Size=100;New=True;"
            strConnNew = mstrConn
        End Get
    End Property

    ''' <summary>
    ''' Creates a single connection from strConn on first access and returns that same instance
    ''' afterwards. It is separate from the per-call connections the other methods open from
    ''' mstrConn.
    ''' </summary>
    Public ReadOnly Property objConn() As SQLiteConnection
        Get
            If tobjConn2 Is Nothing Then
                tobjConn2 = New SQLiteConnection(strConn)
            End If
            Return tobjConn2
        End Get
    End Property
    ''' Opens the cached objConn unless it is already open.
    Public Function OpenConnection() As Boolean
        If objConn.State <> ConnectionState.Open Then objConn.Open()
        Return True
    End Function
    ''' <summary>
    ''' Closes the cached connection without checking its state. It returns True whenever it
    ''' returns, and any exception from Close reaches the caller.
    ''' </summary>
    Public Function CloseConnection() As Boolean
        objConn.Close()
        Return True
    End Function


    ' DoesTableExist = Does a given table exist ?
    Public Function DoesTableExist(ByVal pstrTableName) As Integer
        ' Returns the table's row count: 0 for a table that exists but is empty, and -1 when the
        ' SELECT fails, for example when no such table exists.
        Dim intResults As Integer = -1
        Dim strSQL As String = ""
        Dim tdt As New DataTable

        Try
            Using mySQLConn As New SQLiteConnection(mstrConn)
                mySQLConn.Open()

                ' Get a Command
                Dim mySQLComm As SQLiteCommand = mySQLConn.CreateCommand

                ' The bracket-quoted name is read as one identifier, and doubling each ] keeps a
                ' name such as a]b intact as [a]]b].
                strSQL = "SELECT * FROM [" & Replace(pstrTableName, "]", "]]") & "]"
                mySQLComm.CommandText = strSQL
                Dim tdr As SQLiteDataReader = mySQLComm.ExecuteReader
                ' Errors raised while loading rows are ignored, and the count of whatever rows
                ' were loaded is returned.
                Try
                    tdt.Load(tdr)
                Catch ex As Exception
                End Try
                intResults = tdt.Rows.Count
                AddToLog(pstrTableName & " Loaded: " & intResults)

                'Do some cleanup
                mySQLComm.Dispose()
                mySQLComm = Nothing
                tdt = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DoesTableExist: " & pstrTableName & ": " & mstrError)
            intResults = -1
        End Try

        Return intResults
    End Function

#End Region

#Region " Classes - Create, Save, Load "

    Public Property dtClasses() As DataTable
        Get
            ' The getter creates an empty table on demand, so callers never get Nothing from it.
            If mdtClasses Is Nothing Then mdtClasses = New DataTable
            Return mdtClasses
        End Get
        Set(ByVal value As DataTable)
            mdtClasses = value
        End Set
    End Property

    Public ReadOnly Property intClassCount() As Integer
        Get
            Dim intCount As Integer
            Try
                ' On any exception the count falls back to 0, and the message is kept in
                ' mstrError.
                intCount = dtClasses.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
            Return intCount
        End Get
    End Property

    ''' <summary>
    ''' Resets the in-memory table, drops the CLASSES table, then recreates it. A failed drop, such
    ''' as when the table is absent, is only logged. The function returns False only when CREATE
    ''' fails, and True otherwise, even if an earlier step logged an error.
    ''' </summary>
    Public Function ClearClasses() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Try
            If mdtClasses Is Nothing = False Then mdtClasses = Nothing
            mdtClasses = New DataTable

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear local data table :" & mstrError)
            blnReturn = False
        End Try

        ' Clear then Recreate Data Table
        Try
            Using mySQLConn As New SQLiteConnection(mstrConn)
                mySQLConn.Open()

                ' Get a Command
                Dim mySQLComm As SQLiteCommand = mySQLConn.CreateCommand

                ' Delete the old table
                strSQL = "DROP Table Classes "
                mySQLComm.CommandText = strSQL
                mySQLComm.ExecuteNonQuery()

                'Do some cleanup
                mySQLComm.Dispose()
                mySQLComm = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
            blnReturn = False
        End Try

        Try
            Using mySQLConn As New SQLiteConnection(mstrConn)
                mySQLConn.Open()
                ' Get a Command
                Dim mySQLComm As SQLiteCommand = mySQLConn.CreateCommand
                ' The column sizes match what the importers read: IC numbers are 2 characters, SC
                ' and PC numbers are 5, and names are 35. SQLite gives VARCHAR(n) text affinity
                ' and does not enforce n.
                strSQL = "CREATE TABLE CLASSES (ClassType VARCHAR(2)  NOT NULL," & _
                                              "ClsNum vARCHAR(6)  NOT NULL," & _
                                              "ClsName vARCHAR(35)  NOT NULL)"

                mySQLComm.CommandText = strSQL
                mySQLComm.ExecuteNonQuery()

                'Do some cleanup
                mySQLComm.Dispose()
                mySQLComm = Nothing
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
            blnReturn = False
            Return blnReturn
        End Try

        blnReturn = True

        Return blnReturn
    End Function

    ''' <summary>
    ''' Replaces mdtClasses with a fresh table, loads all CLASSES rows ordered by ClassType then
    ''' ClsName, and returns True. On failure it logs and returns False, leaving whatever was loaded
    ''' before the error.
    ''' </summary>
    Public Function LoadClassesFromDB() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Try
            'Clear any data in the current table before loading new data
            If mdtClasses Is Nothing = False Then mdtClasses = Nothing
            mdtClasses = New DataTable
            ' Columns are declared first, one per index from 0 to enumClassDTColumns.inteColCount
            ' - 1, with names from strClassDTColumn. DataTable.Load then matches the reader's
            ' columns to them by name.
            For Col As Integer = 0 To enumClassDTColumns.inteColCount - 1
                mdtClasses.Columns.Add(strClassDTColumn(Col))
            Next

            ' Load the Data Table
            Using mySQLConn As New SQLiteConnection(mstrConn)

                mySQLConn.Open()

                ' Get a Command
                Dim mySQLComm As SQLiteCommand = mySQLConn.CreateCommand

                strSQL = "SELECT * FROM Classes ORDER BY ClassType, ClsName "

                ' Get the data 
                mySQLComm.CommandText = strSQL
                Dim myTdr As SQLiteDataReader = mySQLComm.ExecuteReader
                ' Load the DataTable from the returned Data adapter
                mdtClasses.Load(myTdr)

                AddToLog(" Classes Loaded: " & mdtClasses.Rows.Count)

                'Do some cleanup
                mySQLComm.Dispose()
                mySQLComm = Nothing
            End Using

            blnReturn = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadClassesFromDB " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Runs the five importers in a fixed order, each rereading the whole file. The call sits on
    ''' the left of each And, so every importer runs even after an earlier one returns False. The
    ''' result is True only if all five succeed, and only then are the class indexes built.
    ''' </summary>
    Public Function LoadClassesFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try

            blnReturn = InternalLoadCatsFromFile(pstrPathFile)
            blnReturn = InternalLoadSCsFromFile(pstrPathFile) And blnReturn
            blnReturn = InternalLoadPCsFromFile(pstrPathFile) And blnReturn
            blnReturn = InternalLoadBRsFromFile(pstrPathFile) And blnReturn
            blnReturn = InternalLoadPHsFromFile(pstrPathFile) And blnReturn


            'Now build indexes 
            If blnReturn = True Then
                blnReturn = CreateClassIndexes()
            End If


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadClassesFromFile " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

#End Region

#Region " Class File Functions "

    ' ************************************************************************************************
    ' Function:     InternalLoadCatsFromFile()
    ' Description:  Load Categories (IC) From the classes file
    '
    ' Mods:         Number: Date:       Description
    '               2.40.2  07/09/15    Any import error only impacts inserts in that category into
    '                                   that type of class.
    ' ************************************************************************************************
    Private Function InternalLoadCatsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim inFile As IO.StreamReader = Nothing
        Dim strLine As String
        Dim intResults As Integer = 0

        Dim strSQL As String = ""
        Dim strInsBase As String = "INSERT INTO CLASSES (ClassType, ClsNum, ClsName) VALUES (':T',':CN',':CM'); "
        Dim strIns1 As String = strInsBase
        Dim intCount As Integer = 0
        Dim strRec As String = ""
        Dim intResults1 As Integer = 0
        Dim strClassNumber As String = ""

        Dim strClassType As String = ""
        Dim strClassName As String = ""

        ' Only the IC counters are reset here. mintClassLines, mintProblemClassLines and
        ' mstrProblemClassLines keep adding up across importers and are not cleared in this
        ' method.
        mintCatLines = 0
        mintProbCatLines = 0

        Try

            ' The reader is closed explicitly on both the success and the error path, so the file
            ' is not held open while the database work runs.
            inFile = IO.File.OpenText(pstrPathFile)

            ' Collect the INSERT statements in one batch and run them after the file is read.
            Dim SB As New StringBuilder
            Do While inFile.Peek <> -1
                strIns1 = strInsBase

                strRec = inFile.ReadLine

                ' Lines shorter than 50 characters make Substring throw. The type then becomes "",
                ' so the line is skipped rather than ending the import.
                Try
                    strClassType = strRec.Substring(48, 2)
                Catch ex As Exception
                    strClassType = ""
                End Try


                If strClassType = "IC" Then

                    ' The IC layout puts the number in zero-based columns 68 to 69 and the name in
                    ' 70 to 104. These reads are not guarded, so an IC line shorter than 105
                    ' characters throws before any insert runs, and the method returns False.
                    strClassNumber = strRec.Substring(68, 2)
                    strClassName = strRec.Substring(70, 35)
                    ' Commas and apostrophes in the name become dots, so the name cannot close the
                    ' ':CM' literal early. The number instead has each apostrophe doubled, which
                    ' is SQL's escape for a quote inside a literal.
                    strClassName = strClassName.Replace(",", ".")
                    strClassName = strClassName.Replace("'", ".")

                    strIns1 = strIns1.Replace(":T", strClassType)
                    strIns1 = strIns1.Replace(":CN", strClassNumber.Replace("'", "''"))
                    strIns1 = strIns1.Replace(":CM", strClassName.Trim)
                    ' Every statement ends with a semicolon, so the builder holds a
                    ' multi-statement script that runs as one command.
                    SB.Append(strIns1 & vbCrLf)
                End If
            Loop
            Try
                inFile.Close()
                inFile.Dispose()
                inFile = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Get a Connection
            Using mySQLConn As New SQLiteConnection(mstrConn)
                mySQLConn.Open()

                Dim mySQLTrans As SQLiteTransaction = mySQLConn.BeginTransaction

                ' Get a Command
                Dim mySQLComm As SQLiteCommand
                Using mySQLTrans

                    mySQLComm = mySQLConn.CreateCommand

                    Using mySQLComm
                        Try
                            ' The whole script runs as one command, and the count ExecuteNonQuery
                            ' reports is added to both the overall and the IC counters. If it
                            ' throws, only one problem is counted, and it is labelled with the
                            ' type and number from the last record read.
                            mySQLComm.CommandText = SB.ToString
                            intResults1 = mySQLComm.ExecuteNonQuery
                            mintClassLines = mintClassLines + intResults1
                            mintCatLines = mintCatLines + intResults1

                        Catch ex As Exception
                            mstrError = ex.Message
                            mintProblemClassLines = mintProblemClassLines + 1
                            mintProbCatLines = mintProbCatLines + 1
                            mstrProblemClassLines = mstrProblemClassLines & "*** " & _
                                                strClassType & "-" & strClassNumber & " " & vbCrLf

                        End Try

                    End Using

                    ' The inner catch absorbs a batch failure, so the commit is still reached and
                    ' the method still returns True.
                    mySQLTrans.Commit()
                End Using

            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
            If inFile IsNot Nothing Then inFile.Close()

        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Imports SC records the same way as the IC importer, but runs each INSERT as its own command
    ''' without a transaction. A bad statement is recorded and the rest still load.
    ''' </summary>
    Private Function InternalLoadSCsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim inFile As IO.StreamReader = Nothing
        Dim strLine As String
        Dim intResults As Integer = 0

        Dim strSQL As String = ""
        Dim strInsBase As String = "INSERT INTO CLASSES (ClassType, ClsNum, ClsName) VALUES (':T',':CN',':CM'); "
        Dim strIns1 As String = strInsBase
        Dim intCount As Integer = 0
        Dim strRec As String = ""
        Dim intResults1 As Integer = 0
        Dim strClassNumber As String = ""

        Dim strClassType As String = ""
        Dim strClassName As String = ""
        Dim lines() As String
        Dim str As String

        mintSCLines = 0
        mintProbSCLines = 0

        Try

            inFile = IO.File.OpenText(pstrPathFile)

            Dim SB As New StringBuilder
            Do While inFile.Peek <> -1
                strIns1 = strInsBase

                strRec = inFile.ReadLine

                Try
                    strClassType = strRec.Substring(48, 2)
                Catch ex As Exception
                    strClassType = ""
                End Try


                If strClassType = "SC" Then

                    ' For SC records the number is 5 characters at column 68 and the name 35
                    ' characters at 73. The name is inserted as read, trailing padding included.
                    strClassNumber = strRec.Substring(68, 5)
                    strClassName = strRec.Substring(73, 35)
                    ' Commas and apostrophes in class names become dots.
                    strClassName = strClassName.Replace(",", ".")
                    strClassName = strClassName.Replace("'", ".")
                    strIns1 = strIns1.Replace(":T", strClassType)
                    strIns1 = strIns1.Replace(":CN", strClassNumber.Replace("'", "''"))
                    strIns1 = strIns1.Replace(":CM", strClassName)
                    SB.Append(strIns1 & vbCrLf)
                End If
            Loop
            Try
                inFile.Close()
                inFile.Dispose()
                inFile = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Get a Connection
            Using mySQLConn As New SQLiteConnection(mstrConn)
                mySQLConn.Open()

                ' Get a Command
                Dim mySQLComm As SQLiteCommand

                ' Run the collected statements one at a time, so one bad line does not stop the load.
                lines = SB.ToString.Split(Environment.NewLine)

                For Each str In lines
                    ' Empty pieces left by splitting, such as the one after the final line break,
                    ' are skipped.
                    If str.Trim.Length = 0 Then Continue For
                    mySQLComm = mySQLConn.CreateCommand

                    Using mySQLComm
                        mySQLComm.CommandText = str
                        Try
                            intResults1 = mySQLComm.ExecuteNonQuery
                            ' Counters go up by one for each statement that succeeds, not by the
                            ' affected-row count. A failure appends the full statement text to
                            ' mstrProblemClassLines.
                            mintClassLines = mintClassLines + 1
                            mintSCLines = mintSCLines + 1
                        Catch ex As Exception
                            mstrError = ex.Message
                            mintProblemClassLines = mintProblemClassLines + 1
                            mintProbSCLines = mintProbSCLines + 1
                            mstrProblemClassLines = mstrProblemClassLines & "*** " & str & " " & vbCrLf
                        End Try

                    End Using

                Next

            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
            If inFile IsNot Nothing Then inFile.Close()

        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Imports PC records with the same batch-and-transaction flow as the IC importer: a
    ''' 5-character number at column 68 and a trimmed 35-character name at 73.
    ''' </summary>
    Private Function InternalLoadPCsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim inFile As IO.StreamReader = Nothing
        Dim strLine As String
        Dim intResults As Integer = 0

        Dim strSQL As String = ""
        Dim strInsBase As String = "INSERT INTO CLASSES (ClassType, ClsNum, ClsName) VALUES (':T',':CN',':CM'); "
        Dim strIns1 As String = strInsBase
        Dim intCount As Integer = 0
        Dim strRec As String = ""
        Dim intResults1 As Integer = 0
        Dim strClassNumber As String = ""

        Dim strClassType As String = ""
        Dim strClassName As String = ""

        mintPCLines = 0
        mintProbPCLines = 0

        Try

            inFile = IO.File.OpenText(pstrPathFile)

            ' Collect the INSERT statements in one batch and run them after the file is read.
            Dim SB As New StringBuilder
            Do While inFile.Peek <> -1
                strIns1 = strInsBase

                strRec = inFile.ReadLine

                Try
                    ' As in the other importers, a line too short to hold columns 48 and 49 gets
                    ' type "" and is passed over.
                    strClassType = strRec.Substring(48, 2)
                Catch ex As Exception
                    strClassType = ""
                End Try


                If strClassType = "PC" Then

                    strClassNumber = strRec.Substring(68, 5)
                    strClassName = strRec.Substring(73, 35)
                    ' Commas and apostrophes in class names become dots.
                    strClassName = strClassName.Replace(",", ".")
                    strClassName = strClassName.Replace("'", ".")

                    strIns1 = strIns1.Replace(":T", strClassType)
                    strIns1 = strIns1.Replace(":CN", strClassNumber.Replace("'", "''"))
                    strIns1 = strIns1.Replace(":CM", strClassName.Trim)
                    SB.Append(strIns1 & vbCrLf)
                End If
            Loop
            Try
                inFile.Close()
                inFile.Dispose()
                inFile = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Get a Connection
            Using mySQLConn As New SQLiteConnection(mstrConn)
                mySQLConn.Open()

                Dim mySQLTrans As SQLiteTransaction = mySQLConn.BeginTransaction

                ' Get a Command
                Dim mySQLComm As SQLiteCommand
                Using mySQLTrans

                    mySQLComm = mySQLConn.CreateCommand

                    Using mySQLComm
                        Try
                            mySQLComm.CommandText = SB.ToString
                            ' A successful batch adds its reported count to both the overall and
                            ' the PC totals. A failed batch counts as one problem line and is
                            ' still followed by Commit.
                            intResults1 = mySQLComm.ExecuteNonQuery
                            mintClassLines = mintClassLines + intResults1
                            mintPCLines = mintPCLines + intResults1

                        Catch ex As Exception
                            mstrError = ex.Message
                            mintProblemClassLines = mintProblemClassLines + 1
                            mintProbPCLines = mintProbPCLines + 1
                            mstrProblemClassLines = mstrProblemClassLines & "*** " & _
                                                strClassType & "-" & strClassNumber & " " & vbCrLf

                        End Try

                    End Using

                    mySQLTrans.Commit()
                End Using

            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
            If inFile IsNot Nothing Then inFile.Close()

        End Try

        Return blnReturn

    End Function

#End Region

End Class
#End Region
