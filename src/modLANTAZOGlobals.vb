''' <summary>
''' Holds application-wide state and helpers for the rest of the program: the settings and events
''' objects, created when first read, sentinel "null" values, error text, and the column-name and
''' length tables for scanner and data files. The settings object is created and loaded on the first
''' read of objSettings. The item lookup and the registry wrappers all go through it, so whichever
''' runs first pays the load cost. The barcode helpers chain together: ExpandUPC and ZeroSuppressUPC
''' convert between 6- and 11-character UPC forms, and CalculateCheckDigit appends a mod-10 digit to
''' such a body. Most routines catch their own exceptions and report failure through their return
''' value, keeping the message in module-private error fields.
''' </summary>
Module modLANTAZOGlobals
    ''' <summary>
    ''' Error text written by objSettings, LoadScanTypesCBO, RecursiveDelete and unzipFile. Because
    ''' it is Private to the module, callers elsewhere learn of a failure only from the False
    ''' return.
    ''' </summary>
    Private gstrError As String = ""
    ''' <summary>
    ''' Module-private error text written by ConvertBoolean, the test-barcode, check-digit and
    ''' item-lookup routines, and CheckBatteryPercent.
    ''' </summary>
    Dim mstrError As String = "", mstrMessage As String = ""
    ''' <summary>
    ''' The install path is the folder the running assembly was loaded from, and the version is read
    ''' from the assembly's product version, both captured once when the module is first used.
    ''' </summary>
    Public gstrInstallPath As String = System.AppDomain.CurrentDomain.BaseDirectory, gstrAppName As String = "DAC Express", gstrDistributorName As String = "Distributor Name", gstrVersion As String = System.Windows.Forms.Application.ProductVersion
    Public Const gintFormMarginX = 20, gintFormMarginY = 90
    ''' <summary>
    ''' This is a separate value from the dteNull sentinel below; the date routines in this module
    ''' return gdteNull, not this field.
    ''' </summary>
    Public gdateNull As Date = "1/1/2000"
    ''' DAC Express Objects
    Public gobjSettings As clsLANTAZOSettings


    ''' <summary>
    ''' Creates the settings object and loads it on first access, then caches it. A failed
    ''' LoadAllSettings only records strError in gstrError, and the half-loaded object is still
    ''' cached and returned, so the load is not retried on later reads.
    ''' </summary>
    Public ReadOnly Property objSettings() As clsLANTAZOSettings
        Get
            If (gobjSettings Is Nothing) Then ''Loads global settings if not yet loaded...
                gobjSettings = New clsLANTAZOSettings
                If (Not (gobjSettings.LoadAllSettings)) Then
                    gstrError = gobjSettings.strError
                End If
            End If
            Return gobjSettings
        End Get
    End Property
    Private gobjEvents As clsSELTAVOEvents
    ''' <summary>
    ''' Creates the events object once on first read; every later call returns the same instance.
    ''' </summary>
    Public ReadOnly Property objEvents() As clsSELTAVOEvents
        Get
            If (gobjEvents Is Nothing) Then ''Creates the events object if not yet created...
                gobjEvents = New clsSELTAVOEvents
            End If
            Return gobjEvents
        End Get
    End Property

    ''' Expiration date
    Private gdateToExpire As Date = "9/30/2050"
    ''' <summary>
    ''' Read-write so the expiry can be replaced at run time; the field's initial value applies
    ''' until something sets it.
    ''' </summary>
    Public Property dateToExpire() As Date
        Get
            Return gdateToExpire
        End Get
        Set(ByVal value As Date)
            gdateToExpire = value
        End Set
    End Property
    Private gstrNull As String = ":NULL:"
    ''' <summary>
    ''' Only the text "TRUE" in any letter case gives True. Anything else, including " true" with a
    ''' space, gives False. A Nothing argument makes ToUpper throw, which is caught, so it also
    ''' gives False and leaves the message in mstrError.
    ''' </summary>
    Public Function ConvertBoolean(ByVal pstr As String) As Boolean
        Try
            If (pstr.ToUpper = "TRUE") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private gdteNull As Date = "1/1/1900"
    ''' <summary>
    ''' Sentinel date returned by FormatDACDateToDate when its input is too short or cannot be
    ''' parsed; compare results against this property to detect "no date".
    ''' </summary>
    Public ReadOnly Property dteNull() As Date
        Get
            Return gdteNull
        End Get
    End Property
    Private gdblNull As Double = -0.01
    Public ReadOnly Property dblNull() As Double
        Get
            Return gdblNull
        End Get
    End Property
    ''' <summary>
    ''' Text marker, ":NULL:", for a missing string value, exposed read-only so callers share one
    ''' spelling.
    ''' </summary>
    Public ReadOnly Property strNull() As String
        Get
            Return gstrNull
        End Get
    End Property
    ''' <summary>
    ''' Starts True and is cleared only after LoadScanTypesCBO fills a combo box successfully.
    ''' </summary>
    Private gblnOrderTypesChanged As Boolean = True
    ' Represents the types of scanners
    Private mstrScanTypes As String = "Opticon 2001,Text File,CSV File,Symbol CS1504,SELTAVO Text File,Telxon,Opticon OPL9728,Motorola CS3070,BlueTooth Scanner"

    ' Represents the index values for the above combobox list
    Private Enum enumScanType
        inteOpticon2001 = 0
        inteTextFile = 1
        inteCSVFile = 2
        inteCS1504 = 3
        inteSELTAVOTextFile = 4
        inteTelxon = 5
        inteOPL9728 = 6
        inteCS3070 = 7
        inteBTScanner = 8
        ''' <summary>
        ''' Must equal the number of comma-separated names in mstrScanTypes; LoadScanTypesCBO adds
        ''' exactly this many entries, and a larger count would index past the split array and make
        ''' the load fail.
        ''' </summary>
        inteCount = 9
    End Enum
    Public Enum genuEventLog
        inteDEStarted = 100
        inteDEUpload = 200
        inteDEDownload = 300
        inteDEWarning = 400
        inteDEError = 500
        inteDEMessage = 600
        inteDEStopped = 900
    End Enum


    ''' <summary>
    ''' Rebuilds the list from mstrScanTypes so that each item's index equals its enumScanType
    ''' value, then selects the first entry. If an exception occurs partway, the items added so far
    ''' stay in the box and False is returned with the message in gstrError.
    ''' </summary>
    Public Function LoadScanTypesCBO(ByRef pcbo As ComboBox) As Boolean
        Dim intRow As Integer
        Try
            pcbo.Items.Clear()
            For intRow = 0 To enumScanType.inteCount - 1 ''index starts at zero so subtract 1
                ' The list is split again on every pass; item intRow is the intRow-th name, so
                ' position in the string defines the index.
                pcbo.Items.Add(mstrScanTypes.Split(",")(intRow))
            Next
            pcbo.SelectedIndex = enumScanType.inteOpticon2001 ''Set to zeroth default object.
            gblnOrderTypesChanged = False
            Return True
        Catch ex As Exception
            gstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Val reads the leading numeric part of the text with a period as the decimal mark, and the
    ''' format always gives two decimals. For example, "7.5" becomes "7.50" and "abc" becomes
    ''' "0.00". The pintDec and pblnZeroFill arguments are not read.
    ''' </summary>
    Public Function FormatSELTAVONumber(ByVal pstr As String, ByVal pintDec As Integer, ByVal pblnZeroFill As Boolean) As String
        Try
            Return String.Format("{0:0.00}", Val(pstr))
        Catch ex As Exception
            Return pstr
        End Try
    End Function
    ''' Converts date stylized as yymmdd or 1yymmdd to a date
    Public Function FormatDACDateToDate(ByVal pstrDate As String) As Date
        Dim dateConvert As Date = gdteNull
        Dim strConvert As String = ""
        Try
            ' Inputs shorter than six characters cannot hold yymmdd, so the sentinel is returned
            ' rather than attempting a parse.
            If (pstrDate.Length < 6) Then Return gdteNull
            If (pstrDate.Length < 7) Then ''yymmdd
                strConvert = Mid(pstrDate, 3, 2)
                strConvert &= "/" & Mid(pstrDate, 5, 2)
                strConvert &= "/" & Mid(pstrDate, 1, 2)
                dateConvert = strConvert
                Return dateConvert
            Else ''1yymmdd, the first digit is skipped
                strConvert = Mid(pstrDate, 4, 2)
                strConvert &= "/" & Mid(pstrDate, 6, 2)
                strConvert &= "/" & Mid(pstrDate, 2, 2)
                dateConvert = strConvert
                Return dateConvert
            End If
        Catch ex As Exception
            Return dateConvert
        End Try
    End Function
    ''' Converts a date into 1yymmdd
    Public Function FormatDateToDACDate(ByVal pDate As Date) As String
        Dim strConvert As String = ""
        Try
            strConvert = "1"
            ' Mid from position 3 takes the last two digits of a four-digit year; a year with
            ' fewer digits yields fewer characters.
            strConvert &= Mid(Year(pDate).ToString, 3, 2)
            If (Month(pDate) > 9) Then strConvert &= Month(pDate).ToString Else strConvert &= "0" & Month(pDate).ToString
            If (DatePart(DateInterval.Day, pDate) > 9) Then strConvert &= DatePart(DateInterval.Day, pDate).ToString Else strConvert &= "0" & DatePart(DateInterval.Day, pDate).ToString
            Return strConvert
        Catch ex As Exception
            Return strConvert
        End Try
    End Function
    ''' Deletes all files in the directory that match the given pattern
    Public Function RecursiveDelete(ByVal pstrDirectory As String, Optional ByVal pstrBegins As String = "*") As Boolean
        RecursiveDelete = False
        Dim FileNames As String() = {}
        Dim FileName As String
        Try
            ''If directory doesn't exist, throw exception
            If Not System.IO.Directory.Exists(pstrDirectory) Then RecursiveDelete = False : Throw New System.IO.DirectoryNotFoundException(pstrDirectory & " cannot be found! Please retry your request")
            FileNames = System.IO.Directory.GetFiles(pstrDirectory, pstrBegins) ''Declares array with files in the directory...
            For Each FileName In FileNames
                Try
                    ' Per-file failures are swallowed, so a True result and the success text in
                    ' gstrError do not guarantee that every matching file is gone.
                    System.IO.File.Delete(FileName) ''Attempts to delete the file, files that cannot be deleted are skipped.
                Catch ex As Exception
                End Try
            Next
            RecursiveDelete = True
            gstrError = "All files deleted successfully!"
        Catch ex As Exception
            RecursiveDelete = False
            gstrError = ex.Message
        End Try
    End Function
    ''' Returns test barcodes for SELTAVO range of 1 - 14
    Public Function getTestBarcodeSELTAVO(ByVal pintTestID As Integer) As String
        ''Print & Reconcile Test Barcodes
        Try
            Select Case pintTestID
                Case 1 : Return "99900000343821"
                Case 2 : Return "9900000343821"
                Case 3 : Return "900001001119"
                Case 4 : Return "000003438219"
                Case 5 : Return "012546620635"
                Case 6 : Return "00001001119"
                Case 7 : Return "00141307"
                Case 8 : Return ""
                Case 9 : Return "????????"
                Case 10 : Return "????????"
                Case 11 : Return "90014139"
                Case 12 : Return "00141307"
                Case 13 : Return "001413"
                Case 14 : Return "??????"
                Case Else : Return ""
            End Select
        Catch ex As Exception
            ' On an exception the message itself is returned in place of a barcode, so callers
            ' cannot tell the two apart by type.
            mstrError = ex.Message : Return mstrError
        End Try
    End Function
    ''' <summary>
    ''' Works like getTestBarcodeSELTAVO: IDs 1 to 14 return fixed strings and anything else returns
    ''' an empty string.
    ''' </summary>
    Public Function getTestBarcodeSHE(ByVal pintTestID As Integer) As String
        ''Print & Reconcile Test Barcodes
        Try
            Select Case pintTestID
                Case 1 : Return "000001" ''unit pricing
                Case 2 : Return "000000004152" ''Strawberry Halves, 10#
                Case 3 : Return "204023" ''Preserves Welch’s Concord Grape 18 oz jar
                Case 4 : Return "00000109" ''UPC 109
                Case 5 : Return "02040238" ''Full UPC Preserves Welch’s Concord Grape 18 oz jar
                Case 6 : Return "92040239" ''Coupon for 50 cents off any 18 oz java of Preserves Welch’s Concord Grape
                Case 7 : Return "00000199" ''15-cent coupon good on any purchase of an Odwalla item (exception-on Coconut Water)
                Case 8 : Return "03000000009" ''10-cent coupon value on a bag of Hershey’s Candy Corn (whatever size they may buy)
                Case 9 : Return "02040005168" ''$1.25 coupon on a purchase of two Coca-Cola 2L products
                Case 10 : Return "903000000009" ''10-cent coupon value on a bag of Hershey’s Candy Corn (whatever size they may buy) 90 indicates the manufacturer coupon
                Case 11 : Return "043650530059" ''$0.50 coupon on the purchase of any one of three varieties of Best Foods Soup
                Case 12 : Return "008346238491" ''5-cent manufacturer’s coupon value on Great Value Poppy Seed Salad Dressing
                Case 13 : Return "9904365053005" ''$20 off in-store computer kiosk when paired with Cannon Selphy CP710 photo printer
                Case 14 : Return "99904365053005" ''Supermarket coupon book, $20 off in-store computer kiosk when paired with Cannon Selphy CP710 photo printer
                Case Else : Return ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message : Return mstrError
        End Try
    End Function
    ''' <summary>
    ''' Expands a 6-character zero-suppressed UPC into an 11-character body without a check digit;
    ''' the sixth character chooses where the zeros go. For example, "123455" takes the first branch
    ''' and gives "01234500005", and "123450" takes the 0 to 2 branch and gives "01200000345". Any
    ''' length other than 6, including Nothing, gives an empty string, as does input that no branch
    ''' accepts.
    ''' </summary>
    Public Function ExpandUPC(ByVal pstrZeroSupUPC As String) As String
        Dim blnExpandValid As String
        If Len(pstrZeroSupUPC) <> 6 Then Return "" ''Zero-supressed UPC must be 6 digits, if not, doesn't meet the formatting requirements...
        ' The tests compare single-character strings, so the digit order "0" to "9" decides them.
        ' The branch order matters, because an input such as one ending in 4 with a zero fourth
        ' character fails here and falls through to later tests.
        If Mid(pstrZeroSupUPC, 5, 1) <> "0" And Mid(pstrZeroSupUPC, 6, 1) > "4" Then ''Last digit 5 - 9
            blnExpandValid = "0" & Mid(pstrZeroSupUPC, 1, 5) & "0000" & Mid(pstrZeroSupUPC, 6, 1)
        ElseIf Mid(pstrZeroSupUPC, 4, 1) <> "0" And Mid(pstrZeroSupUPC, 6, 1) = "4" Then ''Last digit 4
            blnExpandValid = "0" & Mid(pstrZeroSupUPC, 1, 4) & "00000" & Mid(pstrZeroSupUPC, 5, 1)
        ElseIf Mid(pstrZeroSupUPC, 3, 1) >= "3" And Mid(pstrZeroSupUPC, 3, 1) <= "9" And Mid(pstrZeroSupUPC, 6, 1) = "3" Then  ''Last digit 3
            blnExpandValid = "0" & Mid(pstrZeroSupUPC, 1, 3) & "00000" & Mid(pstrZeroSupUPC, 4, 2)
        ElseIf Mid(pstrZeroSupUPC, 6, 1) >= "0" And Mid(pstrZeroSupUPC, 6, 1) <= "2" Then  ''Last digit 0 - 2
            ' In this branch the sixth character moves to the fourth place, and characters 3 to 5
            ' become the last three: 1 + 2 + 1 + 4 + 3 gives 11 characters.
            blnExpandValid = "0" & Mid(pstrZeroSupUPC, 1, 2) & Mid(pstrZeroSupUPC, 6, 1) & "0000" & Mid(pstrZeroSupUPC, 3, 3)
        ElseIf Mid(pstrZeroSupUPC, 1, 1) = "0" And Mid(pstrZeroSupUPC, 2, 1) >= "1" And Mid(pstrZeroSupUPC, 2, 1) <= "7" Then
            blnExpandValid = "0" & Mid(pstrZeroSupUPC, 1, 5) & "0000" & Mid(pstrZeroSupUPC, 6, 1)
        Else ''Cannot expand the zero-suppressed UPC
            blnExpandValid = ""
        End If
        Return blnExpandValid
    End Function
    ''' <summary>
    ''' The reverse of ExpandUPC: it reduces a 10- to 12-character UPC to its 6-character suppressed
    ''' form, or returns an empty string when the digits do not fit any zero pattern. For example,
    ''' "01200000345" matches the second test and gives "123450", and "01234500005" fails the first
    ''' four tests and matches the last, giving "123455".
    ''' </summary>
    Public Function ZeroSuppressUPC(ByVal pstrFullUPC As String) As String
        Dim blnValid As String

        If Len(pstrFullUPC) < 10 Or Len(pstrFullUPC) > 12 Then Return ""

        ' A 10-character input gets a leading zero and a 12-character input loses its last
        ' character, so all later positions refer to an 11-character body.
        If Len(pstrFullUPC) = 10 Then pstrFullUPC = "0" & pstrFullUPC
        If Len(pstrFullUPC) = 12 Then pstrFullUPC = Left(pstrFullUPC, 11)

        ' Every branch copies from position 2 onward, so the leading character is never kept in
        ' the result.
        If Mid(pstrFullUPC, 2, 1) = "0" And Val(Mid(pstrFullUPC, 3, 4)) >= 1000 And Val(Mid(pstrFullUPC, 3, 4)) <= 7999 And Val(Mid(pstrFullUPC, 7, 4)) = 0 Then
            blnValid = (Mid(pstrFullUPC, 2, 5) & Mid(pstrFullUPC, 11, 1))
        ElseIf Mid(pstrFullUPC, 4, 1) >= "0" And Mid(pstrFullUPC, 4, 1) <= "2" And Val(Mid(pstrFullUPC, 5, 4)) = 0 Then
            blnValid = (Mid(pstrFullUPC, 2, 2) & Mid(pstrFullUPC, 9, 3) & Mid(pstrFullUPC, 4, 1))
        ElseIf Mid(pstrFullUPC, 4, 1) >= "3" And Mid(pstrFullUPC, 4, 1) <= "9" And Val(Mid(pstrFullUPC, 5, 5)) = 0 Then
            blnValid = (Mid(pstrFullUPC, 2, 3) & Mid(pstrFullUPC, 10, 2) & "3")
        ElseIf Mid(pstrFullUPC, 5, 1) <> "0" And Val(Mid(pstrFullUPC, 6, 5)) = 0 Then
            blnValid = (Mid(pstrFullUPC, 2, 4) & Mid(pstrFullUPC, 11, 1) & "4")
        ElseIf Mid(pstrFullUPC, 6, 1) <> "0" And Val(Mid(pstrFullUPC, 7, 4)) = 0 And Mid(pstrFullUPC, 11, 1) > "4" Then
            blnValid = (Mid(pstrFullUPC, 2, 5) & Mid(pstrFullUPC, 11, 1))
        Else ''Does not meet the zero-supression specifications
            Return ""
        End If
        Return blnValid
    End Function
    ' Calculate check digit - modulo-10 check-sum
    Public Function CalculateCheckDigit(ByVal pstrBarcode As String) As String
        Dim intSum As Integer
        Dim intSumOdd As Integer
        Dim intSumEven As Integer
        Try
            Dim blnIsOdd As Boolean
            Dim floatCalculation As Single
            intSumOdd = 0
            intSumEven = 0
            intSum = 0
            blnIsOdd = True
            For Each chrDigit As Char In pstrBarcode
                If (blnIsOdd) Then ''Odd position
                    intSumOdd += Val(chrDigit)
                    intSum += (Val(chrDigit) * 3)
                Else ''Even position
                    intSumEven += Val(chrDigit)
                    intSum += Val(chrDigit)
                End If
                blnIsOdd = Not (blnIsOdd) ''alternates, even/odds...
            Next
            intSumOdd *= 3
            ' This overwrites the running total built in the loop with the same weighted sum
            ' computed from the two partial sums.
            intSum = intSumOdd + intSumEven
            ' Take the ones digit of the sum (mod 10)
            floatCalculation = intSum / 10
            floatCalculation -= Int(floatCalculation)
            ' The remainder comes from the fractional part of a Single. Assigning it to an Integer
            ' rounds to the nearest whole number, so small float errors such as 1.9999 still give
            ' 2.
            intSum = floatCalculation * 10
            If (intSum <> 0) Then intSum = 10 - intSum
            Return pstrBarcode & intSum.ToString
        Catch ex As Exception
            mstrError = ex.Message : Return ""
        End Try
    End Function
    ''' <summary>
    ''' Looks up the barcode with unit "0" and returns the matching order line through tobjLine.
    ''' Even on a miss, tobjLine is replaced with a new empty line.
    ''' </summary>
    Public Function FindViaDACLogicITM(ByVal tstrBarcode As String, ByRef tobjLine As clsSQLOrderLine) As Boolean
        Try
            If FindItemInItemsFile(tstrBarcode, "0", tobjLine) Then Return True
            Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Searches the selected order's lines through objSettings, which loads the settings on first
    ''' use. pobjLine is reset to a new line before the search, so callers never keep a stale line
    ''' after a miss. On a hit it becomes the lines collection's objSelLine.
    ''' </summary>
    Private Function FindItemInItemsFile(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjLine As clsSQLOrderLine) As Boolean
        Dim tstrBarcode As String
        Dim pobjItem As clsLANTAZOItem
        Dim pint As Integer
        Dim blnFound As Boolean = False
        Try
            tstrBarcode = pstrBarcode
            pobjItem = New clsLANTAZOItem
            pint = -1
            pobjLine = New clsSQLOrderLine
            ' Both branches search the first entry of strWarehouse with the same arguments, so the
            ' multiple-warehouse setting does not change the result here.
            If (objSettings.blnMultipleWarehouse) Then
                If (objSettings.objSelOrder.objLines.FindWhseItem(objSettings.strWarehouse(0), tstrBarcode, pstrUnit)) Then
                    pobjLine = objSettings.objSelOrder.objLines.objSelLine
                    blnFound = True
                End If
            Else ''single warehouse...
                If (objSettings.objSelOrder.objLines.FindWhseItem(objSettings.strWarehouse(0), tstrBarcode, pstrUnit)) Then
                    pobjLine = objSettings.objSelOrder.objLines.objSelLine
                    blnFound = True
                End If
            End If
            If (blnFound) Then ''Item found in items file
                Return True
            Else ''Not found in items file
                mstrError = "Item not in items file"
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Converts the system's battery fraction to a percent, turns on blnAutoSaveOrders at 20 or
    ''' below, and rebuilds strBatteryMessage from scratch. For example, 0.15 becomes 15, so
    ''' auto-save is enabled. The return type is Object: a Single percent normally, or the Integer
    ''' -1 when an exception is caught.
    ''' </summary>
    Public Function CheckBatteryPercent() As Object
        Dim pps As PowerStatus
        Dim flLifePercent As Single = 0
        Try
            ' A platform without a power reading gives -1, no battery.
            pps = System.Windows.Forms.SystemInformation.PowerStatus
            strBatteryMessage = ""
            flLifePercent = pps.BatteryLifePercent
            flLifePercent *= 100
            ' Any reading at or below 20 enables auto-save, and that includes negative readings.
            If flLifePercent <= 20 Then
                blnAutoSaveOrders = True
            Else
                blnAutoSaveOrders = False
            End If
            strBatteryMessage &= "Power Line Status: " & pps.PowerLineStatus & ControlChars.NewLine
            strBatteryMessage &= "Battery Life Percent: " & flLifePercent & ControlChars.NewLine
            strBatteryMessage &= "Battery Charge Status: " & pps.BatteryChargeStatus & ControlChars.NewLine
            strBatteryMessage &= "Battery life remaining: " & pps.BatteryLifeRemaining & ControlChars.NewLine
            strBatteryMessage &= "Auto Save Mode: " & blnAutoSaveOrders & ControlChars.NewLine
            Return flLifePercent
        Catch ex As Exception
            mstrError = ex.Message
            Return -1
        End Try
    End Function
#Region " Barcode Scanner Definitions "
    Public strFDTColumns As String = "Filename,Created,Modified,Lines"
    ''' <summary>
    ''' The Split arrays are filled when the module initializes, in declaration order, so each name
    ''' or length string must stay declared above the array built from it. Otherwise the split would
    ''' run on Nothing and the module's initialization would fail.
    ''' </summary>
    Public strFDTColumn() As String = strFDTColumns.Split(",")
    ''' <summary>
    ''' Each enum value indexes the split names, and the lengths where they exist, of the table
    ''' named in its prefix. inteColCount equals the number of entries, so adding a column means
    ''' updating the names, the lengths and the enum together.
    ''' </summary>
    Public Enum enumFDTColumns
        inteColFilename = 0
        inteColCreated = 1
        inteColModified = 2
        inteColLines = 3
        inteColCount = 4
    End Enum
    Public strFDTColumnLengths As String = "10,20,20,11"
    Public strFDTColumnLength() As String = strFDTColumnLengths.Split(",")
    ''' <summary>
    ''' These order columns have names only; no length string is defined for them.
    ''' </summary>
    Public Enum enumODTSQLColumns
        inteColOrderID = 0
        inteColEntryDt = 1
        inteColEntryTm = 2
        inteColWhse = 3
        inteColSlsrep = 4
        inteColZeros = 5
        inteColCustNum = 6
        inteColShipTo = 7
        inteColMessage = 8
        inteColCreateDt = 9
        inteColRoute = 10
        inteColPONum = 11
        inteColSource = 12
        inteColStatus = 13
        inteColType = 14
        inteColTotal = 15
        inteColCount = 16
    End Enum
    Public strODTSQLColumns As String = "OrderID,EntryDt,EntryTm,Whse,Slsrep,Zeros,CustNum,ShipTo,Message,CreateDt,Route,PONum,Source,status,type,total"
    Public strODTSQLColumn() As String = strODTSQLColumns.Split(",")
    Public Enum enumCDTSQLColumns
        inteColNum = 0
        inteColCustomer = 1
        inteColAddress = 2
        inteColCity = 3
        inteColState = 4
        inteColBranch = 5
        inteColSlsrep = 6
        inteColNameNum = 7
        inteColCount = 8
    End Enum
    Public strCDTSQLColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep,NameNum"
    Public strCDTSQLColumn() As String = strCDTSQLColumns.Split(",")
    Public Enum enumCDTColumns
        inteColTopic = 0
        inteColCustNum = 1
        inteColCustomer = 2
        inteColAddr1 = 3
        inteColCity = 4
        inteColState = 5
        inteColBranch = 6
        inteColSRNo = 7
        inteColCount = 8
    End Enum
    Public strCDTColumns As String = "Topic,CustNo,Customer,Address,City,St,Branch,SRNo"
    Public strCDTColumn() As String = strCDTColumns.Split(",")
    Public strCDTColumnLengths As String = "2,6,35,30,30,2,6,6"
    Public strCDTColumnLength() As String = strCDTColumnLengths.Split(",")
    Public Enum enumIDTColumns
        inteColTopic = 0
        inteColWhseCd = 1
        inteColItem = 2
        inteColItemDesc = 3
        inteColUM1 = 4
        inteColUM2 = 5
        inteColUM3 = 6
        inteColUM4 = 7
        inteColU1ss = 8
        inteColU2ss = 9
        inteColU3ss = 10
        inteColU4ss = 11
        inteColQM1 = 12
        inteColQM2 = 13
        inteColQM3 = 14
        inteColQM4 = 15
        inteColUPC1 = 16
        inteColUPC2 = 17
        inteColUPC3 = 18
        inteColUPC4 = 19
        inteColRtlPakDesc = 20
        inteColGuaranteedReturn = 21
        inteColSubItem = 22
        inteColQOH1 = 23
        inteColQOH2 = 24
        inteColQOH3 = 25
        inteColQOH4 = 26
        inteColItemStatus = 27
        inteColStdSell = 28
        inteColQOHSSU = 29
        inteColCatNo = 30
        inteColSCNo = 31
        inteColPCNo = 32
        inteColBrand = 33
        inteColPHNo = 34
        inteColCount = 35
    End Enum
    Public strIDTColumns As String = "Topic,WhseCd,ItemNum,ItemDesc,UM1,UM2,UM3,UM4,U1ss,U2ss,U3ss,U4ss,QM1,QM2,QM3,QM4,UPC1,UPC2,UPC3,UPC4,RtlPakDesc,GauranteedRet,SubItem,QOH1,QOH2,QOH3,QOH4,ItemStatus,StdSell,QOHSSU,CatNo,SCNo,PCNo,Brand,PHNo"
    Public strIDTColumn() As String = strIDTColumns.Split(",")
    ''' <summary>
    ''' There are 35 lengths, one for each of the 35 names and enum positions, in the same order.
    ''' </summary>
    Public strIDTColumnLengths As String = "2,6,6,35,3,3,3,3,1,1,1,1,5,5,5,5,15,15,15,15,10,1,6,7,7,7,7,1,1,8,2,5,5,10,4"
    Public strIDTColumnLength() As String = strIDTColumnLengths.Split(",")
    Public Enum enumClassDTColumns
        inteColType = 0
        inteColNum = 1
        inteColName = 2
        inteColCount = 3
    End Enum
    Public strClassDTColumns As String = "Type,Num,Name"
    Public strClassDTColumn() As String = strClassDTColumns.Split(",")
    Public strClassDTColumnLengths As String = "2,6,35"
    Public strClassDTColumnLength() As String = strClassDTColumnLengths.Split(",")
    Public Enum enumCatDTColumns
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColCatNo = 3
        inteColCategory = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum
    Public strCatDTColumns As String = "Junk1,Topic,Junk2,CatNo,Category,Display"
    Public strCatDTColumn() As String = strCatDTColumns.Split(",")
    ''' <summary>
    ''' Junk1 and Junk2 are padding fields with lengths of their own, and Display is given length 0,
    ''' so it takes no characters; the same layout is repeated in the class, brand and heading
    ''' tables below.
    ''' </summary>
    Public strCatDTColumnLengths As String = "48,2,18,2,35,0"
    Public strCatDTColumnLength() As String = strCatDTColumnLengths.Split(",")
    Public Enum enumSCDTColumns
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColSCNo = 3
        inteColSalesClass = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum
    Public strSCDTColumns As String = "Junk1,Topic,Junk2,SCNo,SalesClass,Display"
    Public strSCDTColumn() As String = strSCDTColumns.Split(",")
    Public strSCDTColumnLengths As String = "48,2,18,5,35,0"
    Public strSCDTColumnLength() As String = strSCDTColumnLengths.Split(",")
    Public Enum enumPCDTColumns
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColPCNo = 3
        inteColProductClass = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum
    Public strPCDTColumns As String = "Junk1,Topic,Junk2,PCNo,ProductClass,Display"
    Public strPCDTColumn() As String = strPCDTColumns.Split(",")
    Public strPCDTColumnLengths As String = "48,2,18,5,35,0"
    Public strPCDTColumnLength() As String = strPCDTColumnLengths.Split(",")
    Public Enum enumBrandDTColumns
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColBrand = 3
        inteColBrandDesc = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum
    Public strBrandDTColumns As String = "Junk1,Topic,Junk2,Brand,BrandDesc,Display"
    Public strBrandDTColumn() As String = strBrandDTColumns.Split(",")
    Public strBrandDTColumnLengths As String = "48,2,18,10,26,0"
    Public strBrandDTColumnLength() As String = strBrandDTColumnLengths.Split(",")
    Public Enum enumPHDTColumns
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColPHNo = 3
        inteColProductHeading = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum
    Public strPHDTColumns As String = "Junk1,Topic,Junk2,PHNo,ProductHeading,Display"
    Public strPHDTColumn() As String = strPHDTColumns.Split(",")
    Public strPHDTColumnLengths As String = "48,2,18,4,35,0"
    Public strPHDTColumnLength() As String = strPHDTColumnLengths.Split(",")
    Public Enum enumSDTColumns
        inteColUPC = 0
        inteColItemNum = 1
        inteColUnit = 2
        inteColEffDt = 3
        inteColSeqNo = 4
        inteColStatus = 5
        inteColCount = 6
    End Enum
    Public strSDTColumns As String = "UPC,ItemNo,Unit,EffDt,SeqNo,Status"
    Public strSDTColumn() As String = strSDTColumns.Split(",")
    Public strSDTColumnLengths As String = "15,6,1,8,3,1"
    Public strSDTColumnLength() As String = strSDTColumnLengths.Split(",")
    Public Enum enumPDTColumns
        inteColCustNo = 0
        inteColItemNo = 1
        inteColSSUnit = 2
        inteColU1Price = 3
        inteColU2Price = 4
        inteColU3Price = 5
        inteColU4Price = 6
        inteColU1Retail = 7
        inteColCount = 8
    End Enum
    Public strPDTColumns As String = "CustNo,ItemNo,SSU,U1Price,U2Price,U3Price,U4Price,U1Retail"
    Public strPDTColumn() As String = strPDTColumns.Split(",")
    Public strPDTColumnLengths As String = "6,6,1,10,10,10,10,10"
    Public strPDTColumnLength() As String = strPDTColumnLengths.Split(",")
    Public Enum enumBDTColumns
        inteColTopic = 0
        inteColItem = 1
        inteColRtlPakDesc = 2
        inteColPrice = 3
        inteColCount = 4
    End Enum
    Public strBDTColumns As String = "Topic,ItemNum,RtlPakDesc,Price"
    Public strBDTColumn() As String = strBDTColumns.Split(",")
    Public strBDTColumnLengths As String = "1,6,10,8"
    Public strBDTColumnLength() As String = strBDTColumnLengths.Split(",")
#End Region
    ''' <summary>
    ''' Text built by CheckBatteryPercent; it is cleared at the start of each call, so it holds only
    ''' the latest reading.
    ''' </summary>
    Public strBatteryMessage As String = ""
    ''' <summary>
    ''' Set by CheckBatteryPercent from the latest battery percent; it keeps its last value if that
    ''' routine fails before reaching the test.
    ''' </summary>
    Public blnAutoSaveOrders As Boolean = False
    ''' Message kinds handed to strMessage's pintColor, where a value above zero marks an error.
    Public Enum MsgType
        Info = 0
        ''' <summary>
        ''' Info and Information share the value 0, so either name compares equal to the other.
        ''' </summary>
        Information = 0
        [Error] = 1
    End Enum
    ''' <summary>
    ''' Passes straight through to the settings object's LoadRegistryValue, so the first call also
    ''' triggers the settings load. The arguments are ByRef so the settings method can write results
    ''' and error text back to the caller.
    ''' </summary>
    Public Function LoadRegistryValueWithEncryption(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrDD As String, ByRef pstrError As String) As Boolean
        Return objSettings.LoadRegistryValue(pstrVN, pstrVD, pstrDD, pstrError)
    End Function
    ''' <summary>
    ''' Delegates to the settings object's method of the same name, with ByRef arguments so
    ''' pstrError can be filled in.
    ''' </summary>
    Public Function SetRegistryValueWithEncryption(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean
        Return objSettings.SetRegistryValueWithEncryption(pstrVN, pstrVD, pstrError)
    End Function
    ''' Extracts every entry of the zip file into the folder, overwriting what is there.
    Public Function unzipFile(ByVal pstrZipPathFile As String, ByVal pstrFolder As String) As Boolean
        Try
            ' The Using block closes the archive even if an extraction throws.
            Using objZip As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(pstrZipPathFile)
                For Each objEntry As System.IO.Compression.ZipArchiveEntry In objZip.Entries
                    ' Entries with an empty Name, which are folder entries, are skipped. Files are
                    ' placed at their full relative path under pstrFolder, and ExtractToFile does
                    ' not create missing subfolders, so a nested entry without its folder throws.
                    ' Files extracted before any failure stay in place, and False is returned with
                    ' the message in gstrError.
                    If objEntry.Name.Length > 0 Then System.IO.Compression.ZipFileExtensions.ExtractToFile(objEntry, System.IO.Path.Combine(pstrFolder, objEntry.FullName), True)
                Next
            End Using
            Return True
        Catch ex As Exception
            gstrError = ex.Message
            Return False
        End Try
    End Function
End Module
