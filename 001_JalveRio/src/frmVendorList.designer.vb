<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVendorList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVendorList))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.chkNoOutstanding = New System.Windows.Forms.CheckBox()
        Me.chkHaveOutstanding = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtVendorItem = New System.Windows.Forms.TextBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcVendor = New DevExpress.XtraGrid.GridControl()
        Me.gvVendor = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcVendorItem = New DevExpress.XtraGrid.GridControl()
        Me.gvVendorItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnEditVendor = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNewVendor = New System.Windows.Forms.ToolStripButton()
        Me.tsVendorTerms = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.VendorItemSalesReportTransactionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorItemSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorItemListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.vendorItemReceiveReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorAgingReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccPayableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewVendorInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorPaymentListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPaymentVoucherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgedPayableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnImportVendor = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDeleteVendor = New System.Windows.Forms.ToolStripButton()
        Me.tsExportSQLAccounting = New System.Windows.Forms.ToolStripMenuItem()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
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
        CType(Me.gcVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcVendorItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVendorItem, System.ComponentModel.ISupportInitialize).BeginInit()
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
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSelect)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkNoOutstanding)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkHaveOutstanding)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtVendorItem)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Image = My.Resources.Resources.check_4
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'chkNoOutstanding
        '
        resources.ApplyResources(Me.chkNoOutstanding, "chkNoOutstanding")
        Me.chkNoOutstanding.Name = "chkNoOutstanding"
        Me.chkNoOutstanding.UseVisualStyleBackColor = True
        '
        'chkHaveOutstanding
        '
        resources.ApplyResources(Me.chkHaveOutstanding, "chkHaveOutstanding")
        Me.chkHaveOutstanding.Name = "chkHaveOutstanding"
        Me.chkHaveOutstanding.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtVendorItem
        '
        resources.ApplyResources(Me.txtVendorItem, "txtVendorItem")
        Me.txtVendorItem.Name = "txtVendorItem"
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
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcVendor)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcVendorItem)
        '
        'gcVendor
        '
        resources.ApplyResources(Me.gcVendor, "gcVendor")
        Me.gcVendor.MainView = Me.gvVendor
        Me.gcVendor.Name = "gcVendor"
        Me.gcVendor.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVendor})
        '
        'gvVendor
        '
        Me.gvVendor.GridControl = Me.gcVendor
        Me.gvVendor.IndicatorWidth = 50
        Me.gvVendor.Name = "gvVendor"
        Me.gvVendor.OptionsBehavior.Editable = False
        Me.gvVendor.OptionsFind.AlwaysVisible = True
        Me.gvVendor.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvVendor.OptionsSelection.MultiSelect = True
        Me.gvVendor.OptionsView.ShowAutoFilterRow = True
        '
        'gcVendorItem
        '
        resources.ApplyResources(Me.gcVendorItem, "gcVendorItem")
        Me.gcVendorItem.MainView = Me.gvVendorItem
        Me.gcVendorItem.Name = "gcVendorItem"
        Me.gcVendorItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVendorItem})
        '
        'gvVendorItem
        '
        Me.gvVendorItem.GridControl = Me.gcVendorItem
        Me.gvVendorItem.IndicatorWidth = 50
        Me.gvVendorItem.Name = "gvVendorItem"
        Me.gvVendorItem.OptionsBehavior.Editable = False
        Me.gvVendorItem.OptionsView.ColumnAutoWidth = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnEditVendor, Me.tsBtnNewVendor, Me.tsVendorTerms, Me.ToolStripDropDownButton1, Me.AccPayableToolStripMenuItem, Me.tsBtnImportVendor, Me.tsBtnDeleteVendor, Me.tsExportSQLAccounting})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnEditVendor
        '
        resources.ApplyResources(Me.tsBtnEditVendor, "tsBtnEditVendor")
        Me.tsBtnEditVendor.Name = "tsBtnEditVendor"
        '
        'tsBtnNewVendor
        '
        resources.ApplyResources(Me.tsBtnNewVendor, "tsBtnNewVendor")
        Me.tsBtnNewVendor.Name = "tsBtnNewVendor"
        '
        'tsVendorTerms
        '
        resources.ApplyResources(Me.tsVendorTerms, "tsVendorTerms")
        Me.tsVendorTerms.Name = "tsVendorTerms"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorItemSalesReportTransactionToolStripMenuItem, Me.VendorItemSalesReportToolStripMenuItem, Me.VendorListToolStripMenuItem, Me.VendorItemListToolStripMenuItem, Me.vendorItemReceiveReportToolStripMenuItem, Me.VendorAgingReportToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'VendorItemSalesReportTransactionToolStripMenuItem
        '
        Me.VendorItemSalesReportTransactionToolStripMenuItem.Name = "VendorItemSalesReportTransactionToolStripMenuItem"
        resources.ApplyResources(Me.VendorItemSalesReportTransactionToolStripMenuItem, "VendorItemSalesReportTransactionToolStripMenuItem")
        '
        'VendorItemSalesReportToolStripMenuItem
        '
        Me.VendorItemSalesReportToolStripMenuItem.Name = "VendorItemSalesReportToolStripMenuItem"
        resources.ApplyResources(Me.VendorItemSalesReportToolStripMenuItem, "VendorItemSalesReportToolStripMenuItem")
        '
        'VendorListToolStripMenuItem
        '
        Me.VendorListToolStripMenuItem.Name = "VendorListToolStripMenuItem"
        resources.ApplyResources(Me.VendorListToolStripMenuItem, "VendorListToolStripMenuItem")
        '
        'VendorItemListToolStripMenuItem
        '
        Me.VendorItemListToolStripMenuItem.Name = "VendorItemListToolStripMenuItem"
        resources.ApplyResources(Me.VendorItemListToolStripMenuItem, "VendorItemListToolStripMenuItem")
        '
        'vendorItemReceiveReportToolStripMenuItem
        '
        Me.vendorItemReceiveReportToolStripMenuItem.Name = "vendorItemReceiveReportToolStripMenuItem"
        resources.ApplyResources(Me.vendorItemReceiveReportToolStripMenuItem, "vendorItemReceiveReportToolStripMenuItem")
        '
        'VendorAgingReportToolStripMenuItem
        '
        Me.VendorAgingReportToolStripMenuItem.Name = "VendorAgingReportToolStripMenuItem"
        resources.ApplyResources(Me.VendorAgingReportToolStripMenuItem, "VendorAgingReportToolStripMenuItem")
        '
        'AccPayableToolStripMenuItem
        '
        Me.AccPayableToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorInvoiceToolStripMenuItem, Me.NewVendorInvoiceToolStripMenuItem, Me.VendorPaymentListToolStripMenuItem, Me.NewPaymentVoucherToolStripMenuItem, Me.ReportToolStripMenuItem})
        resources.ApplyResources(Me.AccPayableToolStripMenuItem, "AccPayableToolStripMenuItem")
        Me.AccPayableToolStripMenuItem.Name = "AccPayableToolStripMenuItem"
        '
        'VendorInvoiceToolStripMenuItem
        '
        Me.VendorInvoiceToolStripMenuItem.Name = "VendorInvoiceToolStripMenuItem"
        resources.ApplyResources(Me.VendorInvoiceToolStripMenuItem, "VendorInvoiceToolStripMenuItem")
        '
        'NewVendorInvoiceToolStripMenuItem
        '
        Me.NewVendorInvoiceToolStripMenuItem.Name = "NewVendorInvoiceToolStripMenuItem"
        resources.ApplyResources(Me.NewVendorInvoiceToolStripMenuItem, "NewVendorInvoiceToolStripMenuItem")
        '
        'VendorPaymentListToolStripMenuItem
        '
        Me.VendorPaymentListToolStripMenuItem.Name = "VendorPaymentListToolStripMenuItem"
        resources.ApplyResources(Me.VendorPaymentListToolStripMenuItem, "VendorPaymentListToolStripMenuItem")
        '
        'NewPaymentVoucherToolStripMenuItem
        '
        Me.NewPaymentVoucherToolStripMenuItem.Name = "NewPaymentVoucherToolStripMenuItem"
        resources.ApplyResources(Me.NewPaymentVoucherToolStripMenuItem, "NewPaymentVoucherToolStripMenuItem")
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AgedPayableToolStripMenuItem})
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        resources.ApplyResources(Me.ReportToolStripMenuItem, "ReportToolStripMenuItem")
        '
        'AgedPayableToolStripMenuItem
        '
        Me.AgedPayableToolStripMenuItem.Name = "AgedPayableToolStripMenuItem"
        resources.ApplyResources(Me.AgedPayableToolStripMenuItem, "AgedPayableToolStripMenuItem")
        '
        'tsBtnImportVendor
        '
        resources.ApplyResources(Me.tsBtnImportVendor, "tsBtnImportVendor")
        Me.tsBtnImportVendor.Name = "tsBtnImportVendor"
        '
        'tsBtnDeleteVendor
        '
        resources.ApplyResources(Me.tsBtnDeleteVendor, "tsBtnDeleteVendor")
        Me.tsBtnDeleteVendor.Name = "tsBtnDeleteVendor"
        '
        'tsExportSQLAccounting
        '
        resources.ApplyResources(Me.tsExportSQLAccounting, "tsExportSQLAccounting")
        Me.tsExportSQLAccounting.Name = "tsExportSQLAccounting"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmVendorList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmVendorList"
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
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcVendor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVendor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcVendorItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVendorItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnImportVendor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnNewVendor As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents tsVendorTerms As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtVendorItem As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkNoOutstanding As System.Windows.Forms.CheckBox
    Friend WithEvents chkHaveOutstanding As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents VendorItemSalesReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents vendorItemReceiveReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccPayableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewVendorInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorPaymentListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewPaymentVoucherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AgedPayableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents tsBtnEditVendor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDeleteVendor As System.Windows.Forms.ToolStripButton
    Friend WithEvents VendorItemListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gcVendor As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVendor As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcVendorItem As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVendorItem As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsExportSQLAccounting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents folderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents VendorItemSalesReportTransactionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorAgingReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
