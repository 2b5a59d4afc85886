<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurchaseOrderSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurchaseOrderSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsCreditNote = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCreditNoteSuffix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCreditNotePrefix = New System.Windows.Forms.TextBox()
        Me.tsDebitNote = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.nuTitleForPOFont = New System.Windows.Forms.NumericUpDown()
        Me.cboPOLayout = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtTitleForPO = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.chkInsertGLWhenRecPO = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsCreditNote.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tsDebitNote.SuspendLayout()
        CType(Me.nuTitleForPOFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(476, 236)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(476, 275)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tsCreditNote)
        Me.TabControl1.Controls.Add(Me.tsDebitNote)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(476, 236)
        Me.TabControl1.TabIndex = 0
        '
        'tsCreditNote
        '
        Me.tsCreditNote.Controls.Add(Me.chkInsertGLWhenRecPO)
        Me.tsCreditNote.Controls.Add(Me.GroupBox2)
        Me.tsCreditNote.Location = New System.Drawing.Point(4, 25)
        Me.tsCreditNote.Name = "tsCreditNote"
        Me.tsCreditNote.Padding = New System.Windows.Forms.Padding(3)
        Me.tsCreditNote.Size = New System.Drawing.Size(468, 207)
        Me.tsCreditNote.TabIndex = 0
        Me.tsCreditNote.Text = "PO Template"
        Me.tsCreditNote.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtCreditNoteSuffix)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtCreditNotePrefix)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 89)
        Me.GroupBox2.TabIndex = 90
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Purchase Order Prefix/Suffix"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(6, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 16)
        Me.Label4.TabIndex = 135
        Me.Label4.Text = "Suffix"
        '
        'txtCreditNoteSuffix
        '
        Me.txtCreditNoteSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCreditNoteSuffix.Location = New System.Drawing.Point(53, 49)
        Me.txtCreditNoteSuffix.Name = "txtCreditNoteSuffix"
        Me.txtCreditNoteSuffix.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCreditNoteSuffix.Size = New System.Drawing.Size(223, 22)
        Me.txtCreditNoteSuffix.TabIndex = 134
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(6, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 16)
        Me.Label3.TabIndex = 133
        Me.Label3.Text = "Prefix"
        '
        'txtCreditNotePrefix
        '
        Me.txtCreditNotePrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCreditNotePrefix.Location = New System.Drawing.Point(53, 21)
        Me.txtCreditNotePrefix.Name = "txtCreditNotePrefix"
        Me.txtCreditNotePrefix.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCreditNotePrefix.Size = New System.Drawing.Size(223, 22)
        Me.txtCreditNotePrefix.TabIndex = 131
        '
        'tsDebitNote
        '
        Me.tsDebitNote.Controls.Add(Me.Label10)
        Me.tsDebitNote.Controls.Add(Me.nuTitleForPOFont)
        Me.tsDebitNote.Controls.Add(Me.cboPOLayout)
        Me.tsDebitNote.Controls.Add(Me.Label5)
        Me.tsDebitNote.Controls.Add(Me.txtTitleForPO)
        Me.tsDebitNote.Controls.Add(Me.Label2)
        Me.tsDebitNote.Controls.Add(Me.Label1)
        Me.tsDebitNote.Location = New System.Drawing.Point(4, 25)
        Me.tsDebitNote.Name = "tsDebitNote"
        Me.tsDebitNote.Padding = New System.Windows.Forms.Padding(3)
        Me.tsDebitNote.Size = New System.Drawing.Size(468, 207)
        Me.tsDebitNote.TabIndex = 1
        Me.tsDebitNote.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(12, 49)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 16)
        Me.Label10.TabIndex = 123
        Me.Label10.Text = "Font Size"
        Me.Label10.Visible = False
        '
        'nuTitleForPOFont
        '
        Me.nuTitleForPOFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.nuTitleForPOFont.Location = New System.Drawing.Point(99, 47)
        Me.nuTitleForPOFont.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTitleForPOFont.Name = "nuTitleForPOFont"
        Me.nuTitleForPOFont.Size = New System.Drawing.Size(138, 22)
        Me.nuTitleForPOFont.TabIndex = 122
        Me.nuTitleForPOFont.Value = New Decimal(New Integer() {28, 0, 0, 0})
        Me.nuTitleForPOFont.Visible = False
        '
        'cboPOLayout
        '
        Me.cboPOLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPOLayout.FormattingEnabled = True
        Me.cboPOLayout.Items.AddRange(New Object() {"Layout 1", "Layout 2", "Layout 80mm 1"})
        Me.cboPOLayout.Location = New System.Drawing.Point(99, 77)
        Me.cboPOLayout.Name = "cboPOLayout"
        Me.cboPOLayout.Size = New System.Drawing.Size(138, 24)
        Me.cboPOLayout.TabIndex = 120
        Me.cboPOLayout.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(12, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 16)
        Me.Label5.TabIndex = 121
        Me.Label5.Text = "PO Layout"
        Me.Label5.Visible = False
        '
        'txtTitleForPO
        '
        Me.txtTitleForPO.Location = New System.Drawing.Point(99, 16)
        Me.txtTitleForPO.Name = "txtTitleForPO"
        Me.txtTitleForPO.Size = New System.Drawing.Size(138, 22)
        Me.txtTitleForPO.TabIndex = 2
        Me.txtTitleForPO.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(46, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 16)
        Me.Label2.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PO Title"
        Me.Label1.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(83, 39)
        Me.ToolStrip1.TabIndex = 0
        '
        'tsBtnSave
        '
        Me.tsBtnSave.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnSave.Image = CType(resources.GetObject("tsBtnSave.Image"), System.Drawing.Image)
        Me.tsBtnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnSave.Name = "tsBtnSave"
        Me.tsBtnSave.Size = New System.Drawing.Size(71, 36)
        Me.tsBtnSave.Text = "Save"
        '
        'chkInsertGLWhenRecPO
        '
        Me.chkInsertGLWhenRecPO.AutoSize = True
        Me.chkInsertGLWhenRecPO.Location = New System.Drawing.Point(17, 102)
        Me.chkInsertGLWhenRecPO.Name = "chkInsertGLWhenRecPO"
        Me.chkInsertGLWhenRecPO.Size = New System.Drawing.Size(193, 20)
        Me.chkInsertGLWhenRecPO.TabIndex = 91
        Me.chkInsertGLWhenRecPO.Text = "Insert GL When Receive PO"
        Me.chkInsertGLWhenRecPO.UseVisualStyleBackColor = True
        '
        'frmPurchaseOrderSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(476, 275)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPurchaseOrderSetting"
        Me.Text = "Purchase Order Settings"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsCreditNote.ResumeLayout(False)
        Me.tsCreditNote.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tsDebitNote.ResumeLayout(False)
        Me.tsDebitNote.PerformLayout()
        CType(Me.nuTitleForPOFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tsCreditNote As System.Windows.Forms.TabPage
    Friend WithEvents tsDebitNote As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCreditNotePrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCreditNoteSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboPOLayout As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTitleForPO As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nuTitleForPOFont As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkInsertGLWhenRecPO As System.Windows.Forms.CheckBox
End Class
