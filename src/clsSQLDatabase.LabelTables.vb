' Builds SQLite schema objects for a head-office order grid and for label layouts, and seeds the
' label tables with default sheets and versions. InitLabelSheetsAndVersions is the entry point: it
' probes for LabelSheets, may create the three label tables, then seeds defaults. Seeding fills
' one shared clsPDFLabel2 with a sheet's geometry, writes that sheet, reads back its new SheetID,
' and passes that ID to the routines that add versions and their field rows. Every method opens
' its own connection from mstrConn and reports failure through a Boolean result plus mstrError,
' with most of them also writing to the log.
Option Strict Off
Option Explicit On

Imports Opticon.csp2.net
Imports System.Data.SQLite

Partial Public Class clsSQLDatabase


#Region "HO Inquiry"

    ''' <summary>
    ''' Creates the HOGrid view: one row per order with status 2, joined to its customer, with the
    ''' order's line count and total quantity worked out per row by correlated subqueries. Returns
    ''' True only if the CREATE VIEW statement ran.
    ''' </summary>
    Public Function CreateHOGridView() As Boolean

        CreateHOGridView = False

        ' Created before the Try so the Finally block always has an object to dispose, even when
        ' opening the connection throws before CreateCommand replaces it.
        Dim cmdSQL As New SQLiteCommand
        Try

            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()
                cmdSQL = conn.CreateCommand

                ' The SQL is built up piece by piece, so each appended fragment starts or ends
                ' with a space to keep keywords apart.
                cmdSQL.CommandText = " CREATE VIEW [HOGrid] AS "

                cmdSQL.CommandText &= " select O.Slsrep as SR, O.CustNum as CustNum, C.customer as Customer"
                cmdSQL.CommandText &= ", O.OrderID as OrderID, O.CreateDt as Created, O.Type as Type, "
                ' count(*) yields 0 for an order that has no OrderLines rows.
                cmdSQL.CommandText &= "( select count(*) from OrderLines L where L.orderID = O.orderid ) as LineCnt, "
                ' sum(Qty) over no rows gives NULL rather than 0, so an order with no lines shows
                ' an empty QtyCnt.
                cmdSQL.CommandText &= "( select sum(Qty) from OrderLines L where L.orderID = O.orderid ) as QtyCnt "
                ' Inner join: an order whose custnum has no matching custs.Num row does not appear
                ' in the view.
                cmdSQL.CommandText &= " from orders O join custs C on C.Num = O.custnum "
                cmdSQL.CommandText &= " where O.status = 2 "

                ' Fails if a view named HOGrid already exists, so a second call returns False and
                ' logs the message.
                cmdSQL.ExecuteNonQuery()

            End Using
            CreateHOGridView = True

        Catch ex As Exception
            ' Failures are kept in mstrError for the caller and also logged.
            mstrError = ex.Message
            AddToLog(mstrError)
            CreateHOGridView = False
        Finally

            cmdSQL.Dispose()
            cmdSQL = Nothing
        End Try

    End Function
#End Region

#Region "Label Sheets and Versions"

    ''' <summary>
    ''' Drops the three label tables inside one transaction and returns True once the commit
    ''' succeeds. Each DROP has its own empty handler, so a table that is already missing does not
    ''' stop the others from being dropped.
    ''' </summary>
    Public Function DropLabelSheetsAndVersions() As Boolean
        DropLabelSheetsAndVersions = False

        Dim strSQL As String = ""
        Dim X As Integer = 0

        Using conn As New SQLiteConnection(mstrConn)
            conn.Open()

            Dim cmdSQL As SQLiteCommand = conn.CreateCommand
            ' The command is not given this transaction explicitly; it runs on the same connection
            ' while the transaction is open.
            Dim sqlTransaction As SQLiteTransaction = conn.BeginTransaction

            Using sqlTransaction
                Try

                    'Drop Label Versions
                    Try

                        ' Order is version data, then versions, then sheets, which is the reverse
                        ' of the order the rows depend on one another.
                        strSQL = "DROP Table LabelVersionData "

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                    Catch ex As Exception

                    End Try

                    Try
                        strSQL = "DROP Table LabelVersions "

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                    Catch ex As Exception

                    End Try

                    'Drop Label Sheets
                    Try
                        strSQL = "DROP Table LabelSheets "

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                    Catch ex As Exception

                    End Try


                    ' Reached even when every DROP failed, so True means only that the commit
                    ' worked, not that any table existed.
                    sqlTransaction.Commit()
                    DropLabelSheetsAndVersions = True


                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(mstrError)
                    ' Only a failure outside the per-statement handlers, such as the commit
                    ' itself, lands here.
                    sqlTransaction.Rollback()

                    DropLabelSheetsAndVersions = False
                End Try
            End Using


            sqlTransaction.Dispose()
            cmdSQL.Dispose()
            cmdSQL = Nothing
        End Using
    End Function

    ''' <summary>
    ''' Makes sure the label tables are ready, using the result of DoesTableExist("LabelSheets") to
    ''' choose between creating and seeding, seeding only, or doing nothing. Any failure in creating
    ''' or seeding is logged with the method name and returns False.
    ''' </summary>
    Public Function InitLabelSheetsAndVersions() As Boolean

        InitLabelSheetsAndVersions = False
        Dim iRes As Integer = 0

        Try
            ' iRes is an Integer, so with Option Strict Off the "-1" case label below is converted
            ' to the number -1 before it is compared.
            iRes = DoesTableExist("LabelSheets")
            Select Case iRes
                ' A result of -1 creates all three tables in one transaction and then inserts the
                ' default sheets and versions.
                Case "-1"       'Error occurred.
                    If CreateLabelSheetsAndVersions() = False Then
                        Throw New Exception("Could not create label sheets and versions.")
                    End If

                    'Check for defaults.                    
                    If AddDefaultLabelSheetsAndVersions() = False Then
                        Throw New Exception("Could not add defaults.")
                    End If

                    Return True

                ' A result of 0 skips creation and goes straight to inserting defaults.
                Case 0    'Table does not exist.
                    'Check for defaults.  
                    If AddDefaultLabelSheetsAndVersions() = False Then
                        Throw New Exception("Could not add defaults.")
                    End If

                    Return True

                ' Any other result returns True without touching the database, so defaults are
                ' inserted only on the -1 and 0 paths.
                Case Else    'Table already exists.
                    Return True


            End Select
        Catch ex As Exception
            ' The prefix names this method so log entries can be told apart from those written by
            ' the helper methods it calls.
            mstrError = "*** : InitLabelSheetsAndVersions :" & ex.Message
            AddToLog(mstrError)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Creates LabelSheets, LabelVersions and LabelVersionData in one transaction, so a failure in
    ''' any statement rolls back all three and leaves none half-built.
    ''' </summary>
    Private Function CreateLabelSheetsAndVersions() As Boolean

        CreateLabelSheetsAndVersions = False

        Dim strSQL As String = ""
        Dim X As Integer = 0

        Using conn As New SQLiteConnection(mstrConn)
            conn.Open()

            Dim cmdSQL As SQLiteCommand = conn.CreateCommand
            Dim sqlTransaction As SQLiteTransaction = conn.BeginTransaction

            Using sqlTransaction
                Try

                    'Label Sheets Table
                    strSQL = "CREATE TABLE LabelSheets ([SheetID] INTEGER  NOT NULL PRIMARY KEY AUTOINCREMENT, Name VARCHAR(35) NOT NULL UNIQUE, Description vARCHAR(40) NOT NULL, PHInches NUMERIC default 11.00 not null, PWInches NUMERIC default 8.50 not null "
                    strSQL &= ", PMTopInches NUMERIC default 0.25, PMBotInches NUMERIC default 0.25, PMLeftInches NUMERIC default 0.25, PMRightInches NUMERIC default 0.25 "
                    strSQL &= ", PageRows Integer default 3 not null, PageColumns Integer default 10 not null, LabHInches NUMERIC default 1.00 not null, LabWInches NUMERIC default 2.00 not null "
                    strSQL &= ", RowSpacing NUMERIC default 0.00, ColSpacing NUMERIC default 0.00 "
                    strSQL &= ", ShowPageMargin BOOL default 0, ShowLabelMargins Bool default 0 "
                    strSQL &= " )"
                    cmdSQL.CommandText = strSQL
                    X = cmdSQL.ExecuteNonQuery


                    'Label Versions Table
                    strSQL = "CREATE TABLE LabelVersions ([VersionID] INTEGER  NOT NULL PRIMARY KEY AUTOINCREMENT, [SheetID] INTEGER  NOT NULL, Type Varchar(3) Not Null, Name VARCHAR(25) NOT NULL "
                    strSQL &= " )"
                    cmdSQL.CommandText = strSQL
                    X = cmdSQL.ExecuteNonQuery

                    'Label Version Data Table
                    strSQL = "CREATE TABLE LabelVersionData ([VersionID] INTEGER  NOT NULL,[Field] VarChar(50)  NOT NULL,[Loc] INTEGER DEFAULT '1' NOT NULL,[XPos] INTEGER DEFAULT '1' NOT NULL,[YPos] INTEGER DEFAULT '1' NOT NULL,[Font] VarChar(20) DEFAULT 'Arial' NOT NULL,[FontSize] INTEGER DEFAULT '10' NOT NULL,[FontColor] VarChar(15) DEFAULT 'Black' NOT NULL,[Width] INTEGER DEFAULT '20' NOT NULL,[Height] INTEGER DEFAULT '12' NOT NULL,[Bold] VARCHAR(1) DEFAULT 'N' NOT NULL,[Align] VARCHAR(1) DEFAULT 'L' NOT NULL "
                    strSQL &= " )"
                    cmdSQL.CommandText = strSQL
                    X = cmdSQL.ExecuteNonQuery

                    ' Commit comes only after all three CREATE statements have succeeded.
                    sqlTransaction.Commit()
                    CreateLabelSheetsAndVersions = True


                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(mstrError)
                    ' Rolling back here removes any of the three tables already created in this
                    ' transaction.
                    sqlTransaction.Rollback()

                    CreateLabelSheetsAndVersions = False
                End Try
            End Using


            sqlTransaction.Dispose()
            cmdSQL.Dispose()
            cmdSQL = Nothing
        End Using

    End Function

    ''' <summary>
    ''' Seeds the standard label sheets and their versions. One clsPDFLabel2 is reused: each Load
    ''' call overwrites its geometry, and a sheet is added only when its Load returns True. Results
    ''' of the Add calls are ignored, so a failed insert does not stop later sheets, and only an
    ''' exception makes this return False.
    ''' </summary>
    Private Function AddDefaultLabelSheetsAndVersions() As Boolean

        Try

            Dim objPDF As New clsPDFLabel2

            'Avery 5160/8160
            If objPDF.LoadLetterAvery5160() = True Then
                ' Must run before the version adders, because it writes the new SheetID back into
                ' objPDF.intSheetID, which they then use as the parent sheet.
                AddDefaultLabelSheet(objPDF)
                AddRSLAvery5160(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddAvery5160UPCAv1(objPDF.intSheetID, objPDF.sngLabWidthPixels)
            End If

            'Dac 1up 1by2 (5949)
            If objPDF.LoadDAC1UP1by2() = True Then
                AddDefaultLabelSheet(objPDF)
                AddRSL1UP1by2(objPDF.intSheetID, objPDF.sngLabWidthPixels)
            End If

            'Dac 1up 1.1875 x 1.75 (5939)
            If objPDF.LoadDAC1UP118by178() = True Then
                AddDefaultLabelSheet(objPDF)
                AddRSL1UP118by178(objPDF.intSheetID, objPDF.sngLabWidthPixels)
            End If

            'Dac 4 x 13 (6007)
            If objPDF.LoadDAC4x13Sheet() = True Then
                ' This sheet gets eight versions, each added in its own call against the same
                ' SheetID.
                AddDefaultLabelSheet(objPDF)
                AddRSLVersion1(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLVersion2(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLVersion3(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLVersion4(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLVersion5(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLVersion7(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLVersion8(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLVersion9(objPDF.intSheetID, objPDF.sngLabWidthPixels)
            End If

            'Dac 4 x 10 (6006)
            If objPDF.LoadDAC4x10Sheet() = True Then
                AddDefaultLabelSheet(objPDF)
                AddRSLVersion6(objPDF.intSheetID, objPDF.sngLabWidthPixels)
            End If

            'Dac 4 x 8 3p (6008)
            If objPDF.LoadDAC4x8Sheet() = True Then
                AddDefaultLabelSheet(objPDF)
                AddRSLVersionA(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLRedRetail(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLWithLogo(objPDF.intSheetID, objPDF.sngLabWidthPixels)
                AddRSLWithImage(objPDF.intSheetID, objPDF.sngLabWidthPixels)
            End If

            Return True

        Catch ex As Exception
            ' The exception is swallowed without setting mstrError or logging;
            ' InitLabelSheetsAndVersions turns the False into its own error message.
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Inserts one LabelSheets row from the geometry held in pobj, then stores the new row's ID in
    ''' pobj.intSheetID so later calls can attach versions to it. Returns False if the insert fails,
    ''' for example on a duplicate Name.
    ''' </summary>
    Private Function AddDefaultLabelSheet(pobj As clsPDFLabel2) As Boolean
        AddDefaultLabelSheet = False
        Dim strSQL As String
        Dim strSQL2 As String

        Try
            strSQL = ""
            strSQL2 = ""
            Dim X As Integer = 0

            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()

                Dim cmdSQL As SQLiteCommand = conn.CreateCommand
                Dim sqlTransaction As SQLiteTransaction = conn.BeginTransaction

                Using sqlTransaction
                    Try

                        ' Name and Description are bound as real parameters, while the numeric
                        ' values are spliced into the text by string replacement. Because Replace
                        ' matches plain substrings, placeholders are replaced longest-first where
                        ' they overlap, for example :ROWS and :COLS before :RS and :CS.
                        strSQL = "INSERT INTO LabelSheets (Name, Description, PHInches, PWInches, PMTopInches, PMBotInches, PMLeftInches, PMRightInches, PageRows, PageColumns, LabWInches, LabHInches, ColSpacing, RowSpacing) "
                        strSQL &= " VALUES (:N,:D,:PH,:PW,:PT,:PB,:PL,:PR,:ROWS,:COLS,:LW,:LH,:CS,:RS ); "
                        strSQL2 = strSQL

                        Try

                            strSQL = strSQL2
                            ' Trim removes surrounding blanks, so names that differ only in
                            ' leading or trailing spaces collide on the UNIQUE Name column.
                            cmdSQL.Parameters.AddWithValue(":N", pobj.strName.Trim)
                            cmdSQL.Parameters.AddWithValue(":D", pobj.strDescription.Trim)
                            ' InvariantCulture keeps the decimal point as a dot. For example, 8.5
                            ' becomes "8.5" and not "8,5" under a comma-decimal culture, where the
                            ' comma would add an extra value to the VALUES list.
                            strSQL = strSQL.Replace(":PH", pobj.sngPgHeight.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            strSQL = strSQL.Replace(":PW", pobj.sngPgWidth.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            strSQL = strSQL.Replace(":PT", pobj.sngMarTop.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            strSQL = strSQL.Replace(":PB", pobj.sngMarBottom.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            strSQL = strSQL.Replace(":PL", pobj.sngMarLeft.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            strSQL = strSQL.Replace(":PR", pobj.sngMarRight.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            ' The integers are converted to text implicitly because Option Strict
                            ' is Off, and integers carry no decimal separator, so culture does not
                            ' matter here.
                            strSQL = strSQL.Replace(":ROWS", pobj.intRows)
                            strSQL = strSQL.Replace(":COLS", pobj.intCols)
                            strSQL = strSQL.Replace(":LW", pobj.sngLabWidth.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            strSQL = strSQL.Replace(":LH", pobj.sngLabHeight.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            strSQL = strSQL.Replace(":CS", pobj.sngColSpace.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            strSQL = strSQL.Replace(":RS", pobj.sngRowSpace.ToString(System.Globalization.CultureInfo.InvariantCulture))

                            cmdSQL.CommandText = strSQL
                            X = cmdSQL.ExecuteNonQuery
                            ' Parameters are cleared before the command is reused, so the
                            ' follow-up SELECT does not carry the :N and :D bindings.
                            cmdSQL.Parameters.Clear()

                            ' last_insert_rowid() is tracked per connection, so it returns the
                            ' SheetID of the row inserted just above on this same connection.
                            cmdSQL.CommandText = "SELECT last_insert_rowid()"
                            pobj.intSheetID = CInt(cmdSQL.ExecuteScalar)

                            sqlTransaction.Commit()
                            AddDefaultLabelSheet = True

                        Catch ex As Exception
                            ' The inner failure path records the message without logging and does
                            ' not roll back; the uncommitted transaction is discarded when its
                            ' Using block disposes it.
                            mstrError = ex.Message
                            AddDefaultLabelSheet = False

                        Finally

                        End Try

                    Finally

                    End Try
                End Using

                sqlTransaction.Dispose()
                cmdSQL.Dispose()
                cmdSQL = Nothing
            End Using

        Catch ex As Exception
            ' Connection-level failures, such as Open throwing, are logged here with a *** prefix.
            mstrError = ex.Message
            AddDefaultLabelSheet = False
            AddToLog("*** " & mstrError)
        End Try

    End Function
    ''' <summary>
    ''' Adds the "DO RSL 1-UP 1 by 2" version to sheet pintSheetID together with its nine field
    ''' rows, in one transaction so the version and all of its fields are saved together or not at
    ''' all. Returns True on commit; on any error it rolls back, logs and returns False.
    ''' </summary>
    Public Function AddRSL1UP1by2(pintSheetID As Integer, pintLabWidthPixels As Single) As Boolean

        AddRSL1UP1by2 = False

        Dim strSQL As String = ""
        Dim strSQL2 As String = ""
        Dim X As Integer = 0

        Dim strType As String = "RSL"
        Dim strName As String = "DO RSL 1-UP 1 by 2"

        ' Receives the VersionID of the LabelVersions row created below, and every field row is
        ' tied to that value.
        Dim intver As Integer = 0   'VersionID;
        Dim strFont As String = "Arial"
        Dim strFontColor As String = "Black"
        Dim strBold As String = "N"

        ' Incremented before each field insert, so the nine fields get Loc values 1 through 9 in
        ' the order they appear below.
        Dim intLoc As Integer = 0


        Try


            'CDRean8 Barcode
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()

                Dim cmdSQL As SQLiteCommand = conn.CreateCommand
                Dim sqlTransaction As SQLiteTransaction = conn.BeginTransaction

                Using sqlTransaction
                    Try

                        ' The type and name placeholders sit inside quotes in the template, so the
                        ' substituted text becomes SQL string literals such as 'RSL'.
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "

                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strType)
                        strSQL = strSQL.Replace(":N", strName)

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        ' Same connection as the insert above, so this returns the new VersionID.
                        cmdSQL.CommandText = "SELECT last_insert_rowid()"
                        intver = CInt(cmdSQL.ExecuteScalar)

                        ' Template for one field row. The values that are the same for every field
                        ' (VersionID, font and bold) are filled in once, and the rest are filled
                        ' per field.
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                                 "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        strSQL = strSQL.Replace(":ID", intver)
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":B", strBold)

                        ' strSQL2 keeps the half-filled template, and each field block below
                        ' starts again from this copy.
                        strSQL2 = strSQL

                        strSQL = strSQL2
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        ' Trace for the first field: Loc 1, Field 'Item#-CDREAN8', FontSize 8,
                        ' XPos 10, YPos 6, Width 75, Height 20 and Align 'L', with Arial, Black
                        ' and Bold 'N' coming from the template.
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")            'Field
                        strSQL = strSQL.Replace(":FC", strFontColor)                'Font Color
                        strSQL = strSQL.Replace(":FS", 8)                           'Font Size
                        strSQL = strSQL.Replace(":X", 10)                            'XPos
                        strSQL = strSQL.Replace(":Y", 6)                            'YPos
                        strSQL = strSQL.Replace(":W", 75)                            'Width
                        strSQL = strSQL.Replace(":H", 20)                           'Height
                        strSQL = strSQL.Replace(":A", "L")                           'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        'Item Description
                        strSQL = strSQL2
                        ' Restarting from strSQL2 matters: strSQL still holds the previous field's
                        ' finished statement, which has no placeholders left to replace.
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFontColor) 'Font Color
                        strSQL = strSQL.Replace(":FS", 6)            'Font Size
                        strSQL = strSQL.Replace(":X", 8)             'XPos
                        strSQL = strSQL.Replace(":Y", 35)             'YPos
                        strSQL = strSQL.Replace(":W", 132)             'Width
                        strSQL = strSQL.Replace(":H", 8)             'Height
                        strSQL = strSQL.Replace(":A", "L")           'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        'Retail Pack Description
                        strSQL = strSQL2
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        strSQL = strSQL.Replace(":FLD", "Retail Pack Description")
                        strSQL = strSQL.Replace(":FC", strFontColor) 'Font Color
                        strSQL = strSQL.Replace(":FS", 6)            'Font Size
                        strSQL = strSQL.Replace(":X", 80)             'XPos
                        strSQL = strSQL.Replace(":Y", 13)            'YPos
                        strSQL = strSQL.Replace(":W", 50)            'Width
                        strSQL = strSQL.Replace(":H", 8)             'Height
                        strSQL = strSQL.Replace(":A", "L")           'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        'Item#-FirstFour
                        strSQL = strSQL2
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)    'Font Color
                        strSQL = strSQL.Replace(":FS", 7)               'Font Size
                        strSQL = strSQL.Replace(":X", 15)                'XPos
                        strSQL = strSQL.Replace(":Y", 24)               'YPos
                        strSQL = strSQL.Replace(":W", 30)               'Width
                        strSQL = strSQL.Replace(":H", 9)                'Height
                        strSQL = strSQL.Replace(":A", "L")              'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        'Item#-LastFour
                        strSQL = strSQL2
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)    'Font Color
                        strSQL = strSQL.Replace(":FS", 7)               'Font Size
                        strSQL = strSQL.Replace(":X", 45)                'XPos
                        strSQL = strSQL.Replace(":Y", 24)               'YPos
                        strSQL = strSQL.Replace(":W", 30)               'Width
                        strSQL = strSQL.Replace(":H", 9)                'Height
                        strSQL = strSQL.Replace(":A", "L")              'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        'Retail Price
                        strSQL = strSQL2
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        ' The only field in this version that uses right alignment and the largest
                        ' font size, 15.
                        strSQL = strSQL.Replace(":FLD", "Retail Price-X0")
                        strSQL = strSQL.Replace(":FC", strFontColor)    'Font Color
                        strSQL = strSQL.Replace(":FS", 15)              'Font Size
                        strSQL = strSQL.Replace(":X", 85)               'XPos
                        strSQL = strSQL.Replace(":Y", 48)               'YPos
                        strSQL = strSQL.Replace(":W", 50)              'Width
                        strSQL = strSQL.Replace(":H", 19)               'Height
                        strSQL = strSQL.Replace(":A", "R")              'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        'UPC-Unit1
                        strSQL = strSQL2
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        strSQL = strSQL.Replace(":FLD", "UPC-Unit1")
                        strSQL = strSQL.Replace(":FC", strFontColor)    'Font Color
                        strSQL = strSQL.Replace(":FS", 6)               'Font Size
                        strSQL = strSQL.Replace(":X", 80)               'XPos
                        strSQL = strSQL.Replace(":Y", 5)                'YPos
                        strSQL = strSQL.Replace(":W", 60)               'Width
                        strSQL = strSQL.Replace(":H", 8)                'Height
                        strSQL = strSQL.Replace(":A", "L")              'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        'Guaranteed Return
                        strSQL = strSQL2
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        strSQL = strSQL.Replace(":FLD", "Guaranteed Return")
                        strSQL = strSQL.Replace(":FC", strFontColor)    'Font Color
                        strSQL = strSQL.Replace(":FS", 7)               'Font Size
                        strSQL = strSQL.Replace(":X", 80)               'XPos
                        strSQL = strSQL.Replace(":Y", 21)                'YPos
                        strSQL = strSQL.Replace(":W", 30)               'Width
                        strSQL = strSQL.Replace(":H", 9)                'Height
                        strSQL = strSQL.Replace(":A", "L")              'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        'Add The Logo
                        strSQL = strSQL2
                        intLoc += 1
                        strSQL = strSQL.Replace(":L", intLoc)
                        ' The field text contains a colon, but it is substituted after :L and :FLD
                        ' and does not match any placeholder replaced later (:FC, :FS, :X, :Y, :W,
                        ' :H, :A), so it stays unchanged.
                        strSQL = strSQL.Replace(":FLD", "Graphic:Tag_Logo.png")
                        strSQL = strSQL.Replace(":FC", strFontColor)    'Font Color
                        strSQL = strSQL.Replace(":FS", 8)               'Font Size
                        strSQL = strSQL.Replace(":X", 8)                'XPos
                        strSQL = strSQL.Replace(":Y", 48)                'YPos
                        strSQL = strSQL.Replace(":W", 60)               'Width
                        strSQL = strSQL.Replace(":H", 20)                'Height
                        strSQL = strSQL.Replace(":A", "L")              'Align

                        cmdSQL.CommandText = strSQL
                        X = cmdSQL.ExecuteNonQuery

                        ' Commit runs only after all nine field inserts have succeeded.
                        sqlTransaction.Commit()

                    Catch ex As Exception
                        mstrError = ex.Message
                        ' After the rollback the exception is rethrown so the outer handler logs
                        ' it and returns False.
                        sqlTransaction.Rollback()
                        Throw
                    Finally

                    End Try
                End Using


                sqlTransaction.Dispose()
                cmdSQL.Dispose()
                cmdSQL = Nothing
            End Using

            ' Reached only when the inner block committed without throwing.
            AddRSL1UP1by2 = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            AddRSL1UP1by2 = False
        End Try

    End Function


#End Region

End Class
