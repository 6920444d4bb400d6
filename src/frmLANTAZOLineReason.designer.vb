<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANTAZOLineReason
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANTAZOLineReason))
        Me.grpCR = New System.Windows.Forms.GroupBox()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblCurReason = New System.Windows.Forms.Label()
        Me.lblDefReason = New System.Windows.Forms.Label()
        Me.cboReason = New System.Windows.Forms.ComboBox()
        Me.lblCurrentReason = New System.Windows.Forms.Label()
        Me.lblDefaultReason = New System.Windows.Forms.Label()
        Me.lblCReason = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.grpCR.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCR
        '
        Me.grpCR.Controls.Add(Me.lblItem)
        Me.grpCR.Controls.Add(Me.lblMessage)
        Me.grpCR.Controls.Add(Me.lblCurReason)
        Me.grpCR.Controls.Add(Me.lblDefReason)
        Me.grpCR.Controls.Add(Me.cboReason)
        Me.grpCR.Controls.Add(Me.lblCurrentReason)
        Me.grpCR.Controls.Add(Me.lblDefaultReason)
        Me.grpCR.Controls.Add(Me.lblCReason)
        Me.grpCR.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCR.Location = New System.Drawing.Point(12, 12)
        Me.grpCR.Name = "grpCR"
        Me.grpCR.Size = New System.Drawing.Size(345, 244)
        Me.grpCR.TabIndex = 62
        Me.grpCR.TabStop = False
        Me.grpCR.Text = "Credit Reason"
        '
        'lblItem
        '
        Me.lblItem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItem.Location = New System.Drawing.Point(24, 25)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(169, 20)
        Me.lblItem.TabIndex = 63
        Me.lblItem.Text = "Item : Item Description"
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(6, 176)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(333, 54)
        Me.lblMessage.TabIndex = 62
        Me.lblMessage.Text = "..."
        '
        'lblCurReason
        '
        Me.lblCurReason.AutoSize = True
        Me.lblCurReason.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurReason.Location = New System.Drawing.Point(189, 69)
        Me.lblCurReason.Name = "lblCurReason"
        Me.lblCurReason.Size = New System.Drawing.Size(18, 20)
        Me.lblCurReason.TabIndex = 3
        Me.lblCurReason.Text = "0"
        '
        'lblDefReason
        '
        Me.lblDefReason.AutoSize = True
        Me.lblDefReason.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefReason.Location = New System.Drawing.Point(189, 49)
        Me.lblDefReason.Name = "lblDefReason"
        Me.lblDefReason.Size = New System.Drawing.Size(18, 20)
        Me.lblDefReason.TabIndex = 1
        Me.lblDefReason.Text = "0"
        '
        'cboReason
        '
        Me.cboReason.FormattingEnabled = True
        Me.cboReason.Location = New System.Drawing.Point(27, 131)
        Me.cboReason.Name = "cboReason"
        Me.cboReason.Size = New System.Drawing.Size(271, 32)
        Me.cboReason.TabIndex = 5
        '
        'lblCurrentReason
        '
        Me.lblCurrentReason.AutoSize = True
        Me.lblCurrentReason.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentReason.Location = New System.Drawing.Point(23, 69)
        Me.lblCurrentReason.Name = "lblCurrentReason"
        Me.lblCurrentReason.Size = New System.Drawing.Size(122, 20)
        Me.lblCurrentReason.TabIndex = 2
        Me.lblCurrentReason.Text = "Current Reason"
        '
        'lblDefaultReason
        '
        Me.lblDefaultReason.AutoSize = True
        Me.lblDefaultReason.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultReason.Location = New System.Drawing.Point(24, 49)
        Me.lblDefaultReason.Name = "lblDefaultReason"
        Me.lblDefaultReason.Size = New System.Drawing.Size(121, 20)
        Me.lblDefaultReason.TabIndex = 0
        Me.lblDefaultReason.Text = "Default Reason"
        '
        'lblCReason
        '
        Me.lblCReason.AutoSize = True
        Me.lblCReason.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCReason.Location = New System.Drawing.Point(23, 107)
        Me.lblCReason.Name = "lblCReason"
        Me.lblCReason.Size = New System.Drawing.Size(99, 20)
        Me.lblCReason.TabIndex = 4
        Me.lblCReason.Text = "Line Reason"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(273, 262)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 44)
        Me.btnCancel.TabIndex = 64
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(183, 262)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(84, 44)
        Me.btnSave.TabIndex = 63
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'frmLANTAZOLineReason
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(369, 318)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.grpCR)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLANTAZOLineReason"
        Me.Text = "Credit Reason"
        Me.grpCR.ResumeLayout(False)
        Me.grpCR.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCR As System.Windows.Forms.GroupBox
    Friend WithEvents lblCurReason As System.Windows.Forms.Label
    Friend WithEvents lblDefReason As System.Windows.Forms.Label
    Friend WithEvents cboReason As System.Windows.Forms.ComboBox
    Friend WithEvents lblCurrentReason As System.Windows.Forms.Label
    Friend WithEvents lblDefaultReason As System.Windows.Forms.Label
    Friend WithEvents lblCReason As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblItem As System.Windows.Forms.Label
End Class
