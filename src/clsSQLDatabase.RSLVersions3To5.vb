' Creates three fixed label layouts, versions 3 to 5 of type "RSL", in the SQLite database. Each
' method opens its own connection from mstrConn and starts a transaction. It inserts one
' LabelVersions header row and reads back that row's id with last_insert_rowid(). It then inserts
' one LabelVersionData row per printed field, each carrying that id, and commits only when every
' insert has succeeded. The three methods share no state except mstrError and AddToLog, so they
' can be called in any order and repeatedly, and each call adds a new header with its own rows.
Imports System.Data.SQLite   '//make sure to add a reference to "System.Data.SQLite"

Partial Public Class clsSQLDatabase


#Region "RSL Version 3 "

    ''' <summary>
    ''' Builds the version 3 layout of seven fields for sheet pintSheetID and returns True only if
    ''' the header and all seven rows were committed. On any failure it returns False and leaves the
    ''' reason in mstrError. pintLabWidthPixels is accepted but does not affect what is written.
    ''' </summary>
    Public Function AddRSLVersion3(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        ' Stays False unless execution reaches the line just after Commit, so every exit through
        ' either Catch block returns False.
        Dim ReturnValue As Boolean = False
        Dim StrSql As String = ""
        Dim StrSql1 As String = ""
        Dim intRC As Integer = 0
        'insert values
        Dim strType As String = "RSL"
        ' The Name column is what tells this layout apart from versions 4 and 5, because all three
        ' methods write the same Type "RSL".
        Dim strName As String = "RSL Version 3"
        Dim lngID As Integer = 0
        Dim strDescription As String = ""
        Dim MarginBottom As Integer = 3
        Dim MarginLeft As Integer = 3
        Dim strDefaultFont As String = "Arial"     ''NOTE: valid font names = "Arial,Times New Roman,Tahoma,Verdana"
        Dim lngDefaultFontSize As Integer = 8
        Dim strDefaultFontColor As String = "Black"     ''NOTE: valid colors = "Black,Blue,Red,Green,Yellow,Orange,Gray"
        Dim lngDefaultHeight As Integer = 50
        Dim lngDefaultLineSpacing As Integer = 10
        Dim strDefaultBold As String = "N"
        Dim strDefaultAlign As String = "L"
        ' Counter written to the Loc column. It is incremented before each row, so the seven rows
        ' get Loc 1 to 7 in the order they are inserted here.
        Dim intLabelVerionDataCount As Integer = 0

        '************************* UPGRADED TO TRANSACTION MODEL ***************************
        Try

            'Add the label version info -----------------------------------------------------
            Using conn As SQLiteConnection = New SQLiteConnection(mstrConn)
                ' A fresh connection per call keeps the transaction and last_insert_rowid() tied
                ' to this method alone. The enclosing Using closes the connection even when an
                ' exception escapes.
                conn.Open()
                Dim mycommand As SQLiteCommand = conn.CreateCommand()
                ' One transaction covers the header and its data rows, so a failure part way
                ' through cannot leave a header with only some of its fields.
                Dim myTrans = conn.BeginTransaction()

                Using myTrans

                    Try

                        'Add parent id and name fields
                        StrSql = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        ' Placeholders are filled by plain text substitution. :S goes in unquoted
                        ' as a number, while :T and :N sit inside quotes in the template, so their
                        ' values must not contain an apostrophe.
                        StrSql = StrSql.Replace(":S", CStr(pintSheetID))
                        StrSql = StrSql.Replace(":T", strType)
                        StrSql = StrSql.Replace(":N", strName)
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Get the ID of the label version to pass to the Data inries
                        mycommand.CommandText = "SELECT last_insert_rowid()"
                        ' last_insert_rowid() reports the last row inserted on this connection. It
                        ' must run straight after the header insert and before any data row, or it
                        ' would return the id of a LabelVersionData row instead. The Object result
                        ' is converted implicitly to Integer.
                        lngID = mycommand.ExecuteScalar

                        'Add the label versoin data -----------------------------------------------------------------
                        StrSql = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " _
                                              & "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' Version id, font, colour and bold are the same for every row of this
                        ' layout, so they are substituted once into the shared template.
                        StrSql = StrSql.Replace(":ID", CStr(lngID))
                        StrSql = StrSql.Replace(":FNT", strDefaultFont)
                        StrSql = StrSql.Replace(":FC", strDefaultFontColor)
                        StrSql = StrSql.Replace(":B", strDefaultBold)

                        ' StrSql1 keeps the template with only the per-row placeholders (:L, :FLD,
                        ' :FS, :X, :Y, :W, :H, :A) still open. Each field block below restarts
                        ' from it so one row's values never carry into the next.
                        StrSql1 = StrSql
                        'Add the first values to the string

                        'Unit #2 Unit of Measure
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        ' Replace is given Integer arguments here and below, and they are
                        ' converted to text implicitly. Example: if the header id were 12, this
                        ' row's statement becomes VALUES (12, 'UM-Unit2', 1, 3, 3, 'Arial', 6,
                        ' 'Black', 20, 8, 'N', 'L' ).
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "UM-Unit2")
                        StrSql = StrSql.Replace(":FS", 6)
                        StrSql = StrSql.Replace(":X", 3)
                        StrSql = StrSql.Replace(":Y", 3)
                        StrSql = StrSql.Replace(":W", 20)
                        StrSql = StrSql.Replace(":H", 8)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Unit #2 Quantity -----------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "QM-Unit2")
                        StrSql = StrSql.Replace(":FS", 6)
                        ' Starts at X 25, just right of the unit-of-measure box on the same line,
                        ' which spans X 3 to 23 (3 + 20).
                        StrSql = StrSql.Replace(":X", 25)
                        StrSql = StrSql.Replace(":Y", 3)
                        StrSql = StrSql.Replace(":W", 10)
                        StrSql = StrSql.Replace(":H", 8)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Retail Pack Description ------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Retail Pack Description")
                        StrSql = StrSql.Replace(":FS", 6)
                        ' Third item on the top line at Y 3: with width 40 it spans X 50 to 90.
                        StrSql = StrSql.Replace(":X", 50)
                        StrSql = StrSql.Replace(":Y", 3)
                        StrSql = StrSql.Replace(":W", 40)
                        StrSql = StrSql.Replace(":H", 8)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Item Description --------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item Description")
                        StrSql = StrSql.Replace(":FS", 7)
                        StrSql = StrSql.Replace(":X", 3)
                        ' Moves to a second line at Y 13, below the top line whose boxes end at Y
                        ' 11 (3 + 8). It uses the widest box, 120.
                        StrSql = StrSql.Replace(":Y", 13)
                        StrSql = StrSql.Replace(":W", 120)
                        StrSql = StrSql.Replace(":H", 9)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Item#-CDREAN8 --------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item#-CDREAN8")
                        ' Box height 20, which is much taller than the text rows around it. It
                        ' spans Y 27 to 47.
                        StrSql = StrSql.Replace(":FS", 8)
                        StrSql = StrSql.Replace(":X", 5)
                        StrSql = StrSql.Replace(":Y", 27)
                        StrSql = StrSql.Replace(":W", 110)
                        StrSql = StrSql.Replace(":H", 20)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Retail Price -------------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Retail Price")
                        StrSql = StrSql.Replace(":FS", 8)
                        ' Right aligned ("R") within X 79 to 129, so the text ends at X 129
                        ' whatever its length. This is the only right-aligned field in the layout.
                        StrSql = StrSql.Replace(":X", 79)
                        StrSql = StrSql.Replace(":Y", 20)
                        StrSql = StrSql.Replace(":W", 50)
                        StrSql = StrSql.Replace(":H", 11)
                        StrSql = StrSql.Replace(":A", "R")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Item Number ----------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item Number")
                        ' The largest font in this layout, 11, at Y 30 with height 14, so this
                        ' field reaches down to Y 44.
                        StrSql = StrSql.Replace(":FS", 11)
                        StrSql = StrSql.Replace(":X", 76)
                        StrSql = StrSql.Replace(":Y", 30)
                        StrSql = StrSql.Replace(":W", 60)
                        StrSql = StrSql.Replace(":H", 14)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()


                        ' Reached only after all seven data inserts have succeeded. Any exception
                        ' before this jumps to the inner Catch, and nothing from this call is
                        ' kept.
                        myTrans.Commit()
                        ReturnValue = True

                    Catch ex As Exception
                        ' An error inside the transaction is stored and rolled back but not passed
                        ' to AddToLog. The caller sees it only through the False result and
                        ' mstrError.
                        mstrError = ex.Message
                        myTrans.Rollback()
                    End Try

                End Using

                ' Runs after the Using block has already disposed the transaction, so it adds
                ' nothing to cleanup but must stay after that block.
                myTrans.Dispose()
                mycommand.Dispose()
                mycommand = Nothing

            End Using

        Catch ex As Exception
            ' Catches failures outside the inner Try, such as opening the connection or beginning
            ' the transaction. These are both stored and logged with the method name as a prefix.
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion3 " & mstrError)
            ReturnValue = False
        End Try

        Return ReturnValue

    End Function

#End Region

#Region "RSL Version 4 "

    ''' <summary>
    ''' Builds the version 4 layout of five fields for sheet pintSheetID, using the same transaction
    ''' and template flow as version 3. It returns True only after commit and False with mstrError
    ''' set otherwise. pintLabWidthPixels is not used in the inserts.
    ''' </summary>
    Public Function AddRSLVersion4(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        Dim ReturnValue As Boolean = False
        Dim StrSql As String = ""
        Dim StrSql1 As String = ""
        Dim intRC As Integer = 0
        'insert values
        Dim strType As String = "RSL"
        ' The stored Name is the only header value that differs from the other two versions.
        Dim strName As String = "RSL Version 4"
        Dim lngID As Integer = 0
        Dim strDescription As String = ""
        Dim MarginBottom As Integer = 3
        Dim MarginLeft As Integer = 3
        Dim strDefaultFont As String = "Arial"     ''NOTE: valid font names = "Arial,Times New Roman,Tahoma,Verdana"
        Dim lngDefaultFontSize As Integer = 8
        Dim strDefaultFontColor As String = "Black"     ''NOTE: valid colors = "Black,Blue,Red,Green,Yellow,Orange,Gray"
        Dim lngDefaultHeight As Integer = 50
        Dim lngDefaultLineSpacing As Integer = 10
        Dim strDefaultBold As String = "N"
        Dim strDefaultAlign As String = "L"
        Dim intLabelVerionDataCount As Integer = 0

        '************************* UPGRADED TO TRANSACTION MODEL ***************************
        Try

            'Add the label version info -----------------------------------------------------
            Using conn As SQLiteConnection = New SQLiteConnection(mstrConn)
                conn.Open()
                Dim mycommand As SQLiteCommand = conn.CreateCommand()
                Dim myTrans = conn.BeginTransaction()

                Using myTrans

                    Try

                        'Add parent id and name fields
                        StrSql = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        StrSql = StrSql.Replace(":S", CStr(pintSheetID))
                        StrSql = StrSql.Replace(":T", strType)
                        StrSql = StrSql.Replace(":N", strName)
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Get the ID of the label version to pass to the Data inries
                        mycommand.CommandText = "SELECT last_insert_rowid()"
                        lngID = mycommand.ExecuteScalar

                        'Add the label versoin data -----------------------------------------------------------------
                        StrSql = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " _
                                              & "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        StrSql = StrSql.Replace(":ID", CStr(lngID))
                        StrSql = StrSql.Replace(":FNT", strDefaultFont)
                        StrSql = StrSql.Replace(":FC", strDefaultFontColor)
                        StrSql = StrSql.Replace(":B", strDefaultBold)

                        ' From here on, each row's statement starts from this copy of the partly
                        ' filled template.
                        StrSql1 = StrSql
                        'Add the first values to the string

                        'Item Description --------------------------------------------------------------------------
                        intLabelVerionDataCount += 1
                        ' The first row skips reassigning StrSql from StrSql1 because StrSql still
                        ' holds exactly the template at this point. Any new code placed above this
                        ' block would need that reset added.
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item Description")
                        StrSql = StrSql.Replace(":FS", 7)
                        StrSql = StrSql.Replace(":X", 3)
                        StrSql = StrSql.Replace(":Y", 3)
                        StrSql = StrSql.Replace(":W", 120)
                        StrSql = StrSql.Replace(":H", 9)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Item#-3OF9 --------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        ' Where version 3 has Item#-CDREAN8, this layout uses Item#-3OF9, with the
                        ' same 110 by 20 box, placed at Y 20 directly under the description row.
                        StrSql = StrSql.Replace(":FLD", "Item#-3OF9")
                        StrSql = StrSql.Replace(":FS", 8)
                        StrSql = StrSql.Replace(":X", 5)
                        StrSql = StrSql.Replace(":Y", 20)
                        StrSql = StrSql.Replace(":W", 110)
                        StrSql = StrSql.Replace(":H", 20)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Item Number --------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item Number")
                        ' Item Number is smaller here than in version 3 (font 7 instead of 11) and
                        ' sits at the lower left, spanning X 3 to 63 at Y 40.
                        StrSql = StrSql.Replace(":FS", 7)
                        StrSql = StrSql.Replace(":X", 3)
                        StrSql = StrSql.Replace(":Y", 40)
                        StrSql = StrSql.Replace(":W", 60)
                        StrSql = StrSql.Replace(":H", 9)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Unit # 2 QM --------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "QM-Unit2")
                        ' Shares Y 40 with Item Number and starts at X 60. Its box overlaps the
                        ' end of Item Number's box (X 63) by three units.
                        StrSql = StrSql.Replace(":FS", 7)
                        StrSql = StrSql.Replace(":X", 60)
                        StrSql = StrSql.Replace(":Y", 40)
                        StrSql = StrSql.Replace(":W", 20)
                        StrSql = StrSql.Replace(":H", 9)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Retail Price -------------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Retail Price")
                        ' Right aligned in X 75 to 125 with font 10. Y 37 and height 13 put its
                        ' bottom edge at Y 50, level with the 40 + 9 bottom of the row beside it,
                        ' give or take one unit.
                        StrSql = StrSql.Replace(":FS", 10)
                        StrSql = StrSql.Replace(":X", 75)
                        StrSql = StrSql.Replace(":Y", 37)
                        StrSql = StrSql.Replace(":W", 50)
                        StrSql = StrSql.Replace(":H", 13)
                        StrSql = StrSql.Replace(":A", "R")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()


                        ' Commits after five data rows. The version row and its data become
                        ' visible together or not at all.
                        myTrans.Commit()
                        ReturnValue = True

                    Catch ex As Exception
                        mstrError = ex.Message
                        ' As in version 3, an error here is rolled back and kept in mstrError but
                        ' is not logged.
                        myTrans.Rollback()
                    End Try

                End Using

                myTrans.Dispose()
                mycommand.Dispose()
                mycommand = Nothing

            End Using

        Catch ex As Exception
            mstrError = ex.Message
            ' The log text names AddRSLVersion4, so entries can be traced to this layout.
            AddToLog(" *** : AddRSLVersion4 " & mstrError)
            ReturnValue = False
        End Try

        Return ReturnValue

    End Function

#End Region

#Region "RSL Version 5 "

    ''' <summary>
    ''' Builds the version 5 layout of seven fields for sheet pintSheetID, following the same steps
    ''' as the other two methods. The item number is printed as a barcode field and also as two
    ''' separate halves. The method returns True only after commit.
    ''' </summary>
    Public Function AddRSLVersion5(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        Dim ReturnValue As Boolean = False
        Dim StrSql As String = ""
        Dim StrSql1 As String = ""
        Dim intRC As Integer = 0
        'insert values
        Dim strType As String = "RSL"
        ' Name "RSL Version 5" is what separates this header from the others written with Type
        ' "RSL".
        Dim strName As String = "RSL Version 5"
        Dim lngID As Integer = 0
        Dim strDescription As String = ""
        Dim MarginBottom As Integer = 3
        Dim MarginLeft As Integer = 3
        Dim strDefaultFont As String = "Arial"     ''NOTE: valid font names = "Arial,Times New Roman,Tahoma,Verdana"
        Dim lngDefaultFontSize As Integer = 8
        Dim strDefaultFontColor As String = "Black"     ''NOTE: valid colors = "Black,Blue,Red,Green,Yellow,Orange,Gray"
        Dim lngDefaultHeight As Integer = 50
        Dim lngDefaultLineSpacing As Integer = 10
        Dim strDefaultBold As String = "N"
        Dim strDefaultAlign As String = "L"
        Dim intLabelVerionDataCount As Integer = 0

        '************************* UPGRADED TO TRANSACTION MODEL ***************************
        Try

            'Add the label version info -----------------------------------------------------
            Using conn As SQLiteConnection = New SQLiteConnection(mstrConn)
                conn.Open()
                Dim mycommand As SQLiteCommand = conn.CreateCommand()
                Dim myTrans = conn.BeginTransaction()

                Using myTrans

                    Try
                        'Add parent id and name fields
                        StrSql = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        StrSql = StrSql.Replace(":S", CStr(pintSheetID))
                        StrSql = StrSql.Replace(":T", strType)
                        StrSql = StrSql.Replace(":N", strName)
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Get the ID of the label version to pass to the Data inries
                        mycommand.CommandText = "SELECT last_insert_rowid()"
                        lngID = mycommand.ExecuteScalar

                        'Add the label versoin data -----------------------------------------------------------------
                        StrSql = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " _
                                              & "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        StrSql = StrSql.Replace(":ID", CStr(lngID))
                        StrSql = StrSql.Replace(":FNT", strDefaultFont)
                        StrSql = StrSql.Replace(":FC", strDefaultFontColor)
                        StrSql = StrSql.Replace(":B", strDefaultBold)

                        ' Saved template for the remaining six rows. The first row below works on
                        ' StrSql directly, as in version 4.
                        StrSql1 = StrSql
                        'Add the first values to the string

                        'Item Description --------------------------------------------------------------------------
                        intLabelVerionDataCount += 1
                        ' Loc becomes 1 here. The top line at Y 3 holds the 120-wide description.
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item Description")
                        StrSql = StrSql.Replace(":FS", 7)
                        StrSql = StrSql.Replace(":X", 3)
                        StrSql = StrSql.Replace(":Y", 3)
                        StrSql = StrSql.Replace(":W", 120)
                        StrSql = StrSql.Replace(":H", 9)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Retail Pack Description ------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Retail Pack Description")
                        StrSql = StrSql.Replace(":FS", 6)
                        StrSql = StrSql.Replace(":X", 3)
                        ' Placed at Y 13 under the description, and left of Retail Price, which
                        ' begins at X 79. Its box spans X 3 to 43.
                        StrSql = StrSql.Replace(":Y", 13)
                        StrSql = StrSql.Replace(":W", 40)
                        StrSql = StrSql.Replace(":H", 8)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Item#-CDREAN8 --------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item#-CDREAN8")
                        StrSql = StrSql.Replace(":FS", 8)
                        StrSql = StrSql.Replace(":X", 5)
                        ' Y 23 with height 20 puts the barcode field from Y 23 to 43, so it
                        ' overlaps the two half-number fields that start at Y 40.
                        StrSql = StrSql.Replace(":Y", 23)
                        StrSql = StrSql.Replace(":W", 110)
                        StrSql = StrSql.Replace(":H", 20)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Item#-FirstFour --------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item#-FirstFour")
                        StrSql = StrSql.Replace(":FS", 8)
                        ' This field and Item#-LastFour share Y 40 and width 30. Their boxes span
                        ' X 7 to 37 and X 45 to 75, leaving an 8-unit gap between the halves.
                        StrSql = StrSql.Replace(":X", 7)
                        StrSql = StrSql.Replace(":Y", 40)
                        StrSql = StrSql.Replace(":W", 30)
                        StrSql = StrSql.Replace(":H", 11)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Item#-LastFour --------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Item#-LastFour")
                        StrSql = StrSql.Replace(":FS", 8)
                        StrSql = StrSql.Replace(":X", 45)
                        StrSql = StrSql.Replace(":Y", 40)
                        StrSql = StrSql.Replace(":W", 30)
                        StrSql = StrSql.Replace(":H", 11)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'Retail Price -------------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "Retail Price")
                        ' The largest font and height in this layout (12 and 15), right aligned so
                        ' the price ends at X 129 (79 + 50).
                        StrSql = StrSql.Replace(":FS", 12)
                        StrSql = StrSql.Replace(":X", 79)
                        StrSql = StrSql.Replace(":Y", 13)
                        StrSql = StrSql.Replace(":W", 50)
                        StrSql = StrSql.Replace(":H", 15)
                        StrSql = StrSql.Replace(":A", "R")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        'UPC-Unit1 -------------------------------------------------------------------------------
                        StrSql = StrSql1
                        intLabelVerionDataCount += 1
                        StrSql = StrSql.Replace(":L", intLabelVerionDataCount)
                        StrSql = StrSql.Replace(":FLD", "UPC-Unit1")
                        StrSql = StrSql.Replace(":FS", 6)
                        ' At Y 35, below Retail Price, whose box ends at Y 28 (13 + 15). It starts
                        ' at X 76, one unit right of where Item#-LastFour ends.
                        StrSql = StrSql.Replace(":X", 76)
                        StrSql = StrSql.Replace(":Y", 35)
                        StrSql = StrSql.Replace(":W", 60)
                        StrSql = StrSql.Replace(":H", 8)
                        StrSql = StrSql.Replace(":A", "L")
                        mycommand.CommandText = StrSql
                        intRC = mycommand.ExecuteNonQuery()

                        ' Reached only after all seven data rows, Loc 1 to 7, have been inserted
                        ' without error.
                        myTrans.Commit()
                        ReturnValue = True

                    Catch ex As Exception
                        mstrError = ex.Message
                        ' Rolls back the header and any rows already inserted. ReturnValue stays
                        ' False, and nothing goes to the log from this path.
                        myTrans.Rollback()
                    End Try

                End Using

                myTrans.Dispose()
                mycommand.Dispose()
                mycommand = Nothing

            End Using

        Catch ex As Exception
            mstrError = ex.Message
            ' Only failures outside the transaction's Try reach this handler and the log.
            AddToLog(" *** : AddRSLVersion5 " & mstrError)
            ReturnValue = False
        End Try

        ' Returns False whenever either Catch ran, so callers should read mstrError for the
        ' reason.
        Return ReturnValue

    End Function

#End Region


End Class
