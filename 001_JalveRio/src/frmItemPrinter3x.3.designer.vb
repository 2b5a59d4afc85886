Partial Class frmItemPrinter3x
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkReloadCredit As System.Windows.Forms.CheckBox
    Friend WithEvents chkRedeemable As System.Windows.Forms.CheckBox
    Friend WithEvents chkAffiliateModel As System.Windows.Forms.CheckBox
    Friend WithEvents chkProperties As System.Windows.Forms.CheckBox
    Friend WithEvents chkMustChangePrice As System.Windows.Forms.CheckBox
    Friend WithEvents chkMfgExpCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkMushChangeQty As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoAddLocker As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoPetthCashOut As System.Windows.Forms.CheckBox
    Friend WithEvents chkQtyLimitForDisc As System.Windows.Forms.CheckBox
    Friend WithEvents chkQtyLimitForTrans As System.Windows.Forms.CheckBox
    Friend WithEvents chkNonProfit As System.Windows.Forms.CheckBox
    Friend WithEvents chkSerialCtrlOnline As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaxCommission As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkQtyByReceiptTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomerCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomExtCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkMinimumPrice As System.Windows.Forms.CheckBox
    Friend WithEvents chkItemBtnColour As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoHide As System.Windows.Forms.CheckBox
    Friend WithEvents chkMustServiceBy As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionsLimit As System.Windows.Forms.CheckBox
    Friend WithEvents chkTourismTaxEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkTourismTaxType As System.Windows.Forms.CheckBox
    Friend WithEvents chkTourismTaxAmount As System.Windows.Forms.CheckBox
    Friend WithEvents btnExportSQLAcc As System.Windows.Forms.Button
    Friend WithEvents folderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkAutoAddLockerDays As System.Windows.Forms.CheckBox
    Friend WithEvents chkPriceCode As System.Windows.Forms.CheckBox
    Friend WithEvents chkPriceType As System.Windows.Forms.CheckBox
    Friend WithEvents chkPriceTypeAmount As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeight As System.Windows.Forms.CheckBox
    Friend WithEvents chkLength As System.Windows.Forms.CheckBox
    Friend WithEvents chkHeight As System.Windows.Forms.CheckBox
    Friend WithEvents chkWidth As System.Windows.Forms.CheckBox
    Friend WithEvents chkItemOptions As System.Windows.Forms.CheckBox
    Friend WithEvents chkShelfLife As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoAddServBy As System.Windows.Forms.CheckBox
    Public WithEvents btnClearExportPath As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAutoGetWeight As System.Windows.Forms.CheckBox
    Friend WithEvents chkWebsite As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseLater As System.Windows.Forms.CheckBox
    Friend WithEvents chkLifeTimeQty As System.Windows.Forms.CheckBox
    Friend WithEvents chkDailyQty As System.Windows.Forms.CheckBox
    Friend WithEvents chkMustChangeRemark As System.Windows.Forms.CheckBox
    Friend WithEvents chkWorkmanship As System.Windows.Forms.CheckBox

    Friend WithEvents chkCOGSGL As System.Windows.Forms.CheckBox
    Friend WithEvents chkPurchaseGL As System.Windows.Forms.CheckBox
    Friend WithEvents chkSalesGL As System.Windows.Forms.CheckBox
    Friend WithEvents chkVideoDuration As System.Windows.Forms.CheckBox
End Class
