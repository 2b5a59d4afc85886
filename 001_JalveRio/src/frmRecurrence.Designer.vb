<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecurrence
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRecurrence))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.p_SearchRecurr = New System.Windows.Forms.Panel()
        Me.cboStatus_search = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkDateEnd = New System.Windows.Forms.CheckBox()
        Me.nuDaysMin = New System.Windows.Forms.NumericUpDown()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.dtpSearchEndDate = New System.Windows.Forms.DateTimePicker()
        Me.chkDaysLeft = New System.Windows.Forms.CheckBox()
        Me.nuDaysMax = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gcContact = New DevExpress.XtraGrid.GridControl()
        Me.gvContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnEditReceipt = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnNewReceipt = New System.Windows.Forms.Button()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.cboRecurrenceStatus = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgwRecurrence = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecurrenceStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnISMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.BulkSMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompareSMSSentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendContactInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PresetEmailSMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecurrenceByStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.p_SearchRecurr.SuspendLayout()
        CType(Me.nuDaysMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDaysMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgwRecurrence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer2)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.p_SearchRecurr)
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcContact)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'p_SearchRecurr
        '
        Me.p_SearchRecurr.Controls.Add(Me.cboStatus_search)
        Me.p_SearchRecurr.Controls.Add(Me.Label1)
        Me.p_SearchRecurr.Controls.Add(Me.chkDateEnd)
        Me.p_SearchRecurr.Controls.Add(Me.nuDaysMin)
        Me.p_SearchRecurr.Controls.Add(Me.btnFilter)
        Me.p_SearchRecurr.Controls.Add(Me.dtpSearchEndDate)
        Me.p_SearchRecurr.Controls.Add(Me.chkDaysLeft)
        Me.p_SearchRecurr.Controls.Add(Me.nuDaysMax)
        Me.p_SearchRecurr.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.p_SearchRecurr, "p_SearchRecurr")
        Me.p_SearchRecurr.Name = "p_SearchRecurr"
        '
        'cboStatus_search
        '
        Me.cboStatus_search.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus_search.FormattingEnabled = True
        Me.cboStatus_search.Items.AddRange(New Object() {resources.GetString("cboStatus_search.Items"), resources.GetString("cboStatus_search.Items1"), resources.GetString("cboStatus_search.Items2")})
        resources.ApplyResources(Me.cboStatus_search, "cboStatus_search")
        Me.cboStatus_search.Name = "cboStatus_search"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkDateEnd
        '
        resources.ApplyResources(Me.chkDateEnd, "chkDateEnd")
        Me.chkDateEnd.Name = "chkDateEnd"
        Me.chkDateEnd.UseVisualStyleBackColor = True
        '
        'nuDaysMin
        '
        resources.ApplyResources(Me.nuDaysMin, "nuDaysMin")
        Me.nuDaysMin.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuDaysMin.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.nuDaysMin.Name = "nuDaysMin"
        '
        'btnFilter
        '
        resources.ApplyResources(Me.btnFilter, "btnFilter")
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'dtpSearchEndDate
        '
        Me.dtpSearchEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpSearchEndDate, "dtpSearchEndDate")
        Me.dtpSearchEndDate.Name = "dtpSearchEndDate"
        '
        'chkDaysLeft
        '
        resources.ApplyResources(Me.chkDaysLeft, "chkDaysLeft")
        Me.chkDaysLeft.Name = "chkDaysLeft"
        Me.chkDaysLeft.UseVisualStyleBackColor = True
        '
        'nuDaysMax
        '
        resources.ApplyResources(Me.nuDaysMax, "nuDaysMax")
        Me.nuDaysMax.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuDaysMax.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.nuDaysMax.Name = "nuDaysMax"
        Me.nuDaysMax.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'gcContact
        '
        resources.ApplyResources(Me.gcContact, "gcContact")
        Me.gcContact.MainView = Me.gvContact
        Me.gcContact.Name = "gcContact"
        Me.gcContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContact})
        '
        'gvContact
        '
        Me.gvContact.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvContact.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvContact.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvContact.GridControl = Me.gcContact
        Me.gvContact.IndicatorWidth = 35
        Me.gvContact.Name = "gvContact"
        Me.gvContact.OptionsBehavior.Editable = False
        Me.gvContact.OptionsFind.AlwaysVisible = True
        Me.gvContact.OptionsSelection.CheckBoxSelectorColumnWidth = 20
        Me.gvContact.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContact.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContact.OptionsView.EnableAppearanceEvenRow = True
        Me.gvContact.OptionsView.ShowFooter = True
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgwRecurrence)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnEditReceipt)
        Me.GroupBox1.Controls.Add(Me.btnDelete)
        Me.GroupBox1.Controls.Add(Me.btnNewReceipt)
        Me.GroupBox1.Controls.Add(Me.dtpEndDate)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.dtpStartDate)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.btnUpdate)
        Me.GroupBox1.Controls.Add(Me.cboRecurrenceStatus)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cboStatus)
        Me.GroupBox1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnEditReceipt
        '
        resources.ApplyResources(Me.btnEditReceipt, "btnEditReceipt")
        Me.btnEditReceipt.Name = "btnEditReceipt"
        Me.btnEditReceipt.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnNewReceipt
        '
        resources.ApplyResources(Me.btnNewReceipt, "btnNewReceipt")
        Me.btnNewReceipt.Name = "btnNewReceipt"
        Me.btnNewReceipt.UseVisualStyleBackColor = True
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpEndDate, "dtpEndDate")
        Me.dtpEndDate.Name = "dtpEndDate"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpStartDate, "dtpStartDate")
        Me.dtpStartDate.Name = "dtpStartDate"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'cboRecurrenceStatus
        '
        Me.cboRecurrenceStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRecurrenceStatus.FormattingEnabled = True
        resources.ApplyResources(Me.cboRecurrenceStatus, "cboRecurrenceStatus")
        Me.cboRecurrenceStatus.Name = "cboRecurrenceStatus"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Items.AddRange(New Object() {resources.GetString("cboStatus.Items"), resources.GetString("cboStatus.Items1"), resources.GetString("cboStatus.Items2")})
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.Name = "cboStatus"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dgwRecurrence
        '
        Me.dgwRecurrence.AllowUserToAddRows = False
        Me.dgwRecurrence.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwRecurrence, "dgwRecurrence")
        Me.dgwRecurrence.Name = "dgwRecurrence"
        Me.dgwRecurrence.RowHeadersVisible = False
        Me.dgwRecurrence.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SystemToolStripMenuItem, Me.RecurrenceStatusToolStripMenuItem, Me.btnISMS, Me.ReportsToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SystemToolStripMenuItem
        '
        Me.SystemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem})
        Me.SystemToolStripMenuItem.Name = "SystemToolStripMenuItem"
        resources.ApplyResources(Me.SystemToolStripMenuItem, "SystemToolStripMenuItem")
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'RecurrenceStatusToolStripMenuItem
        '
        resources.ApplyResources(Me.RecurrenceStatusToolStripMenuItem, "RecurrenceStatusToolStripMenuItem")
        Me.RecurrenceStatusToolStripMenuItem.Name = "RecurrenceStatusToolStripMenuItem"
        '
        'btnISMS
        '
        Me.btnISMS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BulkSMSToolStripMenuItem, Me.CompareSMSSentToolStripMenuItem, Me.EmailToolStripMenuItem, Me.SendContactInfoToolStripMenuItem, Me.PresetEmailSMSToolStripMenuItem})
        resources.ApplyResources(Me.btnISMS, "btnISMS")
        Me.btnISMS.Name = "btnISMS"
        '
        'BulkSMSToolStripMenuItem
        '
        Me.BulkSMSToolStripMenuItem.Name = "BulkSMSToolStripMenuItem"
        resources.ApplyResources(Me.BulkSMSToolStripMenuItem, "BulkSMSToolStripMenuItem")
        '
        'CompareSMSSentToolStripMenuItem
        '
        Me.CompareSMSSentToolStripMenuItem.Name = "CompareSMSSentToolStripMenuItem"
        resources.ApplyResources(Me.CompareSMSSentToolStripMenuItem, "CompareSMSSentToolStripMenuItem")
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        resources.ApplyResources(Me.EmailToolStripMenuItem, "EmailToolStripMenuItem")
        '
        'SendContactInfoToolStripMenuItem
        '
        Me.SendContactInfoToolStripMenuItem.Name = "SendContactInfoToolStripMenuItem"
        resources.ApplyResources(Me.SendContactInfoToolStripMenuItem, "SendContactInfoToolStripMenuItem")
        '
        'PresetEmailSMSToolStripMenuItem
        '
        Me.PresetEmailSMSToolStripMenuItem.Name = "PresetEmailSMSToolStripMenuItem"
        resources.ApplyResources(Me.PresetEmailSMSToolStripMenuItem, "PresetEmailSMSToolStripMenuItem")
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecurrenceByStatusToolStripMenuItem})
        resources.ApplyResources(Me.ReportsToolStripMenuItem, "ReportsToolStripMenuItem")
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        '
        'RecurrenceByStatusToolStripMenuItem
        '
        Me.RecurrenceByStatusToolStripMenuItem.Name = "RecurrenceByStatusToolStripMenuItem"
        resources.ApplyResources(Me.RecurrenceByStatusToolStripMenuItem, "RecurrenceByStatusToolStripMenuItem")
        '
        'frmRecurrence
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmRecurrence"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.p_SearchRecurr.ResumeLayout(False)
        Me.p_SearchRecurr.PerformLayout()
        CType(Me.nuDaysMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDaysMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgwRecurrence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents dgwRecurrence As System.Windows.Forms.DataGridView
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents cboRecurrenceStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents RecurrenceStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnNewReceipt As System.Windows.Forms.Button
    Friend WithEvents nuDaysMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDaysLeft As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nuDaysMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnEditReceipt As System.Windows.Forms.Button
    Friend WithEvents chkDateEnd As System.Windows.Forms.CheckBox
    Friend WithEvents dtpSearchEndDate As System.Windows.Forms.DateTimePicker
    Public WithEvents btnISMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BulkSMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareSMSSentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendContactInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PresetEmailSMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecurrenceByStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents p_SearchRecurr As System.Windows.Forms.Panel
    Friend WithEvents cboStatus_search As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SystemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
