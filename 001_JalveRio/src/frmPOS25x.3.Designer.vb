Partial Class frmPOS25x
    Inherits System.Windows.Forms.Form

    Friend WithEvents GeneralLedgerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPurchaseLedgerSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSalesLedger As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PostToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLAccountingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TermsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContactSourceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLAccountingSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PayWithRFIDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents InventorySettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadAttendanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrLabelFade As System.Windows.Forms.Timer
    Friend WithEvents AccountPayableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorInvoiceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewVendorInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VendorPaymentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewVendorPaymentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SettingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneralLedgerToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents APCreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents APCreditNoteListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents APDebitNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents APDebitNoteListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewInvoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvoiceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewReceiptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiptListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShippingMethodToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewCreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreditNoteListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiptConfigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppointmentsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents btnMenu As System.Windows.Forms.Button
    Friend WithEvents InvoiceSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewReceiptVoucherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OfficialReceiptSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewContactJobSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewContactPurchaseHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
