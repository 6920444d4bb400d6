Imports System.IO

Public Class clsLANTAZOOrder
    Private mstrError As String = ""
    Private mstrMessage2 As String = ""
    Private mstrLog As String = ""
    Private mobjLines As clsLANTAZOOrderLines

    Public mstrOldFileName As String = strNull      'The existing order name
    Public mstrExportStatus As String = "H"         'H=Hold, N=Export, C=Call Ahead, O=Open for Export
    Public mstrOrderNumber As String = strNull      'The existing order number
    Public mstrOrderType As String = "O"            'Order, Credit, Label, Auto Label, Retail Inventory, Pre-book
    Public mstrOrderItemCnt As String = strNull     'Number of items on the order
    Public mstrOrderPieceCnt As String = strNull    'Total number of pieces on the order
    Public mstrNewFileName As String = strNull      'The New order name
    Public mstrWarehouse As String = strNull        'The Warehouse number (if applicable)
    Public mstrDefReason As String = strNull        'Defect Reason code 
    '
    'Order Header Components
    'positions 1-40
    Public mstrRcdType As String = strNull          '1-H/I/W
    Public mintRcdTypeLength As Integer = 1
    Public mstrSlsmnNo As String = strNull          '2-7
    Public mintSlsmnNoLength As Integer = 6
    Public mstrZeroes As String = strNull           '8-9
    Public mintZeroesLength As Integer = 2
    Public mstrCustNumber As String = strNull       '10-15
    Public mintCustNumberLength As Integer = 6
    Public mstrShipTo As String = strNull           '16-17
    Public mintShipToLength As Integer = 2
    Public mstrMessage As String = strNull          '18-40
    Public mintMessageLength As Integer = 23
    '
    'positions 41-75
    Public mstrCreateDate As String = strNull       '41-46
    Public mintCreateDateLength As Integer = 6
    Public mstrRoute As String = strNull            '47-52
    Public mintRouteLength As Integer = 6
    Public mstrPONumber As String = strNull         '53-74 (22 long)
    Public mintPONumberLength As Integer = 22
    Public mstrSource As String = "D"               '75
    Public mintSourceLength As Integer = 1
    '
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strMessage2() As String
        Get
            Return mstrMessage2
        End Get
        Set(ByVal Value As String)
            mstrMessage2 = Value
        End Set
    End Property
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Private Sub AddToLog(ByVal pstrMessage)

        Try
            mstrLog += (pstrMessage & vbNewLine)
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub

    Public Property objLines() As clsLANTAZOOrderLines
        Get
            ' The lines collection is created on first access, so this getter never returns
            ' Nothing.
            If mobjLines Is Nothing Then mobjLines = New clsLANTAZOOrderLines
            Return (mobjLines)
        End Get
        Set(ByVal Value As clsLANTAZOOrderLines)
            mobjLines = Value
        End Set
    End Property

    Public Sub New()
        Try
            ' Each new order starts with an empty log. The log grows only through AddToLog and
            ' ClearLog.
            ClearLog()
            AddToLog("clsLANTAZOOrder : New.")
            ' The shared instance counter goes up for every order created, including temporary
            ' ones.
            objSettings.intOrderInstance += 1       'Add up instance ID for debug
            If mobjLines Is Nothing Then
                AddToLog("...create order lines object.")
                mobjLines = New clsLANTAZOOrderLines
            End If
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Sub Cleanup()
        Try
            AddToLog("clsLANTAZOOrder : Cleanup")
            ' Line counts are logged before and after so the log shows whether Cleanup emptied the
            ' lines.
            If mobjLines Is Nothing = False Then
                AddToLog("...order lines: " & mobjLines.Count())
                mobjLines.Cleanup()
                AddToLog("...lines cleared: " & mobjLines.Count())
            End If
            '
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the header fields and the selected items as a new order, which becomes the shared
    ''' selected order. A refused save or line returns False.
    ''' </summary>
    Public Function SaveOrder(ByRef pobjItems As clsLANTAZOSelItems) As Boolean

        Try
            'Populate the datacapture fields from the documents properties

            ' A fresh order has ID 0, so saving inserts it and gives it a new ID.
            objSettings.objSelOrder = New clsSQLOrder
            objSettings.objSelOrder.intType = 0

            objSettings.objSelOrder.strCustNum = mstrCustNumber
            objSettings.objSelOrder.strSlsrep = mstrSlsmnNo
            objSettings.objSelOrder.strMessage = mstrMessage
            objSettings.objSelOrder.strRoute = mstrRoute
            objSettings.objSelOrder.dblTotal = pobjItems.sngTotalOrder
            '

            If objSettings.objSelOrder.SaveOrder Then
                AddToLog("saved order")
            Else
                Throw New Exception(objSettings.objSelOrder.strError)
            End If
            For i As Integer = 0 To pobjItems.intCount - 1
                If Not objSettings.objSelOrder.objLines.AddItem(pobjItems.Item(i).strItemNum, Val(pobjItems.Item(i).strQty), pobjItems.Item(i).strUnit) Then Throw New Exception(objSettings.objSelOrder.objLines.strError)
            Next
            '
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrMessage = mstrError
            Return False
        End Try
    End Function

    Public Function SaveOrder(ByVal pstrFilename As String, ByRef pobjLines As clsLANTAZOOrderLines) As Boolean

        ' Saves the header loaded into this order and pobjLines as a new order, as the other
        ' overload does for a selected items list. pstrFilename is not read.

        Try
            objSettings.objSelOrder = New clsSQLOrder
            objSettings.objSelOrder.strCustNum = mstrCustNumber
            objSettings.objSelOrder.strSlsrep = mstrSlsmnNo
            objSettings.objSelOrder.strMessage = mstrMessage
            If objSettings.objSelOrder.SaveOrder = True Then
                AddToLog("saved order")
                For i As Integer = 1 To pobjLines.Count
                    objSettings.objSelOrder.objLines.AddItem(pobjLines.Item(i).mstrItemNo, Val(pobjLines.Item(i).mstrQty), pobjLines.Item(i).mstrUnit)
                Next
            Else
                AddToLog("couldn't save order")
            End If
            '
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function LoadSavedOrder(ByVal pstrFilename As String) As Boolean

        'Open the order from the specified file and its items and populate the properties of
        'this order instance.

        'This below is only for Orders created by the Navigator

        Dim result As Boolean
        Dim strPath As String, strFile As String

        Try
            mstrMessage = "" 'reset for routines
            mstrOldFileName = pstrFilename
            '
            'Set the full path and file name as required
            strPath = objSettings.strLocalSavePath
            strFile = strPath & IO.Path.DirectorySeparatorChar & pstrFilename

            If Not Directory.Exists(strPath) Then
                'create the directory
                Directory.CreateDirectory(strPath)
            End If
            '
            'Test if there is already an order file by that name
            If Not File.Exists(strFile) Then
                Throw New Exception("Order doesn't exist, can't load it.")
            End If
            '
            'Parse the details from the filename
            mstrExportStatus = pstrFilename.Substring(0, 1)     'position 1
            mstrCustNumber = pstrFilename.Substring(1, 6)       'positions 2-7
            mstrOrderNumber = pstrFilename.Substring(7, 6)      'positions 8-13
            mstrOrderType = pstrFilename.Substring(13, 1)       'position 14
            '
            result = InternalLoadFromFile(strFile)
            If Not result Then
                Throw New Exception("Order failed to load. " & mstrError)
            End If
            '
            '************ Lines load within this routine
            '
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function LoadOrderFromFile(ByVal pstrFilename As String) As Boolean
        Dim result As Boolean
        Dim strPath As String, strFile As String

        Try
            mstrMessage = "" 'reset for routines
            mstrOldFileName = pstrFilename
            '
            'Set the full path and file name as required
            strPath = objSettings.strLocalExportPath
            strFile = strPath & IO.Path.DirectorySeparatorChar & pstrFilename

            If Not Directory.Exists(strPath) Then
                'create the directory
                Directory.CreateDirectory(strPath)
            End If
            '
            'Test if there is already an order file by that name
            If Not File.Exists(strFile) Then
                Throw New Exception("Order doesn't exist, can't load it.")
            End If
            '
            'Parse the details from the filename
            mstrExportStatus = pstrFilename.Substring(0, 1)     'position 1
            mstrCustNumber = pstrFilename.Substring(1, 6)       'positions 2-7
            mstrOrderNumber = pstrFilename.Substring(7, 6)      'positions 8-13
            mstrOrderType = pstrFilename.Substring(13, 1)       'position 14
            '
            result = InternalLoadFromFile(strFile)
            If Not result Then
                Throw New Exception("Order failed to load. " & mstrError)
            End If
            '
            '************ Lines load within this routine
            '
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean
        'Create the lines object from the specified file
        Dim objFile As System.IO.StreamReader
        Dim strLine As String = "", intIndex As Integer = 0
        Dim k As Integer, strValue As String = ""
        Dim mstrSeq As String, mstrCType As String, mstrCAction As String, mstrCNote As String, blnContinueNote As Boolean
        Dim intLine As Integer
        Dim strHeader As String, strLines As String

        Try
            'Open the file and create the order object
            objFile = System.IO.File.OpenText(pstrPathFile)

            'Now load the lines

            'Note:  The file layout can be found in the "OCShpIn.doc" document

            'Read lines until the end of the file, loading them into the properties of the object
            '
            While objFile.Peek <> -1
                intIndex = 0
                strLine = objFile.ReadLine
                Try
                    strValue = strLine.Substring(intIndex, mintRcdTypeLength)
                    mstrRcdType = strValue.PadLeft(mintRcdTypeLength)
                    ' Records with any other first character are skipped without error.
                    If mstrRcdType = "H" Then
                        InternalLoadHeader(strLine)
                    ElseIf mstrRcdType = "I" Then
                        InternalLoadItemLine(strLine)
                    ElseIf mstrRcdType = "W" Then
                        InternalLoadWarehouse(strLine)
                    End If
                Catch ex As Exception
                    ' A line too short for a record type (for example an empty line) ends the
                    ' load. The method still returns True with the records read up to that point.
                    Exit While
                End Try
            End While
            '
            objFile.Close()
            objFile.Dispose()
            objFile = Nothing
            '
            Return True
        Catch ex As Exception
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try
    End Function

    Private Function InternalLoadWarehouse(ByVal pstrLine As String) As Boolean
        'Populate the WH from the line...
        '
        Try
            Try
                ' Everything after the leading "W" becomes the default warehouse, for example
                ' "W01" gives "01". This setting is shared, so the last W record read wins.
                objSettings.strDefaultWarehouse = pstrLine.Substring(1, pstrLine.Length - 1)
            Catch ex As Exception
                'ignore
                mstrError = ex.Message
            End Try
            '
            Return True
        Catch ex As Exception
            mstrError = mstrError & "InternalLoadWarehouse-" & ex.Message
            Return False
        End Try
    End Function
    Private Function InternalLoadHeader(ByVal pstrLine As String) As Boolean
        'Populate the Header from the line...
        Dim intIndex As Integer = 0, strValue As String = ""

        Try
            Try
                ' Offsets accumulate, and intIndex is advanced before each Substring. A field that
                ' fails falls back to its default without shifting the fields after it. Zero-based
                ' starts: salesman 1, zeroes 7, customer 9, ship-to 15, message 17, date 40, route
                ' 46, PO 52.
                intIndex += mintRcdTypeLength
                strValue = pstrLine.Substring(intIndex, mintSlsmnNoLength)
                strValue = strValue.PadLeft(mintSlsmnNoLength)
                ' Numeric header fields are right-aligned and zero-filled, so " 1234" becomes
                ' "001234" after padding.
                strValue = strValue.Replace(Chr(32), "0") 'replace spaces with zeros
                mstrSlsmnNo = strValue
            Catch ex As Exception
                mstrSlsmnNo = "      "
            End Try
            Try
                intIndex += mintSlsmnNoLength
                strValue = pstrLine.Substring(intIndex, mintZeroesLength)
                strValue = strValue.PadLeft(mintZeroesLength)
                strValue = strValue.Replace(Chr(32), "0") 'replace spaces with zeros
                mstrZeroes = strValue
            Catch ex As Exception
                mstrZeroes = "00"
            End Try
            Try
                intIndex += mintZeroesLength
                strValue = pstrLine.Substring(intIndex, mintCustNumberLength)
                strValue = strValue.PadLeft(mintCustNumberLength)
                strValue = strValue.Replace(Chr(32), "0") 'replace spaces with zeros
                mstrCustNumber = strValue
            Catch ex As Exception
                mstrCustNumber = "000000"
            End Try
            Try
                intIndex += mintCustNumberLength
                strValue = pstrLine.Substring(intIndex, mintShipToLength)
                mstrShipTo = strValue
            Catch ex As Exception
                mstrShipTo = " "
            End Try
            Try
                intIndex += mintShipToLength
                strValue = pstrLine.Substring(intIndex, mintMessageLength)
                strValue = strValue.PadRight(mintMessageLength)
                mstrMessage = strValue
            Catch ex As Exception
                mstrMessage = "                      "
            End Try
            Try
                intIndex += mintMessageLength
                strValue = pstrLine.Substring(intIndex, mintCreateDateLength)
                strValue = strValue.PadRight(mintCreateDateLength)
                mstrCreateDate = strValue
            Catch ex As Exception
                mstrCreateDate = "      "
            End Try
            Try
                intIndex += mintCreateDateLength
                strValue = pstrLine.Substring(intIndex, mintRouteLength)
                strValue = strValue.PadRight(mintRouteLength)
                mstrRoute = strValue
                ' A route starting with "CR" marks a credit order. Its third character is the
                ' defect reason, so "CR5ABC" gives type C and reason "5". The route has already
                ' been padded to 6, so both Substring calls stay in range.
                If mstrRoute.Substring(0, 2) = "CR" Then
                    'credit order type
                    mstrOrderType = "C"
                    mstrDefReason = mstrRoute.Substring(2, 1) 'set the defect identifier from here
                Else
                    mstrDefReason = ""
                End If
            Catch ex As Exception
                mstrRoute = "      "
                mstrOrderType = "O"
                mstrDefReason = ""
            End Try
            Try
                intIndex += mintRouteLength
                strValue = pstrLine.Substring(intIndex, mintPONumberLength)
                strValue = strValue.PadRight(mintPONumberLength)
                mstrPONumber = strValue
            Catch ex As Exception
                mstrPONumber = "                     "
            End Try
            '
            Return True
        Catch ex As Exception
            mstrError = mstrError & "InternalLoadHeader-" & ex.Message
            Return False
        End Try
    End Function
    Private Function InternalLoadItemLine(ByVal pstrLine As String) As Boolean
        'Line 2.1+ 
        Dim item As clsLANTAZOOrderLine
        Dim intIndex As Integer, strValue As String
        Try

            'Create a new item
            item = New clsLANTAZOOrderLine
            '
            'Now parse the line

            intIndex = 0
            strValue = ""

            'First the item number
            Try
                intIndex += item.mintRcdTypeLength
                ' The item is read as 13 characters (item number plus filler) so ValidateItem sees
                ' the full field, then only the first 6 are kept as the item number.
                strValue = pstrLine.Substring(intIndex, 13)
                item.mstrItemNo = ValidateItem(strValue, 13)
                item.mstrItemNo = item.mstrItemNo.Substring(0, 6)
            Catch ex As Exception
                item.mstrItemNo = "000000"
            End Try

            'Next the filler text
            Try
                intIndex += item.mintItemNoLength
                strValue = pstrLine.Substring(intIndex, item.mintFillerLength)
                strValue = strValue.PadRight(item.mintFillerLength)
                item.mstrFiller = strValue
            Catch ex As Exception
                item.mstrFiller = "       "
            End Try

            'Then the qty
            Try
                intIndex += item.mintFillerLength
                strValue = pstrLine.Substring(intIndex, item.mintQtyLength)
                ' ValidateQty returns "ERROR: ..." instead of throwing, so that text can be stored
                ' as the quantity. The "001" default applies only when the line is too short.
                item.mstrQty = ValidateQty(strValue, item.mintQtyLength, item.mstrItemNo)
            Catch ex As Exception
                item.mstrQty = "001"
            End Try

            'Then the sign
            Try
                intIndex += item.mintQtyLength
                strValue = pstrLine.Substring(intIndex, item.mintSignLength)
                item.mstrSign = ValidateSign(strValue, item.mintSignLength, item.mstrItemNo)
            Catch ex As Exception
                item.mstrSign = "+"
            End Try

            'Then the unit
            Try
                intIndex += item.mintSignLength
                strValue = pstrLine.Substring(intIndex, item.mintUnitLength)
                item.mstrUnit = ValidateUnit(strValue, item.mintUnitLength, item.mstrItemNo)
            Catch ex As Exception
                item.mstrUnit = " "
            End Try

            'Then the zeros
            Try
                intIndex += item.mintUnitLength
                strValue = pstrLine.Substring(intIndex, item.mintZeroesLength)
                ' The zeroes and blank fields are checked for presence only; their content from
                ' the file is replaced with generated zeros and spaces.
                item.mstrZeroes = ValidateZeroes(item.mintZeroesLength)
            Catch ex As Exception
                item.mstrZeroes = "00"
            End Try

            'Then the price
            Try
                intIndex += item.mintZeroesLength
                strValue = pstrLine.Substring(intIndex, item.mintPriceLength)
                item.mstrPrice = ValidatePrice(strValue, item.mintPriceLength, item.mstrItemNo)
            Catch ex As Exception
                item.mstrPrice = "00000"
            End Try
            'and price for screen
            Try
                ' The stored price is in cents, so "01250" shows as 12.5 on screen.
                item.msngPrice = CSng(Val(item.mstrPrice) / 100)
            Catch ex As Exception
                item.msngPrice = 0
            End Try

            'Then the blanks
            Try
                intIndex += item.mintPriceLength
                strValue = pstrLine.Substring(intIndex, item.mintBlankLength)
                item.mstrBlank = ValidateBlanks(item.mintBlankLength)
            Catch ex As Exception
                item.mstrBlank = " "
            End Try

            'Then the credit reason
            Try
                intIndex += item.mintBlankLength
                strValue = pstrLine.Substring(intIndex, item.mintCReasonLength)
                ' Credit reasons are handled according to the order type, so the header must be
                ' loaded before its item lines.
                item.mstrCReason = ValidateCreditReason2(strValue, item.mintCReasonLength, item.mstrItemNo, mstrOrderType)
            Catch ex As Exception
                item.mstrCReason = " "
            End Try
            '

            'Finally, add the item to the lines 
            objLines.Add(item)
            '
            item = Nothing

            Return True
        Catch ex As Exception
            mstrError = mstrError & "InternalLoadItem-" & ex.Message
            Return False
        End Try
    End Function
    '
    Public Function ExtractOrderFromRCVFile(ByVal pstrPathFile As String) As Boolean
        'Load the RCV file into an array and create a new order from it.
        Dim objFile As System.IO.StreamReader
        Dim strLine As String = "", intIndex As Integer = 0
        Dim k As Integer, strValue As String = ""
        Dim statOrderHasBeenSaved As Int16, statOrderIsNew As Int16
        Dim mintLastOrderNumber As Integer
        Dim strNewFilename As String
        Dim objLinesTemp As clsLANTAZOOrderLines
        Dim ex1 As Exception, ex2 As Exception

        Try
            strLine = ""
            intIndex = 0
            strValue = ""
            statOrderHasBeenSaved = 0
            statOrderIsNew = 0
            strNewFilename = ""
            'Open the file and create the order object
            objFile = System.IO.File.OpenText(pstrPathFile)

            'First, get the last order number and create the var
            mintLastOrderNumber = objSettings.intLastOrderNumber + 1
            ' The next free number is taken up front. It is only written back to settings once an
            ' order is actually saved.
            mstrOrderNumber = mintLastOrderNumber

            'Now load the lines

            'Note:  The file layout can be found in the "OCShpIn.doc" document

            'Read lines until the end of the file, loading them into the properties of the object
            '
            While objFile.Peek <> -1
                intIndex = 0
                strLine = objFile.ReadLine
                Try
                    strValue = strLine.Substring(intIndex, mintRcdTypeLength)
                    mstrRcdType = strValue.PadLeft(mintRcdTypeLength)
                    If mstrRcdType = "H" Then
                        'Before we load new header, check if we are creating a new order.
                        If statOrderIsNew <> statOrderHasBeenSaved Then
                            'save current order before creating a new one.
                            mstrOrderNumber = mintLastOrderNumber.ToString.PadLeft(3, "0")
                            ' Presetting both counts to a non-empty value keeps
                            ' CreateNewOrderFilename from deriving them from the lines.
                            mstrOrderItemCnt = "00000"
                            mstrOrderPieceCnt = "00000"
                            strNewFilename = CreateNewOrderFilename()
                            SaveOrder(strNewFilename, Me.objLines)
                            'initiate lines class
                            objLines = Nothing
                            objLines = New clsLANTAZOOrderLines
                            statOrderHasBeenSaved += 1
                            mintLastOrderNumber += 1
                            '
                            objSettings.intLastOrderNumber = mintLastOrderNumber
                            objSettings.SaveSettings()
                        End If
                        'Now create the new order
                        mstrOrderType = "O"
                        InternalLoadHeader(strLine)
                        statOrderIsNew += 1
                    ElseIf mstrRcdType = "I" Then
                        InternalLoadItemLine(strLine)
                    ElseIf mstrRcdType = "W" Then
                        InternalLoadWarehouse(strLine)
                    End If
                Catch ex1
                    ' A line too short to hold a record type, such as a blank line, throws here
                    ' and ends the read. Records after it are ignored, but the orders gathered so
                    ' far are still saved below.
                    Exit While
                End Try
            End While
            'Save last order if it's not done yet.
            If statOrderIsNew <> statOrderHasBeenSaved Then
                'save current order before creating a new one.
                mstrOrderNumber = mintLastOrderNumber.ToString.PadLeft(3, "0")
                mstrOrderItemCnt = "00000"
                mstrOrderPieceCnt = "00000"
                strNewFilename = CreateNewOrderFilename()
                SaveOrder(strNewFilename, Me.objLines)
                'initiate lines object
                objLines = Nothing
                objLines = New clsLANTAZOOrderLines
                statOrderHasBeenSaved += 1
                mintLastOrderNumber += 1
                '
                objSettings.intLastOrderNumber = mintLastOrderNumber
                objSettings.SaveSettings()
            End If
            '
            objFile.Close()
            objFile.Dispose()
            objFile = Nothing
            '
            Return True
        Catch ex2
            mstrError = "ExtractOrderFromRCVFile-" & ex2.Message
            Return False
        End Try
    End Function
    Private Function CreateNewOrderFilename() As String
        'create the save filename based on the header components
        'S999999999999999.ORD - S=status(N,C,O etc)+CustNo(6), OrderNo(6), OrderType(O,C,...), ItemCount(3), PieceCount(5)

        'Do the order header
        '1  - Status: "N-Export,C-CallAhead,O-open"
        '2-7- Customer Number: "get from global strCustNo (default)"
        '8-13-Order Number: "taken from the highest current number"
        '14 - Order Type: "get from order type default if it doesn't exist"
        '15-17-Item Count: "number of items in the order"
        '18-22-Piece Count: "number of pieces in the whole order"
        '
        Dim strReturn As String = "", strComp As String = ""
        Dim strVar As String = ""
        Dim intValue As Integer, lngTotalPieceCount As Integer, i As Integer

        Try
            'Create the new filename
            strReturn += mstrExportStatus

            If mstrCustNumber = strNull Then mstrCustNumber = objSettings.strCustNo
            strComp = mstrCustNumber
            If strComp.Trim.Length = 6 Then
                strReturn += strComp
            Else
                strComp = strComp.PadLeft(6)
                strComp = strComp.Replace(Chr(32), "0") 'replace spaces with zeros
                strReturn += strComp
            End If

            strComp = mstrOrderNumber
            If strComp.Trim.Length = 6 Then
                strReturn += strComp
            Else
                strComp = strComp.PadLeft(6)
                strComp = strComp.Replace(Chr(32), "0") 'replace spaces with zeros
                strReturn += strComp
            End If

            strComp = mstrOrderType
            If strComp.Trim.Length = 1 Then
                strReturn += strComp
            Else
                ' Only the first character is kept, so a type of "Credit" contributes "C".
                strComp = strComp.Substring(0, 1)
                strReturn += strComp
            End If

            ' The item count is taken from the lines only when it has not been preset. The
            ' ExtractOrderFromRCVFile callers preset it to "00000".
            If mstrOrderItemCnt = strNull Then mstrOrderItemCnt = mobjLines.Count

            strComp = mstrOrderItemCnt
            If strComp.Trim.Length = 3 Then
                strReturn += strComp
            Else
                strComp = strComp.PadLeft(3)
                strComp = strComp.Replace(Chr(32), "0") 'replace spaces with zeros
                strReturn += strComp
            End If

            If mstrOrderPieceCnt = strNull Then
                intValue = 0
                ' The piece count is the sum of Val of every line quantity. Quantities of "005"
                ' and "012" give 17, written as "00017".
                For i = 1 To mobjLines.Count
                    If Not mobjLines.Item(i).mstrQty Is DBNull.Value Then
                        intValue += Val(mobjLines.Item(i).mstrQty)
                    End If
                Next
                mstrOrderPieceCnt = intValue
            End If

            strComp = mstrOrderPieceCnt
            If strComp.Trim.Length = 5 Then
                strReturn += strComp
            Else
                strComp = strComp.PadLeft(5)
                strComp = strComp.Replace(Chr(32), "0") 'replace spaces with zeros
                strReturn += strComp
            End If

            strReturn += ".ORD"

            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return strReturn
        End Try

    End Function
    Private Function CreateWarehouseRecord() As String
        'Create the Warehouse Record
        '
        Try
            Dim strLine As String = ""
            '
            strLine = "W" & objSettings.strDefaultWarehouse
            strLine += vbNewLine

            Return strLine
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    Private Function CreateHeaderRecord() As String
        'Create the Header Record
        Dim intIndex As Integer = 0, strLine As String = "", strValue As String = ""

        ' Each field has its own Try so one bad value yields a default for that field only,
        ' keeping the record's positions intact.
        Try

            'Do the order header

            strLine = "H"

            'salesman
            Try
                ' The salesman number is written only in salesman mode. Otherwise it is cleared,
                ' and the field becomes six spaces.
                If objSettings.blnSalesmanMode Then
                    If mstrSlsmnNo = strNull Then mstrSlsmnNo = objSettings.strSlsmnNo
                Else
                    mstrSlsmnNo = ""
                End If
                strValue = mstrSlsmnNo
                strValue = strValue.PadRight(mintSlsmnNoLength)
                strLine += strValue
            Catch ex As Exception
                strLine += "      "
            End Try

            'zeroes
            Try
                If mstrZeroes = strNull Then mstrZeroes = "00"
                strValue = mstrZeroes
                strValue = strValue.PadLeft(mintZeroesLength)
                strValue = strValue.Replace(Chr(32), "0") 'replace spaces with zeros
                strLine += strValue
            Catch ex As Exception
                strLine += "00"
            End Try

            'customer number
            Try
                If mstrCustNumber = strNull Then mstrCustNumber = objSettings.strCustNo
                strValue = mstrCustNumber
                strValue = strValue.PadLeft(mintCustNumberLength)
                strValue = strValue.Replace(Chr(32), "0") 'replace spaces with zeros
                strLine += strValue
            Catch ex As Exception
                strLine += "000000"
            End Try

            'shipto
            Try
                If mstrShipTo = strNull Then mstrShipTo = "  "
                strValue = mstrShipTo
                strValue = strValue.PadRight(mintShipToLength)
                strLine += strValue
            Catch ex As Exception
                strLine += "  "
            End Try

            '18-40: Ship Via 1-6, Ship Code 7-8 and Message
            'Ship 1-6 = Route
            'Ship 7-8 = = Double asterix, = old sf1 order, = Appointment code
            'Ship 9-23 = Message 
            '
            Try
                If mstrMessage = strNull Then mstrMessage = "  "
                ' The message is adjusted before the route block below, because the pre-book
                ' prefix uses the route as entered, before the route is replaced with "PREBOK".
                Select Case mstrOrderType
                    Case "Order", "O"
                        'Do nothing, message already properly formatted
                    Case "Credit", "C"
                        'Do nothing, handled now in Locations
                    Case "Labels", "L"
                        'Do nothing now, done in Locations
                    Case "Auto Labels", "A"
                        'Do nothing now, done in Locations
                    Case "Retail Inventory", "R"
                        'Do nothing now, done in Locations
                    Case "Pre-book", "P"
                        'Add Pre-book to the start of the message.
                        If mstrMessage.IndexOf("SHIP ") = 0 Then
                            'already prefixed, leave the message as it is
                        Else
                            ' The prefix "SHIP " plus a 6-character route takes 11 of the 23
                            ' message characters, leaving 12 for the original message text. The
                            ' result is stored back into mstrMessage, so later calls find the
                            ' prefix and leave it.
                            mstrMessage = "SHIP " & mstrRoute.PadRight(6) & mstrMessage
                        End If
                End Select
                'PreBook message is assembled 
                If mstrMessage.Length > mintMessageLength Then
                    strValue = mstrMessage.Substring(0, mintMessageLength)
                Else
                    strValue = mstrMessage
                End If
                strValue = strValue.PadRight(mintMessageLength)
                strLine += strValue
            Catch ex As Exception
                strLine += "                      "
            End Try

            '41-46: Create date
            Try
                If mstrCreateDate = strNull Then mstrCreateDate = "  "
                strValue = mstrCreateDate
                strValue = strValue.PadRight(mintCreateDateLength)
                strLine += strValue
            Catch ex As Exception
                strLine += "  "
            End Try

            '47-52: Route
            Try
                If mstrRoute = strNull Then mstrRoute = ""
                Select Case mstrOrderType
                    Case "Order", "O"
                        'do nothing, route is already SHIP or other code
                    Case "Credit", "C"
                        ' "CR" is added only once. Route "1234" becomes "CR1234", and a route
                        ' already starting with "CR" is left alone. Longer results are cut to 6
                        ' below, so "ABCDEF" becomes "CRABCD".
                        If mstrRoute.Length < 2 Then
                            mstrRoute = "CR" & mstrRoute
                        Else
                            If mstrRoute.Substring(0, 2) = "CR" Then
                                'already set as credit order
                            Else
                                mstrRoute = "CR" & mstrRoute
                            End If
                        End If
                    Case "Labels", "L"
                        mstrRoute = "LABEL"
                    Case "Auto Labels", "A"
                        mstrRoute = "ALABEL"
                    Case "Retail Inventory", "R"
                        mstrRoute = "RTLINV"
                    Case "Pre-book", "P"
                        mstrRoute = "PREBOK"
                End Select
                '
                If mstrRoute.Length > mintRouteLength Then
                    strValue = mstrRoute.Substring(0, mintRouteLength)
                Else
                    strValue = mstrRoute
                End If
                strValue = strValue.PadRight(mintRouteLength)
                strLine += strValue
            Catch ex As Exception
                strLine += "      "
            End Try

            '53-74:
            Try
                If mstrPONumber = strNull Then mstrPONumber = "  "
                If mstrPONumber.Length > mintPONumberLength Then
                    strValue = mstrPONumber.Substring(0, mintPONumberLength)
                Else
                    strValue = mstrPONumber
                End If
                strValue = strValue.PadRight(mintPONumberLength)
                strLine += strValue
            Catch ex As Exception
                strLine += "                      "
            End Try

            '75
            strLine += mstrSource

            'and the new line
            strLine += vbNewLine

            Return strLine
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    Private Function CreateDetailRecord(ByVal pobjItems As clsLANTAZOSelItems) As String
        'Create the Detail Record, using the selected items list.

        Dim intIndex As Integer = 0, strLine As String = "", strValue As String = ""
        Dim i As Integer
        Dim strDetails As String = "", intLen As Integer = 0
        Dim strFiller As String = "", strTemp As String = ""
        '
        Try
            strLine = ""
            strDetails = ""
            intLen = 0

            For i = 0 To pobjItems.intCount - 1
                'Now parse out the item details for output
                strDetails += "I"

                'First the item number
                intLen = 13
                strTemp = ValidateItem(pobjItems.Item(i).strItemNum, intLen)
                ' The validators report failure as text starting with "ERROR", so this prefix test
                ' picks the fixed-width default rather than writing the message into the record.
                If strTemp.Substring(0, 3) = "ERR" Then
                    strDetails += "000000"
                    strDetails += "       "
                Else
                    strDetails += strTemp
                End If

                'Next the qty
                strTemp = ValidateQty(pobjItems.Item(i).strQty, pobjItems.Item(i).intQtyLen, pobjItems.Item(i).strItemNum)
                If strTemp.Substring(0, 3) = "ERR" Then
                    strDetails += "000"
                Else
                    strDetails += strTemp
                End If

                'Then the sign
                strTemp = ValidateSign(mstrOrderType, 1, pobjItems.Item(i).strItemNum)
                If strTemp.Substring(0, 1) = "E" Then
                    'error on the sign component so leave as default "+"
                    strDetails += "+"
                Else
                    strDetails += strTemp
                End If

                'Then the unit
                strTemp = ValidateUnit(pobjItems.Item(i).strUnit, pobjItems.Item(i).intUnitLen, pobjItems.Item(i).strItemNum)
                If strTemp.Substring(0, 1) = "E" Then
                    strDetails += " "
                Else
                    strDetails += strTemp
                End If

                'Then the zeros
                strTemp = ValidateZeroes(2)
                If strTemp.Substring(0, 2) = "ER" Then
                    strDetails += "00"
                Else
                    strDetails += strTemp
                End If

                'Then the price
                If Val(pobjItems.Item(i).strPrice) > 0 Then

                End If
                strTemp = ValidatePrice(pobjItems.Item(i).strPrice, pobjItems.Item(i).intPriceLen, pobjItems.Item(i).strItemNum)
                If strTemp.Substring(0, 3) = "ERR" Then
                    strDetails += "00000"
                Else
                    strDetails += strTemp
                End If

                'Then the blanks
                strTemp = ValidateBlanks(1)
                If strTemp.Substring(0, 1) = "E" Then
                    strDetails += " "
                Else
                    strDetails += strTemp
                End If

                'Then the credit reason
                strTemp = ValidateCreditReason(pobjItems.Item(i).strCR, pobjItems.Item(i).intCRLen, pobjItems.Item(i).strItemNum)
                If strTemp.Substring(0, 1) = "E" Then
                    strDetails += " "
                Else
                    strDetails += strTemp
                End If

                'and the end of line
                strDetails += vbNewLine
                '
            Next

            Return strDetails
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function
    Private Function CreateDetailRecord(ByVal pobjLines As clsLANTAZOOrderLines) As String
        '
        'Create a new routine for adding the post-processed lines.
        '
        Dim strLine As String = "", strDetails As String = "", strComp As String = ""
        Dim lngLength As Long, i As Long

        Try
            strLine = ""
            strDetails = ""

            ' This loop runs from 1 to Count over the order lines.
            For i = 1 To pobjLines.Count
                'Now parse out the item details for output
                strDetails += "I"
                ' A non-blank filler is joined to the item number so ValidateItem sees the
                ' 13-character field as it was read from the file.
                If pobjLines.Item(i).mstrFiller.Trim.Length = 0 Then
                    strComp = ValidateItem(pobjLines.Item(i).mstrItemNo, pobjLines.Item(i).mintItemNoLength)
                Else
                    strComp = ValidateItem(pobjLines.Item(i).mstrItemNo & pobjLines.Item(i).mstrFiller, pobjLines.Item(i).mintItemNoLength + pobjLines.Item(i).mintFillerLength)
                End If

                'If ERROR - Fix to insert zeros
                If strComp.Substring(0, 3) = "ERR" Then
                    strDetails += "000000"
                    strDetails += "       "
                Else
                    strDetails += strComp
                End If
                '
                'Next the qty
                strComp = ValidateQty(pobjLines.Item(i).mstrQty, pobjLines.Item(i).mintQtyLength, pobjLines.Item(i).mstrItemNo)
                If strComp.Substring(0, 3) = "ERR" Then
                    strDetails += "000"
                Else
                    strDetails += strComp
                End If
                '
                'Then the sign
                strComp = ValidateSign(mstrOrderType, pobjLines.Item(i).mintSignLength, pobjLines.Item(i).mstrItemNo)
                If strComp.Substring(0, 1) = "E" Then
                    'error on the sign component so leave as default "+"
                    strDetails += "+"
                Else
                    strDetails += strComp
                End If
                '
                'Then the unit
                strComp = ValidateUnit(pobjLines.Item(i).mstrUnit, pobjLines.Item(i).mintUnitLength, pobjLines.Item(i).mstrItemNo)
                If strComp.Substring(0, 1) = "E" Then
                    strDetails += " "
                Else
                    strDetails += strComp
                End If
                '
                'Then the zeros
                strComp = ValidateZeroes(pobjLines.Item(i).mintZeroesLength)
                If strComp.Substring(0, 2) = "ER" Then
                    strDetails += "00"
                Else
                    strDetails += strComp
                End If
                '
                'Then the price
                strComp = ValidatePrice(pobjLines.Item(i).mstrPrice, pobjLines.Item(i).mintPriceLength, pobjLines.Item(i).mstrItemNo)
                If strComp.Substring(0, 3) = "ERR" Then
                    strDetails += "00000"
                Else
                    strDetails += strComp
                End If
                '
                'Then the blanks
                strComp = ValidateBlanks(pobjLines.Item(i).mintBlankLength)
                If strComp.Substring(0, 1) = "E" Then
                    strDetails += " "
                Else
                    strDetails += strComp
                End If
                '
                'Then the credit reason
                strComp = ValidateCreditReason(pobjLines.Item(i).mstrCReason, pobjLines.Item(i).mintCReasonLength, pobjLines.Item(i).mstrItemNo)
                If strComp.Substring(0, 1) = "E" Then
                    strDetails += " "
                Else
                    strDetails += strComp
                End If
                '
                'and the end of line
                strDetails += vbNewLine
                '
            Next

            Return strDetails
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Returns a 13-character item field: the item number zero-filled to at least 6 digits, then
    ''' padded with spaces. For example, "123" gives "000123" followed by 7 spaces. Failures return
    ''' text starting with "ERROR: ".
    ''' </summary>
    Private Function ValidateItem(ByRef pstrValue As String, ByVal pintLen As Integer) As String
        Try
            Dim lngLastitem As Long
            Dim strItem, strSpace, strTemp As String
            Dim strDefaultItem As String, strDefaultSpaces As String, strDefaultNines As String

            strTemp = ""
            strDefaultItem = "0" : strDefaultItem = strDefaultItem.PadLeft(6, "0")
            strDefaultSpaces = " " : strDefaultSpaces = strDefaultSpaces.PadRight(7, " ")
            strDefaultNines = "9" : strDefaultNines = strDefaultNines.PadLeft(pintLen, "9")

            If pstrValue = strNull Then
                pstrValue = strDefaultItem & strDefaultSpaces
            End If

            strTemp = pstrValue

            ' Val reads only the leading digits, so "123ABC" counts as 123. Zero, negative or
            ' non-numeric input is replaced with "000000" followed by 7 spaces.
            lngLastitem = CLng(Val(strTemp))
            'check that the value is a valid item number
            If lngLastitem < 1 Then
                strTemp = strDefaultItem & strDefaultSpaces
            Else
                ' When the number is valid, strTemp keeps the original text, so the length checks
                ' below apply to the input rather than to the parsed number.
                If lngLastitem.ToString.Length > pintLen Then
                    strTemp = lngLastitem.ToString.Substring(0, pintLen)
                End If
            End If

            If strTemp.Length < 6 Then 'Pad the value out to 6(Leading Zeroes) and add the spaces
                strTemp = strTemp.PadLeft(6, "0")
                strTemp += strDefaultSpaces
            ElseIf strTemp.Length = 6 Then
                strTemp += strDefaultSpaces
            ElseIf strTemp.Length < 13 Then
                strTemp = strTemp.PadRight(13, " ")
            ElseIf strTemp.Length <> 13 Then
                strTemp = strTemp.Substring(1, pintLen)
            End If

            Return strTemp

        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    Private Function ValidateQty(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim intQty As Integer, strTemp As String = ""

            If pstrValue = strNull Then
                pstrValue = "001"
            End If

            strTemp = pstrValue
            ' Val stops at the first non-digit, so "12X" is 12. A value too large for Integer
            ' throws, and the caller then receives "ERROR: ...".
            intQty = CInt(Val(strTemp))
            ' Quantities outside 1 to 999 become "000" rather than being clipped. A valid 5 with a
            ' length of 3 becomes "005".
            If intQty < 1 Then
                'default the quantity
                strTemp = "000"
            ElseIf intQty > 999 Then
                strTemp = "000"
            Else
                strTemp = intQty.ToString
                strTemp = strTemp.PadLeft(pintLen, "0")
                '
            End If

            If strTemp.Length < 3 Then 'Pad the value out to 3 with leading zeros
                strTemp = strTemp.PadLeft(pintLen, "0")
            ElseIf strTemp.Length = 3 Then
                'Replace any spaces with zero
                strTemp = strTemp.Replace(Chr(32), "0")
            ElseIf strTemp.Length > 3 Then
                mstrError = "Invalid Quantity for item " & pstrItem
                strTemp = strTemp.Substring(0, 3)
                strTemp = strTemp.Replace(Chr(32), "0")
            End If

            Return strTemp
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try

    End Function
    Private Function ValidateUnit(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim intUnit As Integer, strTemp As String = ""

            If pstrValue = strNull Then
                'The length can only be 1 in this instance
                pstrValue = " "
            End If

            strTemp = pstrValue
            intUnit = CInt(Val(strTemp))
            ' Only units 1 to 4 are kept. Anything else, including blank or non-numeric input,
            ' becomes a single space.
            If intUnit < 1 Then
                'default the unit
                strTemp = " "
            ElseIf intUnit > 4 Then
                strTemp = " "
            Else
                strTemp = intUnit.ToString
                '
            End If

            If strTemp.Length = 1 Then
                strTemp = strTemp
            Else
                strTemp = " "
            End If

            Return strTemp
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try

    End Function
    Private Function ValidatePrice(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        'This routine checks the prices and if they are empty, replace with zeros

        Try
            Dim strLast As String, intLast As Integer, intDollars As Integer = 0, intCents As Integer = 0
            Dim intDPos As Integer, intLen As Integer = 0

            strLast = ""
            intDPos = 0
            intDollars = 0
            intLen = 0
            intCents = 0

            If pstrValue = strNull Then
                'value is empty, set the length to 00000 for the validation checks
                pstrValue = "00000"
                strLast = pstrValue
            ElseIf pstrValue = "0.00" Then
                'value is empty, set the length to 00000 for the validation checks
                pstrValue = "00000"
                strLast = pstrValue
            Else
                ' Accepts "12.50", plain cents "01250", or whole dollars "12", and produces 3
                ' dollar digits plus 2 cent digits. For example, "12.50" gives 12 and 50, which
                ' becomes "01250".
                intDPos = pstrValue.IndexOf(".")

                If intDPos >= 0 Then
                    'Determine the dollars and the cents parts of the string
                    intDollars = Val(pstrValue.Substring(0, intDPos))
                    intLen = pstrValue.Length - 1 - intDollars.ToString.Length
                    intCents = Val(pstrValue.Substring(intDPos + 1, intLen).PadRight(2, "0"))
                Else
                    ' Five digits without a point are taken as 3 dollar digits and 2 cent digits,
                    ' so "01250" splits into 012 and 50.
                    If pstrValue.Length = 5 Then
                        'assume it's in cents already
                        intDollars = Val(pstrValue.Substring(0, 3))
                        intCents = Val(pstrValue.Substring(3, 2))
                    Else
                        ' Three or fewer digits are whole dollars, so "7" becomes "00700".
                        If pstrValue.Length <= 3 Then
                            'assume that the value is in dollars and save it as such
                            intDollars = Val(pstrValue.Substring(0, pstrValue.Length))
                            intCents = 0
                        Else
                            'assume 3 dollars, cents
                            intDollars = Val(pstrValue.Substring(0, 3))
                            intCents = Val(pstrValue.Substring(3, pstrValue.Length - 3).PadRight(2, "0"))
                        End If
                    End If

                End If

                strLast = intDollars.ToString.PadLeft(3, "0") & intCents.ToString.PadLeft(2, "0")
            End If

            intLast = Val(strLast)
            'check the length of the price
            If strLast.Length < pintLen Then
                'default the price 
                mstrError = "Invalid Price for item " & pstrItem & "(" & strLast & "). Price not changed. "
                strLast = "00000"
                '
            ElseIf strLast.Length = pintLen Then
                'OK
                strLast = strLast.Replace(Chr(32), "0")
            Else
                mstrError = "Invalid Price for item " & pstrItem
                strLast = strLast.Substring(0, pintLen)
                strLast = strLast.Replace(Chr(32), "0")
            End If

            Return strLast
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    Private Function ValidateSign(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strReturn As String = "+"
            ' Only the order type decides the sign: "Credit" or "C" gives "-", and everything else
            ' gives "+".
            If pstrValue = "Credit" Or pstrValue = "C" Then
                strReturn = "-"
            Else
                strReturn = "+"
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    Private Function ValidateZeroes(ByVal pintLen As Integer) As String
        Try
            Dim strReturn As String = "0"
            ' The output depends only on the length, for example 2 gives "00". No input value is
            ' checked.
            If pintLen = 1 Then
                'set the value
            Else
                'do the length
                strReturn = strReturn.PadLeft(pintLen, "0")
            End If

            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    Private Function ValidateBlanks(ByVal pintLen As Integer) As String
        Try
            Dim strReturn As String = " "
            If pintLen = 1 Then
                'set the value
            Else
                'do the length
                strReturn = strReturn.PadRight(pintLen, " ")
            End If

            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    Private Function ValidateCreditReason(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strReturn As String = " "

            If pstrValue = strNull Then
                pstrValue = " "
            End If

            strReturn = pstrValue
            ' A one-character reason is passed through as is. Anything else is padded to pintLen
            ' but never shortened.
            If strReturn.Length = 1 Then
                'OK, assume that it's a valid reason
                '
            Else
                strReturn = strReturn.PadRight(pintLen, " ")
            End If

            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    Private Function ValidateCreditReason2(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String, ByVal pstrOrderType As String) As String
        Try
            Dim strReturn As String = " "

            If pstrValue = strNull Then
                pstrValue = " "
            End If

            strReturn = pstrValue
            ' For non-credit orders the reason is always padded to the field width. Padding does
            ' not shorten longer input.
            If pstrOrderType = "C" Then
                If strReturn.Length = 1 Then
                    'OK, assume that it's a valid reason
                    '
                Else
                    strReturn = strReturn.PadRight(pintLen, " ")
                End If
            Else
                strReturn = strReturn.PadRight(pintLen, " ")
            End If

            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Always returns True and does not touch either file.
    ''' </summary>
    Public Function SaveToRCVFile(ByVal pstrORDFilename As String, ByVal pstrRCVFilename As String) As Boolean
        Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function GetFilenameFromSF1(ByVal pstrFilename As String) As String

        'wait until the file disappears
        Dim sw As Stopwatch
        Dim blnTempFile As Boolean
        Dim intTempDelay As Integer
        Dim objFS As FileSystemInfo

        sw = New Stopwatch()
        sw.Start()

        ' Waits until the file is gone or strSF1Delay seconds have passed; "5" gives a limit of
        ' 5000 ms. The delay is read inside the loop, so a change to the setting takes effect on
        ' the next pass.
        Do

            If System.IO.File.Exists(pstrFilename) Then
                'Do nothing wait for it to be converted.
            Else
                blnTempFile = False
                Exit Do
            End If

            intTempDelay = CInt(objSettings.strSF1Delay) * 1000
        Loop Until sw.ElapsedMilliseconds >= intTempDelay

        'cleanup after closing
        sw.Stop()

        'Create array of files that contain the filename OCSHP and test for the result.
        Dim objDirectory As New DirectoryInfo(objSettings.strRCVPath)
        Dim objNewFile As DirectoryInfo, objDirectoryFiles() As System.IO.FileInfo
        Dim strTempFilename As String = "", strTempFile As String = ""

        'Now retrieve all of the OCSHPimp files that are in the folder and test if there are any.
        Dim strTempfilespec As String = "OCSHPimp*.RC?"

        objDirectoryFiles = objDirectory.GetFiles(strTempfilespec)
        ' Takes the name of the first OCSHPimp file found in the RCV folder.
        ' GetFiles does not guarantee any order. If none is found the name stays blank.
        For Each objFS In objDirectoryFiles
            strTempFilename = objFS.Name
            Exit For
        Next
        If strTempFilename = "" Then
            mstrError = "Processing was not successful. Try again."
            Return ""
        End If

        Return strTempFilename

    End Function
    Public Function SaveOrderAsOS(ByVal pdg As DataGridView) As Boolean
        'Save the order as a file to be imported as a new order.
        Try

            'Save-As filename
            '
            'Create OS File in the sheets folder
            'Call function to write csv file with all the customer information.
            mstrNewFileName = objSettings.strRCVINIFilename.Replace(".INI", ".OS1")
            If Not WriteToFileCSV(mstrNewFileName, pdg) Then
                mstrMessage = mstrError
                Return False
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrMessage = mstrError
            Return False
        End Try
    End Function
    Public Function WriteToFileCSV(ByVal pstrFile As String, ByVal dg As DataGridView) As Boolean
        Try

            Dim strPath As String, strFile As String
            Dim strLine As String

            'Set the full path and file name as required
            strPath = objSettings.strOrderSheetPath
            ' The file is written to the order-sheet folder under mstrNewFileName, and any
            ' existing file with that name is deleted first.
            strFile = strPath & IO.Path.DirectorySeparatorChar & mstrNewFileName
            strLine = ""

            If Not Directory.Exists(strPath) Then
                'create the directory
                Directory.CreateDirectory(strPath)
            End If

            If File.Exists(strFile) Then
                File.Delete(strFile)
            End If

            ' The grid's DataSource must be a DataTable. Any other source makes the conversion
            ' throw, and this method then returns False.
            DataTable2CSV(dg.DataSource, strFile, ",")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Sub DataTable2CSV(ByVal table As DataTable, ByVal filename As String, ByVal sepChar As String)
        Dim writer As System.IO.StreamWriter
        ' The writer is created outside the Try, so a bad path throws to the caller instead of
        ' setting mstrError.
        writer = New System.IO.StreamWriter(filename)

        Try

            ' first write a line with the columns name
            Dim sep As String = ""
            Dim builder As New System.Text.StringBuilder
            For Each col As DataColumn In table.Columns
                ' The header row holds the column names in column order, and every data row
                ' follows the same order.
                builder.Append(sep).Append(col.ColumnName)
                sep = sepChar
            Next
            writer.WriteLine(builder.ToString())

            ' then write all the rows
            For Each row As DataRow In table.Rows
                sep = ""
                builder = New System.Text.StringBuilder

                For Each col As DataColumn In table.Columns
                    ' Values are written unquoted, so a value containing sepChar adds a column
                    ' when read back. DBNull values are written as empty text.
                    builder.Append(sep).Append(row(col.ColumnName))
                    sep = sepChar
                Next
                writer.WriteLine(builder.ToString())
            Next
        Catch ex As Exception
            mstrError = ex.Message
            Throw
        Finally
            ' Close runs even after a write error, so a partly written file is still released.
            Try
                writer.Close()
                writer.Dispose()
                writer = Nothing
            Catch ex As Exception

            End Try
        End Try
    End Sub
End Class
