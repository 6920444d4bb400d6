' Loads class records from fixed-width text files into the CLASSES table of the SQLite database at
' mstrConn, indexes that table, and rebuilds the ITEMS table along with the in-memory table behind
' dtItems. InternalLoadBRsFromFile and InternalLoadPHsFromFile each pick one record type at fixed
' offsets, buffer the rows, then insert them with a parameterised command inside one transaction.
' The two general loaders walk every line through numbered field slots, take field widths from
' per-type length tables, and splice the values into literal INSERT text. All of them record the
' latest error in mstrError, count successes and problems in shared counters, and append failed
' records to mstrProblemClassLines. The general loaders reset mintClassLines to 0 while the BR and
' IH loaders add to it, so the BR and IH counts are included in the total only when those loaders
' run after a general load.
Imports System.IO
Imports System.Data.SQLite
Imports System.Data

Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Reads every line first and keeps only lines whose two characters at offset 48 are "BR", then
    ''' inserts the kept rows in one transaction. It returns True when the file is read and the
    ''' commit completes; any failure, including a failed insert, returns False and logs the
    ''' message. Example: a BR line gives ClsNum from characters 68 to 77 and ClsName from
    ''' characters 78 to 103, both trimmed.
    ''' </summary>
    Private Function InternalLoadBRsFromFile(pstrPathFile As String) As Boolean
        Dim blnResult As Boolean = False
        Dim objFile As StreamReader = Nothing
        Dim lngLines As Integer = 0
        Dim strLine As String = ""
        ' The values are bound as parameters rather than spliced into the SQL text, so quotes in
        ' the data cannot break the statement.
        Dim strInsertCheckProductBaseString As String = "INSERT INTO CLASSES " &
               "(ClassType, ClsNum, ClsName) " &
               "VALUES (@T, @CN, @CM); "
        Dim strDataField As String = ""
        Dim strRecType As String = ""
        Dim strClassNum As String = ""

        Try
            ' Only the BR counters are reset here; mintClassLines, mintProblemClassLines and
            ' mstrProblemClassLines keep their earlier values and are added to.
            mintBRLines = 0
            mintProbBRLines = 0

            objFile = File.OpenText(pstrPathFile)
            ' Rows are buffered so the reader is closed before the connection opens, and every
            ' insert can then run inside a single transaction.
            Dim lstRows As New List(Of String())
            Do While objFile.Peek <> -1
                strLine = objFile.ReadLine

                Try
                    ' A line shorter than 50 characters throws here, and the empty type in the
                    ' handler makes the loop skip that line rather than end the load.
                    strRecType = strLine.Substring(48, 2)
                Catch ex As Exception
                    strRecType = ""
                End Try

                If strRecType <> "BR" Then
                    Continue Do
                End If

                ' A BR line shorter than 104 characters throws here. The outer handler then ends
                ' the load before any row is inserted.
                strClassNum = strLine.Substring(68, 10)
                strDataField = strLine.Substring(78, 26)
                ' Commas and apostrophes in the name become full stops, so "A,B'S" is stored as
                ' "A.B.S".
                strDataField = strDataField.Replace(",", ".")
                strDataField = strDataField.Replace("'", ".")

                ' The stored type is always "BR", and the class number is trimmed, unlike in the
                ' IH loader.
                lstRows.Add(New String() {strRecType, strClassNum.Trim, strDataField.Trim})
            Loop

            Try
                ' A failure while closing is only recorded, and the load goes on to the database
                ' step.
                objFile.Close()
                objFile.Dispose()
                objFile = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            Using con As New SQLiteConnection(mstrConn)
                con.Open()
                Using transaction As SQLiteTransaction = con.BeginTransaction
                    Using cmd As SQLiteCommand = con.CreateCommand

                        ' An exception stops the remaining rows and is passed on, so the Commit
                        ' below is skipped and rows inserted before it are rolled back. Only one
                        ' problem line is counted, however many rows were left.
                        Try
                            cmd.CommandText = strInsertCheckProductBaseString
                            cmd.Parameters.Add("@T", DbType.String)
                            cmd.Parameters.Add("@CN", DbType.String)
                            cmd.Parameters.Add("@CM", DbType.String)
                            For Each arrRow As String() In lstRows
                                cmd.Parameters("@T").Value = arrRow(0)
                                cmd.Parameters("@CN").Value = arrRow(1)
                                cmd.Parameters("@CM").Value = arrRow(2)
                                ' ExecuteNonQuery reports one affected row for each insert that
                                ' succeeds, so lngLines ends equal to the number of rows inserted.
                                lngLines += cmd.ExecuteNonQuery()
                            Next
                            mintClassLines += lngLines
                            mintBRLines += lngLines

                        Catch ex As Exception
                            mstrError = ex.Message
                            mintProblemClassLines += 1
                            mintProbBRLines += 1
                            ' strRecType and strClassNum still hold their values from the read
                            ' loop: the type of the file's final line and the number of the final
                            ' BR line.
                            mstrProblemClassLines &= "*** " & strRecType & "-" & strClassNum & " " & vbCrLf
                            Throw
                        End Try
                    End Using

                    ' The commit is reached only when every buffered row was inserted, and it
                    ' makes the whole batch visible at once.
                    transaction.Commit()
                End Using
            End Using

            ' The result is also True when the file holds no BR lines: an empty transaction
            ' commits and the BR count stays 0.
            blnResult = True

        Catch ex As Exception
            mstrError = ex.Message
            blnResult = False
            AddToLog("*** " & mstrError)
            ' objFile is still set only when the failure happened before the reader was closed, so
            ' the reader is released on that path.
            If objFile IsNot Nothing Then objFile.Dispose()
        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' Follows the same read, buffer and insert sequence as the BR loader, but keeps lines typed
    ''' "IH". It takes a four-character ClsNum at offset 68 and a 35-character name at offset 72.
    ''' Any IH line shorter than 107 characters makes Substring throw, which ends the load with
    ''' False before anything is inserted. Unlike the BR loader, a failed insert is not passed on.
    ''' </summary>
    Private Function InternalLoadPHsFromFile(pstrPathFile As String) As Boolean
        Dim blnResult As Boolean = False
        Dim objFile As StreamReader = Nothing
        Dim lngLines As Integer = 0
        Dim strLine As String = ""
        Dim strInsertCheckProductBaseString As String = "INSERT INTO CLASSES " &
                "(ClassType, ClsNum, ClsName) " &
                "VALUES (@T, @CN, @CM); "
        Dim strDataField As String = ""
        Dim strRecType As String = ""
        Dim strClassNum As String = ""

        Try
            ' Only the IH counters are reset; the shared class totals and problem text keep
            ' accumulating.
            mintPHLines = 0
            mintProbPHLines = 0

            objFile = File.OpenText(pstrPathFile)
            Dim lstRows As New List(Of String())
            Do While objFile.Peek <> -1
                strLine = objFile.ReadLine

                Try
                    strRecType = strLine.Substring(48, 2)
                Catch ex As Exception
                    strRecType = ""
                End Try

                If strRecType <> "IH" Then
                    Continue Do
                End If

                ' The class number is not trimmed, so it is stored as exactly the four characters
                ' in the file, including any spaces.
                strClassNum = strLine.Substring(68, 4)
                strDataField = strLine.Substring(72, 35)
                strDataField = strDataField.Replace(",", ".")
                strDataField = strDataField.Replace("'", ".")

                ' Only the name is trimmed; it has the same comma and apostrophe replacement as
                ' the BR loader.
                lstRows.Add(New String() {strRecType, strClassNum, strDataField.Trim})
            Loop

            Try
                objFile.Close()
                objFile.Dispose()
                objFile = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            Using con As New SQLiteConnection(mstrConn)
                con.Open()
                Using transaction As SQLiteTransaction = con.BeginTransaction
                    Using cmd As SQLiteCommand = con.CreateCommand

                        ' A failed insert is caught here and not rethrown, so the remaining rows
                        ' are skipped but the Commit below still runs. Rows inserted before the
                        ' failure are kept, one problem line is counted, and the method returns
                        ' True.
                        Try
                            cmd.CommandText = strInsertCheckProductBaseString
                            cmd.Parameters.Add("@T", DbType.String)
                            cmd.Parameters.Add("@CN", DbType.String)
                            cmd.Parameters.Add("@CM", DbType.String)
                            For Each arrRow As String() In lstRows
                                cmd.Parameters("@T").Value = arrRow(0)
                                cmd.Parameters("@CN").Value = arrRow(1)
                                cmd.Parameters("@CM").Value = arrRow(2)
                                lngLines += cmd.ExecuteNonQuery()
                            Next
                            mintClassLines += lngLines
                            mintPHLines += lngLines
                        Catch ex As Exception
                            mstrError = ex.Message
                            mintProblemClassLines += 1
                            mintProbPHLines += 1
                            ' As in the BR loader, the record written here uses the last type and
                            ' the last IH number read from the file.
                            mstrProblemClassLines &= "*** " & strRecType & "-" & strClassNum & " " & vbCrLf
                        End Try
                    End Using

                    transaction.Commit()
                End Using
            End Using

            ' The result is True even when an insert failed inside the transaction, so callers
            ' must check mintProbPHLines to see failures.
            blnResult = True

        Catch ex As Exception
            mstrError = ex.Message
            blnResult = False
            AddToLog("*** " & mstrError)
            If objFile IsNot Nothing Then objFile.Dispose()
        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' Parses lines exactly as InternalLoadClassesFromFile does, but opens a new connection for
    ''' each line and runs each INSERT without a transaction. Each row therefore commits on its own,
    ''' and rows written before a later failure stay in the table.
    ''' </summary>
    Private Function InternalLoadClassesFromFileSave(pstrPathFile As String) As Boolean
        Dim blnResult As Boolean = False
        Dim objFile As StreamReader
        Dim blnCatBoundary As Boolean
        Dim blnSCBoundary As Boolean
        Dim blnPCBoundary As Boolean
        Dim blnPHBoundary As Boolean
        Dim blnBrandBoundary As Boolean
        Dim intCounter As Integer
        Dim lngLines As Integer = 0
        Dim strLine As String = ""
        ' The quoted placeholders are replaced with field text, so every value ends up inside a
        ' single-quoted SQL literal. An apostrophe in the data would end that literal, which is
        ' why apostrophes are turned into full stops further down.
        Dim strInsertCheckProductBaseString As String = "INSERT INTO CLASSES " &
               "(ClassType, ClsNum, ClsName) " &
               "VALUES (':T',':CN',':CM'); "
        Dim strInsertCheckProduct As String = strInsertCheckProductBaseString
        Dim intStartPosition As Integer = 0
        Dim intLength As Integer = 0
        Dim strDataField As String = ""
        Dim strClassType As String = ""
        Dim strClassNum As String = ""
        Dim strClassName As String = ""


        Try
            blnCatBoundary = False
            blnSCBoundary = False
            blnPCBoundary = False
            blnPHBoundary = False
            blnBrandBoundary = False
            ' The class counters are reset here, but mstrProblemClassLines is not cleared, so
            ' problem text from earlier loads remains.
            mintClassLines = 0
            mintProblemClassLines = 0

            objFile = File.OpenText(pstrPathFile)

            Try

                ' Each line is walked through slots: 0 is the leading field, 1 is the record type,
                ' 2 is read only to move the offset on, 3 is the class number and 4 is the class
                ' name.
                Do While objFile.Peek <> -1
                    intStartPosition = 0
                    strLine = objFile.ReadLine
                    ' Each line starts from a fresh copy of the template, so its placeholders are
                    ' still present to be replaced.
                    strInsertCheckProduct = strInsertCheckProductBaseString

                    strClassType = ""
                    strClassNum = ""
                    strClassName = ""
                    For intCounter = 0 To 5
                        Try
                            If intCounter = 0 Then
                                Try
                                    ' Val turns the table entry into a number, and non-numeric
                                    ' text gives 0. Slot 0 always uses the Cat width, so every
                                    ' record type is assumed to have the same leading field. A
                                    ' line shorter than that width, such as an empty line, ends
                                    ' the reading of the whole file, not just this line.
                                    intLength = Val(strCatDTColumnLength(intCounter))
                                    strDataField = strLine.Substring(intStartPosition, intLength)
                                    ' The flags are cleared for each line, so at most one is set
                                    ' at slot 1, and that flag chooses the length table for slots
                                    ' 2 to 4.
                                    blnCatBoundary = False
                                    blnSCBoundary = False
                                    blnPCBoundary = False
                                    blnPHBoundary = False
                                    blnBrandBoundary = False

                                Catch ex As Exception
                                    'We are at the CatsBoundary
                                    Exit Do
                                End Try
                            ElseIf intCounter = 1 Then
                                Try
                                    intStartPosition = intStartPosition + intLength
                                    ' The two characters right after slot 0 decide the record
                                    ' type. For example, with a slot 0 width of 48, the type is
                                    ' read from offsets 48 and 49.
                                    strDataField = strLine.Substring(intStartPosition, 2)
                                    Select Case strDataField
                                        Case "IC"
                                            intLength = Val(strCatDTColumnLength(intCounter))
                                            blnCatBoundary = True
                                        Case "SC"
                                            intLength = Val(strSCDTColumnLength(intCounter))
                                            blnSCBoundary = True
                                        Case "PC"
                                            intLength = Val(strPCDTColumnLength(intCounter))
                                            blnPCBoundary = True
                                        Case "IH"
                                            intLength = Val(strPHDTColumnLength(intCounter))
                                            blnPHBoundary = True
                                        Case "BRAND", "BR"
                                            intLength = Val(strBrandDTColumnLength(intCounter))
                                            blnBrandBoundary = True
                                        Case Else
                                            'Skip this line - data not required
                                            Continue Do
                                    End Select

                                    ' The offset is not advanced here, so the type field is read
                                    ' again from the same position using the type's own width from
                                    ' index 1, and slot 2 starts after that width.
                                    strDataField = strLine.Substring(intStartPosition, intLength)
                                    strDataField = strDataField.PadLeft(intLength)

                                Catch ex As Exception
                                    'If all else fails - just return 2 questuion marks
                                    strDataField = "??"
                                End Try
                            ElseIf intCounter = 5 Then
                                Try
                                    strDataField = strClassNum & "-" & strClassName
                                Catch ex As Exception
                                    strDataField = "?"
                                End Try
                            Else
                                'All other rows
                                Try
                                    ' The offset moves past the previous slot's width before the
                                    ' width for this slot is chosen. For example, a type at offset
                                    ' 48 with width 2 puts slot 2 at 50, and a slot 2 width of 16
                                    ' puts slot 3 at 66.
                                    intStartPosition = intStartPosition + intLength
                                    'now reset length for next data item
                                    If blnCatBoundary = True Then
                                        intLength = Val(strCatDTColumnLength(intCounter))
                                    End If
                                    If blnSCBoundary = True Then
                                        intLength = Val(strSCDTColumnLength(intCounter))
                                    End If

                                    If blnPCBoundary = True Then
                                        intLength = Val(strPCDTColumnLength(intCounter))
                                    End If
                                    If blnPHBoundary = True Then
                                        intLength = Val(strPHDTColumnLength(intCounter))
                                    End If
                                    If blnBrandBoundary = True Then
                                        intLength = Val(strBrandDTColumnLength(intCounter))
                                    End If
                                    strDataField = strLine.Substring(intStartPosition, intLength)
                                    strDataField = strDataField.PadLeft(intLength)
                                Catch ex As Exception
                                    'If all else fails - 
                                    'Clsname is last normally and may not be fully populated
                                    strDataField = "?"
                                    strDataField = strDataField.PadLeft(intLength)
                                End Try
                            End If
                        Catch ex As Exception
                            ' Errors from a slot are only recorded, and the slot's previous
                            ' strDataField value goes on to the Select below.
                            mstrError = ex.Message
                        End Try

                        ' These replacements run for every slot, so no spliced value can contain
                        ' an apostrophe that would break the SQL literal.
                        strDataField = strDataField.Replace(",", ".")
                        strDataField = strDataField.Replace("'", ".")
                        Select Case intCounter
                            Case 1
                                ' strClassType keeps the untrimmed text, so the "IC" test at slot
                                ' 3 matches only when this field is exactly those two characters
                                ' with no padding.
                                strClassType = strDataField
                                strInsertCheckProduct = strInsertCheckProduct.Replace(":T", strDataField.Trim)
                            Case 3
                                If strClassType = "IC" Then
                                    strClassNum = strDataField.Trim
                                    'IF Cat is in excludes then do not add it to the DB
                                    If clsLANTAZOClasses.IsExcludedCat(objSettings.strCatsToExclude, strClassNum) Then
                                        Continue Do
                                    End If
                                End If
                                strClassNum = strDataField.Trim
                                strInsertCheckProduct = strInsertCheckProduct.Replace(":CN", strDataField.Trim)
                            Case 4
                                strClassName = strDataField.Trim
                                strInsertCheckProduct = strInsertCheckProduct.Replace(":CM", strDataField.Trim)
                            Case 5
                        End Select

                    Next

                    Try
                        ' Each line opens and closes its own connection, so one bad line cannot
                        ' affect the rows already written.
                        Using con As New SQLiteConnection(mstrConn)
                            con.Open()
                            Dim cmd As SQLiteCommand = con.CreateCommand()
                            cmd.CommandText = strInsertCheckProduct
                            lngLines = cmd.ExecuteNonQuery()
                            cmd.Dispose()
                            cmd = Nothing
                            ' A line counts as one success whenever its statement runs without
                            ' error, whatever ExecuteNonQuery returns.
                            mintClassLines += 1
                        End Using
                    Catch ex As Exception
                        mstrError = ex.Message
                        mintProblemClassLines += 1
                        ' The failed line is recorded by type and number, and the loop carries on
                        ' with the next line.
                        mstrProblemClassLines &= "*** " & strClassType & "-" & strClassNum & " " & vbCrLf
                    End Try

                Loop

            Catch ex As Exception
                ' An exception from reading the file ends the remaining lines, but the method
                ' still closes the file and returns True.
                mstrError = ex.Message
            End Try

            Try
                objFile.Close()
                objFile.Dispose()
                objFile = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' The result is True once the file has opened, however many lines failed or were
            ' skipped.
            blnResult = True

        Catch ex As Exception
            mstrError = ex.Message
            blnResult = False
            AddToLog("*** " & mstrError)
        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' Uses the same slot-by-slot parsing as the Save variant, but one connection, one command and
    ''' one transaction cover the whole file. Failed lines are counted and skipped, and everything
    ''' is committed after the loop.
    ''' </summary>
    Private Function InternalLoadClassesFromFile(pstrPathFile As String) As Boolean
        Dim blnResult As Boolean = False
        Dim objFile As StreamReader
        Dim blnCatBoundary As Boolean
        Dim blnSCBoundary As Boolean
        Dim blnPCBoundary As Boolean
        Dim blnPHBoundary As Boolean
        Dim blnBrandBoundary As Boolean
        Dim intCounter As Integer
        Dim lngLines As Integer = 0
        Dim strLine As String = ""
        Dim strInsertCheckProductBaseString As String = "INSERT INTO CLASSES " &
               "(ClassType, ClsNum, ClsName) " &
               "VALUES (':T',':CN',':CM'); "
        Dim strInsertCheckProduct As String = strInsertCheckProductBaseString
        Dim intStartPosition As Integer = 0
        Dim intLength As Integer = 0
        Dim strDataField As String = ""
        Dim strClassType As String = ""
        Dim strClassNum As String = ""
        Dim strClassName As String = ""


        Try
            blnCatBoundary = False
            blnSCBoundary = False
            blnPCBoundary = False
            blnPHBoundary = False
            blnBrandBoundary = False
            mintClassLines = 0
            mintProblemClassLines = 0

            objFile = File.OpenText(pstrPathFile)

            Using con As New SQLiteConnection(mstrConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand()
                ' SQLite transactions belong to the connection, so this command runs inside the
                ' transaction without its Transaction property being set.
                Dim transaction As SQLiteTransaction = con.BeginTransaction

                Using transaction
                    Try

                        Do While objFile.Peek <> -1
                            intStartPosition = 0
                            strLine = objFile.ReadLine
                            strInsertCheckProduct = strInsertCheckProductBaseString

                            strClassType = ""
                            strClassNum = ""
                            strClassName = ""
                            For intCounter = 0 To 5
                                Try
                                    If intCounter = 0 Then
                                        Try
                                            ' Leaving the loop here still reaches the Commit
                                            ' below, so lines read before the short line are kept.
                                            intLength = Val(strCatDTColumnLength(intCounter))
                                            strDataField = strLine.Substring(intStartPosition, intLength)
                                            blnCatBoundary = False
                                            blnSCBoundary = False
                                            blnPCBoundary = False
                                            blnPHBoundary = False
                                            blnBrandBoundary = False

                                        Catch ex As Exception
                                            'We are at the CatsBoundary
                                            Exit Do
                                        End Try
                                    ElseIf intCounter = 1 Then
                                        Try
                                            intStartPosition = intStartPosition + intLength
                                            ' The type code is read just after slot 0, as in the
                                            ' Save variant, and it selects which length table sets
                                            ' the remaining widths.
                                            strDataField = strLine.Substring(intStartPosition, 2)
                                            Select Case strDataField
                                                Case "IC"
                                                    intLength = Val(strCatDTColumnLength(intCounter))
                                                    blnCatBoundary = True
                                                Case "SC"
                                                    intLength = Val(strSCDTColumnLength(intCounter))
                                                    blnSCBoundary = True
                                                Case "PC"
                                                    intLength = Val(strPCDTColumnLength(intCounter))
                                                    blnPCBoundary = True
                                                Case "IH"
                                                    intLength = Val(strPHDTColumnLength(intCounter))
                                                    blnPHBoundary = True
                                                Case "BRAND", "BR"
                                                    intLength = Val(strBrandDTColumnLength(intCounter))
                                                    blnBrandBoundary = True
                                                Case Else
                                                    'Skip this line - data not required
                                                    Continue Do
                                            End Select

                                            strDataField = strLine.Substring(intStartPosition, intLength)
                                            strDataField = strDataField.PadLeft(intLength)

                                        Catch ex As Exception
                                            'If all else fails - just return 2 questuion marks
                                            strDataField = "??"
                                        End Try
                                    ElseIf intCounter = 5 Then
                                        Try
                                            strDataField = strClassNum & "-" & strClassName
                                        Catch ex As Exception
                                            strDataField = "?"
                                        End Try
                                    Else
                                        'All other rows
                                        Try
                                            intStartPosition = intStartPosition + intLength
                                            'now reset length for next data item
                                            If blnCatBoundary = True Then
                                                ' Only the flag set at slot 1 is true, so exactly
                                                ' one of these tables supplies the width, or none
                                                ' does when the type was unreadable.
                                                intLength = Val(strCatDTColumnLength(intCounter))
                                            End If
                                            If blnSCBoundary = True Then
                                                intLength = Val(strSCDTColumnLength(intCounter))
                                            End If

                                            If blnPCBoundary = True Then
                                                intLength = Val(strPCDTColumnLength(intCounter))
                                            End If
                                            If blnPHBoundary = True Then
                                                intLength = Val(strPHDTColumnLength(intCounter))
                                            End If
                                            If blnBrandBoundary = True Then
                                                intLength = Val(strBrandDTColumnLength(intCounter))
                                            End If
                                            strDataField = strLine.Substring(intStartPosition, intLength)
                                            strDataField = strDataField.PadLeft(intLength)
                                        Catch ex As Exception
                                            'If all else fails - 
                                            'Clsname is last normally and may not be fully populated
                                            strDataField = "?"
                                            strDataField = strDataField.PadLeft(intLength)
                                        End Try
                                    End If
                                Catch ex As Exception
                                    mstrError = ex.Message
                                End Try

                                ' The values are spliced into quoted SQL text, so apostrophes must
                                ' not reach the statement.
                                strDataField = strDataField.Replace(",", ".")
                                strDataField = strDataField.Replace("'", ".")
                                Select Case intCounter
                                    Case 1
                                        strClassType = strDataField
                                        strInsertCheckProduct = strInsertCheckProduct.Replace(":T", strDataField.Trim)
                                    Case 3
                                        If strClassType = "IC" Then
                                            strClassNum = strDataField.Trim
                                            'IF Cat is in excludes then do not add it to the DB
                                            If clsLANTAZOClasses.IsExcludedCat(objSettings.strCatsToExclude, strClassNum) Then
                                                ' An excluded category goes to the next line without
                                                ' executing anything, so the transaction holds no
                                                ' row for it.
                                                Continue Do
                                            End If
                                        End If
                                        strClassNum = strDataField.Trim
                                        strInsertCheckProduct = strInsertCheckProduct.Replace(":CN", strDataField.Trim)
                                    Case 4
                                        strClassName = strDataField.Trim
                                        strInsertCheckProduct = strInsertCheckProduct.Replace(":CM", strDataField.Trim)
                                    Case 5
                                End Select

                            Next

                            Try
                                cmd.CommandText = strInsertCheckProduct
                                ' A failed INSERT is caught here and the loop moves on to the next
                                ' line within the same transaction.
                                lngLines = cmd.ExecuteNonQuery()
                                mintClassLines += 1
                            Catch ex As Exception
                                mstrError = ex.Message
                                mintProblemClassLines += 1
                                mstrProblemClassLines &= "*** " & strClassType & "-" & strClassNum & " " & vbCrLf
                            End Try

                        Loop

                        ' The commit is reached when the loop ends normally or through the
                        ' short-line exit, and it makes every row from this file visible at once.
                        transaction.Commit()

                    Catch ex As Exception
                        ' Any exception that escapes the per-line handlers skips the Commit, and
                        ' disposing the transaction then rolls back every row from this file, yet
                        ' the method still returns True.
                        mstrError = ex.Message
                    End Try

                End Using

                transaction.Dispose()
                cmd.Dispose()
                cmd = Nothing

            End Using

            Try
                objFile.Close()
                objFile.Dispose()
                objFile = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' The result is True unless opening the file, the connection or the transaction
            ' throws.
            blnResult = True

        Catch ex As Exception
            mstrError = ex.Message
            blnResult = False
            AddToLog("*** " & mstrError)
        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' Builds a composite index on CLASSES by ClassType and then ClsNum. The statement has no IF
    ''' NOT EXISTS, so a second call fails because the index already exists; that failure is logged
    ''' and the method returns False.
    ''' </summary>
    Public Function CreateClassIndexes() As Boolean

        Dim blnIndexesOK As Boolean = False
        Dim strSQL As String = ""

        Try

            Using con As New SQLiteConnection(mstrConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand()

                strSQL = "CREATE INDEX [IDX_CLASSES_ClassType_ClsNum] ON [CLASSES] ( "
                strSQL &= " [ClassType]  ASC, "
                strSQL &= " [ClsNum]  ASC "
                strSQL &= " )"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                blnIndexesOK = True

                cmd.Dispose()
                cmd = Nothing

            End Using


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create classType, ClsNum idex :" & mstrError)
            blnIndexesOK = False
        End Try

        Return blnIndexesOK

    End Function

    ''' <summary>
    ''' The getter creates an empty DataTable on first use, so callers never receive Nothing.
    ''' Setting it to Nothing makes the next Get create a fresh empty table.
    ''' </summary>
    Property dtItems As DataTable
        Get
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            Return mdtItems
        End Get
        Set(value As DataTable)
            mdtItems = value
        End Set
    End Property

    ReadOnly Property intItemCount As Integer
        Get
            Try
                ' This counts rows of the in-memory table only, not of the ITEMS table in the
                ' database.
                Return dtItems.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Replaces the in-memory table, then drops and recreates ITEMS. The returned value reflects
    ''' only the final CREATE step: a failed DROP, for example when the table does not exist yet, is
    ''' logged, but the method still returns True if the CREATE succeeds.
    ''' </summary>
    Public Function ClearItems() As Boolean

        Dim lngReturn As Boolean
        Dim strSQL As String = ""

        Try
            If mdtItems IsNot Nothing Then
                mdtItems = Nothing
            End If

            ' The new table has no columns or rows until a caller fills it.
            mdtItems = New DataTable

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear local data table :" & mstrError)
            lngReturn = False
        End Try

        Try

            Using con As New SQLiteConnection(mstrConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand()

                ' SQLite matches table names without regard to case, so "ItemS" drops ITEMS. If
                ' the table is missing this throws, and the handler logs the error before the
                ' CREATE step runs.
                strSQL = "DROP Table ItemS "
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                cmd.Dispose()
                cmd = Nothing

            End Using


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
            lngReturn = False
        End Try

        Try

            Using con As New SQLiteConnection(mstrConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand()

                ' SQLite does not enforce varchar lengths, so the declared sizes record the field
                ' widths without rejecting longer values. NOT NULL is still enforced on Whse,
                ' ItemNum and Item.
                strSQL = "CREATE TABLE ITEMS (Whse varchar(6) NOT NULL , ItemNum varchar(6) NOT NULL , Item varchar(35) NOT NULL , " &
                                         "UM1 varchar(3), UM2 varchar(3), UM3 varchar(3), UM4 varchar(3), " &
                                         "U1SS varchar(1), U2SS varchar(1), U3SS varchar(1), U4SS varchar(1), " &
                                         "QM1 varchar(5), QM2 varchar(5), QM3 varchar(5), QM4 varchar(5), " &
                                         "UPC1 varchar(15), UPC2 varchar(15), UPC3 varchar(15), UPC4 varchar(15), " &
                                         "RtlPak varchar(10), GuReturn varchar(1), " &
                                         "SubItem varchar(6), QOH1 varchar(7), QOH2 varchar(7), QOH3 varchar(7), QOH4 varchar(7), " &
                                         "Status varchar(1), StdSell varchar(1), SSUQOH varchar(9), " &
                                         "CatNum varchar(2), SCNum varchar(5), PCNum varchar(5), Brand varchar(10), PHNum varchar(4)); "
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                ' This is the only place lngReturn becomes True, and it overrides any False set by
                ' the earlier steps.
                lngReturn = True

                cmd.Dispose()
                cmd = Nothing

            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
            lngReturn = False
        End Try

        Return lngReturn

    End Function

End Class
