' Adds predefined label layouts to the SQLite database. Each public function inserts one
' LabelVersions row for the given sheet, reads back that row's id, then inserts one
' LabelVersionData row per printed field, each pointing to that id. Every SQL statement is built
' by text substitution into a template: first the values shared by every field of the layout,
' then, on a fresh copy, each field's own position, size, font size and alignment. All inserts of
' a layout run in one transaction on a connection opened from mstrConn, so a layout is stored
' whole or not at all. Each function returns a Boolean, and on failure it writes the message to
' mstrError, which is shared class state, and to the log.
Imports System.Data.SQLite
Imports System.Data.Common
Imports PELNOTO.clsGlobals
Imports System.ComponentModel
Imports PELNOTO.clsEnums

Partial Public Class clsSQLDatabase

#Region "Add Version to Existing"

    ''' <summary>
    ''' Stores the layout named "RSL Version 9" for sheet pintSheetID as one version row plus seven
    ''' field rows, returning True only when all of them were committed and False otherwise.
    ''' </summary>
    Public Function AddRSLVersion9(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        Dim blnReturn As Boolean = False
        Dim intPosX, intPosY, intFontSize, intID, intNewID, intLoc, intW, intH As Integer
        Dim sTemp, sFLD, sALN, stmpFNT, strL, strBold, strType, strName, strFontColor As String
        Dim strQuery As String = ""
        Dim strInsert As String = ""

        intNewID = 0
        ' Type and Name, together with the sheet id, are the only columns written to the
        ' LabelVersions row; the name is what tells this layout apart from the others here.
        strType = "RSL"
        strName = "RSL Version 9"
        intID = 0
        sTemp = ""
        intPosX = 3
        intPosY = 3
        stmpFNT = "Arial"
        intFontSize = 8
        strFontColor = "Black"
        intW = 50
        intH = 10
        strBold = "N"
        sALN = "L"
        ' intLoc numbers the fields in insertion order; it is incremented before each field row,
        ' so the first field gets Loc 1 and the seventh gets Loc 7.
        intLoc = 0

        Try

            ' The Using block closes the connection even when an exception leaves it, before the
            ' outer Catch runs.
            Using SQLCon = New SQLiteConnection(mstrConn)
                SQLCon.Open()
                Dim SQLComm = SQLCon.CreateCommand
                ' Opening the transaction before any insert means the version row and its field
                ' rows are stored together at Commit, or not at all.
                Dim dbTrans As SQLiteTransaction = SQLCon.BeginTransaction()
                'begin the transaction
                Using (dbTrans)
                    Try
                        ' The markers are replaced as plain text: the quoted ones become SQL text
                        ' literals and :S a bare number, so sheet 4 gives VALUES (4, 'RSL','RSL
                        ' Version 9').
                        strQuery = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        ' Passing an Integer to String.Replace relies on Visual Basic's implicit
                        ' conversion to String, which the compiler accepts only with Option Strict
                        ' off.
                        strQuery = strQuery.Replace(":S", pintSheetID)
                        strQuery = strQuery.Replace(":T", strType)
                        strQuery = strQuery.Replace(":N", strName)
                        SQLComm.CommandText = strQuery
                        ' ExecuteNonQuery returns the number of rows changed, normally 1, so
                        ' intNewID holds a count rather than an id.
                        intNewID = SQLComm.ExecuteNonQuery
                        ' last_insert_rowid() is kept per connection, so running it on this same
                        ' connection right after the insert returns the rowid of the LabelVersions
                        ' row just added. ExecuteScalar yields a 64-bit value that is narrowed to
                        ' Integer on assignment, and a value too large for Integer would throw and
                        ' roll everything back.
                        SQLComm.CommandText = "SELECT last_insert_rowid()"
                        intID = SQLComm.ExecuteScalar
                        ' The data template covers every column of one field row. The version id,
                        ' font name, font colour and bold flag are filled in once below, because
                        ' they are the same for every field of this layout.
                        strQuery = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " & _
                                   "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' Each placeholder is a distinct literal, so the order of these Replace
                        ' calls does not change the result as long as no substituted value
                        ' contains another placeholder's text.
                        strQuery = strQuery.Replace(":ID", intID)
                        strQuery = strQuery.Replace(":FNT", stmpFNT)
                        strQuery = strQuery.Replace(":FC", strFontColor)
                        strQuery = strQuery.Replace(":B", strBold)
                        ' strInsert keeps this half-filled template. Strings are immutable, so
                        ' each field below starts from an untouched copy, and its own Replace
                        ' calls never alter the template.
                        strInsert = strQuery

                        'Unit Price, per UM
                        sTemp = strQuery
                        ' The first field copies strQuery, which equals strInsert at this point,
                        ' so it starts from the same template as the rest.
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "UM-Unit2")
                        sTemp = sTemp.Replace(":FS", 6)
                        ' The top line holds three size-6 fields side by side at Y 3, height 8:
                        ' UM-Unit2 spans X 3 to 23, QM-Unit2 X 40 to 50 and the retail pack text X
                        ' 60 to 100.
                        sTemp = sTemp.Replace(":X", 3)
                        sTemp = sTemp.Replace(":Y", 3)
                        sTemp = sTemp.Replace(":W", 20)
                        sTemp = sTemp.Replace(":H", 8)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        ' Each field row runs as soon as it is built, inside the open transaction,
                        ' so a failure at any field also discards the version row.
                        intNewID = SQLComm.ExecuteNonQuery

                        'QtyPack
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "QM-Unit2")
                        sTemp = sTemp.Replace(":FS", 6)
                        sTemp = sTemp.Replace(":X", 40)
                        sTemp = sTemp.Replace(":Y", 3)
                        sTemp = sTemp.Replace(":W", 10)
                        sTemp = sTemp.Replace(":H", 8)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'RtlPak Description
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Retail Pack Description")
                        sTemp = sTemp.Replace(":FS", 6)
                        sTemp = sTemp.Replace(":X", 60)
                        sTemp = sTemp.Replace(":Y", 3)
                        sTemp = sTemp.Replace(":W", 40)
                        sTemp = sTemp.Replace(":H", 8)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Item Description
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Item Description")
                        sTemp = sTemp.Replace(":FS", 7)
                        ' Item Description gets its own line at Y 13, 120 wide, just below the top
                        ' line, which ends at Y 11 (3 + 8).
                        sTemp = sTemp.Replace(":X", 3)
                        sTemp = sTemp.Replace(":Y", 13)
                        sTemp = sTemp.Replace(":W", 120)
                        sTemp = sTemp.Replace(":H", 9)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Item# MSI-plessey
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Item#-MSIPlessey")
                        sTemp = sTemp.Replace(":FS", 8)
                        sTemp = sTemp.Replace(":X", 3)
                        ' The MSI Plessey field is 15 high, so it covers Y 24 to 39, and the
                        ' bottom line starts at Y 40.
                        sTemp = sTemp.Replace(":Y", 24)
                        sTemp = sTemp.Replace(":W", 110)
                        sTemp = sTemp.Replace(":H", 15)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Item#
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Item Number")
                        sTemp = sTemp.Replace(":FS", 8)
                        sTemp = sTemp.Replace(":X", 3)
                        sTemp = sTemp.Replace(":Y", 40)
                        sTemp = sTemp.Replace(":W", 50)
                        sTemp = sTemp.Replace(":H", 11)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Retail Price
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Retail Price")
                        sTemp = sTemp.Replace(":FS", 8)
                        ' Retail Price shares Y 40 with Item Number. With X 79 and width 50 its
                        ' box ends at 129, and it uses alignment code R, while Item Number ends at
                        ' 53 and uses L.
                        sTemp = sTemp.Replace(":X", 79)
                        sTemp = sTemp.Replace(":Y", 40)
                        sTemp = sTemp.Replace(":W", 50)
                        sTemp = sTemp.Replace(":H", 11)
                        sTemp = sTemp.Replace(":A", "R")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        ' Commit is reached only after all seven field inserts succeeded; until
                        ' then none of this layout is stored.
                        dbTrans.Commit()
                    Catch ex As Exception
                        ' The message is kept in mstrError for the caller, and the failure is
                        ' passed on to the outer Catch, which logs it.
                        mstrError = ex.Message
                        dbTrans.Rollback()
                        Throw
                    End Try
                End Using
                ' The transaction and command are disposed before the connection's Using block
                ' ends.
                dbTrans.Dispose()
                SQLComm.Dispose()
                SQLComm = Nothing
            End Using
            ' This line is reached only when no exception occurred, so True means the whole layout
            ' was committed.
            blnReturn = True

        Catch ex As Exception
            ' This catches failures such as opening the connection or starting the transaction,
            ' and inner failures passed on after rollback. They are logged and the method returns False.
            mstrError = ex.Message
            ' The log text names the method, so failures from the different layout functions can
            ' be told apart.
            AddToLog(" *** : AddRSLVersion9 " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Stores "RSL Version A" for sheet pintSheetID in the same way as AddRSLVersion9, with a
    ''' different set of seven fields, returning True only when every row was committed.
    ''' </summary>
    Public Function AddRSLVersionA(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        Dim blnReturn As Boolean = False
        Dim intPosX, intPosY, intFontSize, intID, intNewID, intLoc, intW, intH As Integer
        Dim sTemp, sFLD, sALN, stmpFNT, strL, strBold, strType, strName, strFontColor As String
        Dim strQuery As String = ""
        Dim strInsert As String = ""

        intNewID = 0
        strType = "RSL"
        strName = "RSL Version A"
        intID = 0
        sTemp = ""
        intPosX = 3
        intPosY = 3
        stmpFNT = "Arial"
        intFontSize = 8
        strFontColor = "Black"
        intW = 50
        intH = 10
        strBold = "N"
        sALN = "L"
        intLoc = 0

        Try

            Using SQLCon = New SQLiteConnection(mstrConn)
                SQLCon.Open()
                Dim SQLComm = SQLCon.CreateCommand
                ' As in the other functions, the version row and all field rows share this one
                ' transaction.
                Dim dbTrans As SQLiteTransaction = SQLCon.BeginTransaction()
                'begin the transaction
                Using (dbTrans)
                    Try
                        strQuery = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strQuery = strQuery.Replace(":S", pintSheetID)
                        strQuery = strQuery.Replace(":T", strType)
                        strQuery = strQuery.Replace(":N", strName)
                        SQLComm.CommandText = strQuery
                        intNewID = SQLComm.ExecuteNonQuery
                        SQLComm.CommandText = "SELECT last_insert_rowid()"
                        ' This returns the rowid of the LabelVersions row just inserted on this
                        ' connection, and every field row below references it.
                        intID = SQLComm.ExecuteScalar
                        strQuery = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " & _
                                   "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strQuery = strQuery.Replace(":ID", intID)
                        strQuery = strQuery.Replace(":FNT", stmpFNT)
                        strQuery = strQuery.Replace(":FC", strFontColor)
                        strQuery = strQuery.Replace(":B", strBold)
                        ' The template now holds everything common to this layout's fields; only
                        ' Field, Loc, position, size, font size and alignment differ per row.
                        strInsert = strQuery

                        'Item Description
                        sTemp = strQuery
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Item Description")
                        sTemp = sTemp.Replace(":FS", 6)
                        ' Here Item Description comes first, at the top (Y 3) in size 6, and the
                        ' retail pack text moves below it to Y 13.
                        sTemp = sTemp.Replace(":X", 3)
                        sTemp = sTemp.Replace(":Y", 3)
                        sTemp = sTemp.Replace(":W", 120)
                        sTemp = sTemp.Replace(":H", 8)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'RtlPak Description
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Retail Pack Description")
                        sTemp = sTemp.Replace(":FS", 6)
                        sTemp = sTemp.Replace(":X", 3)
                        sTemp = sTemp.Replace(":Y", 13)
                        sTemp = sTemp.Replace(":W", 40)
                        sTemp = sTemp.Replace(":H", 8)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Item# CDREAN8
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Item#-CDREAN8")
                        sTemp = sTemp.Replace(":FS", 8)
                        ' The CDREAN8 field at X 5, Y 23 is 20 high, the tallest field in this
                        ' layout, and 110 wide, ending at X 115.
                        sTemp = sTemp.Replace(":X", 5)
                        sTemp = sTemp.Replace(":Y", 23)
                        sTemp = sTemp.Replace(":W", 110)
                        sTemp = sTemp.Replace(":H", 20)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Item#-FirstFour
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Item#-FirstFour")
                        sTemp = sTemp.Replace(":FS", 8)
                        ' FirstFour and LastFour sit on one line at Y 40, each 30 wide: X 7 to 37
                        ' and X 45 to 75, with a gap of 8 between them.
                        sTemp = sTemp.Replace(":X", 7)
                        sTemp = sTemp.Replace(":Y", 40)
                        sTemp = sTemp.Replace(":W", 30)
                        sTemp = sTemp.Replace(":H", 11)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Item#-LastFour
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Item#-LastFour")
                        sTemp = sTemp.Replace(":FS", 8)
                        sTemp = sTemp.Replace(":X", 45)
                        sTemp = sTemp.Replace(":Y", 40)
                        sTemp = sTemp.Replace(":W", 30)
                        sTemp = sTemp.Replace(":H", 11)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Retail Price
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Retail Price")
                        ' Retail Price uses font size 12, the largest in this layout, in a box 15
                        ' high from X 79 to 129 with alignment code R.
                        sTemp = sTemp.Replace(":FS", 12)
                        sTemp = sTemp.Replace(":X", 79)
                        sTemp = sTemp.Replace(":Y", 13)
                        sTemp = sTemp.Replace(":W", 50)
                        sTemp = sTemp.Replace(":H", 15)
                        sTemp = sTemp.Replace(":A", "R")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'UPC-Unit1
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "UPC-Unit1")
                        sTemp = sTemp.Replace(":FS", 6)
                        ' UPC-Unit1 starts at X 76, Y 35 and, at width 60, reaches X 136, the
                        ' farthest right of any field here.
                        sTemp = sTemp.Replace(":X", 76)
                        sTemp = sTemp.Replace(":Y", 35)
                        sTemp = sTemp.Replace(":W", 60)
                        sTemp = sTemp.Replace(":H", 8)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        ' Commit runs only after all seven field rows were inserted without error.
                        dbTrans.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                        ' Rolling back removes the version row along with any field rows already
                        ' inserted; Throw then hands the exception to the outer Catch.
                        dbTrans.Rollback()
                        Throw
                    End Try
                End Using
                dbTrans.Dispose()
                SQLComm.Dispose()
                SQLComm = Nothing
            End Using
            ' True is set only when the Using block finished without an exception.
            blnReturn = True

        Catch ex As Exception
            mstrError = ex.Message
            ' The log entry carries this function's name and the stored message.
            AddToLog(" *** : AddRSLVersionA " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Stores the layout named "Avery 5160- 3x10- UPCA v1" for sheet pintSheetID with five fields.
    ''' Unlike the two RSL functions, it sizes its last two fields from pintLabWidthPixels so that
    ''' they reach the label's right edge.
    ''' </summary>
    Public Function AddAvery5160UPCAv1(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        Dim blnReturn As Boolean = False
        Dim intID, intNewID, intLoc, intW, intH As Integer
        Dim sTemp, stmpFNT, strL, strBold, strType, strName, strFontColor As String
        Dim strQuery As String = ""
        Dim strInsert As String = ""

        intNewID = 0
        ' The layout is stored with the same Type, RSL, as the two functions above, and only its
        ' name differs.
        strType = "RSL"
        strName = "Avery 5160- 3x10- UPCA v1"
        intID = 0
        stmpFNT = "Arial"
        strFontColor = "Black"
        strBold = "N"
        intLoc = 0

        Try

            Using SQLCon = New SQLiteConnection(mstrConn)
                SQLCon.Open()
                Dim SQLComm = SQLCon.CreateCommand
                Dim dbTrans As SQLiteTransaction = SQLCon.BeginTransaction()
                'begin the transaction
                Using (dbTrans)
                    Try
                        strQuery = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strQuery = strQuery.Replace(":S", pintSheetID)
                        strQuery = strQuery.Replace(":T", strType)
                        strQuery = strQuery.Replace(":N", strName)
                        SQLComm.CommandText = strQuery
                        intNewID = SQLComm.ExecuteNonQuery
                        SQLComm.CommandText = "SELECT last_insert_rowid()"
                        intID = SQLComm.ExecuteScalar
                        strQuery = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " & _
                                   "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' Font colour is not put into the template here; each field replaces :FC
                        ' itself with the same strFontColor, which yields the same row text.
                        strQuery = strQuery.Replace(":ID", intID)
                        strQuery = strQuery.Replace(":FNT", stmpFNT)
                        strQuery = strQuery.Replace(":B", strBold)
                        strInsert = strQuery

                        'Class
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Class")
                        sTemp = sTemp.Replace(":FC", strFontColor)
                        sTemp = sTemp.Replace(":FS", 8)
                        ' Class spans X 5 to 120 and RtlPak X 115 to 185, both at Y 5, with RtlPak
                        ' using alignment code R.
                        sTemp = sTemp.Replace(":X", 5)
                        sTemp = sTemp.Replace(":Y", 5)
                        sTemp = sTemp.Replace(":W", 115)
                        sTemp = sTemp.Replace(":H", 11)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'RtlPak
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "RtlPak")
                        sTemp = sTemp.Replace(":FC", strFontColor)
                        sTemp = sTemp.Replace(":FS", 8)
                        sTemp = sTemp.Replace(":X", 115)
                        sTemp = sTemp.Replace(":Y", 5)
                        sTemp = sTemp.Replace(":W", 70)
                        sTemp = sTemp.Replace(":H", 11)
                        sTemp = sTemp.Replace(":A", "R")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'UPC#-SSU-UPCA
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "UPC#-SSU-UPCA")
                        sTemp = sTemp.Replace(":FC", strFontColor)
                        sTemp = sTemp.Replace(":FS", 8)
                        sTemp = sTemp.Replace(":X", 5)
                        sTemp = sTemp.Replace(":Y", 20)
                        sTemp = sTemp.Replace(":W", 100)
                        ' The UPCA field is 100 wide and 25 high, covering X 5 to 105 and Y 20 to
                        ' 45, and the next field starts at X 105.
                        sTemp = sTemp.Replace(":H", 25)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'UPC#-SSU-AllTwelve
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "UPC#-SSU-AllTwelve")
                        sTemp = sTemp.Replace(":FC", strFontColor)
                        sTemp = sTemp.Replace(":FS", 7)
                        sTemp = sTemp.Replace(":X", 105)
                        sTemp = sTemp.Replace(":Y", 25)
                        ' The width is the label width minus the field's X, so the field ends at
                        ' the label's right edge: with pintLabWidthPixels = 190 it is 190 - 105 =
                        ' 85. A label narrower than 105 gives a negative width, which is written
                        ' as is.
                        sTemp = sTemp.Replace(":W", pintLabWidthPixels - 105)
                        sTemp = sTemp.Replace(":H", 9)
                        sTemp = sTemp.Replace(":A", "R")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        'Item Description
                        sTemp = strInsert
                        intLoc += 1
                        sTemp = sTemp.Replace(":L", intLoc)
                        sTemp = sTemp.Replace(":FLD", "Item Description")
                        sTemp = sTemp.Replace(":FC", strFontColor)
                        sTemp = sTemp.Replace(":FS", 7)
                        sTemp = sTemp.Replace(":X", 5)
                        sTemp = sTemp.Replace(":Y", 50)
                        ' The same rule applies from X 5: a 190-wide label gives 185, so the
                        ' description spans the full width at Y 50, below the barcode, which ends
                        ' at Y 45.
                        sTemp = sTemp.Replace(":W", pintLabWidthPixels - 5)
                        sTemp = sTemp.Replace(":H", 9)
                        sTemp = sTemp.Replace(":A", "L")
                        SQLComm.CommandText = sTemp
                        intNewID = SQLComm.ExecuteNonQuery

                        ' Commit runs only after all five field rows were inserted.
                        dbTrans.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                        ' Rollback removes the version row and any field rows already inserted
                        ' before the exception is rethrown.
                        dbTrans.Rollback()
                        Throw
                    End Try
                End Using
                dbTrans.Dispose()
                SQLComm.Dispose()
                SQLComm = Nothing
            End Using
            blnReturn = True

        Catch ex As Exception
            mstrError = ex.Message
            ' This function's failures are logged under the text "AddRSLVersion1".
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            blnReturn = False
        End Try
        ' False here means nothing of this layout was stored, and mstrError holds the reason.
        Return blnReturn
    End Function

#End Region

End Class
