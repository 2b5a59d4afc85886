<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccPaymentVoucher_list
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccPaymentVoucher_list))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.chkDateTo = New System.Windows.Forms.CheckBox()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.chkDateFr = New System.Windows.Forms.CheckBox()
        Me.dtpFr = New System.Windows.Forms.DateTimePicker()
        Me.txtVoucherNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSearchVendor = New System.Windows.Forms.Button()
        Me.txtVendorName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnLedger = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.gcPaymentVoucher = New DevExpress.XtraGrid.GridControl()
        Me.gvPaymentVoucher = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPaymentVoucherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        CType(Me.gcPaymentVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPaymentVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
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
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcPaymentVoucher)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnLedger)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnOpen)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnReset)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnSearch)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tGeneral)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.Label22)
        Me.tGeneral.Controls.Add(Me.cboReportDay)
        Me.tGeneral.Controls.Add(Me.chkDateTo)
        Me.tGeneral.Controls.Add(Me.dtpTo)
        Me.tGeneral.Controls.Add(Me.chkDateFr)
        Me.tGeneral.Controls.Add(Me.dtpFr)
        Me.tGeneral.Controls.Add(Me.txtVoucherNo)
        Me.tGeneral.Controls.Add(Me.Label3)
        Me.tGeneral.Controls.Add(Me.btnSearchVendor)
        Me.tGeneral.Controls.Add(Me.txtVendorName)
        Me.tGeneral.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7"), resources.GetString("cboReportDay.Items8"), resources.GetString("cboReportDay.Items9"), resources.GetString("cboReportDay.Items10"), resources.GetString("cboReportDay.Items11"), resources.GetString("cboReportDay.Items12"), resources.GetString("cboReportDay.Items13"), resources.GetString("cboReportDay.Items14"), resources.GetString("cboReportDay.Items15"), resources.GetString("cboReportDay.Items16"), resources.GetString("cboReportDay.Items17"), resources.GetString("cboReportDay.Items18"), resources.GetString("cboReportDay.Items19"), resources.GetString("cboReportDay.Items20"), resources.GetString("cboReportDay.Items21"), resources.GetString("cboReportDay.Items22"), resources.GetString("cboReportDay.Items23"), resources.GetString("cboReportDay.Items24"), resources.GetString("cboReportDay.Items25"), resources.GetString("cboReportDay.Items26"), resources.GetString("cboReportDay.Items27"), resources.GetString("cboReportDay.Items28"), resources.GetString("cboReportDay.Items29"), resources.GetString("cboReportDay.Items30"), resources.GetString("cboReportDay.Items31"), resources.GetString("cboReportDay.Items32"), resources.GetString("cboReportDay.Items33")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'chkDateTo
        '
        resources.ApplyResources(Me.chkDateTo, "chkDateTo")
        Me.chkDateTo.Name = "chkDateTo"
        Me.chkDateTo.UseVisualStyleBackColor = True
        '
        'dtpTo
        '
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Name = "dtpTo"
        '
        'chkDateFr
        '
        resources.ApplyResources(Me.chkDateFr, "chkDateFr")
        Me.chkDateFr.Name = "chkDateFr"
        Me.chkDateFr.UseVisualStyleBackColor = True
        '
        'dtpFr
        '
        Me.dtpFr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpFr, "dtpFr")
        Me.dtpFr.Name = "dtpFr"
        '
        'txtVoucherNo
        '
        resources.ApplyResources(Me.txtVoucherNo, "txtVoucherNo")
        Me.txtVoucherNo.Name = "txtVoucherNo"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnSearchVendor
        '
        resources.ApplyResources(Me.btnSearchVendor, "btnSearchVendor")
        Me.btnSearchVendor.Name = "btnSearchVendor"
        Me.btnSearchVendor.UseVisualStyleBackColor = True
        '
        'txtVendorName
        '
        resources.ApplyResources(Me.txtVendorName, "txtVendorName")
        Me.txtVendorName.Name = "txtVendorName"
        Me.txtVendorName.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnLedger
        '
        resources.ApplyResources(Me.btnLedger, "btnLedger")
        Me.btnLedger.Name = "btnLedger"
        Me.btnLedger.UseVisualStyleBackColor = True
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
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'gcPaymentVoucher
        '
        resources.ApplyResources(Me.gcPaymentVoucher, "gcPaymentVoucher")
        Me.gcPaymentVoucher.MainView = Me.gvPaymentVoucher
        Me.gcPaymentVoucher.Name = "gcPaymentVoucher"
        Me.gcPaymentVoucher.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPaymentVoucher})
        '
        'gvPaymentVoucher
        '
        Me.gvPaymentVoucher.GridControl = Me.gcPaymentVoucher
        Me.gvPaymentVoucher.Name = "gvPaymentVoucher"
        Me.gvPaymentVoucher.OptionsBehavior.Editable = False
        Me.gvPaymentVoucher.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvPaymentVoucher.OptionsFind.AlwaysVisible = True
        Me.gvPaymentVoucher.OptionsPrint.PrintPreview = True
        Me.gvPaymentVoucher.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvPaymentVoucher.OptionsSelection.MultiSelect = True
        Me.gvPaymentVoucher.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvPaymentVoucher.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvPaymentVoucher.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPaymentVoucher.OptionsView.ShowFooter = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.NewPaymentVoucherToolStripMenuItem, Me.tsBtnPrint})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'NewPaymentVoucherToolStripMenuItem
        '
        Me.NewPaymentVoucherToolStripMenuItem.Name = "NewPaymentVoucherToolStripMenuItem"
        resources.ApplyResources(Me.NewPaymentVoucherToolStripMenuItem, "NewPaymentVoucherToolStripMenuItem")
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmAccPaymentVoucher_list
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmAccPaymentVoucher_list"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        CType(Me.gcPaymentVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPaymentVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkDateTo As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDateFr As System.Windows.Forms.CheckBox
    Friend WithEvents dtpFr As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtVoucherNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents btnSearchVendor As System.Windows.Forms.Button
    Friend WithEvents txtVendorName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewPaymentVoucherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gcPaymentVoucher As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPaymentVoucher As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents btnLedger As System.Windows.Forms.Button
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
End Class
