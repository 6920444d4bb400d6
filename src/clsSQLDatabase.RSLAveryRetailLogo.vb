' Creates three fixed label layouts in a SQLite database, each tied to the sheet ID the caller
' passes in. Each method inserts one parent row into LabelVersions with Type "RSL" and a fixed
' name. It reads that row's id back with last_insert_rowid and inserts one LabelVersionData row
' per printed field, giving each field its position, size, font, colour and alignment. SQL text is
' built by replacing colon tokens in string templates, with the values written in as literals. All
' inserts for a version share one connection and one transaction, so either the whole layout is
' stored or none of it is. Failures are recorded in mstrError, logged through AddToLog, and
' reported as False.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class clsSQLDatabase


    ' Site specific label versions

    Public Function AddRSLAvery5160(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        ' Stores the "Avery 5160" layout as one LabelVersions row plus seven field rows. It
        ' returns True only when the transaction has committed. Any exception gives False with the
        ' message left in mstrError, and the caller must read mstrError to learn why.
        Dim bolRetval As Boolean
        bolRetval = False

        Dim strSQL As String
        Dim strSQL2 As String
        ' strFixedSQL is the field-row template after the values shared by every row are filled
        ' in. strSQL2 keeps that partly filled copy so each field block can start again from a
        ' template whose per-row tokens are still unreplaced.
        Dim strFixedSQL As String

        Dim introwCount As Integer
        Dim strBold As String
        Dim strFont As String
        Dim strFontColor As String
        ' This counter becomes each field row's Loc value. It starts at 0 and is raised before
        ' each insert, so the fields are numbered 1, 2, 3 and so on in the order the blocks run.
        Dim intRowcount2 As Integer
        Dim intVerionID As Integer

        Dim strVersionType As String
        Dim strVersionName As String


        strSQL = ""
        strSQL2 = ""
        introwCount = 0
        ' All three methods use Type "RSL", so only the Name value and the field rows tell their
        ' layouts apart.
        strVersionType = "RSL"
        strVersionName = "Avery 5160- 3x10- 1 x 2 5/8"
        intVerionID = 0

        ' Font and bold are written into the template once, so every field of this version gets
        ' Arial and "N". The colour here is only the default, and a field block can replace it
        ' with a colour of its own, as the price row does with "Red".
        strFont = "Arial"
        strFontColor = "Black"
        strBold = "N"

        intRowcount2 = 0

        ' SOME SITE SPECIFIC STUFF  
        '*********************************
        '********************************
        'Run the command to add the RSL version


        Dim Command As SQLite.SQLiteCommand
        Dim trans As System.Data.SQLite.SQLiteTransaction
        ' This outer Try catches failures that happen outside the inner transaction block, such as
        ' a bad mstrConn or a database that cannot be opened.
        Try

            ' The Using block closes the connection on every way out, including the early Return
            ' False in the inner Catch.
            Using DbConn As New SQLite.SQLiteConnection(mstrConn)

                DbConn.Open()
                Command = DbConn.CreateCommand

                ' The parent insert and all the child inserts run under this one transaction. If
                ' any field insert fails, the rollback also removes the LabelVersions row, so no
                ' version is ever left with only some of its fields.
                trans = DbConn.BeginTransaction()

                Using trans
                    Try


                        '''''''''''''''''
                        ' First create the parent data in LabelVersions table

                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "


                        ' Replace works on plain text, and Option Strict Off lets the Integer
                        ' sheet ID be converted to its digits without an explicit cast. :S sits
                        ' bare in the template, so it becomes a number. :T and :N sit inside
                        ' single quotes, so they become SQL string literals.
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strVersionType)
                        strSQL = strSQL.Replace(":N", strVersionName)

                        Command.CommandText = strSQL
                        ' The row count that ExecuteNonQuery returns is stored but never tested.
                        ' Success is judged only by whether an exception is thrown.
                        introwCount = Command.ExecuteNonQuery()

                        ' Get the version id back
                        Command.CommandText = "SELECT last_insert_rowid()"
                        ' last_insert_rowid reports the rowid of the most recent insert on this
                        ' connection, so this query must run right after the LabelVersions insert
                        ' and before any field insert. The Object result is converted to Integer
                        ' under Option Strict Off. For example, if the new version row gets rowid
                        ' 12, every field row below is written with VersionID 12.
                        intVerionID = Command.ExecuteScalar()

                        ''''''''''''''''''''''''''''''

                        strFixedSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) "
                        ' In the VALUES list, the numeric columns (:ID, :L, :X, :Y, :FS, :W, :H)
                        ' have no quotes. The text columns (:FLD, :FNT, :FC, :B, :A) are wrapped
                        ' in single quotes, so the values put in for them must not contain a quote
                        ' character.
                        strFixedSQL = strFixedSQL & "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        ' VersionID, font and bold are the same for every field, so they are
                        ' filled in once here instead of in each block.
                        strFixedSQL = strFixedSQL.Replace(":ID", intVerionID)

                        strFixedSQL = strFixedSQL.Replace(":FNT", strFont)
                        strFixedSQL = strFixedSQL.Replace(":B", strBold)
                        strSQL2 = strFixedSQL

                        strSQL = strSQL2
                        ' Each block follows the same order: copy the template, raise the Loc
                        ' counter, fill in the tokens, then execute. If blocks are moved, the Loc
                        ' numbers of the fields change too.
                        intRowcount2 = intRowcount2 + 1
                        ' :L is replaced before the field name is put in. That way a later field
                        ' name that contains ":L" is never changed by this step.
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        ' Integer arguments to Replace are turned into text by Option Strict Off.
                        ' This row gets font size 7, a position of (5, 5), and a box 134 wide and
                        ' 9 high.
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 5)
                        strSQL = strSQL.Replace(":W", 134)
                        strSQL = strSQL.Replace(":H", 9)
                        ' The alignment codes used in this file are "L", "R" and "C". Here the
                        ' description is left aligned.
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' Item# CDRean 8
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        ' The item number field goes at Y 35, below the UPC2 row at Y 23 that is
                        ' added last.
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 35)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 25)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' FirstFour
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        ' FirstFour and LastFour share Y 55 and width 30. FirstFour covers X 10 to
                        ' 40 and LastFour covers X 45 to 75, which leaves a gap of 5 between them.
                        strSQL = strSQL.Replace(":X", 10)
                        strSQL = strSQL.Replace(":Y", 55)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' LAstFour
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 45)
                        strSQL = strSQL.Replace(":Y", 55)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()


                        ' U2 Price
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "U2Price")
                        ' The U2 price is the only field in this layout that gets a colour other
                        ' than the default black. It is also right aligned, so its text ends at X
                        ' 70 + 60 = 130.
                        strSQL = strSQL.Replace(":FC", "Red")
                        strSQL = strSQL.Replace(":FS", 15)
                        strSQL = strSQL.Replace(":X", 70)
                        strSQL = strSQL.Replace(":Y", 33)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 19)
                        strSQL = strSQL.Replace(":A", "R")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' UM2
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "UM2")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 9)
                        strSQL = strSQL.Replace(":X", 70)
                        ' UM2 starts at Y 52, which is exactly where the price box ends (33 + 19 =
                        ' 52). It uses the same X 70 and width 60, so with alignment "C" it sits
                        ' directly under the price.
                        strSQL = strSQL.Replace(":Y", 52)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 12)
                        strSQL = strSQL.Replace(":A", "C")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' UPC2
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "UPC2")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 5)
                        ' UPC2 sits at Y 23, between the description, which ends at 5 + 9 = 14,
                        ' and the item number at Y 35.
                        strSQL = strSQL.Replace(":Y", 23)
                        strSQL = strSQL.Replace(":W", 80)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' Commit runs only after all seven field inserts have succeeded. An
                        ' exception from any one of them jumps to the Catch before this line is
                        ' reached.
                        trans.Commit()

                    Catch ex As Exception
                        ' On any failure inside the transaction, the error text is kept, the work
                        ' is rolled back, and the method returns at once. The Using blocks still
                        ' dispose the transaction and close the connection on the way out.
                        mstrError = ex.Message
                        trans.Rollback()
                        AddToLog(" *** : AddRSLVersion1 " & mstrError)
                        Return False
                    End Try
                End Using


                trans.Dispose()

                Command.Dispose()
                Command = Nothing

            End Using



            ' This line is reached only after a successful commit, because the inner Catch returns
            ' early on any failure.
            bolRetval = True

        Catch ex As Exception
            ' Errors that escape the inner block end up here. These include a failure to open the
            ' connection or begin the transaction, and an exception thrown by Rollback itself.
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            bolRetval = False

        End Try

        ' Returns True after a commit and False after any caught exception.
        Return bolRetval

    End Function

    '' *** for USE With 'One Cent Gift Items' template

    Public Function AddRSLRedRetail(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        ' Follows the same steps as the Avery method, under the name "DO RSL Red Retail". It
        ' writes seven fields, among them a red retail price and a logo image, and returns True
        ' only after the commit.
        Dim bolRetval As Boolean
        bolRetval = False

        ' Site specific label versions

        Dim strSQL As String
        Dim strSQL2 As String
        Dim strFixedSQL As String

        Dim introwCount As Integer
        Dim strBold As String
        Dim strFont As String
        Dim strFontColor As String
        Dim intRowcount2 As Integer
        Dim intVerionID As Integer

        Dim strVersionType As String
        Dim strVersionName As String


        strSQL = ""
        strSQL2 = ""
        introwCount = 0
        strVersionType = "RSL"
        ' This name is what separates this version from the other RSL versions that may exist for
        ' the same sheet.
        strVersionName = "DO RSL Red Retail"
        intVerionID = 0

        strFont = "Arial"
        strFontColor = "Black"
        strBold = "N"

        intRowcount2 = 0

        ' SOME SITE SPECIFIC STUFF  
        '*********************************
        '********************************
        'Run the command to add the RSL version


        Dim Command As SQLite.SQLiteCommand
        Dim trans As System.Data.SQLite.SQLiteTransaction
        Try

            Using DbConn As New SQLite.SQLiteConnection(mstrConn)

                DbConn.Open()
                Command = DbConn.CreateCommand

                trans = DbConn.BeginTransaction()

                Using trans
                    Try


                        '''''''''''''''''
                        ' First create the parent data in LabelVersions table

                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "


                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strVersionType)
                        strSQL = strSQL.Replace(":N", strVersionName)

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' Get the version id back
                        Command.CommandText = "SELECT last_insert_rowid()"
                        intVerionID = Command.ExecuteScalar()

                        ''''''''''''''''''''''''''''''

                        strFixedSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) "
                        strFixedSQL = strFixedSQL & "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        strFixedSQL = strFixedSQL.Replace(":ID", intVerionID)

                        strFixedSQL = strFixedSQL.Replace(":FNT", strFont)
                        strFixedSQL = strFixedSQL.Replace(":B", strBold)
                        strSQL2 = strFixedSQL

                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        ' The description here uses size 6 and height 8, one smaller than in the
                        ' Avery layout, so the rows below can begin higher up.
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 5)
                        strSQL = strSQL.Replace(":W", 134)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        '  Item# CDREAN8 ;  ARIAL 8; normal, black ;WIDTH 70; HEIGHT 25; ALIGN LEFT; 
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        ' The item number moves up to Y 20. The description box ends at 5 + 8 =
                        ' 13, so this field starts clear of it.
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 25)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' FirstFour
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 10)
                        ' FirstFour and LastFour sit at Y 40. The item number box above covers Y
                        ' 20 to 45, so these two fields overlap it vertically.
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' LAstFour
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 45)
                        ' LastFour spans X 45 to 75, which ends level with the item number box (5
                        ' + 70 = 75).
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()


                        'Retail Price;ARIAL 15 red;;WIDTH 50; HEIGHT 19; ALIGN Right;
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Retail Price")
                        ' This price row is the only one in this version that overrides the
                        ' default colour. It is right aligned, so its text ends at X 85 + 50 =
                        ' 135.
                        strSQL = strSQL.Replace(":FC", "Red")
                        strSQL = strSQL.Replace(":FS", 15)
                        strSQL = strSQL.Replace(":X", 85)
                        strSQL = strSQL.Replace(":Y", 33)
                        strSQL = strSQL.Replace(":W", 50)
                        strSQL = strSQL.Replace(":H", 19)
                        strSQL = strSQL.Replace(":A", "R")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        'UPC#-AllTwelve;; ARIAL 6; NORMAL;WIDTH 70; HEIGHT 8; ALIGN Left;
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "UPC#-AllTwelve")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 6)
                        ' The UPC field shares Y 20 with the item number. It starts at X 80, to
                        ' the right of where the item number box ends (75).
                        strSQL = strSQL.Replace(":X", 80)
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        'Graphic:LogoINW.jpg;;; WIDTH 100; HEIGHT 20; ALIGN Left;
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        ' Loc is put in before the field name for a reason. "Graphic:LogoINW.jpg"
                        ' contains ":L", and if :L were replaced after the name, a Loc of 7 would
                        ' turn the stored name into "Graphic7ogoINW.jpg".
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Graphic:LogoINW.jpg")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        ' A graphic row still gets a font size and a colour, because the template
                        ' has a token for every column. Any token left unreplaced would stay in
                        ' the SQL as literal text.
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 20)
                        strSQL = strSQL.Replace(":Y", 60)
                        strSQL = strSQL.Replace(":W", 100)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' Commit makes the version and all seven of its fields visible together.
                        trans.Commit()

                    Catch ex As Exception
                        ' Rollback also removes the LabelVersions row inserted earlier, so a
                        ' failed call leaves no version with this name behind.
                        mstrError = ex.Message
                        trans.Rollback()
                        AddToLog(" *** : AddRSLVersion1 " & mstrError)
                        Return False
                    End Try
                End Using


                trans.Dispose()

                Command.Dispose()
                Command = Nothing

            End Using



            ' This line is reached only after the commit has succeeded.
            bolRetval = True

        Catch ex As Exception
            ' Catches failures outside the transaction block, such as opening the connection. In
            ' that case no rows were ever written.
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            bolRetval = False

        End Try

        ' True means the version and its fields were committed. False means mstrError holds the
        ' message from the failure.
        Return bolRetval

    End Function

    '' *** for USE With 'One Cent Gift Items with logo' template

    Public Function AddRSLWithLogo(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        ' Follows the same steps again, under the name "DO RSL With Logo", and writes ten field
        ' rows, all in black. Among them are a large retail price, a guaranteed-return field and a
        ' PNG logo. It returns True only after the commit.
        Dim bolRetval As Boolean
        bolRetval = False

        ' Site specific label versions

        Dim strSQL As String
        Dim strSQL2 As String
        Dim strFixedSQL As String

        Dim introwCount As Integer
        Dim strBold As String
        Dim strFont As String
        Dim strFontColor As String
        Dim intRowcount2 As Integer
        Dim intVerionID As Integer

        Dim strVersionType As String
        Dim strVersionName As String


        strSQL = ""
        strSQL2 = ""
        introwCount = 0
        strVersionType = "RSL"
        ' This is the third fixed name used with Type "RSL" in this class.
        strVersionName = "DO RSL With Logo"
        intVerionID = 0

        strFont = "Arial"
        strFontColor = "Black"
        strBold = "N"

        intRowcount2 = 0

        ' SOME SITE SPECIFIC STUFF  
        '*********************************
        '********************************
        'Run the command to add the RSL version


        Dim Command As SQLite.SQLiteCommand
        Dim trans As System.Data.SQLite.SQLiteTransaction
        Try

            Using DbConn As New SQLite.SQLiteConnection(mstrConn)

                DbConn.Open()
                Command = DbConn.CreateCommand

                trans = DbConn.BeginTransaction()

                Using trans
                    Try


                        '''''''''''''''''
                        ' First create the parent data in LabelVersions table

                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "


                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strVersionType)
                        strSQL = strSQL.Replace(":N", strVersionName)

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' Get the version id back
                        Command.CommandText = "SELECT last_insert_rowid()"
                        intVerionID = Command.ExecuteScalar()

                        ''''''''''''''''''''''''''''''

                        strFixedSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) "
                        strFixedSQL = strFixedSQL & "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        strFixedSQL = strFixedSQL.Replace(":ID", intVerionID)

                        strFixedSQL = strFixedSQL.Replace(":FNT", strFont)
                        strFixedSQL = strFixedSQL.Replace(":B", strBold)
                        strSQL2 = strFixedSQL

                        ''Item#-CDREAN8;ARIAL; 8; BLACK; NORMAL; width 70; height 20; left 8; top 9
                        strSQL = strSQL2
                        ' In this version the item number is written first, so it gets Loc 1 and
                        ' the description gets Loc 2.
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 8)
                        strSQL = strSQL.Replace(":Y", 9)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ''Item Description;ARIAL; 6; BLACK; NORMAL; width 132; height 8; left 7; top 40
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        ' The description box spans X 7 to 139 at Y 40, the widest field in this
                        ' layout.
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 7)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 132)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ''Retail Pack Description;ARIAL; 6; BLACK; NORMAL; width 50; height 8; left 80; top 18
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Retail Pack Description")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 6)
                        ' The pack description goes at X 80, Y 18. That is right of the item
                        ' number box, which ends at 8 + 70 = 78, and below the UPC row at Y 8.
                        strSQL = strSQL.Replace(":X", 80)
                        strSQL = strSQL.Replace(":Y", 18)
                        strSQL = strSQL.Replace(":W", 50)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ''Item#-CDREAN8;ARIAL; 8; BLACK; NORMAL; width 90; height 20; left 8; top 9
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        ' A second "Item#-CDREAN8" row is written here with Loc 4. It has the same
                        ' position (8, 9) and height as the Loc 1 row, but a width of 90 instead
                        ' of 70.
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 8)
                        strSQL = strSQL.Replace(":Y", 9)
                        strSQL = strSQL.Replace(":W", 90)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ''Item#-FirstFour;ARIAL; 7; BLACK; NORMAL; width 30; height 9; left 17; top 27
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        ' FirstFour covers X 17 to 47 and LastFour covers X 50 to 80, both at Y
                        ' 27, below the item number box (9 + 20 = 29 at its lowest).
                        strSQL = strSQL.Replace(":X", 17)
                        strSQL = strSQL.Replace(":Y", 27)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ''Item#-LastFour;ARIAL; 7; BLACK; NORMAL; width 30; height 9; left 50; top 27
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 50)
                        strSQL = strSQL.Replace(":Y", 27)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ''Retail Price-X0;ARIAL; 25; BLACK; NORMAL; width 90; height 32; left 50; top 50
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Retail Price-X0")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        ' The price uses size 25, the largest font in this file. Its box spans X
                        ' 50 to 140 and Y 50 to 82, and with right alignment its text ends at X
                        ' 140.
                        strSQL = strSQL.Replace(":FS", 25)
                        strSQL = strSQL.Replace(":X", 50)
                        strSQL = strSQL.Replace(":Y", 50)
                        strSQL = strSQL.Replace(":W", 90)
                        strSQL = strSQL.Replace(":H", 32)
                        strSQL = strSQL.Replace(":A", "R")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ''UPC#-AllTwelve;ARIAL; 6; BLACK; NORMAL; width 70; height 8; left 80; top 8
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "UPC#-AllTwelve")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 80)
                        ' The UPC row sits at the top, at Y 8, in the right-hand column that
                        ' starts at X 80.
                        strSQL = strSQL.Replace(":Y", 8)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ''Guaranteed Return;ARIAL; 7; BLACK; normal; width 30; height 9; left 80; top 27
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        strSQL = strSQL.Replace(":FLD", "Guaranteed Return")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 7)
                        ' Guaranteed Return starts at X 80, exactly where the LastFour box ends
                        ' (50 + 30). It shares Y 27 with LastFour.
                        strSQL = strSQL.Replace(":X", 80)
                        strSQL = strSQL.Replace(":Y", 27)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        '' Graphic:Tag_Logo.png;; ; black; normal; width 60; height 30; left 2; top 55
                        strSQL = strSQL2
                        intRowcount2 = intRowcount2 + 1
                        strSQL = strSQL.Replace(":L", intRowcount2)
                        ' This name contains no token that is replaced after :FLD, so it is stored
                        ' unchanged. Font size and colour are still filled in only because the
                        ' template needs every token.
                        strSQL = strSQL.Replace(":FLD", "Graphic:Tag_Logo.png")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 2)
                        strSQL = strSQL.Replace(":Y", 55)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 30)
                        strSQL = strSQL.Replace(":A", "L")

                        Command.CommandText = strSQL
                        introwCount = Command.ExecuteNonQuery()

                        ' Commit runs only after all ten field inserts have succeeded.
                        trans.Commit()

                    Catch ex As Exception
                        ' Any failed insert rolls back the whole version and returns False.
                        ' mstrError is left holding the message.
                        mstrError = ex.Message
                        trans.Rollback()
                        AddToLog(" *** : AddRSLVersion1 " & mstrError)
                        Return False
                    End Try
                End Using


                trans.Dispose()

                Command.Dispose()
                Command = Nothing

            End Using



            ' This line is reached only after the commit, because the inner Catch returns before
            ' it.
            bolRetval = True

        Catch ex As Exception
            ' Errors outside the inner block, including a failed Rollback, are logged here and the
            ' method returns False.
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            bolRetval = False

        End Try

        ' The result tells the caller whether this layout was stored. On False, the reason is in
        ' mstrError.
        Return bolRetval

    End Function



End Class
