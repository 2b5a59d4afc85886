Partial Class frmContactList
    Inherits System.Windows.Forms.Form

    Friend WithEvents IndividualToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CustomersRedemptionBalanceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CustomerRedemptionHistoryToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents CreditBalanceListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreditHistoryByContactToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AgingReportToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents AgingWithItemsReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IndividualAgingReportToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents CallListToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents IndividualCallListToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents IndividualWServCallRecordsToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents SalesReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CustomerSalesReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IndividualSalesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IndividualItemSalesReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnInvertSelection As Button
    Friend WithEvents StatusToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportTaskListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tBulkAssign As TabPage
    Friend WithEvents cboAssignContactTo As ComboBox
    Friend WithEvents Label32 As Label
    Friend WithEvents btnSubmitAssign As Button
    Friend WithEvents btnClearAllAssign As Button
    Friend WithEvents btnClearSelectedAssign As Button
    Friend WithEvents AgingWithCustomerVehicleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AgingWithCustomerVehicleDetailsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents gcContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tReceipt As TabPage
    Public WithEvents tPopulateTTLSpent As System.Windows.Forms.Timer
    Friend WithEvents chkContactListShowAssign As CheckBox
    Friend WithEvents BulkEditPrepaidResetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents chkContactListAltEmail As CheckBox
    Friend WithEvents CustomerTopSalesReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CustomerWithNoSalesReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QuotationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NewQuotationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QuotationListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QuotationStatusToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QuotationHeaderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintLockerContentListByLockerNoToolStripMenuItem As ToolStripMenuItem
End Class
