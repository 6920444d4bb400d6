' Seeds ready-made RSL label layouts into the SQLite label database. Each public function adds one
' named version for a sheet, along with the field placements that make up that version. Every
' function opens its own connection on mstrConn and inserts the LabelVersions row. It then reads
' the new rowid back with last_insert_rowid() and stamps it as VersionID on each LabelVersionData
' row. Those rows come from one INSERT template whose colon placeholders are filled by
' String.Replace: first with values fixed for the whole version, then once per field with
' location, position, size and alignment. All inserts for a version share one transaction, so a
' failure part-way leaves no partial layout, and the outcome is reported through the Boolean
' result and the text in mstrError.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.SQLite
Imports com.csvreader


Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Adds one layout version named "DO RSL 1-UP 1 1/8 by  1 7/8" for the given sheet, with seven
    ''' field placements, all in one transaction. Nothing checks for an existing version of this
    ''' name, so each call adds another LabelVersions row. Returns False when an insert fails or
    ''' the connection cannot be opened.
    ''' </summary>
    Public Function AddRSL1UP118by178(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        ' The function name serves as the return variable. It starts False and becomes True only
        ' after Commit succeeds, so an exit through either Catch reports failure.
        AddRSL1UP118by178 = False
        Dim intID As Integer
        Dim intRows As Integer
        Dim intColumn As Integer
        Dim ColumnName, strFontName, stringFontColor As String
        Dim strSQL As String = ""
        Dim strInsert As String = ""
        Dim intRow As Integer = 0
        Dim strType As String = "RSL"
        ' This exact text, including the double space before "1 7/8", is what the LabelVersions
        ' row stores as Name.
        Dim strName As String = "DO RSL 1-UP 1 1/8 by  1 7/8"
        Dim intVersionID As Integer = 0

        Dim strBold As String = "N"
        Dim intFontSize As Integer = 0

        strFontName = "Arial"
        stringFontColor = "Black"

        ' intColumn is the running Loc counter. Each field block increments it before use, so the
        ' first field written gets Loc 1 and the seventh gets Loc 7, in insert order.
        intColumn = 0
        Try
            ' The connection is private to this call. End Using closes it even when an exception
            ' escapes, and the outer Catch turns a failed Open into a logged False.
            Using conntemp As New SQLiteConnection(mstrConn)
                conntemp.Open()
                Dim commandTemp As SQLiteCommand = conntemp.CreateCommand()
                ' The transaction begins before any insert so the version row and all of its field
                ' rows commit or roll back together.
                Dim transactionTemp As SQLiteTransaction = conntemp.BeginTransaction()

                Using transactionTemp
                    Try
                        ' :S sits unquoted in the template, so the sheet id becomes a numeric
                        ' literal, while :T and :N sit inside single quotes and become text
                        ' literals. For example, sheet 4 yields VALUES (4, 'RSL','DO RSL 1-UP 1
                        ' 1/8 by  1 7/8').
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strType)
                        strSQL = strSQL.Replace(":N", strName)
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()
                        ' last_insert_rowid() reports the rowid of the latest insert on this
                        ' connection. It must run right after the LabelVersions insert and before
                        ' any LabelVersionData insert, or a field row's id would be linked instead
                        ' of the version's.
                        commandTemp.CommandText = "SELECT last_insert_rowid()"
                        ' ExecuteScalar returns the rowid as a 64-bit value. CInt narrows it, so a
                        ' rowid beyond Integer range would throw OverflowException here and roll
                        ' the version back.
                        intVersionID = CInt(commandTemp.ExecuteScalar())

                        ' The :F tokens (:FLD, :FNT, :FS, :FC) are replaced by their full text,
                        ' and none of them is a prefix of another, so each Replace hits only its
                        ' own slot.
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", intVersionID)
                        strSQL = strSQL.Replace(":FNT", strFontName)
                        strSQL = strSQL.Replace(":B", strBold)

                        ' The version id, font and bold flag are the same for every field, so they
                        ' are filled once. The partly filled string is kept in strInsert as the
                        ' base that each field block copies.
                        strInsert = strSQL

                        ' Each field block restarts from strInsert so the previous field's Loc,
                        ' position and size do not carry over. It then fills every token that is
                        ' still open before executing.
                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        ' In this layout the colour token is filled per field rather than in the
                        ' shared base. Every field still receives the same stringFontColor.
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 15)
                        strSQL = strSQL.Replace(":Y", 8)
                        ' Replace receives the evaluated sum, so the SQL gets the width 132 (111 +
                        ' 21). The integer arguments here and below are converted to their decimal
                        ' text.
                        strSQL = strSQL.Replace(":W", 111 + 21)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 18)
                        strSQL = strSQL.Replace(":Y", 27)
                        strSQL = strSQL.Replace(":W", 75)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item#-AllEight")
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 30)
                        strSQL = strSQL.Replace(":Y", 48)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()


                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Print Date")
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 93)
                        strSQL = strSQL.Replace(":Y", 30)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Retail Price-X0")
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":FS", 15)
                        strSQL = strSQL.Replace(":X", 80)
                        strSQL = strSQL.Replace(":Y", 58)
                        strSQL = strSQL.Replace(":W", 50)
                        strSQL = strSQL.Replace(":H", 19)
                        ' Retail Price-X0 is the only right-aligned field in this layout ('R').
                        ' The other six use 'L'.
                        strSQL = strSQL.Replace(":A", "R")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "UPC-Unit1")
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 85)
                        strSQL = strSQL.Replace(":Y", 48)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        ' :L must be filled before the field name, because the name
                        ' Graphic:Logo.png itself contains ":L". In the reverse order, Loc 7 would
                        ' also be spliced into the name, giving Graphic7ogo.png.
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Graphic:Logo.png")
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 8)
                        strSQL = strSQL.Replace(":Y", 60)
                        strSQL = strSQL.Replace(":W", 65)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()

                        ' Commit is reached only after all seven field inserts have run. If any
                        ' ExecuteNonQuery throws, control jumps to the Catch and the rollback
                        ' removes the version row as well.
                        transactionTemp.Commit()
                        AddRSL1UP118by178 = True

                    Catch ex As Exception
                        ' An error inside the transaction is kept in mstrError but not written to
                        ' the log, and the function returns its initial False.
                        mstrError = ex.Message
                        'Rollback the transaction.
                        transactionTemp.Rollback()
                    End Try
                End Using
                transactionTemp.Dispose()
                ' The command was not created in a Using block, so it is disposed here before End
                ' Using closes the connection.
                commandTemp.Dispose()
                commandTemp = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            ' This handler catches failures to open the connection or to begin the transaction,
            ' and an exception thrown by Rollback itself. They are logged under the function name
            ' and the function returns False.
            AddToLog(" *** : AddRSL1UP118by178 " & mstrError)
            AddRSL1UP118by178 = False


        End Try

    End Function
    ''' <summary>
    ''' Adds a layout named "RSL Version 1" for the sheet with eight field placements, Loc 1 to 8.
    ''' It follows the same connection, rowid and template steps as the 1-up layout, except that
    ''' here the font colour is filled into the shared base once.
    ''' </summary>
    Public Function AddRSLVersion1(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        AddRSLVersion1 = False
        Dim intID As Integer
        Dim intRows As Integer
        Dim intColumn As Integer
        Dim ColumnName, strFontName, stringFontColor As String
        Dim strSQL As String = ""
        Dim strInsert As String = ""
        Dim intRow As Integer = 0
        Dim strType As String = "RSL"
        Dim strName As String = "RSL Version 1"
        Dim intVersionID As Integer = 0

        Dim strBold As String = "N"
        Dim intFontSize As Integer = 0

        strFontName = "Arial"
        stringFontColor = "Black"

        intColumn = 0
        Try
            Using conntemp As New SQLiteConnection(mstrConn)
                conntemp.Open()
                Dim commandTemp As SQLiteCommand = conntemp.CreateCommand()
                Dim transactionTemp As SQLiteTransaction = conntemp.BeginTransaction()

                Using transactionTemp
                    Try
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strType)
                        strSQL = strSQL.Replace(":N", strName)
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()
                        commandTemp.CommandText = "SELECT last_insert_rowid()"
                        ' The version id must be read on the same connection and before the first
                        ' field insert, for the same reason as in the 1-up layout.
                        intVersionID = CInt(commandTemp.ExecuteScalar())

                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", intVersionID)
                        strSQL = strSQL.Replace(":FNT", strFontName)
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":B", strBold)

                        strInsert = strSQL

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 3)
                        strSQL = strSQL.Replace(":Y", 3)
                        ' The description starts at (3, 3) and gets the width 120, from 111 + 9.
                        strSQL = strSQL.Replace(":W", 111 + 9)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()
                        'RETAIL_PACK_DESC, - -- 40 of two lines long add to the version 1

                        strSQL = strInsert
                        ' The description has Y 3 and height 9, so it spans down to 12. This pack
                        ' description starts one unit below it, at Y 13, with a smaller font of 6.
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Retail Pack Description")
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 3)
                        strSQL = strSQL.Replace(":Y", 13)
                        strSQL = strSQL.Replace(":W", 40)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()


                        ' The CDREAN8 item-number field is the largest block in this layout: it
                        ' starts at X 5 and is 110 wide and 20 high.
                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 23)
                        strSQL = strSQL.Replace(":W", 110)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 7)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 11)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        ' FirstFour, at X 7 with width 30, ends at 37, and LastFour starts at X
                        ' 45. Both sit at Y 40, which leaves an 8-unit gap between the two halves.
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 45)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 11)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()


                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Retail Price")
                        strSQL = strSQL.Replace(":FS", 10)
                        strSQL = strSQL.Replace(":X", 75)
                        strSQL = strSQL.Replace(":Y", 13)
                        ' Width 54 - 4 reaches the SQL as 50. With align 'R' the price sits
                        ' against the right side of that box, which runs from X 75 to 125.
                        strSQL = strSQL.Replace(":W", 54 - 4)
                        strSQL = strSQL.Replace(":H", 13)
                        strSQL = strSQL.Replace(":A", "R")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()


                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Print Date")
                        strSQL = strSQL.Replace(":FS", 6)
                        ' Print Date and UPC-Unit1 share X 76 and are stacked at Y 27 and Y 35
                        ' beneath the price, which occupies Y 13 to 26.
                        strSQL = strSQL.Replace(":X", 76)
                        strSQL = strSQL.Replace(":Y", 27)
                        strSQL = strSQL.Replace(":W", 50)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()


                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "UPC-Unit1")
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 76)
                        strSQL = strSQL.Replace(":Y", 35)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL
                        intRows = commandTemp.ExecuteNonQuery()

                        ' All eight field rows must succeed before this Commit. Any earlier
                        ' exception skips it and the version row is rolled back with them.
                        transactionTemp.Commit()
                        AddRSLVersion1 = True

                    Catch ex As Exception
                        ' A failure inside the transaction is recorded in mstrError only. The log
                        ' line below is written just for errors that escape this inner block.
                        mstrError = ex.Message
                        'Rollback the transaction.
                        transactionTemp.Rollback()
                    End Try
                End Using
                transactionTemp.Dispose()
                ' The command has no Using block of its own, so it is released here while the
                ' connection is still open.
                commandTemp.Dispose()
                commandTemp = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            ' This branch covers a failed Open or BeginTransaction, or a Rollback that throws.
            ' Each is logged with the function name, and the function returns False.
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            AddRSLVersion1 = False


        End Try


    End Function
    ''' <summary>
    ''' Adds "RSL Version 2" for the sheet with seven placements. The description and item-number
    ''' fields match Version 1, but Retail Pack Description moves to (76, 20), and the two Unit2
    ''' fields take the place of the price, date and UPC fields.
    ''' </summary>
    Public Function AddRSLVersion2(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        AddRSLVersion2 = False
        Dim intID As Integer
        Dim intRows As Integer
        Dim intColumn As Integer
        Dim ColumnName, strFontName, stringFontColor As String
        Dim strSQL As String = ""
        Dim strInsert As String = ""
        Dim intRow As Integer = 0
        Dim strType As String = "RSL"
        Dim strName As String = "RSL Version 2"
        Dim intVersionID As Integer = 0

        Dim strBold As String = "N"
        Dim strSide As String = "L"
        Dim intFontSize As Integer = 0

        strFontName = "Arial"
        stringFontColor = "Black"

        intColumn = 0
        Try

            ' marginWidthP supplies both the X and the Y of the description, giving the origin (3,
            ' 3) that Version 1 writes as literals.
            Dim marginWidthP As Integer = 3
            Dim marginWidthSP As Integer = 3

            Using conntemp As New SQLiteConnection(mstrConn)
                conntemp.Open()
                Dim commandTemp As SQLiteCommand = conntemp.CreateCommand()
                Dim transactionTemp As SQLiteTransaction = conntemp.BeginTransaction()

                Using transactionTemp
                    Try
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strType)
                        strSQL = strSQL.Replace(":N", strName)
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()
                        commandTemp.CommandText = "SELECT last_insert_rowid()"
                        ' As in the other functions, this read must follow the LabelVersions
                        ' insert directly so the field rows link to the new version.
                        intVersionID = CInt(commandTemp.ExecuteScalar())

                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", intVersionID)
                        strSQL = strSQL.Replace(":FNT", strFontName)
                        strSQL = strSQL.Replace(":FC", stringFontColor)
                        strSQL = strSQL.Replace(":B", strBold)

                        ' strInsert holds the base with the version id, font, colour and bold flag
                        ' already filled.
                        strInsert = strSQL

                        ' The first field does not copy from strInsert because strSQL still equals
                        ' it at this point. Every later block restarts from strInsert explicitly.
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", marginWidthP)
                        strSQL = strSQL.Replace(":Y", marginWidthP)
                        strSQL = strSQL.Replace(":W", 111 + 9)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 23)
                        strSQL = strSQL.Replace(":W", 110)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 7)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 11)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 45)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 11)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()


                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "Retail Pack Description")
                        strSQL = strSQL.Replace(":FS", 6)
                        ' In this layout the pack description moves to the right-hand column at X
                        ' 76, Y 20, instead of sitting under the description.
                        strSQL = strSQL.Replace(":X", 76)
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 40)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        ' - --- - ------------- - - - - - - - -  unit2 columns

                        strSQL = strInsert
                        ' UM-Unit2 starts at X 76 and is 20 wide, so it ends at 96, which is where
                        ' QM-Unit2 begins. The two Unit2 fields therefore sit side by side on Y
                        ' 30.
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        strSQL = strSQL.Replace(":FLD", "UM-Unit2")
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 76)
                        strSQL = strSQL.Replace(":Y", 30)
                        strSQL = strSQL.Replace(":W", 20)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()

                        strSQL = strInsert
                        intColumn = intColumn + 1
                        strSQL = strSQL.Replace(":L", intColumn)
                        ' QM-Unit2 gets Loc 7, the last placement of this layout, since intColumn
                        ' has been incremented once per preceding field.
                        strSQL = strSQL.Replace(":FLD", "QM-Unit2")
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 96)
                        strSQL = strSQL.Replace(":Y", 30)
                        strSQL = strSQL.Replace(":W", 20)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        commandTemp.CommandText = strSQL

                        intRows = commandTemp.ExecuteNonQuery()


                        ' Commit runs only after all seven field inserts. An exception before this
                        ' point leaves Commit unrun, and the Catch rolls everything back.
                        transactionTemp.Commit()
                        AddRSLVersion2 = True

                    Catch ex As Exception
                        ' The error text is kept for the caller through mstrError, and the
                        ' function returns its initial False.
                        mstrError = ex.Message
                        'Rollback the transaction.
                        transactionTemp.Rollback()
                    End Try
                End Using
                transactionTemp.Dispose()
                ' The command was created outside any Using block, so it is disposed here before
                ' the connection closes at End Using.
                commandTemp.Dispose()
                commandTemp = Nothing
            End Using
        Catch ex As Exception
            ' Only failures outside the transaction block are logged.
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion2 " & mstrError)
            AddRSLVersion2 = False


        End Try

    End Function


End Class
