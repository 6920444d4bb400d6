<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANTAZOPassthrough
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANTAZOPassthrough))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkEnableOrderPrint = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpRetrieve = New System.Windows.Forms.GroupBox()
        Me.btnOrdSheet = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkClear = New System.Windows.Forms.CheckBox()
        Me.chkSend = New System.Windows.Forms.CheckBox()
        Me.chkTest = New System.Windows.Forms.CheckBox()
        Me.btnRetrieve = New System.Windows.Forms.Button()
        Me.grpMessages = New System.Windows.Forms.GroupBox()
        Me.lbxCommMessages = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSeqNo = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblItemCnt = New System.Windows.Forms.Label()
        Me.lblPieceCnt = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkPrefixQ = New System.Windows.Forms.CheckBox()
        Me.chkDeleteAndRecreate = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.C1PdfDocument2 = New C1.C1Pdf.C1PdfDocument()
        Me.GroupBox1.SuspendLayout()
        Me.grpRetrieve.SuspendLayout()
        Me.grpMessages.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkEnableOrderPrint)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 202)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 139)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Order Printing"
        '
        'chkEnableOrderPrint
        '
        Me.chkEnableOrderPrint.AutoSize = True
        Me.chkEnableOrderPrint.Location = New System.Drawing.Point(19, 109)
        Me.chkEnableOrderPrint.Name = "chkEnableOrderPrint"
        Me.chkEnableOrderPrint.Size = New System.Drawing.Size(270, 24)
        Me.chkEnableOrderPrint.TabIndex = 3
        Me.chkEnableOrderPrint.Text = "Enable Printing from Order Screen"
        Me.chkEnableOrderPrint.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(391, 84)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(12, 553)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(84, 44)
        Me.btnHelp.TabIndex = 5
        Me.btnHelp.Text = "&Help"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(911, 553)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 44)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "E&xit"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpRetrieve
        '
        Me.grpRetrieve.Controls.Add(Me.btnOrdSheet)
        Me.grpRetrieve.Controls.Add(Me.Label3)
        Me.grpRetrieve.Controls.Add(Me.chkClear)
        Me.grpRetrieve.Controls.Add(Me.chkSend)
        Me.grpRetrieve.Controls.Add(Me.chkTest)
        Me.grpRetrieve.Controls.Add(Me.btnRetrieve)
        Me.grpRetrieve.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRetrieve.Location = New System.Drawing.Point(12, 347)
        Me.grpRetrieve.Name = "grpRetrieve"
        Me.grpRetrieve.Size = New System.Drawing.Size(416, 202)
        Me.grpRetrieve.TabIndex = 3
        Me.grpRetrieve.TabStop = False
        Me.grpRetrieve.Text = "Get Items from Collection Device"
        '
        'btnOrdSheet
        '
        Me.btnOrdSheet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOrdSheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrdSheet.Location = New System.Drawing.Point(226, 147)
        Me.btnOrdSheet.Name = "btnOrdSheet"
        Me.btnOrdSheet.Size = New System.Drawing.Size(88, 44)
        Me.btnOrdSheet.TabIndex = 4
        Me.btnOrdSheet.Text = "Order Sheet"
        Me.btnOrdSheet.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(393, 106)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'chkClear
        '
        Me.chkClear.AutoSize = True
        Me.chkClear.Checked = True
        Me.chkClear.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClear.Location = New System.Drawing.Point(109, 157)
        Me.chkClear.Name = "chkClear"
        Me.chkClear.Size = New System.Drawing.Size(65, 24)
        Me.chkClear.TabIndex = 2
        Me.chkClear.Text = "Clear"
        Me.chkClear.UseVisualStyleBackColor = True
        '
        'chkSend
        '
        Me.chkSend.AutoSize = True
        Me.chkSend.Checked = True
        Me.chkSend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSend.Location = New System.Drawing.Point(18, 157)
        Me.chkSend.Name = "chkSend"
        Me.chkSend.Size = New System.Drawing.Size(66, 24)
        Me.chkSend.TabIndex = 1
        Me.chkSend.Text = "Send"
        Me.chkSend.UseVisualStyleBackColor = True
        '
        'chkTest
        '
        Me.chkTest.AutoSize = True
        Me.chkTest.Location = New System.Drawing.Point(16, 28)
        Me.chkTest.Name = "chkTest"
        Me.chkTest.Size = New System.Drawing.Size(59, 24)
        Me.chkTest.TabIndex = 3
        Me.chkTest.Text = "Test"
        Me.chkTest.UseVisualStyleBackColor = True
        Me.chkTest.Visible = False
        '
        'btnRetrieve
        '
        Me.btnRetrieve.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRetrieve.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRetrieve.Location = New System.Drawing.Point(322, 147)
        Me.btnRetrieve.Name = "btnRetrieve"
        Me.btnRetrieve.Size = New System.Drawing.Size(88, 44)
        Me.btnRetrieve.TabIndex = 5
        Me.btnRetrieve.Text = "&Retrieve"
        Me.btnRetrieve.UseVisualStyleBackColor = True
        '
        'grpMessages
        '
        Me.grpMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpMessages.Controls.Add(Me.lbxCommMessages)
        Me.grpMessages.Controls.Add(Me.Label2)
        Me.grpMessages.Controls.Add(Me.lblCustomer)
        Me.grpMessages.Controls.Add(Me.Label1)
        Me.grpMessages.Controls.Add(Me.lblSeqNo)
        Me.grpMessages.Controls.Add(Me.Label8)
        Me.grpMessages.Controls.Add(Me.Label9)
        Me.grpMessages.Controls.Add(Me.lblItemCnt)
        Me.grpMessages.Controls.Add(Me.lblPieceCnt)
        Me.grpMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMessages.Location = New System.Drawing.Point(440, 12)
        Me.grpMessages.Name = "grpMessages"
        Me.grpMessages.Size = New System.Drawing.Size(555, 537)
        Me.grpMessages.TabIndex = 4
        Me.grpMessages.TabStop = False
        Me.grpMessages.Text = "Remote Order"
        '
        'lbxCommMessages
        '
        Me.lbxCommMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxCommMessages.Enabled = False
        Me.lbxCommMessages.FormattingEnabled = True
        Me.lbxCommMessages.ItemHeight = 20
        Me.lbxCommMessages.Location = New System.Drawing.Point(9, 81)
        Me.lbxCommMessages.Name = "lbxCommMessages"
        Me.lbxCommMessages.Size = New System.Drawing.Size(540, 404)
        Me.lbxCommMessages.TabIndex = 3
        Me.lbxCommMessages.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(412, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Seq #:"
        '
        'lblCustomer
        '
        Me.lblCustomer.AutoSize = True
        Me.lblCustomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomer.ForeColor = System.Drawing.Color.Black
        Me.lblCustomer.Location = New System.Drawing.Point(16, 57)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(94, 13)
        Me.lblCustomer.TabIndex = 1
        Me.lblCustomer.Text = "Number - Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Customer:"
        '
        'lblSeqNo
        '
        Me.lblSeqNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeqNo.AutoSize = True
        Me.lblSeqNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeqNo.ForeColor = System.Drawing.Color.Black
        Me.lblSeqNo.Location = New System.Drawing.Point(486, 42)
        Me.lblSeqNo.Name = "lblSeqNo"
        Me.lblSeqNo.Size = New System.Drawing.Size(37, 13)
        Me.lblSeqNo.TabIndex = 3
        Me.lblSeqNo.Text = "Seq#"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 490)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 20)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Item Count: "
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(231, 490)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 20)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Piece Count:"
        '
        'lblItemCnt
        '
        Me.lblItemCnt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblItemCnt.AutoSize = True
        Me.lblItemCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemCnt.ForeColor = System.Drawing.Color.Black
        Me.lblItemCnt.Location = New System.Drawing.Point(161, 495)
        Me.lblItemCnt.Name = "lblItemCnt"
        Me.lblItemCnt.Size = New System.Drawing.Size(14, 13)
        Me.lblItemCnt.TabIndex = 5
        Me.lblItemCnt.Text = "0"
        '
        'lblPieceCnt
        '
        Me.lblPieceCnt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPieceCnt.AutoSize = True
        Me.lblPieceCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPieceCnt.ForeColor = System.Drawing.Color.Black
        Me.lblPieceCnt.Location = New System.Drawing.Point(367, 495)
        Me.lblPieceCnt.Name = "lblPieceCnt"
        Me.lblPieceCnt.Size = New System.Drawing.Size(14, 13)
        Me.lblPieceCnt.TabIndex = 7
        Me.lblPieceCnt.Text = "0"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkPrefixQ)
        Me.GroupBox2.Controls.Add(Me.chkDeleteAndRecreate)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.btnPrint)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(422, 184)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scan Sheets"
        '
        'chkPrefixQ
        '
        Me.chkPrefixQ.AutoSize = True
        Me.chkPrefixQ.Checked = True
        Me.chkPrefixQ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrefixQ.Location = New System.Drawing.Point(19, 150)
        Me.chkPrefixQ.Name = "chkPrefixQ"
        Me.chkPrefixQ.Size = New System.Drawing.Size(127, 24)
        Me.chkPrefixQ.TabIndex = 2
        Me.chkPrefixQ.Text = "Prefix with ""Q"""
        Me.chkPrefixQ.UseVisualStyleBackColor = True
        '
        'chkDeleteAndRecreate
        '
        Me.chkDeleteAndRecreate.AutoSize = True
        Me.chkDeleteAndRecreate.Location = New System.Drawing.Point(18, 120)
        Me.chkDeleteAndRecreate.Name = "chkDeleteAndRecreate"
        Me.chkDeleteAndRecreate.Size = New System.Drawing.Size(176, 24)
        Me.chkDeleteAndRecreate.TabIndex = 1
        Me.chkDeleteAndRecreate.Text = "Delete and Recreate"
        Me.chkDeleteAndRecreate.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(15, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(392, 95)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(319, 130)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(88, 44)
        Me.btnPrint.TabIndex = 3
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(118, 553)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(787, 44)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmLANTAZOPassthrough
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 609)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpRetrieve)
        Me.Controls.Add(Me.grpMessages)
        Me.Controls.Add(Me.GroupBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLANTAZOPassthrough"
        Me.Text = "CALRODOR Express - Passthrough"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpRetrieve.ResumeLayout(False)
        Me.grpRetrieve.PerformLayout()
        Me.grpMessages.ResumeLayout(False)
        Me.grpMessages.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnableOrderPrint As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpRetrieve As System.Windows.Forms.GroupBox
    Friend WithEvents btnOrdSheet As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkClear As System.Windows.Forms.CheckBox
    Friend WithEvents chkSend As System.Windows.Forms.CheckBox
    Friend WithEvents chkTest As System.Windows.Forms.CheckBox
    Friend WithEvents btnRetrieve As System.Windows.Forms.Button
    Friend WithEvents grpMessages As System.Windows.Forms.GroupBox
    Friend WithEvents lbxCommMessages As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCustomer As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSeqNo As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblItemCnt As System.Windows.Forms.Label
    Friend WithEvents lblPieceCnt As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrefixQ As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteAndRecreate As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents C1PdfDocument2 As C1.C1Pdf.C1PdfDocument
End Class
