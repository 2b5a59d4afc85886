<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServiceHist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServiceHist))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnAvoipCall = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.chkDateEnd = New System.Windows.Forms.CheckBox()
        Me.chkDateStart = New System.Windows.Forms.CheckBox()
        Me.chkReminderTo = New System.Windows.Forms.CheckBox()
        Me.dtpReminderDateTo = New System.Windows.Forms.DateTimePicker()
        Me.chkReminderFr = New System.Windows.Forms.CheckBox()
        Me.dtpReminderDateFr = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboServiceBy = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dtpReceiptTo = New System.Windows.Forms.DateTimePicker()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.tVehicle = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtVhcColor = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtVhcModel = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtVhcRegNo = New System.Windows.Forms.TextBox()
        Me.gcServiceHistory = New DevExpress.XtraGrid.GridControl()
        Me.gvServiceHistory = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnNewServiceRecord = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEditTask = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsTaskList = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnServiceStatus = New System.Windows.Forms.ToolStripButton()
        Me.tsClient = New System.Windows.Forms.ToolStripButton()
        Me.tsCollector = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEmail = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrintServiceRecord = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnReport = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ServiceTasksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DailySummaryByStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonthlySummaryByStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportTaskListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        Me.tVehicle.SuspendLayout()
        CType(Me.gcServiceHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvServiceHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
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
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcServiceHistory)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnAvoipCall)
        Me.Panel1.Controls.Add(Me.btnOpen)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.btnReset)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnAvoipCall
        '
        resources.ApplyResources(Me.btnAvoipCall, "btnAvoipCall")
        Me.btnAvoipCall.Name = "btnAvoipCall"
        Me.btnAvoipCall.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tGeneral)
        Me.TabControl1.Controls.Add(Me.tVehicle)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.btnClear)
        Me.tGeneral.Controls.Add(Me.chkDateEnd)
        Me.tGeneral.Controls.Add(Me.chkDateStart)
        Me.tGeneral.Controls.Add(Me.chkReminderTo)
        Me.tGeneral.Controls.Add(Me.dtpReminderDateTo)
        Me.tGeneral.Controls.Add(Me.chkReminderFr)
        Me.tGeneral.Controls.Add(Me.dtpReminderDateFr)
        Me.tGeneral.Controls.Add(Me.Label1)
        Me.tGeneral.Controls.Add(Me.cboServiceBy)
        Me.tGeneral.Controls.Add(Me.Label2)
        Me.tGeneral.Controls.Add(Me.dtpReceiptFrom)
        Me.tGeneral.Controls.Add(Me.cboStatus)
        Me.tGeneral.Controls.Add(Me.Label9)
        Me.tGeneral.Controls.Add(Me.dtpReceiptTo)
        Me.tGeneral.Controls.Add(Me.btnSearchCustomer)
        Me.tGeneral.Controls.Add(Me.txtCustomer)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Image = My.Resources.Resources.clear16
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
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
        'chkReminderTo
        '
        resources.ApplyResources(Me.chkReminderTo, "chkReminderTo")
        Me.chkReminderTo.Name = "chkReminderTo"
        Me.chkReminderTo.UseVisualStyleBackColor = True
        '
        'dtpReminderDateTo
        '
        resources.ApplyResources(Me.dtpReminderDateTo, "dtpReminderDateTo")
        Me.dtpReminderDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReminderDateTo.Name = "dtpReminderDateTo"
        '
        'chkReminderFr
        '
        resources.ApplyResources(Me.chkReminderFr, "chkReminderFr")
        Me.chkReminderFr.Name = "chkReminderFr"
        Me.chkReminderFr.UseVisualStyleBackColor = True
        '
        'dtpReminderDateFr
        '
        resources.ApplyResources(Me.dtpReminderDateFr, "dtpReminderDateFr")
        Me.dtpReminderDateFr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReminderDateFr.Name = "dtpReminderDateFr"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboServiceBy
        '
        Me.cboServiceBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboServiceBy, "cboServiceBy")
        Me.cboServiceBy.FormattingEnabled = True
        Me.cboServiceBy.Name = "cboServiceBy"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Name = "cboStatus"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'dtpReceiptTo
        '
        resources.ApplyResources(Me.dtpReceiptTo, "dtpReceiptTo")
        Me.dtpReceiptTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptTo.Name = "dtpReceiptTo"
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
        'tVehicle
        '
        Me.tVehicle.Controls.Add(Me.Label5)
        Me.tVehicle.Controls.Add(Me.txtVhcColor)
        Me.tVehicle.Controls.Add(Me.Label6)
        Me.tVehicle.Controls.Add(Me.txtVhcModel)
        Me.tVehicle.Controls.Add(Me.Label7)
        Me.tVehicle.Controls.Add(Me.txtVhcRegNo)
        resources.ApplyResources(Me.tVehicle, "tVehicle")
        Me.tVehicle.Name = "tVehicle"
        Me.tVehicle.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtVhcColor
        '
        resources.ApplyResources(Me.txtVhcColor, "txtVhcColor")
        Me.txtVhcColor.Name = "txtVhcColor"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtVhcModel
        '
        resources.ApplyResources(Me.txtVhcModel, "txtVhcModel")
        Me.txtVhcModel.Name = "txtVhcModel"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtVhcRegNo
        '
        resources.ApplyResources(Me.txtVhcRegNo, "txtVhcRegNo")
        Me.txtVhcRegNo.Name = "txtVhcRegNo"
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
        Me.gvServiceHistory.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvServiceHistory.OptionsSelection.MultiSelect = True
        Me.gvServiceHistory.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvServiceHistory.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvServiceHistory.OptionsView.ColumnAutoWidth = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnNewServiceRecord, Me.tsBtnEditTask, Me.tsBtnDelete, Me.tsTaskList, Me.tsBtnServiceStatus, Me.tsClient, Me.tsCollector, Me.tsBtnEmail, Me.tsBtnPrintServiceRecord, Me.tsBtnReport})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnNewServiceRecord
        '
        resources.ApplyResources(Me.tsBtnNewServiceRecord, "tsBtnNewServiceRecord")
        Me.tsBtnNewServiceRecord.Name = "tsBtnNewServiceRecord"
        '
        'tsBtnEditTask
        '
        Me.tsBtnEditTask.Image = My.Resources.Resources.pencil_edit
        resources.ApplyResources(Me.tsBtnEditTask, "tsBtnEditTask")
        Me.tsBtnEditTask.Name = "tsBtnEditTask"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'tsTaskList
        '
        resources.ApplyResources(Me.tsTaskList, "tsTaskList")
        Me.tsTaskList.Name = "tsTaskList"
        '
        'tsBtnServiceStatus
        '
        resources.ApplyResources(Me.tsBtnServiceStatus, "tsBtnServiceStatus")
        Me.tsBtnServiceStatus.Name = "tsBtnServiceStatus"
        '
        'tsClient
        '
        resources.ApplyResources(Me.tsClient, "tsClient")
        Me.tsClient.Name = "tsClient"
        '
        'tsCollector
        '
        resources.ApplyResources(Me.tsCollector, "tsCollector")
        Me.tsCollector.Name = "tsCollector"
        '
        'tsBtnEmail
        '
        resources.ApplyResources(Me.tsBtnEmail, "tsBtnEmail")
        Me.tsBtnEmail.Name = "tsBtnEmail"
        '
        'tsBtnPrintServiceRecord
        '
        resources.ApplyResources(Me.tsBtnPrintServiceRecord, "tsBtnPrintServiceRecord")
        Me.tsBtnPrintServiceRecord.Name = "tsBtnPrintServiceRecord"
        '
        'tsBtnReport
        '
        Me.tsBtnReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ServiceTasksToolStripMenuItem, Me.DailySummaryByStatusToolStripMenuItem, Me.MonthlySummaryByStatusToolStripMenuItem, Me.ExportTaskListToolStripMenuItem})
        resources.ApplyResources(Me.tsBtnReport, "tsBtnReport")
        Me.tsBtnReport.Image = My.Resources.Resources.notebook_32x32
        Me.tsBtnReport.Name = "tsBtnReport"
        '
        'ServiceTasksToolStripMenuItem
        '
        resources.ApplyResources(Me.ServiceTasksToolStripMenuItem, "ServiceTasksToolStripMenuItem")
        Me.ServiceTasksToolStripMenuItem.Name = "ServiceTasksToolStripMenuItem"
        '
        'DailySummaryByStatusToolStripMenuItem
        '
        resources.ApplyResources(Me.DailySummaryByStatusToolStripMenuItem, "DailySummaryByStatusToolStripMenuItem")
        Me.DailySummaryByStatusToolStripMenuItem.Name = "DailySummaryByStatusToolStripMenuItem"
        '
        'MonthlySummaryByStatusToolStripMenuItem
        '
        resources.ApplyResources(Me.MonthlySummaryByStatusToolStripMenuItem, "MonthlySummaryByStatusToolStripMenuItem")
        Me.MonthlySummaryByStatusToolStripMenuItem.Name = "MonthlySummaryByStatusToolStripMenuItem"
        '
        'ExportTaskListToolStripMenuItem
        '
        resources.ApplyResources(Me.ExportTaskListToolStripMenuItem, "ExportTaskListToolStripMenuItem")
        Me.ExportTaskListToolStripMenuItem.Name = "ExportTaskListToolStripMenuItem"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmServiceHist
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmServiceHist"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        Me.tVehicle.ResumeLayout(False)
        Me.tVehicle.PerformLayout()
        CType(Me.gcServiceHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvServiceHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtpReceiptTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsTaskList As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnNewServiceRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnServiceStatus As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboServiceBy As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tVehicle As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtVhcColor As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtVhcModel As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtVhcRegNo As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkReminderFr As System.Windows.Forms.CheckBox
    Friend WithEvents dtpReminderDateFr As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkReminderTo As System.Windows.Forms.CheckBox
    Friend WithEvents dtpReminderDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDateEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateStart As System.Windows.Forms.CheckBox
    Friend WithEvents tsBtnEditTask As System.Windows.Forms.ToolStripButton
    Public WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents tsBtnEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnReport As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ServiceTasksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DailySummaryByStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonthlySummaryByStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsClient As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCollector As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportTaskListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAvoipCall As System.Windows.Forms.Button
    Friend WithEvents gcServiceHistory As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvServiceHistory As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPrintServiceRecord As System.Windows.Forms.ToolStripButton
End Class
