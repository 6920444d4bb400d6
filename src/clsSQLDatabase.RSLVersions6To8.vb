' Seeds three fixed label layouts. Each layout is one header row in LabelVersions for a given
' sheet, plus one LabelVersionData row per printed field giving its position, size, font and
' alignment. Each public function opens its own connection from mstrConn, inserts the header,
' reads back its new row id with last_insert_rowid, and uses that id as the VersionID of every
' field row. SQL text is built from templates whose colon-prefixed tokens are swapped out with
' String.Replace: first for values shared by all rows, then per row. All inserts of one call share
' a transaction, so a call adds either the whole layout or nothing, and the Boolean result and the
' shared mstrError field report the outcome.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports C1.C1Pdf
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Opticon.csp2.net

Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Adds the layout named "RSL Version 6" to sheet pintSheetID with eight fields, numbered Loc 1
    ''' to 8 in the order inserted below. Returns True only after the commit succeeds; on failure it
    ''' returns False and the reason is left in mstrError. Calling it twice for the same sheet
    ''' inserts a second header with a new id and a second set of field rows, since nothing here
    ''' checks for an existing version.
    ''' </summary>
    Public Function AddRSLVersion6(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        'Assume failure.

        AddRSLVersion6 = False

        Dim intResults As Integer
        Dim strCmd As String = ""
        Dim strCmd2 As String = ""

        Dim intSheetID As Integer = 0
        Dim strTypeCode As String = "RSL"
        Dim strVName As String = "RSL Version 6"
        ' Filled from last_insert_rowid after the header insert; this one value links every field
        ' row to that header.
        Dim intVersionID As Integer = 0
        Dim strNotes As String = ""
        Dim sngMarginLeft As Integer = 3
        Dim sngMarginTop As Integer = 3
        ' Font, color and bold flag are the same for every field of the layout, so they are
        ' substituted only once into the shared template before it is saved in strCmd2.
        Dim strFont As String = "Arial"
        Dim intFontSize As Integer = 8
        Dim strColor As String = "Black"
        Dim intLabelWidth As Integer = 50
        Dim sngLabSpace As Integer = 10
        Dim strBold As String = "N"
        Dim strAlign As String = "L"
        ' Incremented before each field insert, so the first field gets Loc 1 and the numbers
        ' follow insertion order with no gaps.
        Dim intLoc As Integer = 0

        Try

            ' Each call opens and closes its own connection; the Using closes it even when the
            ' outer Catch runs.
            Using conn As New SQLiteConnection(mstrConn)

                conn.Open()

                ' One command object serves every statement below; only its CommandText changes
                ' between executions.
                Dim cmdSQL As SQLiteCommand = conn.CreateCommand

                ' Start a local transaction
                Dim sqlTran As SQLiteTransaction = conn.BeginTransaction()

                ' A SQLite transaction covers the whole connection, so every command run on
                ' cmdSQL below is part of it. Disposing it without a commit rolls it back.
                Using sqlTran
                    ' Any failure during the inserts lands in this Catch and is rolled back, so a
                    ' header with only some of its field rows is never committed. Errors caught
                    ' here set mstrError but are not passed to AddToLog.
                    Try

                        ' Tokens are replaced as plain text. :S is unquoted because SheetID is
                        ' numeric, while :T and :N sit inside single quotes so their text becomes
                        ' string literals; with sheet 4 the values read (4, 'RSL','RSL Version
                        ' 6').
                        strCmd = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "

                        strCmd = strCmd.Replace(":S", CStr(pintSheetID))
                        strCmd = strCmd.Replace(":T", strTypeCode)
                        strCmd = strCmd.Replace(":N", strVName)

                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        'get ID of last version
                        cmdSQL.CommandText = "SELECT last_insert_rowid()"
                        ' last_insert_rowid reports the most recent insert on this connection,
                        ' here the LabelVersions row, so it must be read before any field row is
                        ' added. ExecuteScalar returns an Object, and Option Strict Off lets it
                        ' convert implicitly to Integer; a value outside Integer range throws and
                        ' is rolled back by the Catch below.
                        intVersionID = cmdSQL.ExecuteScalar

                        ' Field-row template: quoted tokens become string literals and unquoted
                        ' ones numbers. Replace rewrites every occurrence, so each token must
                        ' differ from the others as text, and no substituted value may contain a
                        ' token that is still to be replaced.
                        strCmd = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        strCmd = strCmd.Replace(":ID", CStr(intVersionID))
                        strCmd = strCmd.Replace(":FNT", strFont)
                        strCmd = strCmd.Replace(":FC", strColor)
                        strCmd = strCmd.Replace(":B", strBold)

                        ' strCmd2 keeps the template with version id, font, color and bold filled
                        ' in. Each field block starts again from this copy so its per-row tokens
                        ' are still present; without the reset the next :L replace would find
                        ' nothing and the first row would be inserted again.
                        strCmd2 = strCmd

                        strCmd = strCmd2
                        ' With version id 12 this row becomes VALUES (12, 'User:$', 1, 3, 3,
                        ' 'Arial', 12, 'Black', 11, 15, 'N', 'L'). The colon in 'User:$' is left
                        ' alone by the later replaces because none of their tokens matches ':$'.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "User:$")
                        strCmd = strCmd.Replace(":FS", "12")
                        strCmd = strCmd.Replace(":X", "3")
                        strCmd = strCmd.Replace(":Y", "3")
                        strCmd = strCmd.Replace(":W", "11")
                        strCmd = strCmd.Replace(":H", "15")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        ' Align 'R' makes this the only right-aligned field of the eight; every
                        ' other block passes 'L'.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Retail Price")
                        strCmd = strCmd.Replace(":FS", "12")
                        strCmd = strCmd.Replace(":X", "75")
                        strCmd = strCmd.Replace(":Y", "3")
                        strCmd = strCmd.Replace(":W", "50")
                        strCmd = strCmd.Replace(":H", "15")
                        strCmd = strCmd.Replace(":A", "R")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        ' Loc 3 sits below the first two fields at Y 20, with this layout's
                        ' smallest font size, 5, and its widest box, 120.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Item Description")
                        strCmd = strCmd.Replace(":FS", "5")
                        strCmd = strCmd.Replace(":X", "3")
                        strCmd = strCmd.Replace(":Y", "20")
                        strCmd = strCmd.Replace(":W", "120")
                        strCmd = strCmd.Replace(":H", "7")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        ' This and the next two fields share Y 25, height 8 and font size 6,
                        ' placed left to right at X 3, 55 and 76.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "UPC-Unit1")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "3")
                        strCmd = strCmd.Replace(":Y", "25")
                        strCmd = strCmd.Replace(":W", "60")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "UM-Unit1")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "55")
                        strCmd = strCmd.Replace(":Y", "25")
                        strCmd = strCmd.Replace(":W", "20")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Retail Pack Description")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "76")
                        strCmd = strCmd.Replace(":Y", "25")
                        strCmd = strCmd.Replace(":W", "40")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        ' The two Item# fields form the bottom row at Y 35, starting at X 5 and
                        ' 76, with heights 15 and 11.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Item#-CDREAN8")
                        strCmd = strCmd.Replace(":FS", "8")
                        strCmd = strCmd.Replace(":X", "5")
                        strCmd = strCmd.Replace(":Y", "35")
                        strCmd = strCmd.Replace(":W", "110")
                        strCmd = strCmd.Replace(":H", "15")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Item#-AllEight")
                        strCmd = strCmd.Replace(":FS", "8")
                        strCmd = strCmd.Replace(":X", "76")
                        strCmd = strCmd.Replace(":Y", "35")
                        strCmd = strCmd.Replace(":W", "60")
                        strCmd = strCmd.Replace(":H", "11")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery


                        ' Commit only after all eight field rows succeed, so the header and its
                        ' fields become visible together. True is set only after that.
                        sqlTran.Commit()
                        AddRSLVersion6 = True

                    Catch ex As Exception
                        Me.mstrError = ex.Message
                        ' Rolling back discards the header and any field rows already inserted.
                        ' The function value is still the False set at the start.
                        sqlTran.Rollback()

                    End Try
                End Using

                sqlTran.Dispose()
                ' The command is released here, before End Using closes the connection.
                cmdSQL.Dispose()
                cmdSQL = Nothing
            End Using


        Catch ex As Exception
            ' Reached when opening the connection or starting the transaction fails, or when the
            ' rollback itself throws. Only these errors are written to the log, prefixed with the
            ' function name so entries can be told apart.
            Me.mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion6 " & Me.mstrError)

            AddRSLVersion6 = False

        End Try


    End Function
    ''' <summary>
    ''' Follows the same steps as AddRSLVersion6, but names the header "RSL Version 7" and inserts
    ''' seven fields, Loc 1 to 7. UM-Unit2, QM-Unit2 and Retail Pack Description share the top row
    ''' at Y 3. The description moves up to Y 13 with font 7, and Retail Price drops to Y 22 at X
    ''' 79.
    ''' </summary>
    Public Function AddRSLVersion7(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        'Assume failure.

        AddRSLVersion7 = False

        Dim intResults As Integer
        Dim strCmd As String = ""
        Dim strCmd2 As String = ""

        Dim intSheetID As Integer = 0
        Dim strTypeCode As String = "RSL"
        Dim strVName As String = "RSL Version 7"
        Dim intVersionID As Integer = 0
        Dim strNotes As String = ""
        Dim sngMarginLeft As Integer = 3
        Dim sngMarginTop As Integer = 3
        Dim strFont As String = "Arial"
        Dim intFontSize As Integer = 8
        Dim strColor As String = "Black"
        Dim intLabelWidth As Integer = 50
        Dim sngLabSpace As Integer = 10
        Dim strBold As String = "N"
        Dim strAlign As String = "L"
        Dim intLoc As Integer = 0

        Try

            Using conn As New SQLiteConnection(mstrConn)

                conn.Open()

                Dim cmdSQL As SQLiteCommand = conn.CreateCommand

                ' Start a local transaction
                Dim sqlTran As SQLiteTransaction = conn.BeginTransaction()

                Using sqlTran
                    ' Failures in this block roll back every insert of the call and leave the
                    ' message in mstrError without logging it.
                    Try

                        strCmd = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "

                        strCmd = strCmd.Replace(":S", CStr(pintSheetID))
                        strCmd = strCmd.Replace(":T", strTypeCode)
                        strCmd = strCmd.Replace(":N", strVName)

                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        'get ID of last version
                        cmdSQL.CommandText = "SELECT last_insert_rowid()"
                        ' Must run before any field insert, because each later insert changes what
                        ' last_insert_rowid would report.
                        intVersionID = cmdSQL.ExecuteScalar

                        strCmd = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        strCmd = strCmd.Replace(":ID", CStr(intVersionID))
                        strCmd = strCmd.Replace(":FNT", strFont)
                        strCmd = strCmd.Replace(":FC", strColor)
                        strCmd = strCmd.Replace(":B", strBold)

                        ' Saved template; each field block below restores strCmd from it before
                        ' substituting Loc and its own values.
                        strCmd2 = strCmd

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "UM-Unit2")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "3")
                        strCmd = strCmd.Replace(":Y", "3")
                        strCmd = strCmd.Replace(":W", "20")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery


                        strCmd = strCmd2
                        ' QM-Unit2 is placed at X 45 here, with width 10. AddRSLVersion8 moves it
                        ' to X 25 and moves Retail Pack Description from 60 to 50.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "QM-Unit2")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "45")
                        strCmd = strCmd.Replace(":Y", "3")
                        strCmd = strCmd.Replace(":W", "10")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Retail Pack Description")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "60")
                        strCmd = strCmd.Replace(":Y", "3")
                        strCmd = strCmd.Replace(":W", "40")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Item Description")
                        strCmd = strCmd.Replace(":FS", "7")
                        strCmd = strCmd.Replace(":X", "3")
                        strCmd = strCmd.Replace(":Y", "13")
                        strCmd = strCmd.Replace(":W", "120")
                        strCmd = strCmd.Replace(":H", "9")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        ' Compared with AddRSLVersion6, this field sits higher at Y 27 and is
                        ' taller, height 20 instead of 15.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Item#-CDREAN8")
                        strCmd = strCmd.Replace(":FS", "8")
                        strCmd = strCmd.Replace(":X", "5")
                        strCmd = strCmd.Replace(":Y", "27")
                        strCmd = strCmd.Replace(":W", "110")
                        strCmd = strCmd.Replace(":H", "20")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery


                        strCmd = strCmd2
                        ' Loc 6; it is again the only right-aligned field, at font size 12.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Retail Price")
                        strCmd = strCmd.Replace(":FS", "12")
                        strCmd = strCmd.Replace(":X", "79")
                        strCmd = strCmd.Replace(":Y", "22")
                        strCmd = strCmd.Replace(":W", "50")
                        strCmd = strCmd.Replace(":H", "15")
                        strCmd = strCmd.Replace(":A", "R")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        ' Last row, Loc 7, at Y 37 below Retail Price.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Item Number")
                        strCmd = strCmd.Replace(":FS", "8")
                        strCmd = strCmd.Replace(":X", "76")
                        strCmd = strCmd.Replace(":Y", "37")
                        strCmd = strCmd.Replace(":W", "50")
                        strCmd = strCmd.Replace(":H", "11")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        ' Commit after all seven field rows succeed; True is returned only when
                        ' this line completes.
                        sqlTran.Commit()
                        AddRSLVersion7 = True

                    Catch ex As Exception
                        Me.mstrError = ex.Message
                        ' Undoes the header and the field rows inserted so far, so the sheet keeps
                        ' no partial "RSL Version 7".
                        sqlTran.Rollback()

                    End Try
                End Using

                sqlTran.Dispose()
                cmdSQL.Dispose()
                cmdSQL = Nothing
            End Using

        Catch ex As Exception
            ' Only failures outside the inner Try reach this handler and are logged under the
            ' AddRSLVersion7 prefix.
            Me.mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion7 " & Me.mstrError)

            AddRSLVersion7 = False

        End Try


    End Function
    ''' <summary>
    ''' Follows the same steps, with header "RSL Version 8" and six fields, Loc 1 to 6. It keeps the
    ''' first four fields of AddRSLVersion7 but shifts QM-Unit2 and Retail Pack Description left to
    ''' X 25 and 50. It leaves out the Item#-CDREAN8 field and puts Item Number at font 12 on Y 25,
    ''' level with Retail Price.
    ''' </summary>
    Public Function AddRSLVersion8(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        'Assume failure.

        AddRSLVersion8 = False

        Dim intResults As Integer
        Dim strCmd As String = ""
        Dim strCmd2 As String = ""

        Dim intSheetID As Integer = 0
        Dim strTypeCode As String = "RSL"
        Dim strVName As String = "RSL Version 8"
        Dim intVersionID As Integer = 0
        Dim strNotes As String = ""
        Dim sngMarginLeft As Integer = 3
        Dim sngMarginTop As Integer = 3
        Dim strFont As String = "Arial"
        Dim intFontSize As Integer = 8
        Dim strColor As String = "Black"
        Dim intLabelWidth As Integer = 50
        Dim sngLabSpace As Integer = 10
        Dim strBold As String = "N"
        Dim strAlign As String = "L"
        Dim intLoc As Integer = 0

        Try

            Using conn As New SQLiteConnection(mstrConn)

                conn.Open()

                Dim cmdSQL As SQLiteCommand = conn.CreateCommand

                ' Start a local transaction
                Dim sqlTran As SQLiteTransaction = conn.BeginTransaction()

                Using sqlTran
                    ' Failures in this block roll back the whole layout and leave the message in
                    ' mstrError without logging it.
                    Try

                        strCmd = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "

                        strCmd = strCmd.Replace(":S", CStr(pintSheetID))
                        strCmd = strCmd.Replace(":T", strTypeCode)
                        strCmd = strCmd.Replace(":N", strVName)

                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        'get ID of last version
                        cmdSQL.CommandText = "SELECT last_insert_rowid()"
                        ' Read immediately after the header insert; every field row of this layout
                        ' reuses this id.
                        intVersionID = cmdSQL.ExecuteScalar

                        strCmd = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        strCmd = strCmd.Replace(":ID", CStr(intVersionID))
                        strCmd = strCmd.Replace(":FNT", strFont)
                        strCmd = strCmd.Replace(":FC", strColor)
                        strCmd = strCmd.Replace(":B", strBold)

                        ' The template is saved with version id, font, color and bold filled in;
                        ' each block below starts from this copy.
                        strCmd2 = strCmd

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "UM-Unit2")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "3")
                        strCmd = strCmd.Replace(":Y", "3")
                        strCmd = strCmd.Replace(":W", "20")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery


                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "QM-Unit2")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "25")
                        strCmd = strCmd.Replace(":Y", "3")
                        strCmd = strCmd.Replace(":W", "10")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Retail Pack Description")
                        strCmd = strCmd.Replace(":FS", "6")
                        strCmd = strCmd.Replace(":X", "50")
                        strCmd = strCmd.Replace(":Y", "3")
                        strCmd = strCmd.Replace(":W", "40")
                        strCmd = strCmd.Replace(":H", "8")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Item Description")
                        strCmd = strCmd.Replace(":FS", "7")
                        strCmd = strCmd.Replace(":X", "3")
                        strCmd = strCmd.Replace(":Y", "13")
                        strCmd = strCmd.Replace(":W", "120")
                        strCmd = strCmd.Replace(":H", "9")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        ' Loc 5, right-aligned, at X 79 and Y 25, on the same row as Item Number.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Retail Price")
                        strCmd = strCmd.Replace(":FS", "12")
                        strCmd = strCmd.Replace(":X", "79")
                        strCmd = strCmd.Replace(":Y", "25")
                        strCmd = strCmd.Replace(":W", "50")
                        strCmd = strCmd.Replace(":H", "15")
                        strCmd = strCmd.Replace(":A", "R")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        strCmd = strCmd2
                        ' With version id 30 this row becomes VALUES (30, 'Item Number', 6, 3, 25,
                        ' 'Arial', 12, 'Black', 70, 15, 'N', 'L'), the last of the six.
                        intLoc += 1
                        strCmd = strCmd.Replace(":L", CStr(intLoc))
                        strCmd = strCmd.Replace(":FLD", "Item Number")
                        strCmd = strCmd.Replace(":FS", "12")
                        strCmd = strCmd.Replace(":X", "3")
                        strCmd = strCmd.Replace(":Y", "25")
                        strCmd = strCmd.Replace(":W", "70")
                        strCmd = strCmd.Replace(":H", "15")
                        strCmd = strCmd.Replace(":A", "L")
                        cmdSQL.CommandText = strCmd
                        intResults = cmdSQL.ExecuteNonQuery

                        ' Commit after all six field rows succeed; only then is True returned.
                        sqlTran.Commit()
                        AddRSLVersion8 = True

                    Catch ex As Exception
                        Me.mstrError = ex.Message
                        ' Discards the header and any field rows already inserted for this call.
                        sqlTran.Rollback()


                    End Try
                End Using

                sqlTran.Dispose()
                cmdSQL.Dispose()
                cmdSQL = Nothing
            End Using

        Catch ex As Exception
            ' Logs only errors raised outside the inner Try, such as a failed open or a rollback
            ' that throws.
            Me.mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion8 " & Me.mstrError)

            AddRSLVersion8 = False

        End Try


    End Function
End Class
