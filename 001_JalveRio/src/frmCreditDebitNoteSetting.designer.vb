<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreditDebitNoteSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreditDebitNoteSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsCreditNote = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtCreditNotePrefix = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboCNLayout = New System.Windows.Forms.ComboBox()
        Me.txtTitleForCN = New System.Windows.Forms.TextBox()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.nuTitleForCNFont = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtCNHeader6 = New System.Windows.Forms.TextBox()
        Me.Label142 = New System.Windows.Forms.Label()
        Me.txtCNHeader5 = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtCNHeader4 = New System.Windows.Forms.TextBox()
        Me.txtCNHeader3 = New System.Windows.Forms.TextBox()
        Me.txtCNHeader1 = New System.Windows.Forms.TextBox()
        Me.txtCNHeader2 = New System.Windows.Forms.TextBox()
        Me.chkCNUseHeader = New System.Windows.Forms.CheckBox()
        Me.tsDebitNote = New System.Windows.Forms.TabPage()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCreditNoteSuffix = New System.Windows.Forms.TextBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsCreditNote.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nuTitleForCNFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(739, 350)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(739, 389)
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
        Me.TabControl1.Size = New System.Drawing.Size(739, 350)
        Me.TabControl1.TabIndex = 0
        '
        'tsCreditNote
        '
        Me.tsCreditNote.Controls.Add(Me.GroupBox2)
        Me.tsCreditNote.Controls.Add(Me.GroupBox1)
        Me.tsCreditNote.Location = New System.Drawing.Point(4, 25)
        Me.tsCreditNote.Name = "tsCreditNote"
        Me.tsCreditNote.Padding = New System.Windows.Forms.Padding(3)
        Me.tsCreditNote.Size = New System.Drawing.Size(731, 321)
        Me.tsCreditNote.TabIndex = 0
        Me.tsCreditNote.Text = "Credit Note Layout"
        Me.tsCreditNote.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtCreditNoteSuffix)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtCreditNotePrefix)
        Me.GroupBox2.Location = New System.Drawing.Point(416, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 126)
        Me.GroupBox2.TabIndex = 90
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Credit Note Prefix/Suffix"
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cboCNLayout)
        Me.GroupBox1.Controls.Add(Me.txtTitleForCN)
        Me.GroupBox1.Controls.Add(Me.Label134)
        Me.GroupBox1.Controls.Add(Me.Label133)
        Me.GroupBox1.Controls.Add(Me.nuTitleForCNFont)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.txtCNHeader6)
        Me.GroupBox1.Controls.Add(Me.Label142)
        Me.GroupBox1.Controls.Add(Me.txtCNHeader5)
        Me.GroupBox1.Controls.Add(Me.Label80)
        Me.GroupBox1.Controls.Add(Me.Label79)
        Me.GroupBox1.Controls.Add(Me.Label78)
        Me.GroupBox1.Controls.Add(Me.Label77)
        Me.GroupBox1.Controls.Add(Me.txtCNHeader4)
        Me.GroupBox1.Controls.Add(Me.txtCNHeader3)
        Me.GroupBox1.Controls.Add(Me.txtCNHeader1)
        Me.GroupBox1.Controls.Add(Me.txtCNHeader2)
        Me.GroupBox1.Controls.Add(Me.chkCNUseHeader)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(389, 289)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Header"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(28, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 132
        Me.Label2.Text = "Layout"
        '
        'cboCNLayout
        '
        Me.cboCNLayout.FormattingEnabled = True
        Me.cboCNLayout.Items.AddRange(New Object() {"Layout 1"})
        Me.cboCNLayout.Location = New System.Drawing.Point(113, 22)
        Me.cboCNLayout.Name = "cboCNLayout"
        Me.cboCNLayout.Size = New System.Drawing.Size(121, 24)
        Me.cboCNLayout.TabIndex = 131
        Me.cboCNLayout.Text = "Layout 1"
        '
        'txtTitleForCN
        '
        Me.txtTitleForCN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtTitleForCN.Location = New System.Drawing.Point(113, 52)
        Me.txtTitleForCN.Name = "txtTitleForCN"
        Me.txtTitleForCN.Size = New System.Drawing.Size(148, 22)
        Me.txtTitleForCN.TabIndex = 127
        '
        'Label134
        '
        Me.Label134.AutoSize = True
        Me.Label134.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label134.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label134.Location = New System.Drawing.Point(28, 58)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(75, 16)
        Me.Label134.TabIndex = 126
        Me.Label134.Text = "Title (label)"
        '
        'Label133
        '
        Me.Label133.AutoSize = True
        Me.Label133.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label133.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label133.Location = New System.Drawing.Point(267, 55)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(100, 16)
        Me.Label133.TabIndex = 128
        Me.Label133.Text = "e.g. Credit Note"
        '
        'nuTitleForCNFont
        '
        Me.nuTitleForCNFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.nuTitleForCNFont.Location = New System.Drawing.Point(113, 80)
        Me.nuTitleForCNFont.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTitleForCNFont.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTitleForCNFont.Name = "nuTitleForCNFont"
        Me.nuTitleForCNFont.Size = New System.Drawing.Size(41, 22)
        Me.nuTitleForCNFont.TabIndex = 129
        Me.nuTitleForCNFont.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(11, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 16)
        Me.Label1.TabIndex = 130
        Me.Label1.Text = "Title Font Size"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(11, 252)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(15, 16)
        Me.Label25.TabIndex = 120
        Me.Label25.Text = "6"
        '
        'txtCNHeader6
        '
        Me.txtCNHeader6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCNHeader6.Location = New System.Drawing.Point(32, 249)
        Me.txtCNHeader6.Name = "txtCNHeader6"
        Me.txtCNHeader6.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCNHeader6.Size = New System.Drawing.Size(270, 22)
        Me.txtCNHeader6.TabIndex = 119
        '
        'Label142
        '
        Me.Label142.AutoSize = True
        Me.Label142.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label142.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label142.Location = New System.Drawing.Point(11, 228)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(15, 16)
        Me.Label142.TabIndex = 117
        Me.Label142.Text = "5"
        '
        'txtCNHeader5
        '
        Me.txtCNHeader5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCNHeader5.Location = New System.Drawing.Point(32, 226)
        Me.txtCNHeader5.Name = "txtCNHeader5"
        Me.txtCNHeader5.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCNHeader5.Size = New System.Drawing.Size(270, 22)
        Me.txtCNHeader5.TabIndex = 116
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label80.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label80.Location = New System.Drawing.Point(11, 205)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(15, 16)
        Me.Label80.TabIndex = 115
        Me.Label80.Text = "4"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label79.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label79.Location = New System.Drawing.Point(11, 182)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(15, 16)
        Me.Label79.TabIndex = 114
        Me.Label79.Text = "3"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label78.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label78.Location = New System.Drawing.Point(11, 159)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(15, 16)
        Me.Label78.TabIndex = 113
        Me.Label78.Text = "2"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label77.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label77.Location = New System.Drawing.Point(11, 137)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(15, 16)
        Me.Label77.TabIndex = 112
        Me.Label77.Text = "1"
        '
        'txtCNHeader4
        '
        Me.txtCNHeader4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCNHeader4.Location = New System.Drawing.Point(32, 203)
        Me.txtCNHeader4.Name = "txtCNHeader4"
        Me.txtCNHeader4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCNHeader4.Size = New System.Drawing.Size(270, 22)
        Me.txtCNHeader4.TabIndex = 111
        '
        'txtCNHeader3
        '
        Me.txtCNHeader3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCNHeader3.Location = New System.Drawing.Point(32, 180)
        Me.txtCNHeader3.Name = "txtCNHeader3"
        Me.txtCNHeader3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCNHeader3.Size = New System.Drawing.Size(270, 22)
        Me.txtCNHeader3.TabIndex = 110
        '
        'txtCNHeader1
        '
        Me.txtCNHeader1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCNHeader1.Location = New System.Drawing.Point(32, 134)
        Me.txtCNHeader1.Name = "txtCNHeader1"
        Me.txtCNHeader1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCNHeader1.Size = New System.Drawing.Size(270, 22)
        Me.txtCNHeader1.TabIndex = 102
        '
        'txtCNHeader2
        '
        Me.txtCNHeader2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCNHeader2.Location = New System.Drawing.Point(32, 157)
        Me.txtCNHeader2.Name = "txtCNHeader2"
        Me.txtCNHeader2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCNHeader2.Size = New System.Drawing.Size(270, 22)
        Me.txtCNHeader2.TabIndex = 103
        '
        'chkCNUseHeader
        '
        Me.chkCNUseHeader.AutoSize = True
        Me.chkCNUseHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.chkCNUseHeader.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkCNUseHeader.Location = New System.Drawing.Point(32, 108)
        Me.chkCNUseHeader.Name = "chkCNUseHeader"
        Me.chkCNUseHeader.Size = New System.Drawing.Size(101, 20)
        Me.chkCNUseHeader.TabIndex = 104
        Me.chkCNUseHeader.Text = "Use Header"
        Me.chkCNUseHeader.UseVisualStyleBackColor = True
        '
        'tsDebitNote
        '
        Me.tsDebitNote.Location = New System.Drawing.Point(4, 25)
        Me.tsDebitNote.Name = "tsDebitNote"
        Me.tsDebitNote.Padding = New System.Windows.Forms.Padding(3)
        Me.tsDebitNote.Size = New System.Drawing.Size(731, 321)
        Me.tsDebitNote.TabIndex = 1
        Me.tsDebitNote.UseVisualStyleBackColor = True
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(8, 52)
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
        'frmCreditDebitNoteSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(739, 389)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmCreditDebitNoteSetting"
        Me.Text = "Credit Note Settings"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsCreditNote.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nuTitleForCNFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tsCreditNote As System.Windows.Forms.TabPage
    Friend WithEvents tsDebitNote As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtCNHeader6 As System.Windows.Forms.TextBox
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents txtCNHeader5 As System.Windows.Forms.TextBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents txtCNHeader4 As System.Windows.Forms.TextBox
    Friend WithEvents txtCNHeader3 As System.Windows.Forms.TextBox
    Friend WithEvents txtCNHeader1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCNHeader2 As System.Windows.Forms.TextBox
    Friend WithEvents chkCNUseHeader As System.Windows.Forms.CheckBox
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtTitleForCN As System.Windows.Forms.TextBox
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents nuTitleForCNFont As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCreditNotePrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboCNLayout As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCreditNoteSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
