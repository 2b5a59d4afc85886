<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactPrepaidReset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactPrepaidReset))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.btnChange = New DevExpress.XtraEditors.SimpleButton()
        Me.txtValue = New DevExpress.XtraEditors.TextEdit()
        Me.cboColumn = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.cboValue = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gcCreditBalance = New DevExpress.XtraGrid.GridControl()
        Me.gvCreditBalance = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnExport = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnImport = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnAdjust = New System.Windows.Forms.ToolStripButton()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboColumn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcCreditBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCreditBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainerControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainerControl1
        '
        resources.ApplyResources(Me.SplitContainerControl1, "SplitContainerControl1")
        Me.SplitContainerControl1.Horizontal = False
        Me.SplitContainerControl1.IsSplitterFixed = True
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.btnChange)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.txtValue)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.cboColumn)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.LabelControl1)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.cboValue)
        resources.ApplyResources(Me.SplitContainerControl1.Panel1, "SplitContainerControl1.Panel1")
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.gcCreditBalance)
        resources.ApplyResources(Me.SplitContainerControl1.Panel2, "SplitContainerControl1.Panel2")
        Me.SplitContainerControl1.SplitterPosition = 50
        '
        'btnChange
        '
        resources.ApplyResources(Me.btnChange, "btnChange")
        Me.btnChange.Name = "btnChange"
        '
        'txtValue
        '
        resources.ApplyResources(Me.txtValue, "txtValue")
        Me.txtValue.Name = "txtValue"
        '
        'cboColumn
        '
        resources.ApplyResources(Me.cboColumn, "cboColumn")
        Me.cboColumn.Name = "cboColumn"
        Me.cboColumn.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cboColumn.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cboColumn.Properties.Items.AddRange(New Object() {resources.GetString("cboColumn.Properties.Items"), resources.GetString("cboColumn.Properties.Items1"), resources.GetString("cboColumn.Properties.Items2"), resources.GetString("cboColumn.Properties.Items3"), resources.GetString("cboColumn.Properties.Items4"), resources.GetString("cboColumn.Properties.Items5")})
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'cboValue
        '
        resources.ApplyResources(Me.cboValue, "cboValue")
        Me.cboValue.Name = "cboValue"
        Me.cboValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cboValue.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'gcCreditBalance
        '
        resources.ApplyResources(Me.gcCreditBalance, "gcCreditBalance")
        Me.gcCreditBalance.MainView = Me.gvCreditBalance
        Me.gcCreditBalance.Name = "gcCreditBalance"
        Me.gcCreditBalance.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCreditBalance})
        '
        'gvCreditBalance
        '
        Me.gvCreditBalance.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvCreditBalance.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvCreditBalance.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvCreditBalance.Appearance.Row.Font = CType(resources.GetObject("gvCreditBalance.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvCreditBalance.Appearance.Row.Options.UseFont = True
        Me.gvCreditBalance.GridControl = Me.gcCreditBalance
        Me.gvCreditBalance.Name = "gvCreditBalance"
        Me.gvCreditBalance.OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.Inplace
        Me.gvCreditBalance.OptionsFind.AlwaysVisible = True
        Me.gvCreditBalance.OptionsPrint.PrintPreview = True
        Me.gvCreditBalance.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvCreditBalance.OptionsSelection.MultiSelect = True
        Me.gvCreditBalance.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvCreditBalance.OptionsView.ColumnAutoWidth = False
        Me.gvCreditBalance.OptionsView.EnableAppearanceEvenRow = True
        Me.gvCreditBalance.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnUpdate, Me.ToolStripSeparator1, Me.tsBtnExport, Me.tsBtnImport, Me.tsBtnAdjust})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnUpdate
        '
        Me.tsBtnUpdate.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnUpdate, "tsBtnUpdate")
        Me.tsBtnUpdate.Name = "tsBtnUpdate"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsBtnExport
        '
        Me.tsBtnExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnExport.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnExport, "tsBtnExport")
        Me.tsBtnExport.Name = "tsBtnExport"
        '
        'tsBtnImport
        '
        Me.tsBtnImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnImport.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnImport, "tsBtnImport")
        Me.tsBtnImport.Name = "tsBtnImport"
        '
        'tsBtnAdjust
        '
        Me.tsBtnAdjust.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnAdjust, "tsBtnAdjust")
        Me.tsBtnAdjust.Name = "tsBtnAdjust"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'frmContactPrepaidReset
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmContactPrepaidReset"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboColumn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcCreditBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCreditBalance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents gcCreditBalance As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCreditBalance As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnAdjust As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents cboValue As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cboColumn As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnChange As DevExpress.XtraEditors.SimpleButton

End Class
