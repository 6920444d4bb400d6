Imports System.Data.SQLite

''' <summary>
''' Records barcode scans for the selected order in a SQLite Scanner table and turns them into lines
''' on that order. AddScan inserts raw scan rows. FindItems then resolves rows without an item
''' number through the FindItemUsingDACLogic cascade of item-file and scan-file lookups, and writes
''' back ItemNum and BarcodeNotes. AddToOrder walks the rows not yet on the order in LineNum order.
''' It adds items to objSettings.objSelOrder.objLines, applies Q quantity scans and U unit scans to
''' the item before them, and marks each row through UpdateScanLine. LoadScanner fills dt for
''' display. Each database method opens its own connection from objSettings.objDatabase.strConn, and
''' failures are caught into strError and strLog and reported as False or 0 rather than thrown.
''' </summary>
Public Class clsSQLScanner
    ''' <summary>
    ''' Message of the most recent caught exception or failure. Successful calls never reset it, so
    ''' check a method's return value before trusting it.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Text log built by AddToLog, one vbCrLf-terminated line per entry, until ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property
    Public Function ClearLog() As Boolean
        Try
            strLog = ""
            Return True
        Catch ex As Exception
            strError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Appends one line to strLog. A failure here is kept in strError instead of being thrown, so
    ''' logging can't break the caller's Try block.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            strLog += pstrMessage & vbCrLf
        Catch ex As Exception
            strError = ex.Message

        End Try
    End Sub

    ''' <summary>
    ''' Starts each instance with an empty log and an empty dt, so intCount is 0 before the first
    ''' LoadScanner call.
    ''' </summary>
    Public Sub New()
        ClearLog()
        AddToLog("clsSQLScanner: New")
        ' Bumps the shared instance counter in objSettings. Nothing in this class lowers it again;
        ' Cleanup only writes a log line.
        objSettings.intScannerInstance += 1
        If mdt Is Nothing Then mdt = New DataTable
    End Sub
    Public Sub Cleanup()
        Try
            AddToLog("clsSQLScanner: Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Event DisplayUIMessage(ByVal pstrMessage As String)


    ''' <summary>
    ''' Result table of LoadScanner. Callers may replace it through dt, but the next LoadScanner
    ''' call discards it.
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
    ''' Row count of dt. If dt was set to Nothing, the caught exception makes this 0 and sets
    ''' strError.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return dt.Rows.Count

            Catch ex As Exception
                strError = ex.Message
                Return 0
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Gives LoadScanner a new empty table, because DataTable.Load into a table that still has rows
    ''' would merge the new results into the old ones.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then
                mdt = Nothing
            End If
            mdt = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function

    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    ''' <summary>
    ''' Fills dt with scan rows joined to the selected order's lines and to Items, limited to the
    ''' order's warehouse plus an optional extra condition. Returns False with strError set if the
    ''' query or the connection fails.
    ''' </summary>
    Public Function LoadScanner(ByVal pstrFilter As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim sql As String = ""
        Try
            ResetDT()
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()

                Dim cmd As SQLiteCommand = cn.CreateCommand
                ' Both joins are left joins, but the Whse test in the WHERE clause compares
                ' against I.Whse. A scan whose ItemNum has no Items row gets a null Whse and is
                ' therefore left out.
                sql = "Select * from Scanner S left Join orderlines L on (L.OrderID = " & objSettings.objSelOrder.intOrderID.ToString & _
                " and L.ItemNum =S.ItemNum) left Join Items I on (I.ItemNum =S.ItemNum) Where I.Whse = @Whse "

                ' pstrFilter must be a bare SQL condition on the aliases S, L or I, because it is
                ' appended after " and ". A Nothing filter throws on Trim, so the method returns
                ' False.
                If pstrFilter.Trim.Length > 0 Then
                    sql &= " and " & pstrFilter
                End If
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.strWhse)

                Dim dr As SQLiteDataReader = cmd.ExecuteReader
                mdt.Load(dr)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing

            End Using
            blnReturn = True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadItems " & strError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Inserts one raw scan row for the selected order with the caller's line number. ItemNum and
    ''' SOLine aren't set by this insert, yet FindItems selects rows by ItemNum = 0 and AddToOrder
    ''' selects rows by SOLine = 0.
    ''' </summary>
    Public Function AddScan(ByVal pintLineNum As Integer, ByVal pstrBarcode As String, ByVal pstrBarcodeType As String) As Boolean
        Dim blnReturn As Boolean = False
        Dim sql As String = ""
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()

                Dim cmd As SQLiteCommand = cn.CreateCommand
                sql = " INSERT INTO Scanner (OrderID, LineNum, Barcode, BarcodeType) "
                sql &= " Values ( :O, :LN, @BC, @TY )"
                ' The order ID and line number are written into the SQL text as numbers, while the
                ' barcode and its type go in as bound parameters.
                sql = sql.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                sql = sql.Replace(":LN", pintLineNum)
                ' A Nothing barcode or type is stored as an empty string rather than NULL.
                cmd.Parameters.AddWithValue("@BC", If(pstrBarcode, ""))
                cmd.Parameters.AddWithValue("@TY", If(pstrBarcodeType, ""))

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                cmd = Nothing

            End Using
            blnReturn = True

        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : AddScan " & strError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Work table shared by FindItems and AddToOrder. Each of them replaces it through
    ''' ResetScannerDT before loading, so its contents belong to whichever of the two ran last.
    ''' </summary>
    Private mdtScanner As DataTable
    Public Property dtScanner() As DataTable
        Get
            Return mdtScanner
        End Get
        Set(ByVal value As DataTable)
            mdtScanner = value
        End Set
    End Property
    Private Function ResetScannerDT() As Boolean
        Try
            If mdtScanner IsNot Nothing Then
                mdtScanner = Nothing
            End If
            mdtScanner = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Resolves every scan row of the order that has ItemNum = 0. For each row it runs the barcode
    ''' through FindItemUsingDACLogic, and on a hit it stores the found item number and the case
    ''' label in that row.
    ''' </summary>
    Public Function FindItems(ByVal pintOrderID As Integer) As Boolean
        Dim blnReturn As Boolean = False
        Dim intRecords As Integer = 0
        Dim sql As String = ""
        intRecords = 0
        Try
            ResetScannerDT()
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()

                Dim cmd As SQLiteCommand = cn.CreateCommand
                ' Only Scanner columns are selected, so the Items join adds no data to mdtScanner.
                sql = "Select LineNum, Barcode, BarcodeType from Scanner S left Join Items I on (I.ItemNum =S.ItemNum) " & _
                "Where S.OrderID = " & pintOrderID.ToString & " and S.ItemNum = 0"
                cmd.CommandText = sql

                Dim dr As SQLiteDataReader = cmd.ExecuteReader
                mdtScanner.Load(dr)
                AddToLog(" Loaded: " & mdtScanner.Rows.Count)
            End Using
            ' An exception inside the loop stops the remaining rows and is kept in strError. The
            ' method still reaches blnReturn = True, so rows updated before the failure stay
            ' updated.
            Try
                'DacProc (3)
                Dim i As Integer
                For i = 0 To mdtScanner.Rows.Count - 1
                    ' Cleared before every lookup so that a label set by an earlier row is never
                    ' written onto this one.
                    mstrBarcodeNotes = ""
                    ' The padded barcode is trimmed again at the start of the lookup. BarcodeType
                    ' steers the 8-digit EAN8 branch.
                    If FindItemUsingDACLogic(mdtScanner.Rows(i)("Barcode").ToString.PadRight(15, " "), mdtScanner.Rows(i)("BarcodeType")) = True Then
                        Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                            cn.Open()

                            Dim cmd As SQLiteCommand = cn.CreateCommand
                            ' The ItemNum = 0 condition keeps the update from overwriting a row
                            ' that already has an item number.
                            sql = "Update Scanner set ItemNum = @ItemNum, BarcodeNotes = @BarcodeNotes " & _
                            "Where OrderID = " & pintOrderID.ToString & " and LineNum = " & mdtScanner.Rows(i)("LineNum") & _
                            " and Barcode = @Barcode and ItemNum = 0 "
                            cmd.CommandText = sql
                            ' mobjItem holds the item loaded by the successful lookup just above,
                            ' so this reads the result of the lookup for this row.
                            cmd.Parameters.AddWithValue("@ItemNum", If(mobjItem.strItemNum, ""))
                            cmd.Parameters.AddWithValue("@BarcodeNotes", mstrBarcodeNotes)
                            cmd.Parameters.AddWithValue("@Barcode", mdtScanner.Rows(i)("Barcode").ToString)
                            intRecords = cmd.ExecuteNonQuery
                            cmd.Dispose()
                            cmd = Nothing

                        End Using
                    End If

                Next i
            Catch ex As Exception
                strError = ex.Message
            End Try

            blnReturn = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadItems " & strError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Item loader shared by FindItemUsingDACLogic and FindItems. A successful LoadItem or
    ''' LoadItemFromScan leaves the found item here for the caller to read.
    ''' </summary>
    Private mobjItem As New clsSQLItem
    ''' <summary>
    ''' Label naming which lookup case matched, such as "Case 5a". FindItems saves it with the row.
    ''' </summary>
    Private mstrBarcodeNotes As String = ""
    ' THis is def Form DacProc
    Private Function FindItemUsingDACLogic(ByVal pstrBarcode As String, Optional ByVal pstrBCType As String = "None") As Boolean

        Dim strBarcode As String
        Dim strTemp As String
        Dim strOriginal As String
        Try
            pstrBarcode = pstrBarcode.Trim
            strOriginal = pstrBarcode   ' Loop CHECK
            strBarcode = pstrBarcode    ' Loop CHECK
            strTemp = strBarcode        ' Loop CHECK
            ' Short codes are zero-filled to 6 and treated as 6-digit item numbers. For example,
            ' "4521" becomes "004521". strOriginal takes the padded value, so later fallbacks
            ' start from it; an empty barcode becomes "000000".
            If strTemp.Length < 6 Then  ' PAD with Zeroes
                strTemp = strTemp.PadLeft(6, "0")
                strOriginal = strTemp
            End If
            ' The 6-digit path tries the Item file by number, then the Scan file; on a miss it
            ' falls through to Case 6 below.
            If strTemp.Length = 6 Then
                If mobjItem.LoadItem(strTemp) Then  'STD302
                    mstrBarcodeNotes = "Case 1: 6-digit found in Item file"
                    Return True
                Else
                    If mobjItem.LoadItemFromScan(strTemp) Then  'STD303, SCN303 Barcode matches
                        mstrBarcodeNotes = "Case 1a: 6-digit found in Scan file"
                        Return True
                    End If
                End If
            Else
                ' the barcode is not a natural 6-digit Item number

                ' search for an exact match in Barcode field of Scanner
                If mobjItem.LoadItemFromScan(strTemp) Then '  SCN301
                    mstrBarcodeNotes = "Case 2: Exact match in Scan file"
                    Return True
                End If
            End If

            'DAC CODE

            Select Case strTemp.Length
                ' Reached only after both plain 6-digit lookups missed. The code is expanded with
                ' ExpandUPC, and an empty result ends the search. Per the labels, the Scan file is
                ' searched for the expanded form and then for that form with CalculateCheckDigit
                ' applied.
                Case 6
                    strTemp = modLANTAZOGlobals.ExpandUPC(strTemp)
                    If strTemp.Length > 0 Then
                        'STD 304, SCN 304 
                        If mobjItem.LoadItemFromScan(strTemp) Then
                            mstrBarcodeNotes = "Case 3a: 6-digit Expanded (11) in Scan file"
                            Return True
                        Else
                            strTemp = CalculateCheckDigit(strTemp)
                            If strTemp.Length > 0 Then
                                'STD305, SCN 305 
                                If mobjItem.LoadItemFromScan(strTemp) Then
                                    mstrBarcodeNotes = "Case 3b: 6-digit Expanded (12) in Scan file"
                                    Return True
                                End If
                            End If

                        End If

                    End If
                Case 8
                    Select Case pstrBCType.ToUpper
                        ' EAN8 applies only when the caller passed that barcode type; FindItems
                        ' supplies it from the row's BarcodeType.
                        Case "EAN8", "EAN-8"
                            ' Checks the 7th character. For example, "12345605" has "0" at index
                            ' 6, so its first six characters "123456" are looked up in the Item
                            ' file. A miss here returns False at once, without trying Cases 5 to
                            ' 7.
                            If strTemp.Substring(6, 1) = "0" Then
                                ' PASSED DAC
                                strTemp = strTemp.Substring(0, 6)
                                If mobjItem.LoadItem(strTemp) Then     ' 'STD306 
                                    mstrBarcodeNotes = "Case 4: 8-digit DAC Item found in Item file"
                                    Return True
                                Else
                                    strTemp = strOriginal
                                    Return False
                                End If
                            End If
                    End Select

                    Dim pszUCCNo As String = "" : Dim zszbarLabel As String = ""
                    ' For "12345605" the inner six characters are "234560". This is the code that
                    ' gets expanded, and it is searched first in the expanded form and then in the
                    ' check-digit form.
                    strTemp = strOriginal.Substring(1, 6)   ' get the inner 6 digits
                    strTemp = modLANTAZOGlobals.ExpandUPC(strTemp)
                    If strTemp.Length > 0 Then            ' UPC was expandable
                        zszbarLabel = strTemp
                        pszUCCNo = ZeroSuppressUPC(zszbarLabel)
                        If zszbarLabel = pszUCCNo Then
                        End If
                        ' Does 11 exist?
                        If mobjItem.LoadItemFromScan(strTemp) Then
                            mstrBarcodeNotes = "Case 5a: 8-digit Inner 6 Expanded (11) found in Scan file"
                            Return True
                        Else
                            strTemp = CalculateCheckDigit(strTemp)  ' No, so find 12
                            If strTemp.Length > 0 Then
                                If mobjItem.LoadItemFromScan(strTemp) Then
                                    mstrBarcodeNotes = "Case 5b: 8-digit Inner 6 Expanded (12) found in Scan file"
                                    Return True
                                Else
                                    strTemp = strOriginal
                                End If
                            Else
                                strTemp = strOriginal
                            End If
                        End If
                    Else
                        strTemp = strOriginal   ' roll back changes
                    End If
                    ' Falls back to the unexpanded inner six, for example "234560", as a plain
                    ' Scan-file barcode.
                    strTemp = strOriginal.Substring(1, 6) ' the inner 6 SCN307
                    If mobjItem.LoadItemFromScan(strTemp) Then
                        mstrBarcodeNotes = "Case 6: 8-digit Inner 6 found in Scan file"
                        Return True
                    End If
                    strTemp = strOriginal
                    ' Last 8-digit attempt: the first six characters, for example "123456", as an
                    ' Item-file number.
                    strTemp = strTemp.Substring(0, 6)   ' the first 6 digits, STD307 
                    If mobjItem.LoadItem(strTemp) Then
                        mstrBarcodeNotes = "Case 7: 8-digit First 6 found in Item file"
                        Return True
                    End If
                    Return False
                ' For "12345678901" the Scan file is searched first for "1234567890". Next, the
                ' full 11 characters go through CalculateCheckDigit, and an empty result ends the
                ' search.
                Case 11
                    strTemp = strTemp.Substring(0, 10)  ' First 10
                    If mobjItem.LoadItemFromScan(strTemp) Then
                        mstrBarcodeNotes = "Case 8: 11-digit First 10 found in Scan file"
                        Return True
                    Else
                        strTemp = strOriginal
                        strTemp = CalculateCheckDigit(strTemp)
                        'SCN310 
                        If strTemp.Length > 0 Then
                            If mobjItem.LoadItemFromScan(strTemp) Then
                                mstrBarcodeNotes = "Case 9: 11-digit 1st 10+ck found in Scan file"
                                Return True
                            End If
                            strTemp = strOriginal
                            Return False
                        Else
                            strTemp = strOriginal
                            Return False
                        End If
                    End If
                    ' the barcode is 11 (+1 = 12) digits long
                Case 12
                    ' For "012345678905" the first attempt is "1234567890", with both end
                    ' characters dropped, then "01234567890", the first 11 characters.
                    strTemp = strTemp.Substring(1, 10)  ' take off the first and last digits
                    If mobjItem.LoadItemFromScan(strTemp) Then
                        ' the first 1 - last 1 10-digit found (Case 10)
                        mstrBarcodeNotes = "Case 10: 12-digit Inside 10 found in Scan file"
                        Return True
                    End If
                    strTemp = strOriginal.Substring(0, 11)  ' Yes
                    If mobjItem.LoadItemFromScan(strTemp) Then
                        mstrBarcodeNotes = "Case 11: 12-digit 1st 11 found in Scan file"
                        Return True
                    Else
                        ' The last attempt prefixes the whole 12-character original, so
                        ' "012345678905" is searched as the 14-character "00012345678905".
                        strTemp = "00" & strOriginal
                        ' we want the last 11 must add two zeroes to the 10 and search
                        If mobjItem.LoadItemFromScan(strTemp) Then
                            mstrBarcodeNotes = "Case 12: 12-digit Add 00 found in Scan file"
                            Return True
                        End If
                        Return False
                    End If
                Case 13
                    ' Keeps the last 11 of 13 characters: "4901234567894" becomes "01234567894".
                    strTemp = strTemp.Substring(2, 11)
                    If mobjItem.LoadItemFromScan(strTemp) Then 'SCN313
                        mstrBarcodeNotes = "Case 13: 13-digit Last 11 found in Scan file"
                        Return True
                    End If
                    Return False
                Case 14
                    ' Keeps the last 11 of 14 characters: "10012345678905" becomes "12345678905".
                    strTemp = strTemp.Substring(3, 11)
                    If mobjItem.LoadItemFromScan(strTemp) Then  'SCN314 2nd Chance
                        mstrBarcodeNotes = "Case 14: 14-digit Last 11 found in Scan file"
                        Return True
                    End If
                    Return False
                Case Else
                    Return False
            End Select
            Return False
        Catch ex As Exception
            strError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Moves the order's scan rows that aren't yet on the order (SOLine = 0) onto its lines, in
    ''' LineNum order. Matched rows are added as items. In unmatched rows, a leading Q sets the
    ''' quantity and a leading U sets the unit of the item scanned before them. Any other unmatched
    ''' barcode is added with its raw text. State carried between rows: strPrevItem, strPrevUnit,
    ''' blnFirstQ and objItem, the last matched item. pintOrderType = 1 marks a return order.
    ''' pintDefUnit is the preferred unit, resolved per row by DetermineSalesOrderUnit.
    ''' </summary>
    Public Function AddToOrder(ByVal pintOrderID As Integer, ByVal pintOrderType As Integer, Optional ByVal pintDefUnit As Integer = 0) As Boolean
        Dim blnReturn As Boolean = False
        Dim sql As String = ""
        Dim iRes As Integer = 0
        Dim intTotalAdded As Integer = 0
        Dim intQty As Integer = 0
        Dim blnFirstQ As Boolean = True
        Dim strScanItem As String = ""
        Dim strPrevItem As String = ""
        Dim intSSUnit As Integer = 0
        Dim intSOUnit As Integer = 0
        Dim strPrevUnit As String = "0"
        Dim blnIsReturn As Boolean = False
        Dim objItem As clsSQLItem
        Dim strNoGuaranteeList As String = ""
        intQty = 0
        Try
            ResetScannerDT()
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()

                Dim cmd As SQLiteCommand = cn.CreateCommand
                ' The ifnull defaults give rows without an Items match a StdSell of 0 and "N" for
                ' every unit flag, so DetermineSalesOrderUnit always receives strings.
                sql = "Select S.LineNum, S.Barcode, S.ItemNum, ifnull(I.StdSell,0) as StdSell, ifnull(I.U1SS,'N') as U1SS, " & _
                "ifnull(I.U2SS,'N') as U2SS, ifnull(I.U3SS, 'N') as U3SS, ifnull(I.U4SS,'N') as U4SS " & _
                "from Scanner S left Join Items I on (I.ItemNum =S.ItemNum) " & _
                "Where S.OrderID = " & pintOrderID.ToString & " and S.SOLine = 0 order by S.LineNum"
                cmd.CommandText = sql

                Dim dr As SQLiteDataReader = cmd.ExecuteReader
                mdtScanner.Load(dr)
                AddToLog(" Loaded: " & mdtScanner.Rows.Count)
                cmd.Dispose()
                cmd = Nothing

            End Using
            Try
                If pintOrderType = 1 Then
                    blnIsReturn = True  ' Returns 
                Else
                    blnIsReturn = False ' Not returns
                End If
                'DacProc (4)
                Dim i As Integer
                For i = 0 To mdtScanner.Rows.Count - 1
                    'get SS Unit
                    intSSUnit = mdtScanner.Rows(i)("StdSell")
                    ' Computed for every row, Q and U rows included, but only the item-adding
                    ' branches use it.
                    intSOUnit = DetermineSalesOrderUnit(pintDefUnit, intSSUnit, mdtScanner.Rows(i)("U1SS"), mdtScanner.Rows(i)("U2SS"), mdtScanner.Rows(i)("U3SS"), mdtScanner.Rows(i)("U4SS"))
                    ' Val reads a blank or non-numeric ItemNum as 0, so such rows take the Q, U or
                    ' raw-barcode path.
                    If Val(mdtScanner.Rows(i)("ItemNum").ToString) = 0 Then 'pick 1 - either the Barcode or ItemNum
                        If mdtScanner.Rows(i)("Barcode").ToString.Length > 6 Then
                            strScanItem = mdtScanner.Rows(i)("Barcode")
                        Else
                            strScanItem = mdtScanner.Rows(i)("Barcode")
                        End If
                        ' The first character decides the path. An empty barcode makes Substring
                        ' throw, which ends the loop and returns False; rows marked before that
                        ' stay marked.
                        Select Case strScanItem.Substring(0, 1)
                            ' the code below is reversed from the original here to make it easier to 
                            'follow. The original code uses the negative, the code below uses the positive 
                            ' the original was difficult to read in this case
                            Case "Q"
                                ' "Q3" gives 3. A bare "Q" gives 0, which still uses up the
                                ' first-Q reduction below and adds nothing.
                                intQty = Val(strScanItem.Substring(1, strScanItem.Trim.Length - 1))
                                ' The first Q after an item passes one less than its number,
                                ' because the item scan already added 1: "Q3" passes 2. Later Q
                                ' scans before the next item pass their full number.
                                If blnFirstQ = True Then  'Qty normally starts out as one so
                                    ' REDUCE INITIAL QUANT TO 0
                                    intQty -= 1 '"Qty" normally starts as 1
                                    blnFirstQ = False
                                End If
                                ' IF FIRST QTY IS CHANGED TO FROM 1 to 2 NOT 2 ADDITIONAL
                                ' ADD QTY AGAIN
                                'UPDATE THE grid of the find and replay in the QTY column
                                '@@ Remember Line Numbers are the sam for both the grid and table @@
                                ' FROM WHAT STRPrevItem exists
                                If Val(strPrevItem.Trim) > 0 And intQty > 0 Then
                                    'UPDATE QTY
                                    'Code below replaces GetTextMatrix(mintLineNum, GRDITM_QTY) = CStr(Val(GetTextMatrix(mintLineNum, GRDITM_QTY)) + intQty)
                                    ' THe following code was added to correct the infinite scanning of something
                                    ' from the barcode to the item
                                    ' The quantity goes onto the previous item's line, in the unit that line has now.
                                    If objSettings.objSelOrder.objLines.AddItem(strPrevItem, intQty, strPrevUnit) = False Then
                                        ' Any failure from the order lines is rethrown, so the
                                        ' inner Catch stops the loop and the method returns False.
                                        Throw New Exception(objSettings.objSelOrder.objLines.strError)
                                    End If
                                End If
                            ' "U2" selects unit 2. Numbers outside 1 to 4 are ignored, yet the row
                            ' is still marked processed.
                            Case "U"
                                intQty = Val(strScanItem.Substring(1, strScanItem.Trim.Length - 1))
                                ' A unit scan applies to the matched item scanned before it, whose allowed
                                ' units it checks; after an item not in the file there is none to check.
                                If strPrevItem.Trim.Length > 0 And intQty > 0 And objItem IsNot Nothing Then
                                    Select Case intQty
                                        Case 1
                                            ' Unit 1 is also allowed when the selected order's
                                            ' intType is 1, the type DetermineSalesOrderUnit
                                            ' treats as a return, even if the item doesn't allow
                                            ' that unit.
                                            If objItem.strU1SS = "Y" Or objSettings.objSelOrder.intType = 1 Then
                                                If objSettings.objSelOrder.objLines.UpdateUnit(strPrevItem, strPrevUnit, intQty.ToString) = False Then
                                                    Throw New Exception(objSettings.objSelOrder.objLines.strError)

                                                End If
                                                ' Tracking the unit now in use lets the next Q or U
                                                ' scan name the unit the previous line actually has.
                                                strPrevUnit = intQty.ToString
                                            End If
                                        Case 2
                                            If objItem.strU2SS = "Y" Then
                                                If objSettings.objSelOrder.objLines.UpdateUnit(strPrevItem, strPrevUnit, intQty.ToString) = False Then
                                                    Throw New Exception(objSettings.objSelOrder.objLines.strError)
                                                End If
                                                strPrevUnit = intQty.ToString
                                            End If
                                        Case 3
                                            If objItem.strU3SS = "Y" Then
                                                If objSettings.objSelOrder.objLines.UpdateUnit(strPrevItem, strPrevUnit, intQty.ToString) = False Then
                                                    Throw New Exception(objSettings.objSelOrder.objLines.strError)
                                                End If
                                                strPrevUnit = intQty.ToString
                                            End If
                                        Case 4
                                            If objItem.strU4SS = "Y" Then
                                                If objSettings.objSelOrder.objLines.UpdateUnit(strPrevItem, strPrevUnit, intQty.ToString) = False Then
                                                    Throw New Exception(objSettings.objSelOrder.objLines.strError)
                                                End If
                                                strPrevUnit = intQty.ToString
                                            End If
                                    End Select
                                End If
                            Case Else ' do not reverse
                                ' An unmatched, non-Q/U barcode is added under its raw text with
                                ' quantity 1.
                                Dim strItem As String = mdtScanner.Rows(i)("Barcode")
                                If objSettings.objSelOrder.objLines.AddItem(strItem, 1, intSOUnit) = False Then
                                    Throw New Exception(objSettings.objSelOrder.objLines.strError)
                                End If
                                strPrevItem = strScanItem
                                strPrevUnit = intSOUnit.ToString
                                blnFirstQ = True
                                ' Clearing the last matched item makes the U scans that follow
                                ' skip their unit check.
                                objItem = Nothing
                        End Select
                        ' Marks the Q, U or raw-barcode row as processed even when it changed
                        ' nothing, so a later call won't replay it.
                        If UpdateScanLine(pintOrderID, mdtScanner.Rows(i)("LineNum")) = False Then
                            Throw New Exception(objSettings.objSelOrder.objLines.strError)
                        End If
                    Else        ' Select Add record(s) in Scan File To SOLine
                        ' ItemNum is set, so the item is loaded fresh from the item file. Its unit
                        ' flags stay in objItem for the U scans that follow.
                        strScanItem = mdtScanner.Rows(i)("ItemNum")
                        If objItem IsNot Nothing Then
                            objItem.Cleanup()
                            objItem = Nothing
                        End If
                        objItem = New clsSQLItem
                        If objItem.LoadItem(mdtScanner.Rows(i)("ItemNum")) = True Then
                            'Item is valid
                            'DAC used the received flag here
                            ' That is what is used for returns "Rec" but for deliveries there is no flag
                            ' currently.
                            'Return orders
                            ' In PQ the received flag is also used for template type orders for inventory orders
                            If blnIsReturn = True Then
                                ' On return orders each item number is listed once for the warning
                                ' shown after the loop; an item already in the list is skipped.
                                If strNoGuaranteeList.Trim.Length = 0 Then
                                    strNoGuaranteeList = mdtScanner.Rows(i)("ItemNum") & vbCrLf
                                ElseIf strNoGuaranteeList.Contains(mdtScanner.Rows(i)("ItemNum")) Then
                                Else
                                    strNoGuaranteeList += mdtScanner.Rows(i)("ItemNum") & vbCrLf
                                End If

                            End If
                            ' Adds quantity 1 in the resolved unit, as for raw barcodes, but
                            ' passes the loaded item object.
                            If objSettings.objSelOrder.objLines.AddItem(objItem, 1, intSOUnit) = False Then
                                Throw New Exception(objSettings.objSelOrder.objLines.strError)
                            End If
                            If UpdateScanLine(pintOrderID, mdtScanner.Rows(i)("LineNum")) = False Then
                                Throw New Exception(objSettings.objSelOrder.objLines.strError)
                            End If
                            ' Becomes the target of the following Q and U scans; a numeric ItemNum
                            ' also passes the Val > 0 test in the Q branch.
                            strPrevItem = strScanItem
                            strPrevUnit = intSOUnit.ToString
                            blnFirstQ = True
                        Else
                            ' The row isn't marked, so it stays at SOLine = 0 and is picked up
                            ' again by the next call. The loop continues, and the previous item
                            ' stays the target of later Q and U scans.
                            strError = "couldn't add item"
                        End If
                    End If
                Next i
                ' Shown once after all rows, and only when a return order added at least one
                ' matched item.
                If strNoGuaranteeList.Trim.Length > 0 Then
                    MsgBox("These items aren't guaranteed return items: " & vbCrLf & strNoGuaranteeList)
                End If
            Catch ex As Exception
                strError = ex.Message
                Return False
            End Try

            blnReturn = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadItems " & strError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Sets SOLine = 1 on one scan row, which keeps AddToOrder from adding it again. The
    ''' affected-row count isn't checked, so a line number that matches no row still returns True.
    ''' </summary>
    Public Function UpdateScanLine(ByVal pintOrderID As Integer, _
                               ByVal pintLineNum As Integer) As Boolean
        Dim blnReturn As Boolean = False
        Dim sql As String = ""
        Dim iRes As Integer = 0
        Dim intTotalAdded As Integer = 0
        intTotalAdded = 0
        Dim intQty As Integer = 0
        Try

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()

                Dim cmd As SQLiteCommand = cn.CreateCommand
                sql = "Update Scanner Set SOLine = 1 Where OrderID = " & pintOrderID.ToString & " and LineNum = " & pintLineNum.ToString
                cmd.CommandText = sql
                intTotalAdded = cmd.ExecuteNonQuery
                cmd.Dispose()
                cmd = Nothing

            End Using

            blnReturn = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : UpdateScanLine " & strError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Returns pintDefUnit when it differs from the item's StdSell unit and the order's intType is
    ''' 1 or the item allows that unit. Otherwise it returns 0. For example, default 2 with StdSell
    ''' 1 and U2SS "Y" gives 2, and the same default with StdSell 2 gives 0.
    ''' </summary>
    Private Function DetermineSalesOrderUnit(ByVal pintDefUnit As Integer, _
                                             ByVal pintSSUnit As Integer, _
                                             ByVal pstrU1SS As String, _
                                             ByVal pstrU2SS As String, _
                                             ByVal pstrU3SS As String, _
                                             ByVal pstrU4SS As String) As Integer
        Try
            Select Case pintDefUnit
                Case 1
                    If pintSSUnit <> 1 Then
                        If objSettings.objSelOrder.intType = 1 Then ' return = 1
                            Return 1
                        ElseIf pstrU1SS = "Y" Then
                            Return 1
                        End If
                    End If
                Case 2
                    If pintSSUnit <> 2 Then
                        If objSettings.objSelOrder.intType = 1 Then
                            Return 2
                        ElseIf pstrU2SS = "Y" Then
                            Return 2
                        End If
                    End If
                Case 3
                    If pintSSUnit <> 3 Then
                        If objSettings.objSelOrder.intType = 1 Then
                            Return 3
                        ElseIf pstrU3SS = "Y" Then
                            Return 3
                        End If
                    End If
                Case 4
                    If pintSSUnit <> 4 Then
                        If objSettings.objSelOrder.intType = 1 Then
                            Return 4
                        ElseIf pstrU4SS = "Y" Then
                            Return 4
                        End If
                    End If
                ' Defaults outside 1 to 4, including the optional 0, always give 0.
                Case Else
                    Return 0
            End Select
            ' Reached when the default equals the StdSell unit, or when the unit is neither
            ' allowed nor on a type-1 order.
            Return 0
        Catch ex As Exception
            strError = ex.Message
            Return 0
        End Try


    End Function

End Class
