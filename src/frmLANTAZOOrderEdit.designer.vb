Partial Class frmLANTAZOOrderEdit
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANTAZOOrderEdit))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCustNo = New System.Windows.Forms.TextBox()
        Me.btnCustSearch = New System.Windows.Forms.Button()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.cboCustomer = New System.Windows.Forms.ComboBox()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.lblAddr1 = New System.Windows.Forms.Label()
        Me.lblCitySt = New System.Windows.Forms.Label()
        Me.grpOrdHdr = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRemoteOrderNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboOrderType = New System.Windows.Forms.ComboBox()
        Me.lblRouteHeader = New System.Windows.Forms.Label()
        Me.txtRoute = New System.Windows.Forms.TextBox()
        Me.dtpShipDate = New System.Windows.Forms.DateTimePicker()
        Me.lblPOHeader = New System.Windows.Forms.Label()
        Me.txtPO = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.lblWarehouse = New System.Windows.Forms.Label()
        Me.cboWarehouse = New System.Windows.Forms.ComboBox()
        Me.lblDefReasonHdr = New System.Windows.Forms.Label()
        Me.cboDefReason = New System.Windows.Forms.ComboBox()
        Me.grpCompany = New System.Windows.Forms.GroupBox()
        Me.lblCompanySite = New System.Windows.Forms.Label()
        Me.btnPortal = New System.Windows.Forms.Button()
        Me.grpCompanyEmail = New System.Windows.Forms.GroupBox()
        Me.lblCompanyEmail = New System.Windows.Forms.Label()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.grpDC = New System.Windows.Forms.GroupBox()
        Me.lblDCSite = New System.Windows.Forms.Label()
        Me.lblDCUser = New System.Windows.Forms.Label()
        Me.btnDC = New System.Windows.Forms.Button()
        Me.grpInfobate = New System.Windows.Forms.GroupBox()
        Me.lblInfobateLink = New System.Windows.Forms.Label()
        Me.btnInfobate = New System.Windows.Forms.Button()
        Me.dgDO = New System.Windows.Forms.DataGridView()
        Me.btnDORefresh = New System.Windows.Forms.Button()
        Me.btnHotList = New System.Windows.Forms.Button()
        Me.grpHistory = New System.Windows.Forms.GroupBox()
        Me.btnShowAll = New System.Windows.Forms.Button()
        Me.btnShowCat = New System.Windows.Forms.Button()
        Me.lblCatCnt = New System.Windows.Forms.Label()
        Me.btnShowSC = New System.Windows.Forms.Button()
        Me.lblSCCnt = New System.Windows.Forms.Label()
        Me.btnShowPC = New System.Windows.Forms.Button()
        Me.lblPCCnt = New System.Windows.Forms.Label()
        Me.btnShowPH = New System.Windows.Forms.Button()
        Me.lblPHcnt = New System.Windows.Forms.Label()
        Me.lblHistoryFilter = New System.Windows.Forms.Label()
        Me.cboCategories = New System.Windows.Forms.ComboBox()
        Me.cboClass = New System.Windows.Forms.ComboBox()
        Me.chkSortByNum = New System.Windows.Forms.CheckBox()
        Me.btnProductSearch = New System.Windows.Forms.Button()
        Me.btnPHWhite = New System.Windows.Forms.Button()
        Me.btnPHPink = New System.Windows.Forms.Button()
        Me.btnPHYellow = New System.Windows.Forms.Button()
        Me.btnPHGreen = New System.Windows.Forms.Button()
        Me.btnPHTan = New System.Windows.Forms.Button()
        Me.btnPHBlue = New System.Windows.Forms.Button()
        Me.btnPHGray = New System.Windows.Forms.Button()
        Me.btnPHOrange = New System.Windows.Forms.Button()
        Me.btnPHPurple = New System.Windows.Forms.Button()
        Me.btnHistory = New System.Windows.Forms.Button()
        Me.btnCustHistory = New System.Windows.Forms.Button()
        Me.chkUseNewCustHist = New System.Windows.Forms.CheckBox()
        Me.btnVoids = New System.Windows.Forms.Button()
        Me.grpItemEntry = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtItemNo = New System.Windows.Forms.TextBox()
        Me.btn10Key = New System.Windows.Forms.Button()
        Me.btnItemSearch = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboItemUnit = New System.Windows.Forms.ComboBox()
        Me.chkQtyEntry = New System.Windows.Forms.CheckBox()
        Me.lblItemDescription = New System.Windows.Forms.Label()
        Me.lblRtlPakDesc = New System.Windows.Forms.Label()
        Me.grpLines = New System.Windows.Forms.GroupBox()
        Me.dgLines = New System.Windows.Forms.DataGridView()
        Me.grpItemLines = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboSortLinesBy = New System.Windows.Forms.ComboBox()
        Me.chkSortDesc = New System.Windows.Forms.CheckBox()
        Me.chkShowAllCol = New System.Windows.Forms.CheckBox()
        Me.btnLineDel = New System.Windows.Forms.Button()
        Me.chkAudio = New System.Windows.Forms.CheckBox()
        Me.btnScannerDump = New System.Windows.Forms.Button()
        Me.btnScannerClear = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblItemCnt = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblPieceCnt = New System.Windows.Forms.Label()
        Me.lblOrdTot = New System.Windows.Forms.Label()
        Me.lblProblemItems = New System.Windows.Forms.Label()
        Me.chkExportOrder = New System.Windows.Forms.CheckBox()
        Me.picAutoSave = New System.Windows.Forms.PictureBox()
        Me.lblBattery = New System.Windows.Forms.Label()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboPrintFormat = New System.Windows.Forms.ComboBox()
        Me.btnLabels = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.wmPlayer = New AxWMPLib.AxWindowsMediaPlayer()
        Me.mnuLineGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpOrdHdr.SuspendLayout()
        Me.grpCompany.SuspendLayout()
        Me.grpCompanyEmail.SuspendLayout()
        Me.grpDC.SuspendLayout()
        Me.grpInfobate.SuspendLayout()
        Me.grpHistory.SuspendLayout()
        Me.grpItemEntry.SuspendLayout()
        Me.grpLines.SuspendLayout()
        Me.grpItemLines.SuspendLayout()
        CType(Me.dgDO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLines, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAutoSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuLineGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(6, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(1004, 262)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.grpOrdHdr)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(996, 229)
        Me.TabPage1.Text = "Order"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpCompany)
        Me.TabPage2.Controls.Add(Me.grpCompanyEmail)
        Me.TabPage2.Controls.Add(Me.grpDC)
        Me.TabPage2.Controls.Add(Me.grpInfobate)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(996, 229)
        Me.TabPage2.Text = "Links"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgDO)
        Me.TabPage3.Controls.Add(Me.btnDORefresh)
        Me.TabPage3.Controls.Add(Me.btnHotList)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(996, 229)
        Me.TabPage3.Text = "Office Reports"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grpHistory)
        Me.TabPage4.Controls.Add(Me.btnHistory)
        Me.TabPage4.Controls.Add(Me.btnCustHistory)
        Me.TabPage4.Controls.Add(Me.chkUseNewCustHist)
        Me.TabPage4.Controls.Add(Me.btnVoids)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(996, 229)
        Me.TabPage4.Text = "History"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtCustNo)
        Me.GroupBox1.Controls.Add(Me.btnCustSearch)
        Me.GroupBox1.Controls.Add(Me.chkShowAll)
        Me.GroupBox1.Controls.Add(Me.cboCustomer)
        Me.GroupBox1.Controls.Add(Me.lblCustomer)
        Me.GroupBox1.Controls.Add(Me.lblAddr1)
        Me.GroupBox1.Controls.Add(Me.lblCitySt)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(470, 215)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Customer"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Customer #"
        '
        'txtCustNo
        '
        Me.txtCustNo.Location = New System.Drawing.Point(110, 27)
        Me.txtCustNo.Name = "txtCustNo"
        Me.txtCustNo.Size = New System.Drawing.Size(90, 26)
        Me.txtCustNo.TabIndex = 3
        '
        'btnCustSearch
        '
        Me.btnCustSearch.Location = New System.Drawing.Point(210, 24)
        Me.btnCustSearch.Name = "btnCustSearch"
        Me.btnCustSearch.Size = New System.Drawing.Size(100, 32)
        Me.btnCustSearch.TabIndex = 4
        Me.btnCustSearch.Text = "Search"
        Me.btnCustSearch.UseVisualStyleBackColor = True
        '
        'chkShowAll
        '
        Me.chkShowAll.Location = New System.Drawing.Point(320, 28)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(110, 24)
        Me.chkShowAll.TabIndex = 5
        Me.chkShowAll.Text = "Show All"
        Me.chkShowAll.UseVisualStyleBackColor = True
        '
        'cboCustomer
        '
        Me.cboCustomer.Location = New System.Drawing.Point(10, 64)
        Me.cboCustomer.Name = "cboCustomer"
        Me.cboCustomer.Size = New System.Drawing.Size(450, 28)
        Me.cboCustomer.TabIndex = 6
        '
        'lblCustomer
        '
        Me.lblCustomer.Location = New System.Drawing.Point(10, 100)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(450, 22)
        Me.lblCustomer.TabIndex = 7
        '
        'lblAddr1
        '
        Me.lblAddr1.Location = New System.Drawing.Point(10, 126)
        Me.lblAddr1.Name = "lblAddr1"
        Me.lblAddr1.Size = New System.Drawing.Size(450, 22)
        Me.lblAddr1.TabIndex = 8
        '
        'lblCitySt
        '
        Me.lblCitySt.Location = New System.Drawing.Point(10, 152)
        Me.lblCitySt.Name = "lblCitySt"
        Me.lblCitySt.Size = New System.Drawing.Size(450, 22)
        Me.lblCitySt.TabIndex = 9
        '
        'grpOrdHdr
        '
        Me.grpOrdHdr.Controls.Add(Me.Label1)
        Me.grpOrdHdr.Controls.Add(Me.txtRemoteOrderNo)
        Me.grpOrdHdr.Controls.Add(Me.Label2)
        Me.grpOrdHdr.Controls.Add(Me.cboOrderType)
        Me.grpOrdHdr.Controls.Add(Me.lblRouteHeader)
        Me.grpOrdHdr.Controls.Add(Me.txtRoute)
        Me.grpOrdHdr.Controls.Add(Me.dtpShipDate)
        Me.grpOrdHdr.Controls.Add(Me.lblPOHeader)
        Me.grpOrdHdr.Controls.Add(Me.txtPO)
        Me.grpOrdHdr.Controls.Add(Me.Label5)
        Me.grpOrdHdr.Controls.Add(Me.txtMessage)
        Me.grpOrdHdr.Controls.Add(Me.lblUnit)
        Me.grpOrdHdr.Controls.Add(Me.cboUnit)
        Me.grpOrdHdr.Controls.Add(Me.lblWarehouse)
        Me.grpOrdHdr.Controls.Add(Me.cboWarehouse)
        Me.grpOrdHdr.Controls.Add(Me.lblDefReasonHdr)
        Me.grpOrdHdr.Controls.Add(Me.cboDefReason)
        Me.grpOrdHdr.Location = New System.Drawing.Point(482, 6)
        Me.grpOrdHdr.Name = "grpOrdHdr"
        Me.grpOrdHdr.Size = New System.Drawing.Size(508, 215)
        Me.grpOrdHdr.TabIndex = 10
        Me.grpOrdHdr.TabStop = False
        Me.grpOrdHdr.Text = "Order Header"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Order #"
        '
        'txtRemoteOrderNo
        '
        Me.txtRemoteOrderNo.ReadOnly = True
        Me.txtRemoteOrderNo.Location = New System.Drawing.Point(95, 27)
        Me.txtRemoteOrderNo.Name = "txtRemoteOrderNo"
        Me.txtRemoteOrderNo.Size = New System.Drawing.Size(150, 26)
        Me.txtRemoteOrderNo.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Type"
        '
        'cboOrderType
        '
        Me.cboOrderType.Location = New System.Drawing.Point(95, 63)
        Me.cboOrderType.Name = "cboOrderType"
        Me.cboOrderType.Size = New System.Drawing.Size(150, 28)
        Me.cboOrderType.TabIndex = 14
        '
        'lblRouteHeader
        '
        Me.lblRouteHeader.Location = New System.Drawing.Point(10, 102)
        Me.lblRouteHeader.Name = "lblRouteHeader"
        Me.lblRouteHeader.Size = New System.Drawing.Size(80, 20)
        Me.lblRouteHeader.TabIndex = 15
        Me.lblRouteHeader.Text = "Route"
        '
        'txtRoute
        '
        Me.txtRoute.Location = New System.Drawing.Point(95, 99)
        Me.txtRoute.Name = "txtRoute"
        Me.txtRoute.Size = New System.Drawing.Size(150, 26)
        Me.txtRoute.TabIndex = 16
        '
        'dtpShipDate
        '
        Me.dtpShipDate.Visible = False
        Me.dtpShipDate.Location = New System.Drawing.Point(95, 135)
        Me.dtpShipDate.Name = "dtpShipDate"
        Me.dtpShipDate.Size = New System.Drawing.Size(150, 26)
        Me.dtpShipDate.TabIndex = 17
        '
        'lblPOHeader
        '
        Me.lblPOHeader.Location = New System.Drawing.Point(10, 174)
        Me.lblPOHeader.Name = "lblPOHeader"
        Me.lblPOHeader.Size = New System.Drawing.Size(80, 20)
        Me.lblPOHeader.TabIndex = 18
        Me.lblPOHeader.Text = "PO"
        '
        'txtPO
        '
        Me.txtPO.Location = New System.Drawing.Point(95, 171)
        Me.txtPO.Name = "txtPO"
        Me.txtPO.Size = New System.Drawing.Size(150, 26)
        Me.txtPO.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(255, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 20)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Message"
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(350, 27)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(150, 26)
        Me.txtMessage.TabIndex = 21
        '
        'lblUnit
        '
        Me.lblUnit.Location = New System.Drawing.Point(255, 66)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(95, 20)
        Me.lblUnit.TabIndex = 22
        Me.lblUnit.Text = "Unit"
        '
        'cboUnit
        '
        Me.cboUnit.Location = New System.Drawing.Point(350, 63)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(150, 28)
        Me.cboUnit.TabIndex = 23
        '
        'lblWarehouse
        '
        Me.lblWarehouse.Location = New System.Drawing.Point(255, 102)
        Me.lblWarehouse.Name = "lblWarehouse"
        Me.lblWarehouse.Size = New System.Drawing.Size(95, 20)
        Me.lblWarehouse.TabIndex = 24
        Me.lblWarehouse.Text = "Warehouse"
        '
        'cboWarehouse
        '
        Me.cboWarehouse.Location = New System.Drawing.Point(350, 99)
        Me.cboWarehouse.Name = "cboWarehouse"
        Me.cboWarehouse.Size = New System.Drawing.Size(150, 28)
        Me.cboWarehouse.TabIndex = 25
        '
        'lblDefReasonHdr
        '
        Me.lblDefReasonHdr.Visible = False
        Me.lblDefReasonHdr.Location = New System.Drawing.Point(255, 138)
        Me.lblDefReasonHdr.Name = "lblDefReasonHdr"
        Me.lblDefReasonHdr.Size = New System.Drawing.Size(95, 20)
        Me.lblDefReasonHdr.TabIndex = 26
        Me.lblDefReasonHdr.Text = "Reason"
        '
        'cboDefReason
        '
        Me.cboDefReason.Visible = False
        Me.cboDefReason.Location = New System.Drawing.Point(350, 135)
        Me.cboDefReason.Name = "cboDefReason"
        Me.cboDefReason.Size = New System.Drawing.Size(150, 28)
        Me.cboDefReason.TabIndex = 27
        '
        'grpCompany
        '
        Me.grpCompany.Controls.Add(Me.lblCompanySite)
        Me.grpCompany.Controls.Add(Me.btnPortal)
        Me.grpCompany.Location = New System.Drawing.Point(6, 6)
        Me.grpCompany.Name = "grpCompany"
        Me.grpCompany.Size = New System.Drawing.Size(485, 100)
        Me.grpCompany.TabIndex = 28
        Me.grpCompany.TabStop = False
        Me.grpCompany.Text = "Company Web Site"
        '
        'lblCompanySite
        '
        Me.lblCompanySite.Location = New System.Drawing.Point(10, 30)
        Me.lblCompanySite.Name = "lblCompanySite"
        Me.lblCompanySite.Size = New System.Drawing.Size(465, 22)
        Me.lblCompanySite.TabIndex = 29
        '
        'btnPortal
        '
        Me.btnPortal.Location = New System.Drawing.Point(10, 56)
        Me.btnPortal.Name = "btnPortal"
        Me.btnPortal.Size = New System.Drawing.Size(100, 36)
        Me.btnPortal.TabIndex = 30
        Me.btnPortal.Text = "Open"
        Me.btnPortal.UseVisualStyleBackColor = True
        '
        'grpCompanyEmail
        '
        Me.grpCompanyEmail.Controls.Add(Me.lblCompanyEmail)
        Me.grpCompanyEmail.Controls.Add(Me.btnEmail)
        Me.grpCompanyEmail.Location = New System.Drawing.Point(500, 6)
        Me.grpCompanyEmail.Name = "grpCompanyEmail"
        Me.grpCompanyEmail.Size = New System.Drawing.Size(485, 100)
        Me.grpCompanyEmail.TabIndex = 31
        Me.grpCompanyEmail.TabStop = False
        Me.grpCompanyEmail.Text = "Company E-mail"
        '
        'lblCompanyEmail
        '
        Me.lblCompanyEmail.Location = New System.Drawing.Point(10, 30)
        Me.lblCompanyEmail.Name = "lblCompanyEmail"
        Me.lblCompanyEmail.Size = New System.Drawing.Size(465, 22)
        Me.lblCompanyEmail.TabIndex = 32
        '
        'btnEmail
        '
        Me.btnEmail.Location = New System.Drawing.Point(10, 56)
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(100, 36)
        Me.btnEmail.TabIndex = 33
        Me.btnEmail.Text = "Open"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'grpDC
        '
        Me.grpDC.Controls.Add(Me.lblDCSite)
        Me.grpDC.Controls.Add(Me.lblDCUser)
        Me.grpDC.Controls.Add(Me.btnDC)
        Me.grpDC.Location = New System.Drawing.Point(6, 112)
        Me.grpDC.Name = "grpDC"
        Me.grpDC.Size = New System.Drawing.Size(485, 110)
        Me.grpDC.TabIndex = 34
        Me.grpDC.TabStop = False
        Me.grpDC.Text = "DC Site"
        '
        'lblDCSite
        '
        Me.lblDCSite.Location = New System.Drawing.Point(10, 28)
        Me.lblDCSite.Name = "lblDCSite"
        Me.lblDCSite.Size = New System.Drawing.Size(465, 22)
        Me.lblDCSite.TabIndex = 35
        '
        'lblDCUser
        '
        Me.lblDCUser.Location = New System.Drawing.Point(10, 52)
        Me.lblDCUser.Name = "lblDCUser"
        Me.lblDCUser.Size = New System.Drawing.Size(465, 22)
        Me.lblDCUser.TabIndex = 36
        '
        'btnDC
        '
        Me.btnDC.Location = New System.Drawing.Point(10, 74)
        Me.btnDC.Name = "btnDC"
        Me.btnDC.Size = New System.Drawing.Size(100, 32)
        Me.btnDC.TabIndex = 37
        Me.btnDC.Text = "Open"
        Me.btnDC.UseVisualStyleBackColor = True
        '
        'grpInfobate
        '
        Me.grpInfobate.Controls.Add(Me.lblInfobateLink)
        Me.grpInfobate.Controls.Add(Me.btnInfobate)
        Me.grpInfobate.Location = New System.Drawing.Point(500, 112)
        Me.grpInfobate.Name = "grpInfobate"
        Me.grpInfobate.Size = New System.Drawing.Size(485, 110)
        Me.grpInfobate.TabIndex = 38
        Me.grpInfobate.TabStop = False
        Me.grpInfobate.Text = "Infobate"
        '
        'lblInfobateLink
        '
        Me.lblInfobateLink.Location = New System.Drawing.Point(10, 30)
        Me.lblInfobateLink.Name = "lblInfobateLink"
        Me.lblInfobateLink.Size = New System.Drawing.Size(465, 22)
        Me.lblInfobateLink.TabIndex = 39
        '
        'btnInfobate
        '
        Me.btnInfobate.Location = New System.Drawing.Point(10, 56)
        Me.btnInfobate.Name = "btnInfobate"
        Me.btnInfobate.Size = New System.Drawing.Size(100, 36)
        Me.btnInfobate.TabIndex = 40
        Me.btnInfobate.Text = "Open"
        Me.btnInfobate.UseVisualStyleBackColor = True
        '
        'dgDO
        '
        Me.dgDO.AllowUserToAddRows = False
        Me.dgDO.AllowUserToDeleteRows = False
        Me.dgDO.ReadOnly = True
        Me.dgDO.Location = New System.Drawing.Point(6, 6)
        Me.dgDO.Name = "dgDO"
        Me.dgDO.Size = New System.Drawing.Size(820, 215)
        Me.dgDO.TabIndex = 41
        '
        'btnDORefresh
        '
        Me.btnDORefresh.Location = New System.Drawing.Point(836, 6)
        Me.btnDORefresh.Name = "btnDORefresh"
        Me.btnDORefresh.Size = New System.Drawing.Size(150, 40)
        Me.btnDORefresh.TabIndex = 42
        Me.btnDORefresh.Text = "Refresh"
        Me.btnDORefresh.UseVisualStyleBackColor = True
        '
        'btnHotList
        '
        Me.btnHotList.Location = New System.Drawing.Point(836, 52)
        Me.btnHotList.Name = "btnHotList"
        Me.btnHotList.Size = New System.Drawing.Size(150, 40)
        Me.btnHotList.TabIndex = 43
        Me.btnHotList.Text = "Hot List"
        Me.btnHotList.UseVisualStyleBackColor = True
        '
        'grpHistory
        '
        Me.grpHistory.Controls.Add(Me.btnShowAll)
        Me.grpHistory.Controls.Add(Me.btnShowCat)
        Me.grpHistory.Controls.Add(Me.lblCatCnt)
        Me.grpHistory.Controls.Add(Me.btnShowSC)
        Me.grpHistory.Controls.Add(Me.lblSCCnt)
        Me.grpHistory.Controls.Add(Me.btnShowPC)
        Me.grpHistory.Controls.Add(Me.lblPCCnt)
        Me.grpHistory.Controls.Add(Me.btnShowPH)
        Me.grpHistory.Controls.Add(Me.lblPHcnt)
        Me.grpHistory.Controls.Add(Me.lblHistoryFilter)
        Me.grpHistory.Controls.Add(Me.cboCategories)
        Me.grpHistory.Controls.Add(Me.cboClass)
        Me.grpHistory.Controls.Add(Me.chkSortByNum)
        Me.grpHistory.Controls.Add(Me.btnProductSearch)
        Me.grpHistory.Controls.Add(Me.btnPHWhite)
        Me.grpHistory.Controls.Add(Me.btnPHPink)
        Me.grpHistory.Controls.Add(Me.btnPHYellow)
        Me.grpHistory.Controls.Add(Me.btnPHGreen)
        Me.grpHistory.Controls.Add(Me.btnPHTan)
        Me.grpHistory.Controls.Add(Me.btnPHBlue)
        Me.grpHistory.Controls.Add(Me.btnPHGray)
        Me.grpHistory.Controls.Add(Me.btnPHOrange)
        Me.grpHistory.Controls.Add(Me.btnPHPurple)
        Me.grpHistory.Location = New System.Drawing.Point(6, 6)
        Me.grpHistory.Name = "grpHistory"
        Me.grpHistory.Size = New System.Drawing.Size(790, 215)
        Me.grpHistory.TabIndex = 44
        Me.grpHistory.TabStop = False
        Me.grpHistory.Text = "Filter"
        '
        'btnShowAll
        '
        Me.btnShowAll.Location = New System.Drawing.Point(10, 26)
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.Size = New System.Drawing.Size(120, 32)
        Me.btnShowAll.TabIndex = 45
        Me.btnShowAll.Text = "All"
        Me.btnShowAll.UseVisualStyleBackColor = True
        '
        'btnShowCat
        '
        Me.btnShowCat.Location = New System.Drawing.Point(10, 62)
        Me.btnShowCat.Name = "btnShowCat"
        Me.btnShowCat.Size = New System.Drawing.Size(120, 32)
        Me.btnShowCat.TabIndex = 46
        Me.btnShowCat.Text = "Category"
        Me.btnShowCat.UseVisualStyleBackColor = True
        '
        'lblCatCnt
        '
        Me.lblCatCnt.Location = New System.Drawing.Point(135, 68)
        Me.lblCatCnt.Name = "lblCatCnt"
        Me.lblCatCnt.Size = New System.Drawing.Size(50, 20)
        Me.lblCatCnt.TabIndex = 47
        '
        'btnShowSC
        '
        Me.btnShowSC.Location = New System.Drawing.Point(10, 98)
        Me.btnShowSC.Name = "btnShowSC"
        Me.btnShowSC.Size = New System.Drawing.Size(120, 32)
        Me.btnShowSC.TabIndex = 48
        Me.btnShowSC.Text = "Sales Class"
        Me.btnShowSC.UseVisualStyleBackColor = True
        '
        'lblSCCnt
        '
        Me.lblSCCnt.Location = New System.Drawing.Point(135, 104)
        Me.lblSCCnt.Name = "lblSCCnt"
        Me.lblSCCnt.Size = New System.Drawing.Size(50, 20)
        Me.lblSCCnt.TabIndex = 49
        '
        'btnShowPC
        '
        Me.btnShowPC.Location = New System.Drawing.Point(10, 134)
        Me.btnShowPC.Name = "btnShowPC"
        Me.btnShowPC.Size = New System.Drawing.Size(120, 32)
        Me.btnShowPC.TabIndex = 50
        Me.btnShowPC.Text = "Prod Class"
        Me.btnShowPC.UseVisualStyleBackColor = True
        '
        'lblPCCnt
        '
        Me.lblPCCnt.Location = New System.Drawing.Point(135, 140)
        Me.lblPCCnt.Name = "lblPCCnt"
        Me.lblPCCnt.Size = New System.Drawing.Size(50, 20)
        Me.lblPCCnt.TabIndex = 51
        '
        'btnShowPH
        '
        Me.btnShowPH.Location = New System.Drawing.Point(10, 170)
        Me.btnShowPH.Name = "btnShowPH"
        Me.btnShowPH.Size = New System.Drawing.Size(120, 32)
        Me.btnShowPH.TabIndex = 52
        Me.btnShowPH.Text = "Prod Heading"
        Me.btnShowPH.UseVisualStyleBackColor = True
        '
        'lblPHcnt
        '
        Me.lblPHcnt.Location = New System.Drawing.Point(135, 176)
        Me.lblPHcnt.Name = "lblPHcnt"
        Me.lblPHcnt.Size = New System.Drawing.Size(50, 20)
        Me.lblPHcnt.TabIndex = 53
        '
        'lblHistoryFilter
        '
        Me.lblHistoryFilter.Location = New System.Drawing.Point(195, 26)
        Me.lblHistoryFilter.Name = "lblHistoryFilter"
        Me.lblHistoryFilter.Size = New System.Drawing.Size(400, 22)
        Me.lblHistoryFilter.TabIndex = 54
        Me.lblHistoryFilter.Text = "No filter selected"
        '
        'cboCategories
        '
        Me.cboCategories.Enabled = False
        Me.cboCategories.Location = New System.Drawing.Point(195, 52)
        Me.cboCategories.Name = "cboCategories"
        Me.cboCategories.Size = New System.Drawing.Size(400, 28)
        Me.cboCategories.TabIndex = 55
        '
        'cboClass
        '
        Me.cboClass.Enabled = False
        Me.cboClass.Location = New System.Drawing.Point(195, 86)
        Me.cboClass.Name = "cboClass"
        Me.cboClass.Size = New System.Drawing.Size(400, 28)
        Me.cboClass.TabIndex = 56
        '
        'chkSortByNum
        '
        Me.chkSortByNum.Location = New System.Drawing.Point(195, 120)
        Me.chkSortByNum.Name = "chkSortByNum"
        Me.chkSortByNum.Size = New System.Drawing.Size(190, 24)
        Me.chkSortByNum.TabIndex = 57
        Me.chkSortByNum.Text = "Sort by Number"
        Me.chkSortByNum.UseVisualStyleBackColor = True
        '
        'btnProductSearch
        '
        Me.btnProductSearch.Enabled = False
        Me.btnProductSearch.Location = New System.Drawing.Point(605, 50)
        Me.btnProductSearch.Name = "btnProductSearch"
        Me.btnProductSearch.Size = New System.Drawing.Size(175, 36)
        Me.btnProductSearch.TabIndex = 58
        Me.btnProductSearch.Text = "Product Search"
        Me.btnProductSearch.UseVisualStyleBackColor = True
        '
        'btnPHWhite
        '
        Me.btnPHWhite.Visible = False
        Me.btnPHWhite.Location = New System.Drawing.Point(195, 170)
        Me.btnPHWhite.Name = "btnPHWhite"
        Me.btnPHWhite.Size = New System.Drawing.Size(62, 32)
        Me.btnPHWhite.TabIndex = 59
        Me.btnPHWhite.Text = "White"
        Me.btnPHWhite.UseVisualStyleBackColor = True
        '
        'btnPHPink
        '
        Me.btnPHPink.Visible = False
        Me.btnPHPink.Location = New System.Drawing.Point(260, 170)
        Me.btnPHPink.Name = "btnPHPink"
        Me.btnPHPink.Size = New System.Drawing.Size(62, 32)
        Me.btnPHPink.TabIndex = 60
        Me.btnPHPink.Text = "Pink"
        Me.btnPHPink.UseVisualStyleBackColor = True
        '
        'btnPHYellow
        '
        Me.btnPHYellow.Visible = False
        Me.btnPHYellow.Location = New System.Drawing.Point(325, 170)
        Me.btnPHYellow.Name = "btnPHYellow"
        Me.btnPHYellow.Size = New System.Drawing.Size(62, 32)
        Me.btnPHYellow.TabIndex = 61
        Me.btnPHYellow.Text = "Yellow"
        Me.btnPHYellow.UseVisualStyleBackColor = True
        '
        'btnPHGreen
        '
        Me.btnPHGreen.Visible = False
        Me.btnPHGreen.Location = New System.Drawing.Point(390, 170)
        Me.btnPHGreen.Name = "btnPHGreen"
        Me.btnPHGreen.Size = New System.Drawing.Size(62, 32)
        Me.btnPHGreen.TabIndex = 62
        Me.btnPHGreen.Text = "Green"
        Me.btnPHGreen.UseVisualStyleBackColor = True
        '
        'btnPHTan
        '
        Me.btnPHTan.Visible = False
        Me.btnPHTan.Location = New System.Drawing.Point(455, 170)
        Me.btnPHTan.Name = "btnPHTan"
        Me.btnPHTan.Size = New System.Drawing.Size(62, 32)
        Me.btnPHTan.TabIndex = 63
        Me.btnPHTan.Text = "Tan"
        Me.btnPHTan.UseVisualStyleBackColor = True
        '
        'btnPHBlue
        '
        Me.btnPHBlue.Visible = False
        Me.btnPHBlue.Location = New System.Drawing.Point(520, 170)
        Me.btnPHBlue.Name = "btnPHBlue"
        Me.btnPHBlue.Size = New System.Drawing.Size(62, 32)
        Me.btnPHBlue.TabIndex = 64
        Me.btnPHBlue.Text = "Blue"
        Me.btnPHBlue.UseVisualStyleBackColor = True
        '
        'btnPHGray
        '
        Me.btnPHGray.Visible = False
        Me.btnPHGray.Location = New System.Drawing.Point(585, 170)
        Me.btnPHGray.Name = "btnPHGray"
        Me.btnPHGray.Size = New System.Drawing.Size(62, 32)
        Me.btnPHGray.TabIndex = 65
        Me.btnPHGray.Text = "Gray"
        Me.btnPHGray.UseVisualStyleBackColor = True
        '
        'btnPHOrange
        '
        Me.btnPHOrange.Visible = False
        Me.btnPHOrange.Location = New System.Drawing.Point(650, 170)
        Me.btnPHOrange.Name = "btnPHOrange"
        Me.btnPHOrange.Size = New System.Drawing.Size(62, 32)
        Me.btnPHOrange.TabIndex = 66
        Me.btnPHOrange.Text = "Orange"
        Me.btnPHOrange.UseVisualStyleBackColor = True
        '
        'btnPHPurple
        '
        Me.btnPHPurple.Visible = False
        Me.btnPHPurple.Location = New System.Drawing.Point(715, 170)
        Me.btnPHPurple.Name = "btnPHPurple"
        Me.btnPHPurple.Size = New System.Drawing.Size(62, 32)
        Me.btnPHPurple.TabIndex = 67
        Me.btnPHPurple.Text = "Purple"
        Me.btnPHPurple.UseVisualStyleBackColor = True
        '
        'btnHistory
        '
        Me.btnHistory.Location = New System.Drawing.Point(806, 6)
        Me.btnHistory.Name = "btnHistory"
        Me.btnHistory.Size = New System.Drawing.Size(180, 40)
        Me.btnHistory.TabIndex = 68
        Me.btnHistory.Text = "Device History"
        Me.btnHistory.UseVisualStyleBackColor = True
        '
        'btnCustHistory
        '
        Me.btnCustHistory.Location = New System.Drawing.Point(806, 52)
        Me.btnCustHistory.Name = "btnCustHistory"
        Me.btnCustHistory.Size = New System.Drawing.Size(180, 40)
        Me.btnCustHistory.TabIndex = 69
        Me.btnCustHistory.Text = "Customer History"
        Me.btnCustHistory.UseVisualStyleBackColor = True
        '
        'chkUseNewCustHist
        '
        Me.chkUseNewCustHist.Location = New System.Drawing.Point(806, 98)
        Me.chkUseNewCustHist.Name = "chkUseNewCustHist"
        Me.chkUseNewCustHist.Size = New System.Drawing.Size(180, 24)
        Me.chkUseNewCustHist.TabIndex = 70
        Me.chkUseNewCustHist.Text = "New History"
        Me.chkUseNewCustHist.UseVisualStyleBackColor = True
        '
        'btnVoids
        '
        Me.btnVoids.Location = New System.Drawing.Point(806, 128)
        Me.btnVoids.Name = "btnVoids"
        Me.btnVoids.Size = New System.Drawing.Size(180, 40)
        Me.btnVoids.TabIndex = 71
        Me.btnVoids.Text = "Voids Report"
        Me.btnVoids.UseVisualStyleBackColor = True
        '
        'grpItemEntry
        '
        Me.grpItemEntry.Controls.Add(Me.Label6)
        Me.grpItemEntry.Controls.Add(Me.txtItemNo)
        Me.grpItemEntry.Controls.Add(Me.btn10Key)
        Me.grpItemEntry.Controls.Add(Me.btnItemSearch)
        Me.grpItemEntry.Controls.Add(Me.Label7)
        Me.grpItemEntry.Controls.Add(Me.txtQty)
        Me.grpItemEntry.Controls.Add(Me.Label4)
        Me.grpItemEntry.Controls.Add(Me.cboItemUnit)
        Me.grpItemEntry.Controls.Add(Me.chkQtyEntry)
        Me.grpItemEntry.Controls.Add(Me.lblItemDescription)
        Me.grpItemEntry.Controls.Add(Me.lblRtlPakDesc)
        Me.grpItemEntry.Location = New System.Drawing.Point(6, 272)
        Me.grpItemEntry.Name = "grpItemEntry"
        Me.grpItemEntry.Size = New System.Drawing.Size(1004, 92)
        Me.grpItemEntry.TabIndex = 72
        Me.grpItemEntry.TabStop = False
        Me.grpItemEntry.Text = "Item Entry"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 20)
        Me.Label6.TabIndex = 73
        Me.Label6.Text = "Item"
        '
        'txtItemNo
        '
        Me.txtItemNo.Location = New System.Drawing.Point(60, 27)
        Me.txtItemNo.Name = "txtItemNo"
        Me.txtItemNo.Size = New System.Drawing.Size(170, 26)
        Me.txtItemNo.TabIndex = 74
        '
        'btn10Key
        '
        Me.btn10Key.Location = New System.Drawing.Point(235, 23)
        Me.btn10Key.Name = "btn10Key"
        Me.btn10Key.Size = New System.Drawing.Size(80, 34)
        Me.btn10Key.TabIndex = 75
        Me.btn10Key.Text = "10 Key"
        Me.btn10Key.UseVisualStyleBackColor = True
        '
        'btnItemSearch
        '
        Me.btnItemSearch.Location = New System.Drawing.Point(320, 23)
        Me.btnItemSearch.Name = "btnItemSearch"
        Me.btnItemSearch.Size = New System.Drawing.Size(90, 34)
        Me.btnItemSearch.TabIndex = 76
        Me.btnItemSearch.Text = "Search"
        Me.btnItemSearch.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(420, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 20)
        Me.Label7.TabIndex = 77
        Me.Label7.Text = "Qty"
        '
        'txtQty
        '
        Me.txtQty.Enabled = False
        Me.txtQty.Location = New System.Drawing.Point(462, 27)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(60, 26)
        Me.txtQty.TabIndex = 78
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(532, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 20)
        Me.Label4.TabIndex = 79
        Me.Label4.Text = "Unit"
        '
        'cboItemUnit
        '
        Me.cboItemUnit.Location = New System.Drawing.Point(575, 27)
        Me.cboItemUnit.Name = "cboItemUnit"
        Me.cboItemUnit.Size = New System.Drawing.Size(150, 28)
        Me.cboItemUnit.TabIndex = 80
        '
        'chkQtyEntry
        '
        Me.chkQtyEntry.Location = New System.Drawing.Point(735, 29)
        Me.chkQtyEntry.Name = "chkQtyEntry"
        Me.chkQtyEntry.Size = New System.Drawing.Size(130, 24)
        Me.chkQtyEntry.TabIndex = 81
        Me.chkQtyEntry.Text = "Qty Entry"
        Me.chkQtyEntry.UseVisualStyleBackColor = True
        '
        'lblItemDescription
        '
        Me.lblItemDescription.Location = New System.Drawing.Point(10, 62)
        Me.lblItemDescription.Name = "lblItemDescription"
        Me.lblItemDescription.Size = New System.Drawing.Size(520, 22)
        Me.lblItemDescription.TabIndex = 82
        '
        'lblRtlPakDesc
        '
        Me.lblRtlPakDesc.Location = New System.Drawing.Point(535, 62)
        Me.lblRtlPakDesc.Name = "lblRtlPakDesc"
        Me.lblRtlPakDesc.Size = New System.Drawing.Size(300, 22)
        Me.lblRtlPakDesc.TabIndex = 83
        '
        'grpLines
        '
        Me.grpLines.Controls.Add(Me.dgLines)
        Me.grpLines.Location = New System.Drawing.Point(6, 368)
        Me.grpLines.Name = "grpLines"
        Me.grpLines.Size = New System.Drawing.Size(780, 300)
        Me.grpLines.TabIndex = 84
        Me.grpLines.TabStop = False
        Me.grpLines.Text = "Lines"
        '
        'dgLines
        '
        Me.dgLines.AllowUserToAddRows = False
        Me.dgLines.AllowUserToDeleteRows = False
        Me.dgLines.ReadOnly = True
        Me.dgLines.ContextMenuStrip = Me.mnuLineGrid
        Me.dgLines.Location = New System.Drawing.Point(3, 22)
        Me.dgLines.Name = "dgLines"
        Me.dgLines.Size = New System.Drawing.Size(774, 275)
        Me.dgLines.TabIndex = 85
        '
        'grpItemLines
        '
        Me.grpItemLines.Controls.Add(Me.Label11)
        Me.grpItemLines.Controls.Add(Me.cboSortLinesBy)
        Me.grpItemLines.Controls.Add(Me.chkSortDesc)
        Me.grpItemLines.Controls.Add(Me.chkShowAllCol)
        Me.grpItemLines.Controls.Add(Me.btnLineDel)
        Me.grpItemLines.Controls.Add(Me.chkAudio)
        Me.grpItemLines.Controls.Add(Me.btnScannerDump)
        Me.grpItemLines.Controls.Add(Me.btnScannerClear)
        Me.grpItemLines.Location = New System.Drawing.Point(792, 368)
        Me.grpItemLines.Name = "grpItemLines"
        Me.grpItemLines.Size = New System.Drawing.Size(218, 300)
        Me.grpItemLines.TabIndex = 86
        Me.grpItemLines.TabStop = False
        Me.grpItemLines.Text = "Line Options"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 20)
        Me.Label11.TabIndex = 87
        Me.Label11.Text = "Sort By"
        '
        'cboSortLinesBy
        '
        Me.cboSortLinesBy.Location = New System.Drawing.Point(10, 50)
        Me.cboSortLinesBy.Name = "cboSortLinesBy"
        Me.cboSortLinesBy.Size = New System.Drawing.Size(198, 28)
        Me.cboSortLinesBy.TabIndex = 88
        '
        'chkSortDesc
        '
        Me.chkSortDesc.Location = New System.Drawing.Point(10, 84)
        Me.chkSortDesc.Name = "chkSortDesc"
        Me.chkSortDesc.Size = New System.Drawing.Size(198, 24)
        Me.chkSortDesc.TabIndex = 89
        Me.chkSortDesc.Text = "Descending"
        Me.chkSortDesc.UseVisualStyleBackColor = True
        '
        'chkShowAllCol
        '
        Me.chkShowAllCol.Location = New System.Drawing.Point(10, 112)
        Me.chkShowAllCol.Name = "chkShowAllCol"
        Me.chkShowAllCol.Size = New System.Drawing.Size(198, 24)
        Me.chkShowAllCol.TabIndex = 90
        Me.chkShowAllCol.Text = "Show All Columns"
        Me.chkShowAllCol.UseVisualStyleBackColor = True
        '
        'btnLineDel
        '
        Me.btnLineDel.Location = New System.Drawing.Point(10, 142)
        Me.btnLineDel.Name = "btnLineDel"
        Me.btnLineDel.Size = New System.Drawing.Size(198, 36)
        Me.btnLineDel.TabIndex = 91
        Me.btnLineDel.Text = "Delete Line"
        Me.btnLineDel.UseVisualStyleBackColor = True
        '
        'chkAudio
        '
        Me.chkAudio.Location = New System.Drawing.Point(10, 184)
        Me.chkAudio.Name = "chkAudio"
        Me.chkAudio.Size = New System.Drawing.Size(198, 24)
        Me.chkAudio.TabIndex = 92
        Me.chkAudio.Text = "Audio"
        Me.chkAudio.UseVisualStyleBackColor = True
        '
        'btnScannerDump
        '
        Me.btnScannerDump.Location = New System.Drawing.Point(10, 212)
        Me.btnScannerDump.Name = "btnScannerDump"
        Me.btnScannerDump.Size = New System.Drawing.Size(198, 36)
        Me.btnScannerDump.TabIndex = 93
        Me.btnScannerDump.Text = "Load Scanner"
        Me.btnScannerDump.UseVisualStyleBackColor = True
        '
        'btnScannerClear
        '
        Me.btnScannerClear.Location = New System.Drawing.Point(10, 254)
        Me.btnScannerClear.Name = "btnScannerClear"
        Me.btnScannerClear.Size = New System.Drawing.Size(198, 36)
        Me.btnScannerClear.TabIndex = 94
        Me.btnScannerClear.Text = "Clear Scanner"
        Me.btnScannerClear.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 676)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.Label8.TabIndex = 95
        Me.Label8.Text = "Lines"
        '
        'lblItemCnt
        '
        Me.lblItemCnt.Location = New System.Drawing.Point(62, 676)
        Me.lblItemCnt.Name = "lblItemCnt"
        Me.lblItemCnt.Size = New System.Drawing.Size(50, 20)
        Me.lblItemCnt.TabIndex = 96
        Me.lblItemCnt.Text = "0"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(120, 676)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 20)
        Me.Label9.TabIndex = 97
        Me.Label9.Text = "Pieces"
        '
        'lblPieceCnt
        '
        Me.lblPieceCnt.Location = New System.Drawing.Point(182, 676)
        Me.lblPieceCnt.Name = "lblPieceCnt"
        Me.lblPieceCnt.Size = New System.Drawing.Size(60, 20)
        Me.lblPieceCnt.TabIndex = 98
        Me.lblPieceCnt.Text = "0"
        '
        'lblOrdTot
        '
        Me.lblOrdTot.Location = New System.Drawing.Point(250, 676)
        Me.lblOrdTot.Name = "lblOrdTot"
        Me.lblOrdTot.Size = New System.Drawing.Size(110, 20)
        Me.lblOrdTot.TabIndex = 99
        Me.lblOrdTot.Text = "0.00"
        '
        'lblProblemItems
        '
        Me.lblProblemItems.Visible = False
        Me.lblProblemItems.Location = New System.Drawing.Point(370, 676)
        Me.lblProblemItems.Name = "lblProblemItems"
        Me.lblProblemItems.Size = New System.Drawing.Size(260, 20)
        Me.lblProblemItems.TabIndex = 100
        Me.lblProblemItems.Text = "Lines without pricing: "
        '
        'chkExportOrder
        '
        Me.chkExportOrder.Location = New System.Drawing.Point(640, 674)
        Me.chkExportOrder.Name = "chkExportOrder"
        Me.chkExportOrder.Size = New System.Drawing.Size(140, 24)
        Me.chkExportOrder.TabIndex = 101
        Me.chkExportOrder.Text = "Export Order"
        Me.chkExportOrder.UseVisualStyleBackColor = True
        '
        'picAutoSave
        '
        Me.picAutoSave.Image = CType(resources.GetObject("picAutoSave.Image"), System.Drawing.Image)
        Me.picAutoSave.Location = New System.Drawing.Point(792, 676)
        Me.picAutoSave.Name = "picAutoSave"
        Me.picAutoSave.Size = New System.Drawing.Size(20, 20)
        Me.picAutoSave.TabIndex = 102
        Me.picAutoSave.TabStop = False
        '
        'lblBattery
        '
        Me.lblBattery.Location = New System.Drawing.Point(818, 676)
        Me.lblBattery.Name = "lblBattery"
        Me.lblBattery.Size = New System.Drawing.Size(190, 20)
        Me.lblBattery.TabIndex = 103
        Me.lblBattery.Text = "Battery: None"
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(6, 704)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(110, 44)
        Me.btnSend.TabIndex = 104
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(122, 704)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(110, 44)
        Me.btnPrint.TabIndex = 105
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(240, 716)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 20)
        Me.Label10.TabIndex = 106
        Me.Label10.Text = "Format"
        '
        'cboPrintFormat
        '
        Me.cboPrintFormat.Location = New System.Drawing.Point(302, 712)
        Me.cboPrintFormat.Name = "cboPrintFormat"
        Me.cboPrintFormat.Size = New System.Drawing.Size(150, 28)
        Me.cboPrintFormat.TabIndex = 107
        '
        'btnLabels
        '
        Me.btnLabels.Location = New System.Drawing.Point(462, 704)
        Me.btnLabels.Name = "btnLabels"
        Me.btnLabels.Size = New System.Drawing.Size(110, 44)
        Me.btnLabels.TabIndex = 108
        Me.btnLabels.Text = "Labels"
        Me.btnLabels.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(784, 704)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(110, 44)
        Me.btnDelete.TabIndex = 109
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(900, 704)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(110, 44)
        Me.btnExit.TabIndex = 110
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(6, 754)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(1004, 22)
        Me.lblMessage.TabIndex = 111
        '
        'wmPlayer
        '
        Me.wmPlayer.Visible = False
        Me.wmPlayer.Location = New System.Drawing.Point(990, 754)
        Me.wmPlayer.Name = "wmPlayer"
        Me.wmPlayer.Size = New System.Drawing.Size(20, 20)
        Me.wmPlayer.TabIndex = 112
        '
        'mnuLineGrid
        '
        Me.mnuLineGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.EditAllToolStripMenuItem})
        Me.mnuLineGrid.Name = "mnuLineGrid"
        Me.mnuLineGrid.Size = New System.Drawing.Size(120, 70)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'EditAllToolStripMenuItem
        '
        Me.EditAllToolStripMenuItem.Name = "EditAllToolStripMenuItem"
        Me.EditAllToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.EditAllToolStripMenuItem.Text = "Edit All"
        '
        'frmLANTAZOOrderEdit
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1016, 780)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.grpItemEntry)
        Me.Controls.Add(Me.grpLines)
        Me.Controls.Add(Me.grpItemLines)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblItemCnt)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblPieceCnt)
        Me.Controls.Add(Me.lblOrdTot)
        Me.Controls.Add(Me.lblProblemItems)
        Me.Controls.Add(Me.chkExportOrder)
        Me.Controls.Add(Me.picAutoSave)
        Me.Controls.Add(Me.lblBattery)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cboPrintFormat)
        Me.Controls.Add(Me.btnLabels)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.wmPlayer)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLANTAZOOrderEdit"
        Me.Text = "Order Edit"
        CType(Me.dgDO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLines, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAutoSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuLineGrid.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpOrdHdr.ResumeLayout(False)
        Me.grpOrdHdr.PerformLayout()
        Me.grpCompany.ResumeLayout(False)
        Me.grpCompany.PerformLayout()
        Me.grpCompanyEmail.ResumeLayout(False)
        Me.grpCompanyEmail.PerformLayout()
        Me.grpDC.ResumeLayout(False)
        Me.grpDC.PerformLayout()
        Me.grpInfobate.ResumeLayout(False)
        Me.grpInfobate.PerformLayout()
        Me.grpHistory.ResumeLayout(False)
        Me.grpHistory.PerformLayout()
        Me.grpItemEntry.ResumeLayout(False)
        Me.grpItemEntry.PerformLayout()
        Me.grpLines.ResumeLayout(False)
        Me.grpLines.PerformLayout()
        Me.grpItemLines.ResumeLayout(False)
        Me.grpItemLines.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblCustomer As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCustNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCustSearch As System.Windows.Forms.Button
    Friend WithEvents cboCustomer As System.Windows.Forms.ComboBox
    Friend WithEvents lblCitySt As System.Windows.Forms.Label
    Friend WithEvents lblAddr1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblPieceCnt As System.Windows.Forms.Label
    Friend WithEvents lblItemCnt As System.Windows.Forms.Label
    Friend WithEvents grpItemLines As System.Windows.Forms.GroupBox
    Friend WithEvents chkAudio As System.Windows.Forms.CheckBox
    Friend WithEvents btnScannerClear As System.Windows.Forms.Button
    Friend WithEvents btnScannerDump As System.Windows.Forms.Button
    Friend WithEvents grpLines As System.Windows.Forms.GroupBox
    Friend WithEvents dgLines As System.Windows.Forms.DataGridView
    Friend WithEvents grpItemEntry As System.Windows.Forms.GroupBox
    Friend WithEvents chkQtyEntry As System.Windows.Forms.CheckBox
    Friend WithEvents cboItemUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnItemSearch As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents txtItemNo As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuLineGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents wmPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents lblItemDescription As System.Windows.Forms.Label
    Friend WithEvents chkShowAllCol As System.Windows.Forms.CheckBox
    Friend WithEvents lblProblemItems As System.Windows.Forms.Label
    Friend WithEvents lblOrdTot As System.Windows.Forms.Label
    Friend WithEvents picAutoSave As System.Windows.Forms.PictureBox
    Friend WithEvents lblBattery As System.Windows.Forms.Label
    Friend WithEvents btn10Key As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpOrdHdr As System.Windows.Forms.GroupBox
    Friend WithEvents dtpShipDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDefReasonHdr As System.Windows.Forms.Label
    Friend WithEvents cboDefReason As System.Windows.Forms.ComboBox
    Friend WithEvents lblWarehouse As System.Windows.Forms.Label
    Friend WithEvents cboWarehouse As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtPO As System.Windows.Forms.TextBox
    Friend WithEvents lblPOHeader As System.Windows.Forms.Label
    Friend WithEvents cboOrderType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtRoute As System.Windows.Forms.TextBox
    Friend WithEvents lblRouteHeader As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRemoteOrderNo As System.Windows.Forms.TextBox
    Friend WithEvents grpDC As System.Windows.Forms.GroupBox
    Friend WithEvents lblDCUser As System.Windows.Forms.Label
    Friend WithEvents lblDCSite As System.Windows.Forms.Label
    Friend WithEvents btnDC As System.Windows.Forms.Button
    Friend WithEvents grpCompany As System.Windows.Forms.GroupBox
    Friend WithEvents lblCompanySite As System.Windows.Forms.Label
    Friend WithEvents btnPortal As System.Windows.Forms.Button
End Class
