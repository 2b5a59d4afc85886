<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServiceHistTask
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServiceHistTask))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboAdmin = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboTaskType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTaskNo = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOpenContact = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.chkDateEnd = New System.Windows.Forms.CheckBox()
        Me.chkDateStart = New System.Windows.Forms.CheckBox()
        Me.cboPriority = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpReceiptTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcServiceHistoryTask = New DevExpress.XtraGrid.GridControl()
        Me.gvServiceHistoryTask = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcServiceHistory = New DevExpress.XtraGrid.GridControl()
        Me.gvServiceHistory = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsSetting = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CaseNoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNewTask = New System.Windows.Forms.ToolStripButton()
        Me.tsEditTask = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNewServiceRecord = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEditTask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.FilteredCaseListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilteredCaseListWithTasksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgwServiceHistory = New System.Windows.Forms.DataGridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcServiceHistoryTask, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvServiceHistoryTask, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcServiceHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvServiceHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgwServiceHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnClear)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboAdmin)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboStatus)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label15)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboTaskType)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtTaskNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkDateEnd)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkDateStart)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboPriority)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDesc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSubject)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearchCustomer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCustomer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpReceiptTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpReceiptFrom)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Image = My.Resources.Resources.clear16
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboAdmin
        '
        Me.cboAdmin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboAdmin, "cboAdmin")
        Me.cboAdmin.FormattingEnabled = True
        Me.cboAdmin.Items.AddRange(New Object() {resources.GetString("cboAdmin.Items"), resources.GetString("cboAdmin.Items1"), resources.GetString("cboAdmin.Items2"), resources.GetString("cboAdmin.Items3"), resources.GetString("cboAdmin.Items4"), resources.GetString("cboAdmin.Items5"), resources.GetString("cboAdmin.Items6")})
        Me.cboAdmin.Name = "cboAdmin"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Items.AddRange(New Object() {resources.GetString("cboStatus.Items"), resources.GetString("cboStatus.Items1"), resources.GetString("cboStatus.Items2"), resources.GetString("cboStatus.Items3"), resources.GetString("cboStatus.Items4"), resources.GetString("cboStatus.Items5"), resources.GetString("cboStatus.Items6"), resources.GetString("cboStatus.Items7"), resources.GetString("cboStatus.Items8")})
        Me.cboStatus.Name = "cboStatus"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cboTaskType
        '
        Me.cboTaskType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboTaskType, "cboTaskType")
        Me.cboTaskType.FormattingEnabled = True
        Me.cboTaskType.Name = "cboTaskType"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtTaskNo
        '
        resources.ApplyResources(Me.txtTaskNo, "txtTaskNo")
        Me.txtTaskNo.Name = "txtTaskNo"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOpenContact)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.btnOpen)
        Me.Panel1.Controls.Add(Me.btnReset)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnOpenContact
        '
        resources.ApplyResources(Me.btnOpenContact, "btnOpenContact")
        Me.btnOpenContact.Name = "btnOpenContact"
        Me.btnOpenContact.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Image = My.Resources.Resources.Preview
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Image = My.Resources.Resources.undo_32x32
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'chkDateEnd
        '
        resources.ApplyResources(Me.chkDateEnd, "chkDateEnd")
        Me.chkDateEnd.Name = "chkDateEnd"
        Me.chkDateEnd.UseVisualStyleBackColor = True
        '
        'chkDateStart
        '
        resources.ApplyResources(Me.chkDateStart, "chkDateStart")
        Me.chkDateStart.Name = "chkDateStart"
        Me.chkDateStart.UseVisualStyleBackColor = True
        '
        'cboPriority
        '
        Me.cboPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPriority, "cboPriority")
        Me.cboPriority.FormattingEnabled = True
        Me.cboPriority.Items.AddRange(New Object() {resources.GetString("cboPriority.Items"), resources.GetString("cboPriority.Items1"), resources.GetString("cboPriority.Items2")})
        Me.cboPriority.Name = "cboPriority"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'txtSubject
        '
        resources.ApplyResources(Me.txtSubject, "txtSubject")
        Me.txtSubject.Name = "txtSubject"
        '
        'btnSearchCustomer
        '
        resources.ApplyResources(Me.btnSearchCustomer, "btnSearchCustomer")
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'txtCustomer
        '
        resources.ApplyResources(Me.txtCustomer, "txtCustomer")
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dtpReceiptTo
        '
        resources.ApplyResources(Me.dtpReceiptTo, "dtpReceiptTo")
        Me.dtpReceiptTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptTo.Name = "dtpReceiptTo"
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcServiceHistoryTask)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcServiceHistory)
        '
        'gcServiceHistoryTask
        '
        resources.ApplyResources(Me.gcServiceHistoryTask, "gcServiceHistoryTask")
        Me.gcServiceHistoryTask.MainView = Me.gvServiceHistoryTask
        Me.gcServiceHistoryTask.Name = "gcServiceHistoryTask"
        Me.gcServiceHistoryTask.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvServiceHistoryTask})
        '
        'gvServiceHistoryTask
        '
        Me.gvServiceHistoryTask.GridControl = Me.gcServiceHistoryTask
        Me.gvServiceHistoryTask.IndicatorWidth = 30
        Me.gvServiceHistoryTask.Name = "gvServiceHistoryTask"
        Me.gvServiceHistoryTask.OptionsBehavior.Editable = False
        Me.gvServiceHistoryTask.OptionsFind.AlwaysVisible = True
        Me.gvServiceHistoryTask.OptionsPrint.PrintPreview = True
        Me.gvServiceHistoryTask.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvServiceHistoryTask.OptionsSelection.MultiSelect = True
        Me.gvServiceHistoryTask.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvServiceHistoryTask.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvServiceHistoryTask.OptionsView.ColumnAutoWidth = False
        '
        'gcServiceHistory
        '
        resources.ApplyResources(Me.gcServiceHistory, "gcServiceHistory")
        Me.gcServiceHistory.MainView = Me.gvServiceHistory
        Me.gcServiceHistory.Name = "gcServiceHistory"
        Me.gcServiceHistory.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvServiceHistory})
        '
        'gvServiceHistory
        '
        Me.gvServiceHistory.GridControl = Me.gcServiceHistory
        Me.gvServiceHistory.Name = "gvServiceHistory"
        Me.gvServiceHistory.OptionsBehavior.Editable = False
        Me.gvServiceHistory.OptionsFind.AlwaysVisible = True
        Me.gvServiceHistory.OptionsPrint.PrintPreview = True
        Me.gvServiceHistory.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvServiceHistory.OptionsSelection.MultiSelect = True
        Me.gvServiceHistory.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvServiceHistory.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvServiceHistory.OptionsView.ColumnAutoWidth = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSetting, Me.tsNewTask, Me.tsEditTask, Me.tsBtnDelete, Me.tsBtnNewServiceRecord, Me.tsBtnEditTask, Me.ToolStripDropDownButton1})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsSetting
        '
        Me.tsSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CaseNoToolStripMenuItem, Me.StatusToolStripMenuItem})
        resources.ApplyResources(Me.tsSetting, "tsSetting")
        Me.tsSetting.Image = My.Resources.Resources.screwdriver_32
        Me.tsSetting.Name = "tsSetting"
        '
        'CaseNoToolStripMenuItem
        '
        Me.CaseNoToolStripMenuItem.Name = "CaseNoToolStripMenuItem"
        resources.ApplyResources(Me.CaseNoToolStripMenuItem, "CaseNoToolStripMenuItem")
        '
        'StatusToolStripMenuItem
        '
        Me.StatusToolStripMenuItem.Name = "StatusToolStripMenuItem"
        resources.ApplyResources(Me.StatusToolStripMenuItem, "StatusToolStripMenuItem")
        '
        'tsNewTask
        '
        resources.ApplyResources(Me.tsNewTask, "tsNewTask")
        Me.tsNewTask.Name = "tsNewTask"
        '
        'tsEditTask
        '
        resources.ApplyResources(Me.tsEditTask, "tsEditTask")
        Me.tsEditTask.Name = "tsEditTask"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'tsBtnNewServiceRecord
        '
        resources.ApplyResources(Me.tsBtnNewServiceRecord, "tsBtnNewServiceRecord")
        Me.tsBtnNewServiceRecord.Name = "tsBtnNewServiceRecord"
        '
        'tsBtnEditTask
        '
        resources.ApplyResources(Me.tsBtnEditTask, "tsBtnEditTask")
        Me.tsBtnEditTask.Image = My.Resources.Resources.pencil_edit
        Me.tsBtnEditTask.Name = "tsBtnEditTask"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilteredCaseListToolStripMenuItem, Me.FilteredCaseListWithTasksToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.notebook_32x32
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'FilteredCaseListToolStripMenuItem
        '
        Me.FilteredCaseListToolStripMenuItem.Name = "FilteredCaseListToolStripMenuItem"
        resources.ApplyResources(Me.FilteredCaseListToolStripMenuItem, "FilteredCaseListToolStripMenuItem")
        '
        'FilteredCaseListWithTasksToolStripMenuItem
        '
        Me.FilteredCaseListWithTasksToolStripMenuItem.Name = "FilteredCaseListWithTasksToolStripMenuItem"
        resources.ApplyResources(Me.FilteredCaseListWithTasksToolStripMenuItem, "FilteredCaseListWithTasksToolStripMenuItem")
        '
        'dgwServiceHistory
        '
        Me.dgwServiceHistory.AllowUserToAddRows = False
        Me.dgwServiceHistory.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwServiceHistory.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwServiceHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwServiceHistory.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgwServiceHistory, "dgwServiceHistory")
        Me.dgwServiceHistory.Name = "dgwServiceHistory"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwServiceHistory.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmServiceHistTask
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmServiceHistTask"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcServiceHistoryTask, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvServiceHistoryTask, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcServiceHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvServiceHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgwServiceHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsNewTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsEditTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgwServiceHistory As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsBtnNewServiceRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnEditTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSetting As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboTaskType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTaskNo As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOpenContact As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkDateEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateStart As System.Windows.Forms.CheckBox
    Friend WithEvents cboPriority As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpReceiptTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboAdmin As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents FilteredCaseListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilteredCaseListWithTasksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaseNoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents gcServiceHistoryTask As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvServiceHistoryTask As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcServiceHistory As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvServiceHistory As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
End Class
