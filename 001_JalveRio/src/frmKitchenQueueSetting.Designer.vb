<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKitchenQueueSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKitchenQueueSetting))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.dgwCategory = New System.Windows.Forms.DataGridView()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.chkKitchenShowAllReceiptItems = New System.Windows.Forms.CheckBox()
        Me.chkKitchenHideCompleted = New System.Windows.Forms.CheckBox()
        Me.nuKitchenRefreshFrequency = New System.Windows.Forms.NumericUpDown()
        Me.Label185 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkKitchenSplitEachCategory = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgwCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuKitchenRefreshFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.Name = "Label88"
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Items.AddRange(New Object() {resources.GetString("cboCategory.Items"), resources.GetString("cboCategory.Items1")})
        Me.cboCategory.Name = "cboCategory"
        '
        'dgwCategory
        '
        Me.dgwCategory.AllowUserToAddRows = False
        Me.dgwCategory.AllowUserToDeleteRows = False
        Me.dgwCategory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwCategory, "dgwCategory")
        Me.dgwCategory.Name = "dgwCategory"
        Me.dgwCategory.ReadOnly = True
        Me.dgwCategory.RowHeadersVisible = False
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'chkKitchenShowAllReceiptItems
        '
        resources.ApplyResources(Me.chkKitchenShowAllReceiptItems, "chkKitchenShowAllReceiptItems")
        Me.chkKitchenShowAllReceiptItems.Name = "chkKitchenShowAllReceiptItems"
        Me.chkKitchenShowAllReceiptItems.UseVisualStyleBackColor = True
        '
        'chkKitchenHideCompleted
        '
        resources.ApplyResources(Me.chkKitchenHideCompleted, "chkKitchenHideCompleted")
        Me.chkKitchenHideCompleted.Name = "chkKitchenHideCompleted"
        Me.chkKitchenHideCompleted.UseVisualStyleBackColor = True
        '
        'nuKitchenRefreshFrequency
        '
        resources.ApplyResources(Me.nuKitchenRefreshFrequency, "nuKitchenRefreshFrequency")
        Me.nuKitchenRefreshFrequency.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuKitchenRefreshFrequency.Name = "nuKitchenRefreshFrequency"
        Me.nuKitchenRefreshFrequency.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label185
        '
        resources.ApplyResources(Me.Label185, "Label185")
        Me.Label185.Name = "Label185"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkKitchenSplitEachCategory
        '
        resources.ApplyResources(Me.chkKitchenSplitEachCategory, "chkKitchenSplitEachCategory")
        Me.chkKitchenSplitEachCategory.Name = "chkKitchenSplitEachCategory"
        Me.chkKitchenSplitEachCategory.UseVisualStyleBackColor = True
        '
        'frmKitchenQueueSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkKitchenSplitEachCategory)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nuKitchenRefreshFrequency)
        Me.Controls.Add(Me.Label185)
        Me.Controls.Add(Me.chkKitchenHideCompleted)
        Me.Controls.Add(Me.chkKitchenShowAllReceiptItems)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.dgwCategory)
        Me.Controls.Add(Me.Label88)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmKitchenQueueSetting"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgwCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuKitchenRefreshFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents dgwCategory As System.Windows.Forms.DataGridView
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents chkKitchenShowAllReceiptItems As System.Windows.Forms.CheckBox
    Friend WithEvents chkKitchenHideCompleted As System.Windows.Forms.CheckBox
    Friend WithEvents nuKitchenRefreshFrequency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label185 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkKitchenSplitEachCategory As System.Windows.Forms.CheckBox
End Class
