' Sets up and maintains the program's local SQLite database and records what happens in plain
' string properties. InitDatabase is the entry point: it creates the working folders, then either
' builds the full schema in a new file or, when the live file already exists, calls
' LoadFilesFromDB. Other routines compact the file or rebuild two ORDERLINES indexes. Each routine
' opens and closes its own connection inside Using. Failures are caught and reported through a
' False result, mstrError and the log, except Vacuum, which shows a message box. Every log line is
' appended to one shared string until ClearLog empties it.
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlConnection
Imports System.Data.SQLite
Imports System.IO


Partial Public Class clsSQLDatabase
    ''' <summary>
    ''' Holds only the latest failure text, because each catch block overwrites it rather than
    ''' appending, so earlier errors survive only in strLog.
    ''' </summary>
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal strValue As String)
            mstrError = strValue
        End Set
    End Property
    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal strValue As String)
            mstrMessage = strValue
        End Set
    End Property

    ''' <summary>
    ''' Grows by one CRLF-terminated line per AddToLog call and is reset only by ClearLog, which New
    ''' also calls, so it covers one instance's history.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal strValue As String)
            mstrLog = strValue
        End Set
    End Property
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
    ''' The parameter has no declared type, so &amp; converts whatever is passed to text; a Nothing
    ''' message becomes an empty string and adds a bare line break.
    ''' </summary>
    Private Sub AddToLog(pstrMessage)
        Try
            mstrLog += (pstrMessage & vbCrLf)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Field initializers run before the body of New and outside its Try, so objSettings must
    ''' already be set when an instance is created, or construction throws.
    ''' </summary>
    Private mstrDBPathFile As String = objSettings.strDBPathFile
    Private mstrDBFile As String = objSettings.strDBFilename

    ''' <summary>
    ''' New creates this table and Cleanup clears and disposes it, but Cleanup leaves the reference
    ''' set.
    ''' </summary>
    Private mdtSettings As DataTable

    ''' <summary>
    ''' New replaces this starting value with strConn, so it applies only if New fails before that
    ''' assignment.
    ''' </summary>
    Private mstrConn As String = "Data Source=DEData.db;Version=3"
    Private mstrDBPass As String = "<database-password>"
    Private tobjConn2 As SQLiteConnection

    ''' <summary>
    ''' Per-table counters and problem-line strings; each starts at zero or empty for a new
    ''' instance.
    ''' </summary>
    Private mdtClasses As DataTable
    Private mintClassLines As Integer = 0
    Private mstrProblemClassLines As String = ""
    Private mintProblemClassLines As Integer = 0

    Private mintCatLines As Integer = 0
    Private mintProbCatLines As Integer = 0
    Private mintSCLines As Integer = 0
    Private mintProbSCLines As Integer = 0
    Private mintPCLines As Integer = 0
    Private mintProbPCLines As Integer = 0
    Private mintBRLines As Integer = 0
    Private mintProbBRLines As Integer = 0
    Private mintPHLines As Integer = 0
    Private mintProbPHLines As Integer = 0

    Private mdtItems As DataTable
    Private mintItemLines As Integer = 0
    Private mstrProblemItemLines As String = ""
    Private mintProblemItemLines As Integer = 0

    Private mdtScans As DataTable
    Private mintScanLines As Integer = 0
    Private mstrProblemScanLines As String = ""
    Private mintProblemScanLines As Integer = 0

    Private mdtCusts As DataTable
    Private mintCustLines As Integer = 0
    Private mstrProblemCustLines As String = ""
    Private mintProblemCustLines As Integer = 0

    Private mintPriceLines As Integer = 0
    Private mstrProblemPriceLines As String = ""
    Private mintProblemPriceLines As Integer = 0

    Private mintHotListLines As Integer = 0
    Private mstrProblemHotListLines As String = ""
    Private mintProblemHotListLines As Integer = 0

    Private mintHotListItemLines As Integer = 0
    Private mstrProblemHotListItemLines As String = ""
    Private mintProblemHotListItemLines As Integer = 0

    Private mintVoidsLines As Integer = 0
    Private mstrProblemVoidsLines As String = ""
    Private mintProblemVoidsLines As Integer = 0

    Private mdtOrders As DataTable
    Private mintOrderLines As Integer = 0
    Private mstrProblemOrderLines As String = ""
    Private mintProblemOrderLines As Integer = 0
    Private mobjOrders As SQLiteDataReader

    Private mdtFiles As DataTable
    Private mobjFile As clsSELTAVOFile

    ''' <summary>
    ''' The instance counter in objSettings is raised before the connection string is assigned, so
    ''' every construction is counted even if a later step fails. Body exceptions are logged, not
    ''' rethrown, so a caller can only detect a failed New through strLog.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSQLDatabase: New")
            objSettings.intDatabaseInstance += 1
            ' Every instance works on the database the settings name.
            mstrConn = strConn
            If mdtSettings Is Nothing Then
                AddToLog("...create new mdtSettings.")
                mdtSettings = New DataTable
            End If
        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The row count is logged before Clear, so the log records how many settings rows the instance
    ''' held when it was released.
    ''' </summary>
    Public Sub Cleanup()
        Try
            AddToLog("clsSQLDatabase: Cleanup")
            If mdtSettings IsNot Nothing Then
                AddToLog("...mdtSettings: " & mdtSettings.Rows.Count)
                mdtSettings.Clear()
                mdtSettings.Dispose()
            End If
        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Setting page_size on an existing SQLite database has no effect until VACUUM rebuilds the
    ''' file, which is why both statements run together in one command. VACUUM copies the whole
    ''' database, so it needs free disk space about the size of the file. The logged number is just
    ''' what ExecuteNonQuery reports.
    ''' </summary>
    Public Function Vacuum() As Boolean
        Try
            Dim intResult As Integer = -1
            ' This compacts the file named by mstrConn, which New sets to objSettings.strDBPathFile.
            Using tobjConn As New SQLiteConnection(mstrConn)
                tobjConn.Open()
                Dim tobjCmd As SQLiteCommand = tobjConn.CreateCommand

                tobjCmd.CommandText = "PRAGMA page_size=4096; vacuum"

                intResult = tobjCmd.ExecuteNonQuery()
                tobjCmd.Dispose()
                tobjCmd = Nothing
                AddToLog(" Vacuum result: " & intResult)
            End Using
            Return True
        Catch ex As Exception
            ' Unlike the other routines, this one reports failure in a dialog and leaves mstrError
            ' and the log unchanged.
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Trace for a missing file whose creation fails: CreateNewDatabase sets mstrError to its own
    ''' message and returns False, the inner Throw replaces it with "***: Could not create new
    ''' database." and the method returns False. The specific cause then remains only in strLog.
    ''' </summary>
    Public Function InitDatabase() As Boolean
        Dim blnResult As Boolean = False
        Try
            InternalCreateDirectories()
            Try
                ' A present file is taken to already hold the schema; only an absent file leads to
                ' CreateNewDatabase.
                If Not DoesLiveDatabaseExist() Then
                    If Not CreateNewDatabase() Then
                        Throw New Exception("Could not create new database.")
                    End If
                Else
                    ' Any exception from LoadFilesFromDB is caught by the inner handler, so a
                    ' damaged existing file makes InitDatabase return False rather than throw.
                    LoadFilesFromDB()
                End If
            Catch ex As Exception
                mstrError = "***: " + ex.Message
                AddToLog(mstrError)
                Return False
            End Try
            ' The InternalCreateDirectories result is not checked.
            blnResult = True
        Catch ex As Exception
            mstrError = "*** : InitDatabase :" + ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Directory.CreateDirectory also creates missing parent folders. The first failure jumps to
    ''' the catch, so any folders later in the sequence are not created.
    ''' </summary>
    Private Function InternalCreateDirectories() As Boolean
        Try
            If Not Directory.Exists(objSettings.strLocalImportPath) Then
                AddToLog("Creating Directory: " + objSettings.strLocalImportPath)
                Directory.CreateDirectory(objSettings.strLocalImportPath)
            End If
            If Not Directory.Exists(objSettings.strLocalExportPath) Then
                AddToLog("Creating Directory: " + objSettings.strLocalExportPath)
                Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If
            If Not Directory.Exists(objSettings.strLocalSavePath) Then
                AddToLog("Creating Directory: " + objSettings.strLocalSavePath)
                Directory.CreateDirectory(objSettings.strLocalSavePath)
            End If
            If Not Directory.Exists(objSettings.strDACOfficePath) Then
                AddToLog("Creating Directory: " + objSettings.strDACOfficePath)
                Directory.CreateDirectory(objSettings.strDACOfficePath)
            End If
            If Not Directory.Exists(objSettings.strTempPath) Then
                AddToLog("Creating Directory: " + objSettings.strTempPath)
                Directory.CreateDirectory(objSettings.strTempPath)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InternalCreateDirectories " + mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only tests that a file exists, not that it is a valid SQLite database, so an empty or
    ''' foreign file at that path is treated as live. File.Exists returns False rather than throwing
    ''' for an empty path or one the process cannot read.
    ''' </summary>
    Private Function DoesLiveDatabaseExist() As Boolean
        Try
            If Not File.Exists(objSettings.strDBPathFile) Then
                AddToLog("Live Database doesnt exists at: " + objSettings.strDBPathFile)
                Return False
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DoesLiveDatabaseExist " + mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies the database file shipped beside the executable to the live path. An existing live
    ''' file is overwritten, so its data is lost. The existence check afterwards confirms that the
    ''' copy landed.
    ''' </summary>
    Private Function MoveDBToLiveLocation() As Boolean
        Try
            Dim strDBFilename As String = objSettings.strDBFilename
            Dim strFilename, strLivePathFile As String
            Dim strSamplePathFile As String = Application.StartupPath & IO.Path.DirectorySeparatorChar & strDBFilename
            If Not File.Exists(strSamplePathFile) Then
                AddToLog("... " + strSamplePathFile)
                Throw New Exception("Sample database doesn't exist")
            End If
            strFilename = strDBFilename
            strLivePathFile = objSettings.strDBPathFile
            If File.Exists(strLivePathFile) Then
                AddToLog("...Replace database with sample: " + strLivePathFile)
                File.Copy(strSamplePathFile, strLivePathFile, True)
            Else
                AddToLog("...Copy sample database to: " + strLivePathFile)
                ' With overwrite False, Copy throws if a file appears at the live path after the
                ' check above; the catch then returns False.
                File.Copy(strSamplePathFile, strLivePathFile, False)
            End If
            If Not File.Exists(strLivePathFile) Then
                Throw New Exception("could not move sample to live location")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : MoveDBToLiveLocation " + mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs against strConnNew, not mstrConn. The statements execute one at a time with no
    ''' transaction and no IF NOT EXISTS. If one fails partway, the tables made before it remain,
    ''' and a second run then stops at the first CREATE TABLE.
    ''' </summary>
    Public Function CreateNewDatabase() As Boolean
        Dim blnResult As Boolean = False
        Dim tobjCmd As SQLiteCommand
        Try
            tobjConn2 = Nothing
            Using tobjConn As New SQLiteConnection(strConnNew)
                tobjConn.Open()
                tobjCmd = tobjConn.CreateCommand
                ' Filename is the primary key, so each file name can have only one row.
                tobjCmd.CommandText = "CREATE TABLE [FILES] ([Filename] varchar(20)  UNIQUE NOT NULL PRIMARY KEY,[Created] date  NOT NULL,[Modified] date  NOT NULL,[Lines] integer DEFAULT '0' NOT NULL)"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE CLASSES (ClassType VARCHAR(2)  NOT NULL,ClsNum vARCHAR(6)  NOT NULL,ClsName vARCHAR(35)  NOT NULL)"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE CUSTHIST (CUSTNUM varchar(6) NOT NULL , WHSE varchar(6) NOT NULL, CATNO varchar(6) NOT NULL, SCNO varchar(6) NOT NULL, PCNO varchar(6) NOT NULL, BRAND varchar(20), PHNO varchar(6) NOT NULL, ITEMNO varchar(6) NOT NULL, ITEM varchar(35) NOT NULL, SSU varchar(1) NOT NULL, UNIT varchar(1) NOT NULL, SELLABLE varchar(1) NOT NULL, YTDQTY INTEGER, TOTINV INTEGER, MINQTY INTEGER, MAXQTY INTEGER, AVGQTY INTEGER, LastPurch varchar(12)  )"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE CUSTS (Num VARCHAR(6) PRIMARY KEY  NOT NULL  UNIQUE , Customer VARCHAR(35) NOT NULL , Address Varchar(30), City Varchar(30), State Varchar(2), Branch Varchar(6), Slsrep Varchar(6));"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE HOTLISTITEMS (ID varchar(6) NOT NULL, Whse varchar(6) NOT NULL, CatNo varchar(6) NULL, SCNO varchar(6) NULL, PCNO varchar(6) NULL, Brand varchar(15) NULL, PHNO varchar(6) NULL, ItemNo varchar(6) NOT NULL, Item varchar(35) NOT NULL )"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE HOTLISTS (ID varchar(6) NOT NULL , HotList varchar(50) NOT NULL)"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE ITEMS (Whse varchar(6) NOT NULL , ItemNum varchar(6) NOT NULL , Item varchar(35) NOT NULL , UM1 varchar(3), UM2 varchar(3), UM3 varchar(3), UM4 varchar(3), U1SS varchar(1), U2SS varchar(1), U3SS varchar(1), U4SS varchar(1), QM1 varchar(5), QM2 varchar(5), QM3 varchar(5), QM4 varchar(5), UPC1 varchar(15), UPC2 varchar(15), UPC3 varchar(15), UPC4 varchar(15), RtlPak varchar(10), GuReturn varchar(1), SubItem varchar(6), QOH1 varchar(7), QOH2 varchar(7), QOH3 varchar(7), QOH4 varchar(7), Status varchar(1), StdSell varchar(1), SSUQOH varchar(9), CatNum varchar(2), SCNum varchar(5), PCNum varchar(5), Brand varchar(10), PHNum varchar(4))"
                tobjCmd.ExecuteNonQuery()
                ' The composite key rejects a second line with the same LineNum in one order. Qty
                ' is text with default '001', and the views convert it when they add it up.
                tobjCmd.CommandText = "CREATE TABLE ORDERLINES (OrderID INTEGER NOT NULL , LineNum INTEGER NOT NULL , ItemNum Varchar(15) NOT NULL, Filler Varchar(7), Qty Varchar(3) NOT NULL  DEFAULT '001', Sign Varchar(1) NOT NULL  DEFAULT '+', Unit Varchar(1), Zeros Varchar(2) NOT NULL  DEFAULT '00', Price Varchar(5) NOT NULL  DEFAULT '00000', Blank Varchar(1), Price2 Varchar(5) NOT NULL  DEFAULT '00000', CR Varchar(1), PRIMARY KEY (OrderID, LineNum))"
                tobjCmd.ExecuteNonQuery()
                ' The (CustNum, ItemNum) key allows at most one price row per customer and item,
                ' so the PRICE left join in SOLinesGrid adds at most one price to each line.
                tobjCmd.CommandText = "CREATE TABLE PRICE (CustNum VARCHAR(6) NOT NULL, ItemNum VARCHAR(6) NOT NULL , SSU NUMERIC default 0 not null, U1Price NUMERIC default 0.00 not null, U2Price NUMERIC default 0.00 not null, U3Price NUMERIC default 0.00 not null, U4Price NUMERIC default 0.00 not null, U1Retail NUMERIC default 0.00 not null, primary key (CustNum, ItemNum) )"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE SCANS (UPC varchar(15) NOT NULL , ItemNum varchar(6) NOT NULL , Unit varchar(1) NOT NULL , EffDt varchar(8), Seqno varchar(3), Status varchar(1))"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE SETTINGS (SettingsID INTEGER PRIMARY KEY NOT NULL  UNIQUE , SettingsName VARCHAR NOT NULL , SettingsValue VARCHAR)"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE 'TOTALS' ('orderDate' DATETIME PRIMARY KEY  NOT NULL  UNIQUE , 'orderCount' INTEGER DEFAULT 0, 'orderTotal' FLOAT DEFAULT 0)"
                tobjCmd.ExecuteNonQuery()
                ' An INTEGER PRIMARY KEY is SQLite's rowid, so OrderID is assigned automatically
                ' when an insert omits it. New orders get status 1, which the views use: below 2
                ' shows in COGrid, and exactly 2 shows in HOGrid.
                tobjCmd.CommandText = "CREATE TABLE ORDERS (OrderID INTEGER PRIMARY KEY NOT NULL  UNIQUE , EntryDt DATETIME NOT NULL  DEFAULT CURRENT_DATE, EntryTm DATETIME NOT NULL  DEFAULT CURRENT_TIME, Whse VARCHAR(6) NOT NULL  DEFAULT '1', Slsrep VARCHAR(6) DEFAULT '0', CustNum Varchar(6) NOT NULL  DEFAULT '0', ShipTo Varchar(2), Message Varchar(23), CreateDt Varchar(6), Route Varchar(6), PONum Varchar(22), Source Varchar(1) NOT NULL  DEFAULT 'D', DefaultCR Varchar(1), ShipDate Varchar(6), status integer default 1, type integer default 0, 'total' DECIMAL default 0 not null)"
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE TABLE [Scanner] ([OrderID] inTEGER  NOT NULL,[LineNum] inTEGER  NOT NULL,[Created] TIMESTAMP DEFAULT CURRENT_TIMESTAMP NOT NULL,[Barcode] VARCHAR(20)  NOT NULL,[BarcodeType] VARCHAR(20)  NOT NULL,[ItemNum] varCHAR(6) DEFAULT '0' NOT NULL,[BarcodeNotes] VARCHAR(100) DEFAULT 'None' NOT NULL, [SOLine] inTEGER DEFAULT 0 NOT NULL)"
                tobjCmd.ExecuteNonQuery()
                ' The left join keeps orders whose customer number is not in CUSTS and labels
                ' them. For an order with no lines, LineCnt is 0 and QtyCnt is NULL, because
                ' SQLite's sum over no rows gives NULL. Qty text is converted when summed: lines
                ' with '001' and '003' give 4.
                tobjCmd.CommandText = " CREATE VIEW [COGrid] AS "
                tobjCmd.CommandText += " select o.status as Selected, O.Slsrep as SR, O.CustNum as CustNum, ifnull(C.customer, 'Customer Not In File') as Customer"
                tobjCmd.CommandText += ", O.OrderID as OrderID, O.CreateDt as Created, O.Type as Type "
                tobjCmd.CommandText += ", case O.Type when 0 then 'Order' when 1 then 'Credit Request' when 2 then 'Label Batch' when 3 then 'Pre-book Order' when 4 then 'Retail Inventory' else 'Unknown Type' end as OrderType, "
                tobjCmd.CommandText += "( select count(*) from OrderLines L where L.orderID = O.orderid ) as LineCnt, "
                tobjCmd.CommandText += "( select sum(Qty) from OrderLines L where L.orderID = O.orderid ) as QtyCnt "
                tobjCmd.CommandText += " from orders O left join custs C on C.Num = O.custnum "
                tobjCmd.CommandText += " where O.status < 2 "
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = " CREATE VIEW [SOLinesGrid] AS "
                tobjCmd.CommandText += " SELECT L.OrderID as OrderID, L.LineNum as LineNum, IFNULL(O.Whse,'1') as Whse, L.ItemNum as Item , L.Unit as Unit, L.Qty as Qty "
                ' Unit 0 means the item's standard selling unit (StdSell), so both UM and Price
                ' resolve it through StdSell. Unit and StdSell are text columns, and their TEXT
                ' affinity makes a stored '1' match the literal 1.
                tobjCmd.CommandText += " , case L.Unit when 0 then (case I.StdSell when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'um' end) "
                tobjCmd.CommandText += " when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.um4 else 'um' end as UM "
                tobjCmd.CommandText += " , ifNull(I.Item, 'Item not in File') as ItemDesc, ifnull(I.RtlPak,'') as RtlPak, ifnull(P.U1Retail,0) as U1Retail "
                tobjCmd.CommandText += " , case L.Unit when 0 then (case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else '0.00' end)"
                ' QM columns are stored as text and SQLite converts them for arithmetic. A QM of 0
                ' makes the division yield NULL rather than an error, so that line shows no price.
                ' A whole price is stored as an integer, so it is multiplied by 1.0 before a
                ' division to keep the fraction.
                tobjCmd.CommandText += " when 1 then (case I.StdSell when 1 then P.U1Price when 2 then (P.U2Price * 1.0 / I.QM2) when 3 then (P.U3Price * 1.0 / (I.QM2*I.QM3)) when 4 then (P.U4Price * 1.0 / (I.QM2*I.QM3*I.QM4)) else '0.00' end)"
                ' Price converts the per-unit price of the item's StdSell unit to the line's unit
                ' by the QM factors. For example, StdSell 1 with U1Price 0.50, QM2 12 and QM3 4 on
                ' a unit-3 line gives 0.50*12*4 = 24.00. StdSell 2 with U2Price 12.00 and QM2 12
                ' on a unit-1 line gives 12.00*1.0/12 = 1.00.
                tobjCmd.CommandText += " when 2 then (case I.StdSell when 1 then (P.U1Price * I.QM2) when 2 then P.U2Price when 3 then (P.U3Price * 1.0 / I.QM3) when 4 then (P.U4Price * 1.0 / (I.QM3*I.QM4)) else '0.00' end)"
                tobjCmd.CommandText += " when 3 then (case I.StdSell when 1 then (P.U1Price * I.QM2 * I.QM3) when 2 then (P.U2Price * I.QM3) when 3 then P.U3Price when 4 then (P.U4Price * 1.0 / I.QM4) else '0.00' end)"
                tobjCmd.CommandText += " when 4 then (case I.StdSell when 1 then (P.U1Price * I.QM2 * I.QM3 * I.QM4) when 2 then (P.U2Price * I.QM3 * I.QM4) when 3 then (P.U3Price * I.QM4) when 4 then P.U4Price else '0.00' end) end as Price"
                ' A line CR of empty string falls back to the order's DefaultCR, but a NULL CR
                ' does not match '' and stays NULL. Override shows the line's stored Price text
                ' unchanged.
                tobjCmd.CommandText += " , case L.CR when '' then O.DefaultCR else L.CR end as CR, L.Price as Override, 0.11 as Extended"
                tobjCmd.CommandText += " FROM Orderlines L JOIN Orders O on (O.OrderID = L.OrderID) "
                tobjCmd.CommandText += " LEFT JOIN Items I on (I.ItemNum = L.ItemNum ) "
                ' The join uses I.ItemNum, so a line whose item is not in ITEMS also gets no price
                ' row and a NULL Price.
                tobjCmd.CommandText += " LEFT JOIN PRICE P on (P.CustNum = O.CustNum and P.ItemNum = I.ItemNum) "
                tobjCmd.CommandText += " Order by LineNum Desc "
                tobjCmd.ExecuteNonQuery()
                ' The inner join to CUSTS drops held orders whose customer is missing, whereas
                ' COGrid keeps such orders and labels them.
                tobjCmd.CommandText = " CREATE VIEW [HOGrid] AS "
                tobjCmd.CommandText += " select O.Slsrep as SR, O.CustNum as CustNum, C.customer as Customer"
                tobjCmd.CommandText += ", O.OrderID as OrderID, O.CreateDt as Created, O.Type as Type, "
                tobjCmd.CommandText += "( select count(*) from OrderLines L where L.orderID = O.orderid ) as LineCnt, "
                tobjCmd.CommandText += "( select sum(Qty) from OrderLines L where L.orderID = O.orderid ) as QtyCnt "
                tobjCmd.CommandText += " from orders O join custs C on C.Num = O.custnum "
                tobjCmd.CommandText += " where O.status = 2 "
                tobjCmd.ExecuteNonQuery()
                ' AUTOINCREMENT keeps SheetID values from being reused after deletes. Name is
                ' UNIQUE but nullable, and SQLite allows several rows with NULL Name.
                tobjCmd.CommandText = "CREATE TABLE [Sheets] ([SheetID] INTEGER  PRIMARY KEY AUTOINCREMENT NOT NULL,"
                tobjCmd.CommandText += " [Name] VARCHAR(20)  UNIQUE NULL,[Description] varCHAR(100) Not NULL,"
                tobjCmd.CommandText += " [PgH] FLOAT  NOT NULL,[PgW] FLOAT  NOT NULL,[PgRows] INTEGER  NOT NULL,"
                tobjCmd.CommandText += " [PgCols] FLOAT  NOT NULL,[RowSpace] FLOAT DEFAULT '0' NOT NULL,[ColSpace] fLOAT DEFAULT '0' NOT NULL,"
                tobjCmd.CommandText += " [LabH] FLOAT DEFAULT '1' NOT NULL,[LabW] fLOAT DEFAULT '2' NOT NULL,"
                tobjCmd.CommandText += " [MarTop] FLOAT DEFAULT '0.1' NOT NULL,[MarBot] fLOAT DEFAULT '0.1' NOT NULL,"
                tobjCmd.CommandText += " [MarLeft] fLOAT DEFAULT '0.1' NOT NULL,[MarRight] fLOAT DEFAULT '0.1' NOT NULL,"
                tobjCmd.CommandText += " [PrintLabMar] BOOLEAN DEFAULT 'False' NOT NULL,[PrintPageMar] bOOLEAN DEFAULT 'False' NOT NULL) "
                tobjCmd.ExecuteNonQuery()
                ' The same two index definitions appear again in CreateOrderLineIndexes; a change
                ' to one must be copied to the other, or rebuilt databases will differ from new
                ' ones.
                tobjCmd.CommandText = "CREATE INDEX [IDX_ORDERLINES_OrderID_ItemNum_Unit] ON [ORDERLINES] ( "
                tobjCmd.CommandText += " [OrderID]  DESC, "
                tobjCmd.CommandText += " [ItemNum]  ASC, "
                tobjCmd.CommandText += " [Unit]  ASC ) "
                tobjCmd.ExecuteNonQuery()
                tobjCmd.CommandText = "CREATE INDEX [IDX_ORDERLINES_OrderID_LineNum] ON [ORDERLINES] ( "
                tobjCmd.CommandText += " [OrderID]  DESC, "
                tobjCmd.CommandText += " [LineNum]  DESC ) "
                tobjCmd.ExecuteNonQuery()
                tobjCmd.Dispose()
                tobjCmd = Nothing
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = "*** : CreateNewDatabase :" + ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Drops and recreates both ORDERLINES indexes in the database named by mstrConn. DROP INDEX
    ''' without IF EXISTS fails on a missing index. A missing first index therefore jumps to the
    ''' outer catch, rebuilds neither index and returns False. A missing second index is only logged
    ''' by the inner catch, and it is still created. The Finally block disposes the command on every
    ''' path.
    ''' </summary>
    Public Function CreateOrderLineIndexes() As Boolean
        Dim blnResult As Boolean = False
        Dim tobjCmd As New SQLiteCommand
        Try
            Using tobjConn As New SQLiteConnection(mstrConn)
                tobjConn.Open()
                tobjCmd = tobjConn.CreateCommand
                tobjCmd.CommandText = "DROP INDEX [IDX_ORDERLINES_OrderID_ItemNum_Unit] "
                tobjCmd.ExecuteNonQuery()
                AddToLog("Dropped Index: 'IDX_ORDERLINES_OrderID_ItemNum_Unit'")
                tobjCmd.CommandText = "CREATE INDEX [IDX_ORDERLINES_OrderID_ItemNum_Unit] ON [ORDERLINES] ( "
                tobjCmd.CommandText += " [OrderID]  DESC, "
                tobjCmd.CommandText += " [ItemNum]  ASC, "
                tobjCmd.CommandText += " [Unit]  ASC ) "
                tobjCmd.ExecuteNonQuery()
                AddToLog("Created Index: 'IDX_ORDERLINES_OrderID_ItemNum_Unit'")
                Try
                    tobjCmd.CommandText = "DROP INDEX [IDX_ORDERLINES_OrderID_LineNum] "
                    tobjCmd.ExecuteNonQuery()
                    AddToLog("Dropped Index: 'IDX_ORDERLINES_OrderID_LineNum'")
                Catch ex As Exception
                    AddToLog("***Index: 'IDX_ORDERLINES_OrderID_LineNum' " + ex.Message)
                End Try
                tobjCmd.CommandText = "CREATE INDEX [IDX_ORDERLINES_OrderID_LineNum] ON [ORDERLINES] ( "
                tobjCmd.CommandText += " [OrderID]  DESC, "
                tobjCmd.CommandText += " [LineNum]  DESC ) "
                tobjCmd.ExecuteNonQuery()
                AddToLog("Created Index: 'IDX_ORDERLINES_OrderID_LineNum'")
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        Finally
            tobjCmd.Dispose()
            tobjCmd = Nothing
        End Try
        Return blnResult
    End Function
End Class
