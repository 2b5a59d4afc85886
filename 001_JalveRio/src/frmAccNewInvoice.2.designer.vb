Imports DevExpress.XtraVerticalGrid

Partial Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents splitInvHeader As System.Windows.Forms.SplitContainer
    Friend WithEvents tInvoice As System.Windows.Forms.TabControl
    Friend WithEvents tsInvoice As System.Windows.Forms.TabPage
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tAttachment As System.Windows.Forms.TabPage
    Friend WithEvents txtAddLine2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddLine1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtAddLine3 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtMfgCode As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents txttotal As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNettLocal As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNett As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents dtpInvoiceDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents tcItemDetail As System.Windows.Forms.TabControl
    Friend WithEvents tDetail As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnCustomer As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnOR As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkCustomInvNo As System.Windows.Forms.CheckBox
    Public WithEvents btnCustAddress As System.Windows.Forms.Button
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DelteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PrintInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintingSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnSearchSerial As System.Windows.Forms.Button
    Friend WithEvents txtPhyChk As System.Windows.Forms.TextBox
    Friend WithEvents lblNextPossibleINV As System.Windows.Forms.Label
    Friend WithEvents btnBulkInvoice As System.Windows.Forms.Button
    Friend WithEvents pgInvoice As PropertyGridControl
    Friend WithEvents grpShipTo As System.Windows.Forms.GroupBox
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents gcinvDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvinvDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtTaxAdjust As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents btnOption As System.Windows.Forms.Button
    Friend WithEvents tsSaveasNewInvoice As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTaxRounding As System.Windows.Forms.Button
    Friend WithEvents btnAddServiceCharge As System.Windows.Forms.Button
    Friend WithEvents btnDiscountAllowed As System.Windows.Forms.Button
    Friend WithEvents tsSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeliveryCharge As System.Windows.Forms.Button

End Class
