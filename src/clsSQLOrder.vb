''' <summary>
''' Holds one order's header fields in memory and moves them between an SQLite ORDERS table and a
''' fixed-width RCV text file. LoadOrder fills the fields from a stored row, and LoadLines then
''' builds the line collection from the loaded ID, warehouse and type. SaveOrder either inserts or
''' updates, and the Change methods each rewrite a single column. The insert, update and Change
''' methods read the order held in objSettings.objSelOrder rather than this instance's own fields,
''' so that object must be the order being edited. SendCurrentOrder chains CreateLocalRCVFile,
''' SaveToRCVFile, the host server send and MoveLocalRCVFile, which sets status 2 and so stops
''' further updates. Most methods catch their own errors, keep the message in mstrError or the text
''' log, and report failure as False or an empty string.
''' </summary>
Public Class clsSQLOrder

    ' basic error and logging variables and methods
    Dim mstrError As String = ""
    Public Property strError As String
        Get
            Return mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property
    Dim mstrLog As String = ""
    Public Property strLog As String
        Get
            Return mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property
    ''' <summary>
    ''' Empties the text log. The constructor calls it first, so the log of a new order starts from
    ''' its creation message.
    ''' </summary>
    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' pstrMessage has no declared type, so numbers such as row counts are concatenated as text. A
    ''' line break follows each message, so strLog reads one entry per line.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ' customer object
    Dim mobjCustomer As clsSQLCustomer
    ''' <summary>
    ''' Created on first read. Reading it also keeps the customer in step with strCustNum.
    ''' </summary>
    Public Property objCustomer() As clsSQLCustomer
        ' Used to hold customer detail information
        Get
            If mobjCustomer Is Nothing Then
                mobjCustomer = New clsSQLCustomer
            End If
            ' Reloads only when the order's customer number is non-blank and differs from the
            ' loaded customer's number. Setting strCustNum and then reading this property is
            ' enough to fetch the new customer; a blank number keeps whatever customer is already
            ' held.
            If mstrCustNum <> mobjCustomer.strNum AndAlso mstrCustNum.Trim.Length > 0 Then
                mobjCustomer.LoadCustomer(mstrCustNum)
            End If
            Return mobjCustomer

        End Get
        Set(value As clsSQLCustomer)
            mobjCustomer = value
        End Set
    End Property

    ' lines collection object
    Dim mobjLines As clsSQLOrderLines
    ''' <summary>
    ''' Created on first read, so callers can use objLines without a null check. LoadLines replaces
    ''' it with a freshly loaded collection.
    ''' </summary>
    Public Property objLines() As clsSQLOrderLines
        Get
            If mobjLines Is Nothing Then
                mobjLines = New clsSQLOrderLines
            End If
            Return mobjLines
        End Get
        Set(value As clsSQLOrderLines)
            mobjLines = value
        End Set
    End Property

    Dim mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0

    ' RCV file record field lengths
    Dim mintRcdTypeLength As Integer = 1
    ''' <summary>
    ''' Widths used by CreateHeaderRecord. The record type H and the two zero characters are written
    ''' there as literals, and the source character is appended without padding.
    ''' </summary>
    Dim mintSlsmnNoLength As Integer = 6
    Dim mintZeroesLength As Integer = 2
    Dim mintCustNumberLength As Integer = 6
    Dim mintShipToLength As Integer = 2
    Dim mintMessageLength As Integer = 23
    Dim mintCreateDateLength As Integer = 6
    Dim mintRouteLength As Integer = 6
    Dim mintPONumberLength As Integer = 22
    Dim mintSourceLength As Integer = 1

    ' table field variables
    Dim mintOrderID As Integer = 0
    ''' <summary>
    ''' Entry date and time default to the moment the object is built. The insert does not write
    ''' them, so they change only when LoadOrder copies a stored row.
    ''' </summary>
    Dim mstrEntryDt As String = Now.Date
    Dim mstrEntryTm As String = Now.TimeOfDay.ToString
    Dim mstrWhse As String = "1"
    Dim mstrSlsrep As String = ""
    Dim mstrCustNum As String = ""
    Dim mstrShipTo As String = ""
    Dim mstrMessage As String = ""
    ''' <summary>
    ''' Holds a general date string until InternalCreateOrder stamps the MMddyy form.
    ''' CreateHeaderRecord cannot parse this default as MMddyy, so it writes six blanks for an order
    ''' that was never saved.
    ''' </summary>
    Dim mstrCreateDt As String = Now.Date()
    Dim mstrRoute As String = ""
    Dim mstrPONum As String = ""
    ''' <summary>
    ''' Written as the final character of the header record, where the default D fills the
    ''' one-character source field.
    ''' </summary>
    Dim mstrSource As String = "D"
    Dim mstrDefaultCR As String = ""
    Dim mstrShipDate As String = ""
    ''' <summary>
    ''' Status values used in this class are below 2 (still editable), 2 (sent, set by
    ''' MoveLocalRCVFile) and 9 (deleted, set by DeleteOrder). InternalUpdateOrder only touches rows
    ''' below 2.
    ''' </summary>
    Dim mintStatus As Integer = 0
    Dim mintType As Integer = 0
    Dim mdblTotal As Double = 0

    ''' <summary>
    ''' The constructor clears the log, counts the instance and creates empty customer and line
    ''' objects, so both are ready before any load.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSQLOrder : New.")

            ' Shared counter kept in objSettings and shown by DebugPrint. It rises once for each
            ' order object built here and is not lowered by Cleanup.
            objSettings.intOrderInstance += 1

            If mobjCustomer Is Nothing Then
                mobjCustomer = New clsSQLCustomer
            End If

            If mobjLines Is Nothing Then
                AddToLog("...create order lines object.")
                mobjLines = New clsSQLOrderLines
            End If

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the customer and clears the lines, logging the line count before and after so the log
    ''' shows whether clearing worked. After this call, objCustomer and dt create fresh empty
    ''' objects on their next read.
    ''' </summary>
    Public Sub Cleanup()
        Try
            If mobjCustomer IsNot Nothing Then
                mobjCustomer = Nothing
            End If
            If mobjLines IsNot Nothing Then
                AddToLog("...order lines: " & mobjLines.dt.Rows.Count)
                mobjLines.Cleanup()
                AddToLog("...lines cleared: " & mobjLines.dt.Rows.Count)
            End If

            ' mdt exists only after dt, ResetDT or LoadOrder has run. On an object where none of
            ' them ran, this Dispose call throws and the message goes to the log instead.
            mdt.Dispose()
            mdt = Nothing
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ' datatable and related functions

    Dim mdt As DataTable
    ''' <summary>
    ''' Created on first read. LoadOrder replaces it through ResetDT and then loads the selected row
    ''' into it.
    ''' </summary>
    Public Property dt() As DataTable
        ' Used to hold field values as some operations
        ' need to pass values in and out at a field level
        Get
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            Return mdt
        End Get
        Set(value As DataTable)
            mdt = value
        End Set
    End Property

    ''' <summary>
    ''' Reads through dt, which creates an empty table when none exists, so before any load this
    ''' returns 0.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Replaces the table with a new empty one so the next Load does not add rows to earlier
    ''' results.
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


    ' Not all tables will have automatic incrementing integer ID fields
    ' so we need to determine how to get these values for each occurrence
    Public Property intOrderID() As Integer
        Get
            Return mintOrderID
        End Get
        Set(value As Integer)
            mintOrderID = value
        End Set
    End Property

    Public Property strEntryDt() As String
        Get
            Return mstrEntryDt
        End Get
        Set(value As String)
            mstrEntryDt = value
        End Set
    End Property
    Public Property strEntryTm() As String
        Get
            Return mstrEntryTm
        End Get
        Set(value As String)
            mstrEntryTm = value
        End Set
    End Property

    Public Property strWhse() As String
        Get
            Return mstrWhse
        End Get
        Set(value As String)
            mstrWhse = value
        End Set
    End Property

    ' Rule : When billing a house account from this program will always be
    ' under the AR entry number(our)
    Public Property strSlsrep() As String
        Get
            ' Reading the salesman number runs ValidateSlsrep, which may overwrite the stored
            ' value. Every read, including the one CreateHeaderRecord makes, therefore reflects
            ' the current mode.
            ValidateSlsrep()
            Return mstrSlsrep
        End Get
        Set(value As String)
            mstrSlsrep = value
        End Set
    End Property

    ''' <summary>
    ''' Changing this value makes the next read of objCustomer load the matching customer.
    ''' </summary>
    Public Property strCustNum() As String
        Get
            Return mstrCustNum
        End Get
        Set(value As String)
            mstrCustNum = value
        End Set
    End Property

    ''' <summary>
    ''' InternalCreateOrder and InternalUpdateOrder store two spaces when this is empty, matching
    ''' the two-character ship-to field of the header record.
    ''' </summary>
    Public Property strShipTo() As String
        Get
            Return mstrShipTo
        End Get
        Set(value As String)
            mstrShipTo = value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(value As String)
            mstrMessage = value
        End Set
    End Property

    ''' <summary>
    ''' After an insert this holds month, day and two-digit year with no separators, the only form
    ''' CreateHeaderRecord accepts.
    ''' </summary>
    Public Property strCreateDt() As String
        Get
            Return mstrCreateDt
        End Get
        Set(value As String)
            mstrCreateDt = value
        End Set
    End Property

    Public Property strRoute() As String
        Get
            Return mstrRoute
        End Get
        Set(value As String)
            mstrRoute = value
        End Set
    End Property

    Public Property strPONum() As String
        Get
            Return mstrPONum
        End Get
        Set(value As String)
            mstrPONum = value
        End Set
    End Property

    Public Property strSource() As String
        Get
            Return mstrSource
        End Get
        Set(value As String)
            mstrSource = value
        End Set
    End Property

    ''' <summary>
    ''' See the status values noted at mintStatus. SaveOrder chooses update or insert by the order
    ''' ID, not by this value.
    ''' </summary>
    Public Property intStatus() As Integer
        Get
            Return mintStatus
        End Get
        Set(value As Integer)
            mintStatus = value
        End Set
    End Property

    Public Property strDefaultCR() As String
        Get
            Return mstrDefaultCR
        End Get
        Set(value As String)
            mstrDefaultCR = value
        End Set
    End Property

    Public Property strShipDate() As String
        Get
            Return mstrShipDate
        End Get
        Set(value As String)
            mstrShipDate = value
        End Set
    End Property

    Public Property intType() As Integer
        Get
            Return mintType
        End Get
        Set(value As Integer)
            mintType = value
        End Set
    End Property
    Public ReadOnly Property strTypeAbbr() As String
        Get
            ' Unknown type values fall back to the order code, so an intType of 7 gives O, the
            ' same as type 0.
            Select Case intType
                Case 0 ' order
                    Return "O"
                Case 1  ' credit
                    Return "C"
                Case 2  ' labels
                    Return "L"
                Case 3  ' retail inventory
                    Return "R"
                Case 4  ' price book
                    Return "P"
                Case 5  ' print call labels
                    Return "A"
                Case Else
                    Return "O"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Same mapping as strTypeAbbr, returning the display name. Any value outside 0 to 5 shows as
    ''' Order.
    ''' </summary>
    Public ReadOnly Property strType() As String
        Get
            Select Case intType
                Case 0 ' order
                    Return "Order"
                Case 1  ' credit
                    Return "Credit"
                Case 2  ' labels
                    Return "Labels"
                Case 3  ' retail inventory
                    Return "Retail Inventory"
                Case 4  ' price book
                    Return "Pre-book"
                Case 5  ' print call labels
                    Return "Auto-Labels"
                Case Else
                    Return "Order"
            End Select
        End Get
    End Property

    Public Property dblTotal() As Double
        Get
            Return mdblTotal
        End Get
        Set(value As Double)
            mdblTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the backing fields directly, so unlike the strSlsrep property it does not run
    ''' ValidateSlsrep and shows the salesman number exactly as stored.
    ''' </summary>
    Public Function DebugPrint() As String
        Dim strResult As String = ""

        Try
            strResult = "Instances: " & objSettings.intOrderInstance & vbNewLine
            strResult += "OrderID:   " & mintOrderID.ToString & vbNewLine
            strResult += "EntryDt:   " & mstrEntryDt & vbNewLine
            strResult += "EntryTm:   " & mstrEntryTm & vbNewLine
            strResult += "Whse:      " & mstrWhse & vbNewLine
            strResult += "Slsrep:    " & mstrSlsrep & vbNewLine
            strResult += "CustNum:   " & mstrCustNum & vbNewLine
            strResult += "ShipTo:    " & mstrShipTo & vbNewLine
            strResult += "Message:   " & mstrMessage & vbNewLine
            strResult += "CreateDt:  " & mstrCreateDt & vbNewLine
            strResult += "Route:     " & mstrRoute & vbNewLine
            strResult += "PONum:     " & mstrPONum & vbNewLine
            strResult += "Source:    " & mstrSource & vbNewLine
            strResult += "DefaultCR: " & mstrDefaultCR & vbNewLine
            strResult += "ShipDate:  " & mstrShipDate & vbNewLine
            strResult += "Status:    " & mintStatus.ToString & vbNewLine
            strResult += "Type:      " & mintType.ToString & vbNewLine
            strResult += "Total:     " & mdblTotal.ToString & vbNewLine

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try

        Return strResult
    End Function

    ''' <summary>
    ''' Brings mstrSlsrep in line with the current mode. In salesman mode a value equal to strNull
    ''' or all blanks is replaced by objSettings.strSlsmnNo. In any other mode the value is cleared,
    ''' so strSlsrep always reads as empty there.
    ''' </summary>
    Private Function ValidateSlsrep() As String
        Dim bolResult As Boolean = False

        Try
            ' Only salesman mode keeps a salesman number on the order; this is the house-account
            ' rule described above strSlsrep.
            If objSettings.intModeIndex = clsLANTAZOSettings.enumMode.inteSalesman Then ' alpha
                If mstrSlsrep = strNull Then
                    mstrSlsrep = objSettings.strSlsmnNo
                ElseIf mstrSlsrep.Trim.Length = 0 Then
                    mstrSlsrep = objSettings.strSlsmnNo
                End If
            Else
                mstrSlsrep = ""
            End If
            Return True
        Catch ex As Exception
            bolResult = False
            mstrSlsrep = ""
        End Try

        Return bolResult
    End Function

    ' CRUD here

    Public Function LoadOrder(pintOrderID As Integer) As Boolean
        ' Loads the row for pintOrderID into a fresh dt and copies its first row into the fields.
        Dim bolResult As Boolean = False
        Dim strSQL As String = ""
        Try
            ' reset the DT
            ResetDT()

            ' Each database method opens its own connection from objSettings.objDatabase.strConn
            ' and closes it when the Using block ends, so no connection is held between calls.
            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                Dim slcLocalCmd As SQLite.SQLiteCommand = conLocal.CreateCommand

                strSQL = "Select OrderID,EntryDt,EntryTm,Whse,Slsrep,CustNum,ShipTo,Message,CreateDt,Route,PONum,Source,DefaultCR,ShipDate,status,Type,total from ORDERS WHERE OrderID = " & pintOrderID.ToString

                slcLocalCmd.CommandText = strSQL

                Dim sdrOrders As SQLite.SQLiteDataReader
                sdrOrders = slcLocalCmd.ExecuteReader
                ' DataTable.Load reads all rows from the reader into mdt. Since OrderID selects a
                ' single order, at most the first row is used.
                mdt.Load(sdrOrders)

                AddToLog(" Loaded: " & mdt.Rows.Count)

                ' With no matching row the fields keep their previous values and the method still
                ' returns True. Callers can check intCount to tell an empty result from a loaded
                ' order.
                If mdt.Rows.Count >= 1 Then
                    If Not InternalFill(mdt.Rows(0)) Then
                        Throw New Exception("No data")
                    End If
                End If
                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing

            End Using

            ' True means the query ran, not that a row was found.
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadOrder " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies one ORDERS row into the fields. A database null in any of the required columns fails
    ''' the conversion to String or Integer, and the method then returns False.
    ''' </summary>
    Private Function InternalFill(pdr As DataRow) As Boolean
        Try
            mintOrderID = pdr.Item("OrderID")
            mstrEntryDt = pdr.Item("EntryDt")
            mstrEntryTm = pdr.Item("EntryTm")
            mstrWhse = pdr.Item("Whse")
            mstrSlsrep = pdr.Item("Slsrep")
            mstrCustNum = pdr.Item("CustNum")

            mstrMessage = pdr.Item("Message")

            mstrCreateDt = pdr.Item("CreateDt")

            mstrRoute = pdr.Item("Route")
            mstrPONum = pdr.Item("PONum")
            mstrSource = pdr.Item("Source")

            ' Column lookup by name on a DataRow falls back to a case-insensitive match, so the
            ' lowercase status and total columns selected by LoadOrder are found here.
            mintStatus = pdr.Item("Status")
            mintType = pdr.Item("Type")

            mstrDefaultCR = ""
            ' DefaultCR, ShipDate and ShipTo are read inside their own Try blocks. A null or
            ' missing column leaves them empty instead of failing the whole fill.
            Try
                mstrDefaultCR = pdr.Item("DefaultCR")
            Catch ex As Exception

            End Try
            mstrShipDate = ""
            Try
                mstrShipDate = pdr.Item("ShipDate")
            Catch ex As Exception

            End Try
            mstrShipTo = ""
            Try
                mstrShipTo = pdr.Item("ShipTo")
            Catch ex As Exception

            End Try
            mstrDefaultCR = ""
            Try
                mstrDefaultCR = pdr.Item("DefaultCR")
            Catch ex As Exception

            End Try

            ' Stored total converted to Double; a null here fails the fill like the other required
            ' columns.
            mdblTotal = pdr.Item("Total")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Throws away the current line collection and loads a new one. This depends on LoadOrder
    ''' having set mintOrderID, mstrWhse and mintType first, because those three values select the
    ''' lines.
    ''' </summary>
    Public Function LoadLines() As Boolean
        Dim bolResult As Boolean = False
        Dim strSQL As String = ""
        Try
            If objLines IsNot Nothing Then
                objLines.Cleanup()
                objLines = Nothing
            End If
            objLines = New clsSQLOrderLines

            ' The result of the line load becomes the method's result. An exception instead
            ' returns False with the message in mstrError.
            bolResult = objLines.LoadLinesByOrderID(mintOrderID, mstrWhse, mintType)

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadLines " & mstrError)
            Return False
        End Try
        Return bolResult
    End Function

    ''' <summary>
    ''' Chooses between update and insert. Both paths act on objSettings.objSelOrder, so calling
    ''' this on any other instance still saves the selected order.
    ''' </summary>
    Public Function SaveOrder() As Boolean
        Try
            ' A positive ID means the row already exists; 0 or a negative value creates a new
            ' order.
            If Val(mintOrderID) > 0 Then ' update
                If Not InternalUpdateOrder() Then
                    Throw New Exception("Could not update Order: " & mstrError)
                End If
            Else
                If Not InternalCreateOrder() Then
                    Throw New Exception(mstrError)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts objSettings.objSelOrder as a new ORDERS row, filling in missing defaults first. It
    ''' then reloads that order from the database so its OrderID and stored values match the new
    ''' row.
    ''' </summary>
    Private Function InternalCreateOrder() As Boolean
        Dim bolResult As Boolean = False
        Dim intRowsAffected As Integer = 0
        Dim strSQL As String = ""
        Dim strDebug As String = ""
        Dim intID As Integer = 0

        Try
            ' A new order needs a customer; without one nothing is written and mstrError explains
            ' why.
            If objSettings.objSelOrder.strCustNum.Trim.Length = 0 Then
                Throw New Exception("Select a customer before saving.")
            End If

            ' Warehouse priority: the customer's branch, then the default warehouse setting, then
            ' 1. For example, a customer with a blank branch and no default warehouse setting is
            ' saved with warehouse 1.
            If objSettings.objSelOrder.objCustomer.strBranch.Trim.Length > 0 Then
                objSettings.objSelOrder.strWhse = objSettings.objSelOrder.objCustomer.strBranch

            ElseIf objSettings.strDefaultWarehouse.Trim.Length = 0 Then
                objSettings.objSelOrder.strWhse = "1"
            Else
                objSettings.objSelOrder.strWhse = objSettings.strDefaultWarehouse
            End If

            ' A blank salesman number takes the setting's salesman number when there is one.
            ' Reading strSlsrep has already run ValidateSlsrep, which clears the value in any mode
            ' other than salesman mode.
            If objSettings.objSelOrder.strSlsrep.Trim.Length = 0 Then
                If objSettings.strSlsmnNo.Trim.Length = 0 Then
                    objSettings.objSelOrder.strSlsrep = ""
                Else
                    objSettings.objSelOrder.strSlsrep = objSettings.strSlsmnNo
                End If
            End If

            ' An empty ship-to is stored as two spaces, the width of the ship-to field in the RCV
            ' header.
            If objSettings.objSelOrder.strShipTo = "" Then
                objSettings.objSelOrder.strShipTo = "  "
            End If

            If objSettings.objSelOrder.strCreateDt = "" Then
                objSettings.objSelOrder.strCreateDt = Today.Date.ToString
            End If
            ' Replaces any earlier value, so every new order is stamped with today's date as
            ' month, day and year digits; month 3 and day 5 give 0305 followed by the last two
            ' digits of the year. CreateHeaderRecord parses exactly this MMddyy form.
            objSettings.objSelOrder.strCreateDt = Month(Today.Date).ToString.PadLeft(2, "0") & Today.Day.ToString.PadLeft(2, "0") & Year(Today.Date).ToString.Substring(2, 2)

            ' OrderID is omitted so the database assigns it. EntryDt and EntryTm are not written
            ' either.
            strSQL = "INSERT INTO ORDERS (Whse, Slsrep, CustNum, ShipTo, Message, CreateDt, Route, PONum, Source, DefaultCR, ShipDate, status, type, total) VALUES (:W,:SR,:CN,:SH,:M,:CD,:R,:PO,:SOU,:CR,:SD,:ST,:TY,:TOT); "

            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                Dim slcLocalCmd As SQLite.SQLiteCommand = conLocal.CreateCommand
                ' The insert and the ID read share one transaction on one connection, so
                ' max(orderID) is read before any commit and sees the row just added.
                Using tran As SQLite.SQLiteTransaction = conLocal.BeginTransaction()

                    slcLocalCmd.CommandText = strSQL
                    slcLocalCmd.Parameters.AddWithValue(":W", If(objSettings.objSelOrder.strWhse, ""))
                    slcLocalCmd.Parameters.AddWithValue(":SR", If(objSettings.objSelOrder.strSlsrep, ""))
                    slcLocalCmd.Parameters.AddWithValue(":CN", If(objSettings.objSelOrder.strCustNum, ""))
                    slcLocalCmd.Parameters.AddWithValue(":SH", If(objSettings.objSelOrder.strShipTo, ""))
                    slcLocalCmd.Parameters.AddWithValue(":M", If(objSettings.objSelOrder.strMessage, ""))
                    slcLocalCmd.Parameters.AddWithValue(":CD", If(objSettings.objSelOrder.strCreateDt, ""))
                    slcLocalCmd.Parameters.AddWithValue(":R", If(objSettings.objSelOrder.strRoute, ""))
                    slcLocalCmd.Parameters.AddWithValue(":PO", If(objSettings.objSelOrder.strPONum, ""))
                    slcLocalCmd.Parameters.AddWithValue(":SOU", If(objSettings.objSelOrder.strSource, ""))
                    slcLocalCmd.Parameters.AddWithValue(":CR", If(objSettings.objSelOrder.strDefaultCR, ""))
                    slcLocalCmd.Parameters.AddWithValue(":SD", If(objSettings.objSelOrder.strShipDate, ""))
                    slcLocalCmd.Parameters.AddWithValue(":ST", objSettings.objSelOrder.intStatus)
                    slcLocalCmd.Parameters.AddWithValue(":TY", objSettings.objSelOrder.intType)
                    slcLocalCmd.Parameters.AddWithValue(":TOT", objSettings.objSelOrder.dblTotal)
                    ' A failed insert is caught here, leaving intRowsAffected at 0. The
                    ' transaction then rolls back, intID stays 0, and the method returns False
                    ' with mstrError already set.
                    Try
                        intRowsAffected = slcLocalCmd.ExecuteNonQuery
                    Catch ex As Exception
                        mstrError = ex.Message
                        AddToLog(" *** : Couldn't save order :" & mstrError)
                        bolResult = False
                    End Try


                    ' Commits only when exactly one row went in; anything else rolls the insert
                    ' back.
                    If intRowsAffected = 1 Then
                        slcLocalCmd.Parameters.Clear()
                        slcLocalCmd.CommandText = "SELECT max(orderID) FROM Orders "

                        ' The new ID is taken as the highest OrderID in the table at that moment.
                        intID = slcLocalCmd.ExecuteScalar
                        tran.Commit()
                    Else
                        tran.Rollback()
                    End If
                    slcLocalCmd.Dispose()
                    slcLocalCmd = Nothing

                End Using

            End Using

            ' A new ID above 0 means the insert committed. The selected order is then reloaded so
            ' its intOrderID becomes positive, and the next SaveOrder updates instead of inserting
            ' again.
            If intID > 0 Then

                ' The reload result is not checked, so a failed reload still returns True for the
                ' committed insert.
                If Not objSettings.objSelOrder.LoadOrder(intID) Then

                End If

                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't save order :" & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the fields of objSettings.objSelOrder back to its row after applying the same
    ''' defaults as the insert. CreateDt, EntryDt and EntryTm are not in the update, so the create
    ''' date set at insert stays fixed.
    ''' </summary>
    Private Function InternalUpdateOrder() As Boolean
        Dim bolResult As Boolean = False
        Dim intRowsAffected As Integer = 0
        Dim strSQL As String = ""
        Dim strDebug As String = ""

        Try
            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                Dim slcLocalCmd As SQLite.SQLiteCommand = conLocal.CreateCommand
                Using tran As SQLite.SQLiteTransaction = conLocal.BeginTransaction()

                    ' The status filter leaves sent (2) and deleted (9) orders unchanged. The
                    ' affected row count is not checked, so such an attempt still returns True.
                    strSQL = "Update ORDERS set Whse = :W, Slsrep= :SR, CustNum= :CN, " &
                  "ShipTo= :SH, Message= :M, Route= :RT, " &
                  "PONum= :PO, Source= :SOU, " &
                  "DefaultCR= :CR, ShipDate= :SD, status= :ST, type= :TY, total= :TOT " &
                  "WHERE OrderID = :ID and Status < 2 "

                    ' Missing warehouse, salesman, ship-to or PO values are filled before binding,
                    ' using the same fallbacks as InternalCreateOrder apart from the customer
                    ' branch.
                    If objSettings.objSelOrder.strWhse = strNull Then
                        If objSettings.strDefaultWarehouse.Trim.Length = 0 Then
                            objSettings.objSelOrder.strWhse = "1"
                        Else
                            objSettings.objSelOrder.strWhse = objSettings.strDefaultWarehouse
                        End If
                    End If

                    If objSettings.objSelOrder.strSlsrep = strNull Then
                        If objSettings.strSlsmnNo.Trim.Length = 0 Then
                            objSettings.objSelOrder.strSlsrep = ""
                        Else
                            objSettings.objSelOrder.strSlsrep = objSettings.strSlsmnNo
                        End If
                    End If

                    If objSettings.objSelOrder.strShipTo = strNull Then
                        objSettings.objSelOrder.strShipTo = "  "
                    End If

                    If objSettings.objSelOrder.strPONum = strNull Then
                        objSettings.objSelOrder.strPONum = ""
                    End If


                    slcLocalCmd.Parameters.AddWithValue(":W", If(objSettings.objSelOrder.strWhse, ""))
                    slcLocalCmd.Parameters.AddWithValue(":SR", If(objSettings.objSelOrder.strSlsrep, ""))
                    slcLocalCmd.Parameters.AddWithValue(":CN", If(objSettings.objSelOrder.strCustNum, ""))
                    slcLocalCmd.Parameters.AddWithValue(":SH", If(objSettings.objSelOrder.strShipTo, ""))
                    slcLocalCmd.Parameters.AddWithValue(":M", If(objSettings.objSelOrder.strMessage, ""))
                    slcLocalCmd.Parameters.AddWithValue(":RT", If(objSettings.objSelOrder.strRoute, ""))
                    slcLocalCmd.Parameters.AddWithValue(":PO", If(objSettings.objSelOrder.strPONum, ""))
                    slcLocalCmd.Parameters.AddWithValue(":SOU", If(objSettings.objSelOrder.strSource, ""))
                    slcLocalCmd.Parameters.AddWithValue(":CR", If(objSettings.objSelOrder.strDefaultCR, ""))
                    slcLocalCmd.Parameters.AddWithValue(":SD", If(objSettings.objSelOrder.strShipDate, ""))
                    slcLocalCmd.Parameters.AddWithValue(":ST", objSettings.objSelOrder.intStatus)
                    slcLocalCmd.Parameters.AddWithValue(":TY", objSettings.objSelOrder.intType)
                    slcLocalCmd.Parameters.AddWithValue(":TOT", objSettings.objSelOrder.dblTotal)
                    slcLocalCmd.Parameters.AddWithValue(":ID", objSettings.objSelOrder.intOrderID)

                    slcLocalCmd.CommandText = strSQL
                    ' Runs inside the transaction opened above, and the commit that follows makes
                    ' the change permanent.
                    intRowsAffected = slcLocalCmd.ExecuteNonQuery
                    slcLocalCmd.Dispose()
                    slcLocalCmd = Nothing

                    tran.Commit()

                End Using
            End Using

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't save order :" & mstrError)
            Return False
        End Try
    End Function

    ' These functions located in history (and pending) only at first

    Public Function ChangeOrderType(pintType As Integer) As Boolean
        ' Sets the order type of objSettings.objSelOrder's row. The order ID and the type are
        ' written into the SQL text, and the in-memory intType is not changed.
        Dim bolResult As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim intNumRows As Integer = 0
            Dim slcLocalCmd As SQLite.SQLiteCommand

            strSQL = ""
            intNumRows = 0

            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                slcLocalCmd = conLocal.CreateCommand
                strSQL = " Update Orders Set Type = :T Where OrderID = :O "
                ' Replacing :O first and :T second gives, for order 42 and type 1, the statement
                ' Update Orders Set Type = 1 Where OrderID = 42.
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                strSQL = strSQL.Replace(":T", pintType)
                slcLocalCmd.CommandText = strSQL

                ' This should execute properly in a try catch

                slcLocalCmd.ExecuteNonQuery()

                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Change methods share one pattern: one column of objSettings.objSelOrder's row is
    ''' updated, the new value bound as a parameter and the ID written into the SQL. Each returns
    ''' True whether or not a row matched, and none changes the matching in-memory field.
    ''' </summary>
    Public Function ChangeMessage(pstrMessage As String) As Boolean
        Dim bolResult As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim slcLocalCmd As SQLite.SQLiteCommand

            strSQL = ""

            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                slcLocalCmd = conLocal.CreateCommand
                strSQL = " Update Orders Set Message = :M Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                slcLocalCmd.Parameters.AddWithValue(":M", If(pstrMessage, ""))
                slcLocalCmd.CommandText = strSQL

                ' This should execute properly in a try catch

                slcLocalCmd.ExecuteNonQuery()

                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates only the stored route. For types 1 to 5, CreateHeaderRecord still replaces the route
    ''' when the file is written.
    ''' </summary>
    Public Function ChangeRoute(pstr As String) As Boolean
        Dim bolResult As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim slcLocalCmd As SQLite.SQLiteCommand

            strSQL = ""

            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                slcLocalCmd = conLocal.CreateCommand
                strSQL = " Update Orders Set Route = :R Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                slcLocalCmd.Parameters.AddWithValue(":R", If(pstr, ""))
                slcLocalCmd.CommandText = strSQL

                ' This should execute properly in a try catch

                slcLocalCmd.ExecuteNonQuery()

                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates the stored PO number. The header record keeps at most its first 22 characters.
    ''' </summary>
    Public Function ChangePONum(pstr As String) As Boolean
        Dim bolResult As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim slcLocalCmd As SQLite.SQLiteCommand

            strSQL = ""

            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                slcLocalCmd = conLocal.CreateCommand
                strSQL = " Update Orders Set PONum = :PO Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                slcLocalCmd.Parameters.AddWithValue(":PO", If(pstr, ""))
                slcLocalCmd.CommandText = strSQL

                ' This should execute properly in a try catch

                slcLocalCmd.ExecuteNonQuery()

                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates the stored ship date, which CreateHeaderRecord puts into the type 3 message when it
    ''' is six characters long.
    ''' </summary>
    Public Function ChangeShipDate(pstr As String) As Boolean
        Dim bolResult As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim slcLocalCmd As SQLite.SQLiteCommand

            strSQL = ""

            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                slcLocalCmd = conLocal.CreateCommand
                strSQL = " Update Orders Set ShipDate = :SD Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                slcLocalCmd.Parameters.AddWithValue(":SD", If(pstr, ""))
                slcLocalCmd.CommandText = strSQL

                ' This should execute properly in a try catch

                slcLocalCmd.ExecuteNonQuery()

                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates the stored warehouse. LoadLines uses the warehouse in memory, so reload the order
    ''' first if lines must follow this change.
    ''' </summary>
    Public Function ChangeWhse(pstr As String) As Boolean
        Dim bolResult As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim slcLocalCmd As SQLite.SQLiteCommand

            strSQL = ""

            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                slcLocalCmd = conLocal.CreateCommand
                strSQL = " Update Orders Set Whse = :W Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                slcLocalCmd.Parameters.AddWithValue(":W", If(pstr, ""))
                slcLocalCmd.CommandText = strSQL

                ' This should execute properly in a try catch

                slcLocalCmd.ExecuteNonQuery()

                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates DefaultCR, whose single character builds the CR route of credit orders in
    ''' CreateHeaderRecord.
    ''' </summary>
    Public Function ChangeReason(pstr As String) As Boolean
        Dim bolResult As Boolean = False
        Try
            Dim strSQL As String = ""
            Dim slcLocalCmd As SQLite.SQLiteCommand

            strSQL = ""

            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                slcLocalCmd = conLocal.CreateCommand
                strSQL = " Update Orders Set DefaultCR = :CR Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.intOrderID.ToString)
                slcLocalCmd.Parameters.AddWithValue(":CR", If(pstr, ""))
                slcLocalCmd.CommandText = strSQL

                ' This should execute properly in a try catch

                slcLocalCmd.ExecuteNonQuery()

                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one header record and this order's detail records to pstrRCVFilename. Appending lets
    ''' SendCurrentOrder write into the empty file CreateLocalRCVFile has just made.
    ''' </summary>
    Public Function SaveToRCVFile(pstrRCVFilename As String) As Boolean
        Try
            mstrError = ""
            Dim strPath As String = objSettings.strLocalExportPath
            Dim strFileName As String = pstrRCVFilename

            Dim strLine As String = ""

            mstrError = ""

            Dim strData As String = ""

            ' The directory check uses strLocalExportPath while the writes use the full file name
            ' passed in, so callers should pass a path inside that directory.
            If Not System.IO.Directory.Exists(strPath) Then
                System.IO.Directory.CreateDirectory(strPath)
            End If

            ' When CreateHeaderRecord fails it returns an empty string, so no header text is
            ' appended.
            strLine = CreateHeaderRecord()
            System.IO.File.AppendAllText(pstrRCVFilename, strLine)
            ' Detail records come from the line collection, formatted for the given order type.
            strLine = objLines.CreateDetailRecord(mintType)
            ' The header is already in the file when an empty detail block raises this error, and
            ' the method then returns False.
            If strLine.Trim.Length = 0 Then
                Throw New Exception("No lines found on order")
            End If
            System.IO.File.AppendAllText(pstrRCVFilename, strLine)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds one fixed-width header line. Each field is built in its own Try, so one bad field
    ''' falls back to blanks or zeros and the rest of the record is still written. Expected width is
    ''' 1 + 6 + 2 + 6 + 2 + 23 + 6 + 6 + 22 + 1 = 75 characters plus the line break.
    ''' </summary>
    Private Function CreateHeaderRecord() As String
        Try
            Dim intTry As Integer = 0
            Dim strField As String = ""
            ' The record type character opens the line.
            Dim strResult As String = "H"
            Dim datBkDate As Date

            Try
                ' Goes through the strSlsrep property, so ValidateSlsrep runs first. Salesman 42
                ' becomes 42 followed by four spaces, and outside salesman mode the field is six
                ' blanks. PadRight does not shorten, so a longer value widens the record.
                strField = strSlsrep
                strField = strField.PadRight(mintSlsmnNoLength, " ")
                strResult &= strField
            Catch ex As Exception
                strResult &= "      "
            End Try

            ' Fixed pair of zero characters between salesman and customer, matching
            ' mintZeroesLength.
            strResult &= "00"

            Try
                strField = strCustNum
                ' Customer numbers are zero-filled on the left, so 1234 is written as 001234.
                ' Longer numbers are not cut and widen the record.
                strField = strField.PadLeft(mintCustNumberLength, "0")
                strResult &= strField
            Catch ex As Exception
                strResult &= "000000"
            End Try


            Try
                strField = strShipTo
                ' Pads with spaces to two characters; the defaults stored at save time already
                ' make an empty ship-to two spaces.
                strField = strField.PadRight(mintShipToLength)
                strResult &= strField
            Catch ex As Exception
                strResult &= "  "
            End Try

            Try
                ' Works on a copy so the type 3 prefix never changes the stored message.
                Dim strMsg As String = mstrMessage
                Select Case mintType
                    Case 0  ' orders

                    Case 1 ' credits

                    Case 2 ' labels

                    Case 3 ' retail returns
                        ' For type 3 the message is prefixed with "SHIP " and the six-character
                        ' ship date, or with "SHIP 000000" when the ship date is not six
                        ' characters. The prefix takes 11 of the 23 message characters, leaving 12
                        ' for the user's text. It goes into strMsg only, so mstrMessage keeps
                        ' the user's text and each call writes a single prefix.
                        If strShipDate.Trim.Length = 6 Then
                            strMsg = "SHIP " & strShipDate & mstrMessage
                        Else
                            strMsg = "SHIP 000000" & mstrMessage
                        End If

                    Case 4

                    Case 5


                End Select
                ' Message cut or padded to exactly 23 characters. A 30-character message keeps its
                ' first 23, and a 5-character message gets 18 trailing spaces.
                If strMsg.Length > mintMessageLength Then
                    strField = strMsg.Substring(0, mintMessageLength)
                Else
                    strField = strMsg
                End If
                strField = strField.PadRight(mintMessageLength)

                strResult &= strField
            Catch ex As Exception
                strResult &= "                      "
            End Try

            Try
                ' The create date is stored as MMddyy; when the stored value does not parse, six
                ' blanks are written. The output is month, day and two-digit year.
                datBkDate = Date.ParseExact(mstrCreateDt, "MMddyy", Nothing)
                ' Rebuilds the six digits from the parsed date, so a value that parses is written
                ' back in the same MMddyy form.
                strField = datBkDate.Month.ToString.PadLeft(2, "0") & datBkDate.Day.ToString.PadLeft(2, "0") & datBkDate.Year.ToString.Substring(2, 2)
                strResult &= strField

            Catch ex As Exception
                strResult &= "      "
            End Try

            Try
                ' A route equal to strNull is treated as empty before the type rules run.
                If mstrRoute = strNull Then
                    mstrRoute = ""
                End If
                ' Type 0 keeps the order's own route. Types 1 to 5 overwrite mstrRoute in memory
                ' with a fixed code: credits get CR plus the one-character DefaultCR (5 gives CR5,
                ' anything else CR0), type 2 LABEL, type 5 ALABEL, type 3 PREBOK and type 4
                ' RTLINV.
                Select Case intType
                    Case 0
                    Case 1
                        If mstrDefaultCR.Trim.Length = 1 Then
                            mstrRoute = "CR" & mstrDefaultCR
                        Else
                            mstrRoute = "CR0"
                        End If
                    Case 2
                        mstrRoute = "LABEL"
                    Case 5
                        mstrRoute = "ALABEL"
                    Case 3
                        mstrRoute = "PREBOK"
                    Case 4
                        mstrRoute = "RTLINV"
                End Select
                ' Route cut or padded to six characters, so ROUTE123 is written as ROUTE1 and
                ' LABEL gains one space.
                If mstrRoute.Length > mintRouteLength Then
                    strField = mstrRoute.Substring(0, mintRouteLength)
                Else
                    strField = mstrRoute
                End If

                strField = strField.PadRight(mintRouteLength)
                strResult &= strField
            Catch ex As Exception
                strResult &= "      "
            End Try

            Try
                ' PO number cut or padded to 22 characters in the same way.
                If strPONum.Length > mintPONumberLength Then
                    strField = strPONum.Substring(0, mintPONumberLength)
                Else
                    strField = strPONum
                End If

                strField = strField.PadRight(mintPONumberLength)
                strResult &= strField
            Catch ex As Exception
                strResult &= "                      "
            End Try
            ' Source is appended as stored, with no padding or cutting, so its length decides the
            ' final width.
            strResult &= strSource
            ' The line break ends the header so the detail records appended next start on their
            ' own lines.
            strResult &= vbNewLine

            Return strResult
        Catch ex As Exception
            ' A failure outside the per-field blocks returns an empty header and keeps the message
            ' in mstrError.
            mstrError = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Marks this instance's order as deleted by setting status 9; the row stays in the table.
    ''' Unlike the Change methods it uses this object's own intOrderID.
    ''' </summary>
    Public Function DeleteOrder() As Boolean
        Dim bolResult As Boolean = False
        Dim strSQL As String = ""
        Dim intNumRows As Integer = 0

        Try
            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                Dim slcLocalCmd As SQLite.SQLiteCommand = conLocal.CreateCommand

                ' Once status is 9 the order no longer matches the Status < 2 filters in
                ' InternalUpdateOrder and MoveLocalRCVFile.
                strSQL = "Update Orders Set status = 9 Where OrderID = " & intOrderID.ToString
                slcLocalCmd.CommandText = strSQL
                intNumRows = slcLocalCmd.ExecuteNonQuery

                If intNumRows = 1 Then
                    AddToLog(" Deleted Order: " & intOrderID.ToString())
                Else
                    AddToLog(" Couldn't delete Order: " & intOrderID.ToString())
                End If
                slcLocalCmd.Dispose()
                slcLocalCmd = Nothing
            End Using
            ' True means the statement ran. A missing row is only noted in the log.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteOrder " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends this order: a fresh empty local RCV file, the order written into it, the file sent by
    ''' the host server, and the order marked sent. A write problem is shown to the user rather than
    ''' failing the call, and nothing is sent in that case.
    ''' </summary>
    Public Function SendCurrentOrder() As Boolean
        Dim strProblems As String = ""
        Dim strOrdersToSend As String = ""
        Try
            ' Starting from an empty file ensures records from an earlier send are not sent again.
            If Not CreateLocalRCVFile() Then
                Throw New Exception("Could not create local RCV file. " & mstrError)
            Else

                ' The file path is built from the same settings CreateLocalRCVFile used, so both
                ' methods address one file.
                If Not SaveToRCVFile(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename) Then

                    ' On a write failure the order ID is not added to the send list, so nothing is
                    ' sent and MoveLocalRCVFile leaves the order's status alone.
                    strProblems &= "***Error Order: " & mintOrderID & " (" & strError & ")" & vbNewLine

                ElseIf strOrdersToSend.Trim.Length = 0 Then

                    ' Builds the comma-separated ID list that MoveLocalRCVFile puts in its IN
                    ' clause; order 42 gives 42, and a second ID would give 42,43.
                    strOrdersToSend &= intOrderID

                Else

                    strOrdersToSend &= "," & intOrderID

                End If
            End If

            ' The host send runs only when at least one order was written successfully. A send
            ' failure aborts before any status change, so the order stays editable.
            If strOrdersToSend.Trim.Length > 0 Then
                If Not objSettings.objHostServer.SendLocalRCVFile() Then
                    Throw New Exception("Could not send file. " & objSettings.objHostServer.strError)
                End If
            End If


            ' if there are no problem then move the local rcv file to pending
            ' if there was a problem this allows the
            ' the sent file to go to pending until the problem is resolved
            If Not MoveLocalRCVFile(strOrdersToSend) Then
                ' Reached when the file was sent but the status update failed. The order is then
                ' still below status 2, and the user is warned that it must be deleted by hand.
                MsgBox("Sent but could not saved to history. To avoid a duplicate orders, you need to delete this order manually. IT HAS BEEN SENT IN")
                Throw New Exception("Sent but could not saved to history. " & mstrError)
            End If

            ' Problems gathered while writing are shown only after the send steps; the method
            ' still returns True.
            If strProblems.Trim.Length > 0 Then
                MsgBox(strProblems)
                ' display problems
            End If
            Return True

        Catch ex As Exception
            mstrError = ex.Message

            AddToLog(" *** : SendCurrentOrder " & mstrError)
            Return False
        End Try
    End Function

    ' this function takes the current order and saves it to an RCV file locally
    ' If the file already exists it deletes it first

    Public Function CreateLocalRCVFile() As Boolean
        ' Ensures the export directory exists, deletes any previous RCV file there and writes an
        ' empty one. Later appends from SaveToRCVFile therefore start from nothing.
        Dim strSource As String = ""
        Try
            ' if the local path does not exist then create it
            If Not System.IO.Directory.Exists(objSettings.strLocalExportPath) Then
                AddToLog("Creating Directory. ")
                System.IO.Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If

            'delete the local RCV file if it exists
            If System.IO.File.Exists(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename) Then
                AddToLog("File exists so delete it. ")
                ' Deleting first means the file cannot keep text from an earlier run, even if
                ' writing the new empty file fails.
                System.IO.File.Delete(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename)
            End If

            ' create a blank file locally
            strSource = ""
            ' Writing an empty string creates the file with no content, ready for AppendAllText.
            System.IO.File.WriteAllText(objSettings.strLocalExportPath & IO.Path.DirectorySeparatorChar & objSettings.strRCVFilename, strSource)
            AddToLog("Create an empty file. ")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    'This function is called when the new order needs to moved to the pending of the local database
    Public Function MoveLocalRCVFile(pstrOrdersToSend As String) As Boolean
        ' Marks the listed orders as sent by setting status 2, which blocks later updates through
        ' InternalUpdateOrder.
        Dim bolResult As Boolean = False
        Dim strSQL As String = ""
        Dim intNumRows As Integer = 0
        Try
            ' An empty list means nothing was sent, so there is no database work and the result is
            ' success.
            If pstrOrdersToSend.Trim.Length = 0 Then
                Return True
            End If
            Using conLocal As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                conLocal.Open()

                Dim slcLocalCmd As SQLite.SQLiteCommand = conLocal.CreateCommand

                ' The list is placed in the IN clause as given, so pstrOrdersToSend must be
                ' comma-separated numeric IDs such as 42,43. Rows already at status 2 or above are
                ' skipped.
                strSQL = "Update Orders Set Status = 2 Where OrderID in (" & pstrOrdersToSend & ") and Status < 2 "

                slcLocalCmd.CommandText = strSQL
                intNumRows = slcLocalCmd.ExecuteNonQuery
                If intNumRows > 0 Then
                    AddToLog("Orders moved to history: " & intNumRows.ToString)
                Else
                    AddToLog("Orders could not be moved: " & intNumRows.ToString)
                End If
                slcLocalCmd.Dispose()

                slcLocalCmd = Nothing

            End Using
            ' True whenever the statement ran, even when no row changed; the row count only
            ' reaches the log.
            bolResult = True


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : MoveLocalRCVFile " & mstrError)
            Return False
        End Try
        Return bolResult
    End Function
End Class
