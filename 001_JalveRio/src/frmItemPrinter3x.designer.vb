Partial Class frmItemPrinter3x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemPrinter3x))
        Me.chkItemCode = New System.Windows.Forms.CheckBox()
        Me.chkOnhand = New System.Windows.Forms.CheckBox()
        Me.chkBlank = New System.Windows.Forms.CheckBox()
        Me.chkNumber = New System.Windows.Forms.CheckBox()
        Me.chkPrice = New System.Windows.Forms.CheckBox()
        Me.chkCategory = New System.Windows.Forms.CheckBox()
        Me.chkDesc = New System.Windows.Forms.CheckBox()
        Me.chkMfgCode = New System.Windows.Forms.CheckBox()
        Me.chkCostType = New System.Windows.Forms.CheckBox()
        Me.chkPhysical = New System.Windows.Forms.CheckBox()
        Me.chkCost = New System.Windows.Forms.CheckBox()
        Me.chkType = New System.Windows.Forms.CheckBox()
        Me.chkUnit = New System.Windows.Forms.CheckBox()
        Me.chkSerialCtrl = New System.Windows.Forms.CheckBox()
        Me.chkPriceChg = New System.Windows.Forms.CheckBox()
        Me.chkConsignment = New System.Windows.Forms.CheckBox()
        Me.chkAllCategories = New System.Windows.Forms.CheckBox()
        Me.chkReorderLevel = New System.Windows.Forms.CheckBox()
        Me.chkTaxCode = New System.Windows.Forms.CheckBox()
        Me.chkTaxValue = New System.Windows.Forms.CheckBox()
        Me.chkTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.chkTaxType = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.chkAllBranches = New System.Windows.Forms.CheckBox()
        Me.chkBarcodeSet = New System.Windows.Forms.CheckBox()
        Me.chkMaxLevel = New System.Windows.Forms.CheckBox()
        Me.btnCheckedAll = New System.Windows.Forms.Button()
        Me.btnUncheckedAll = New System.Windows.Forms.Button()
        Me.btnExportForImport = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.btnPath = New System.Windows.Forms.Button()
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.chkNickname = New System.Windows.Forms.CheckBox()
        Me.chkPriceID = New System.Windows.Forms.CheckBox()
        Me.chkMemberCategory = New System.Windows.Forms.CheckBox()
        Me.chkPromoTimeFrom = New System.Windows.Forms.CheckBox()
        Me.chkQtyChangable = New System.Windows.Forms.CheckBox()
        Me.chkMinQty = New System.Windows.Forms.CheckBox()
        Me.chkPromoDateTo = New System.Windows.Forms.CheckBox()
        Me.chkPrmoDateFrom = New System.Windows.Forms.CheckBox()
        Me.chkDiscount = New System.Windows.Forms.CheckBox()
        Me.chkDiscountType = New System.Windows.Forms.CheckBox()
        Me.chkQtyTo = New System.Windows.Forms.CheckBox()
        Me.chkQty = New System.Windows.Forms.CheckBox()
        Me.chkPriceTitle = New System.Windows.Forms.CheckBox()
        Me.chkDisplayPriceValue = New System.Windows.Forms.CheckBox()
        Me.chkForceDisplayPrice = New System.Windows.Forms.CheckBox()
        Me.chkPromoTimeTo = New System.Windows.Forms.CheckBox()
        Me.chkPromoType = New System.Windows.Forms.CheckBox()
        Me.chkWeekdayPromo = New System.Windows.Forms.CheckBox()
        Me.chkBatch = New System.Windows.Forms.CheckBox()
        Me.chkRemark = New System.Windows.Forms.CheckBox()
        Me.chkOrder = New System.Windows.Forms.CheckBox()
        Me.chkFirstLvlComm = New System.Windows.Forms.CheckBox()
        Me.chkReloadCredit = New System.Windows.Forms.CheckBox()
        Me.chkRedeemable = New System.Windows.Forms.CheckBox()
        Me.chkAffiliateModel = New System.Windows.Forms.CheckBox()
        Me.chkProperties = New System.Windows.Forms.CheckBox()
        Me.chkMustChangePrice = New System.Windows.Forms.CheckBox()
        Me.chkMfgExpCtrl = New System.Windows.Forms.CheckBox()
        Me.chkMushChangeQty = New System.Windows.Forms.CheckBox()
        Me.chkAutoAddLocker = New System.Windows.Forms.CheckBox()
        Me.chkAutoPetthCashOut = New System.Windows.Forms.CheckBox()
        Me.chkQtyLimitForDisc = New System.Windows.Forms.CheckBox()
        Me.chkQtyLimitForTrans = New System.Windows.Forms.CheckBox()
        Me.chkNonProfit = New System.Windows.Forms.CheckBox()
        Me.chkSerialCtrlOnline = New System.Windows.Forms.CheckBox()
        Me.chkMaxCommission = New System.Windows.Forms.CheckBox()
        Me.chkStatus = New System.Windows.Forms.CheckBox()
        Me.chkQtyByReceiptTime = New System.Windows.Forms.CheckBox()
        Me.chkCustomerCheck = New System.Windows.Forms.CheckBox()
        Me.chkCustomExtCtrl = New System.Windows.Forms.CheckBox()
        Me.chkMinimumPrice = New System.Windows.Forms.CheckBox()
        Me.chkItemBtnColour = New System.Windows.Forms.CheckBox()
        Me.chkAutoHide = New System.Windows.Forms.CheckBox()
        Me.chkMustServiceBy = New System.Windows.Forms.CheckBox()
        Me.chkOptionsLimit = New System.Windows.Forms.CheckBox()
        Me.chkTourismTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.chkTourismTaxType = New System.Windows.Forms.CheckBox()
        Me.chkTourismTaxAmount = New System.Windows.Forms.CheckBox()
        Me.btnExportSQLAcc = New System.Windows.Forms.Button()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkAutoAddLockerDays = New System.Windows.Forms.CheckBox()
        Me.chkPriceCode = New System.Windows.Forms.CheckBox()
        Me.chkPriceType = New System.Windows.Forms.CheckBox()
        Me.chkPriceTypeAmount = New System.Windows.Forms.CheckBox()
        Me.chkWeight = New System.Windows.Forms.CheckBox()
        Me.chkLength = New System.Windows.Forms.CheckBox()
        Me.chkHeight = New System.Windows.Forms.CheckBox()
        Me.chkWidth = New System.Windows.Forms.CheckBox()
        Me.chkItemOptions = New System.Windows.Forms.CheckBox()
        Me.chkShelfLife = New System.Windows.Forms.CheckBox()
        Me.chkAutoAddServBy = New System.Windows.Forms.CheckBox()
        Me.btnClearExportPath = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkAutoGetWeight = New System.Windows.Forms.CheckBox()
        Me.chkWebsite = New System.Windows.Forms.CheckBox()
        Me.chkUseLater = New System.Windows.Forms.CheckBox()
        Me.chkLifeTimeQty = New System.Windows.Forms.CheckBox()
        Me.chkDailyQty = New System.Windows.Forms.CheckBox()
        Me.chkMustChangeRemark = New System.Windows.Forms.CheckBox()
        Me.chkWorkmanship = New System.Windows.Forms.CheckBox()
        Me.chkCOGSGL = New System.Windows.Forms.CheckBox()
        Me.chkPurchaseGL = New System.Windows.Forms.CheckBox()
        Me.chkSalesGL = New System.Windows.Forms.CheckBox()
        Me.chkVideoDuration = New System.Windows.Forms.CheckBox()
        Me.chkVideoLink = New System.Windows.Forms.CheckBox()
        Me.chkMaxCommissionType = New System.Windows.Forms.CheckBox()
        Me.chkCannotPayWithPrepaid = New System.Windows.Forms.CheckBox()
        Me.chkTaxGLAcc = New System.Windows.Forms.CheckBox()
        Me.chkInputTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.chkInputTaxType = New System.Windows.Forms.CheckBox()
        Me.chkInputTaxAmount = New System.Windows.Forms.CheckBox()
        Me.chkInputTaxCode = New System.Windows.Forms.CheckBox()
        Me.chkInputTaxGLAcc = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkItemCode
        '
        resources.ApplyResources(Me.chkItemCode, "chkItemCode")
        Me.chkItemCode.Name = "chkItemCode"
        Me.chkItemCode.UseVisualStyleBackColor = True
        '
        'chkOnhand
        '
        resources.ApplyResources(Me.chkOnhand, "chkOnhand")
        Me.chkOnhand.Name = "chkOnhand"
        Me.chkOnhand.UseVisualStyleBackColor = True
        '
        'chkBlank
        '
        resources.ApplyResources(Me.chkBlank, "chkBlank")
        Me.chkBlank.Name = "chkBlank"
        Me.chkBlank.UseVisualStyleBackColor = True
        '
        'chkNumber
        '
        resources.ApplyResources(Me.chkNumber, "chkNumber")
        Me.chkNumber.Name = "chkNumber"
        Me.chkNumber.UseVisualStyleBackColor = True
        '
        'chkPrice
        '
        resources.ApplyResources(Me.chkPrice, "chkPrice")
        Me.chkPrice.Name = "chkPrice"
        Me.chkPrice.UseVisualStyleBackColor = True
        '
        'chkCategory
        '
        resources.ApplyResources(Me.chkCategory, "chkCategory")
        Me.chkCategory.Name = "chkCategory"
        Me.chkCategory.UseVisualStyleBackColor = True
        '
        'chkDesc
        '
        resources.ApplyResources(Me.chkDesc, "chkDesc")
        Me.chkDesc.Name = "chkDesc"
        Me.chkDesc.UseVisualStyleBackColor = True
        '
        'chkMfgCode
        '
        resources.ApplyResources(Me.chkMfgCode, "chkMfgCode")
        Me.chkMfgCode.Name = "chkMfgCode"
        Me.chkMfgCode.UseVisualStyleBackColor = True
        '
        'chkCostType
        '
        resources.ApplyResources(Me.chkCostType, "chkCostType")
        Me.chkCostType.Name = "chkCostType"
        Me.chkCostType.UseVisualStyleBackColor = True
        '
        'chkPhysical
        '
        resources.ApplyResources(Me.chkPhysical, "chkPhysical")
        Me.chkPhysical.Name = "chkPhysical"
        Me.chkPhysical.UseVisualStyleBackColor = True
        '
        'chkCost
        '
        resources.ApplyResources(Me.chkCost, "chkCost")
        Me.chkCost.Name = "chkCost"
        Me.chkCost.UseVisualStyleBackColor = True
        '
        'chkType
        '
        resources.ApplyResources(Me.chkType, "chkType")
        Me.chkType.Name = "chkType"
        Me.chkType.UseVisualStyleBackColor = True
        '
        'chkUnit
        '
        resources.ApplyResources(Me.chkUnit, "chkUnit")
        Me.chkUnit.Name = "chkUnit"
        Me.chkUnit.UseVisualStyleBackColor = True
        '
        'chkSerialCtrl
        '
        resources.ApplyResources(Me.chkSerialCtrl, "chkSerialCtrl")
        Me.chkSerialCtrl.Name = "chkSerialCtrl"
        Me.chkSerialCtrl.UseVisualStyleBackColor = True
        '
        'chkPriceChg
        '
        resources.ApplyResources(Me.chkPriceChg, "chkPriceChg")
        Me.chkPriceChg.Name = "chkPriceChg"
        Me.chkPriceChg.UseVisualStyleBackColor = True
        '
        'chkConsignment
        '
        resources.ApplyResources(Me.chkConsignment, "chkConsignment")
        Me.chkConsignment.Name = "chkConsignment"
        Me.chkConsignment.UseVisualStyleBackColor = True
        '
        'chkAllCategories
        '
        resources.ApplyResources(Me.chkAllCategories, "chkAllCategories")
        Me.chkAllCategories.Name = "chkAllCategories"
        Me.chkAllCategories.UseVisualStyleBackColor = True
        '
        'chkReorderLevel
        '
        resources.ApplyResources(Me.chkReorderLevel, "chkReorderLevel")
        Me.chkReorderLevel.Name = "chkReorderLevel"
        Me.chkReorderLevel.UseVisualStyleBackColor = True
        '
        'chkTaxCode
        '
        resources.ApplyResources(Me.chkTaxCode, "chkTaxCode")
        Me.chkTaxCode.Name = "chkTaxCode"
        Me.chkTaxCode.UseVisualStyleBackColor = True
        '
        'chkTaxValue
        '
        resources.ApplyResources(Me.chkTaxValue, "chkTaxValue")
        Me.chkTaxValue.Name = "chkTaxValue"
        Me.chkTaxValue.UseVisualStyleBackColor = True
        '
        'chkTaxEnabled
        '
        resources.ApplyResources(Me.chkTaxEnabled, "chkTaxEnabled")
        Me.chkTaxEnabled.Name = "chkTaxEnabled"
        Me.chkTaxEnabled.UseVisualStyleBackColor = True
        '
        'chkTaxType
        '
        resources.ApplyResources(Me.chkTaxType, "chkTaxType")
        Me.chkTaxType.Name = "chkTaxType"
        Me.chkTaxType.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'chkAllBranches
        '
        resources.ApplyResources(Me.chkAllBranches, "chkAllBranches")
        Me.chkAllBranches.Name = "chkAllBranches"
        Me.chkAllBranches.UseVisualStyleBackColor = True
        '
        'chkBarcodeSet
        '
        resources.ApplyResources(Me.chkBarcodeSet, "chkBarcodeSet")
        Me.chkBarcodeSet.Name = "chkBarcodeSet"
        Me.chkBarcodeSet.UseVisualStyleBackColor = True
        '
        'chkMaxLevel
        '
        resources.ApplyResources(Me.chkMaxLevel, "chkMaxLevel")
        Me.chkMaxLevel.Name = "chkMaxLevel"
        Me.chkMaxLevel.UseVisualStyleBackColor = True
        '
        'btnCheckedAll
        '
        resources.ApplyResources(Me.btnCheckedAll, "btnCheckedAll")
        Me.btnCheckedAll.Name = "btnCheckedAll"
        Me.btnCheckedAll.UseVisualStyleBackColor = True
        '
        'btnUncheckedAll
        '
        resources.ApplyResources(Me.btnUncheckedAll, "btnUncheckedAll")
        Me.btnUncheckedAll.Name = "btnUncheckedAll"
        Me.btnUncheckedAll.UseVisualStyleBackColor = True
        '
        'btnExportForImport
        '
        resources.ApplyResources(Me.btnExportForImport, "btnExportForImport")
        Me.btnExportForImport.Name = "btnExportForImport"
        Me.btnExportForImport.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        resources.ApplyResources(Me.txtPath, "txtPath")
        Me.txtPath.Name = "txtPath"
        '
        'btnPath
        '
        resources.ApplyResources(Me.btnPath, "btnPath")
        Me.btnPath.Name = "btnPath"
        Me.btnPath.UseVisualStyleBackColor = True
        '
        'chkNickname
        '
        resources.ApplyResources(Me.chkNickname, "chkNickname")
        Me.chkNickname.Name = "chkNickname"
        Me.chkNickname.UseVisualStyleBackColor = True
        '
        'chkPriceID
        '
        resources.ApplyResources(Me.chkPriceID, "chkPriceID")
        Me.chkPriceID.Name = "chkPriceID"
        Me.chkPriceID.UseVisualStyleBackColor = True
        '
        'chkMemberCategory
        '
        resources.ApplyResources(Me.chkMemberCategory, "chkMemberCategory")
        Me.chkMemberCategory.Name = "chkMemberCategory"
        Me.chkMemberCategory.UseVisualStyleBackColor = True
        '
        'chkPromoTimeFrom
        '
        resources.ApplyResources(Me.chkPromoTimeFrom, "chkPromoTimeFrom")
        Me.chkPromoTimeFrom.Name = "chkPromoTimeFrom"
        Me.chkPromoTimeFrom.UseVisualStyleBackColor = True
        '
        'chkQtyChangable
        '
        resources.ApplyResources(Me.chkQtyChangable, "chkQtyChangable")
        Me.chkQtyChangable.Name = "chkQtyChangable"
        Me.chkQtyChangable.UseVisualStyleBackColor = True
        '
        'chkMinQty
        '
        resources.ApplyResources(Me.chkMinQty, "chkMinQty")
        Me.chkMinQty.Name = "chkMinQty"
        Me.chkMinQty.UseVisualStyleBackColor = True
        '
        'chkPromoDateTo
        '
        resources.ApplyResources(Me.chkPromoDateTo, "chkPromoDateTo")
        Me.chkPromoDateTo.Name = "chkPromoDateTo"
        Me.chkPromoDateTo.UseVisualStyleBackColor = True
        '
        'chkPrmoDateFrom
        '
        resources.ApplyResources(Me.chkPrmoDateFrom, "chkPrmoDateFrom")
        Me.chkPrmoDateFrom.Name = "chkPrmoDateFrom"
        Me.chkPrmoDateFrom.UseVisualStyleBackColor = True
        '
        'chkDiscount
        '
        resources.ApplyResources(Me.chkDiscount, "chkDiscount")
        Me.chkDiscount.Name = "chkDiscount"
        Me.chkDiscount.UseVisualStyleBackColor = True
        '
        'chkDiscountType
        '
        resources.ApplyResources(Me.chkDiscountType, "chkDiscountType")
        Me.chkDiscountType.Name = "chkDiscountType"
        Me.chkDiscountType.UseVisualStyleBackColor = True
        '
        'chkQtyTo
        '
        resources.ApplyResources(Me.chkQtyTo, "chkQtyTo")
        Me.chkQtyTo.Name = "chkQtyTo"
        Me.chkQtyTo.UseVisualStyleBackColor = True
        '
        'chkQty
        '
        resources.ApplyResources(Me.chkQty, "chkQty")
        Me.chkQty.Name = "chkQty"
        Me.chkQty.UseVisualStyleBackColor = True
        '
        'chkPriceTitle
        '
        resources.ApplyResources(Me.chkPriceTitle, "chkPriceTitle")
        Me.chkPriceTitle.Name = "chkPriceTitle"
        Me.chkPriceTitle.UseVisualStyleBackColor = True
        '
        'chkDisplayPriceValue
        '
        resources.ApplyResources(Me.chkDisplayPriceValue, "chkDisplayPriceValue")
        Me.chkDisplayPriceValue.Name = "chkDisplayPriceValue"
        Me.chkDisplayPriceValue.UseVisualStyleBackColor = True
        '
        'chkForceDisplayPrice
        '
        resources.ApplyResources(Me.chkForceDisplayPrice, "chkForceDisplayPrice")
        Me.chkForceDisplayPrice.Name = "chkForceDisplayPrice"
        Me.chkForceDisplayPrice.UseVisualStyleBackColor = True
        '
        'chkPromoTimeTo
        '
        resources.ApplyResources(Me.chkPromoTimeTo, "chkPromoTimeTo")
        Me.chkPromoTimeTo.Name = "chkPromoTimeTo"
        Me.chkPromoTimeTo.UseVisualStyleBackColor = True
        '
        'chkPromoType
        '
        resources.ApplyResources(Me.chkPromoType, "chkPromoType")
        Me.chkPromoType.Name = "chkPromoType"
        Me.chkPromoType.UseVisualStyleBackColor = True
        '
        'chkWeekdayPromo
        '
        resources.ApplyResources(Me.chkWeekdayPromo, "chkWeekdayPromo")
        Me.chkWeekdayPromo.Name = "chkWeekdayPromo"
        Me.chkWeekdayPromo.UseVisualStyleBackColor = True
        '
        'chkBatch
        '
        resources.ApplyResources(Me.chkBatch, "chkBatch")
        Me.chkBatch.Name = "chkBatch"
        Me.chkBatch.UseVisualStyleBackColor = True
        '
        'chkRemark
        '
        resources.ApplyResources(Me.chkRemark, "chkRemark")
        Me.chkRemark.Name = "chkRemark"
        Me.chkRemark.UseVisualStyleBackColor = True
        '
        'chkOrder
        '
        resources.ApplyResources(Me.chkOrder, "chkOrder")
        Me.chkOrder.Name = "chkOrder"
        Me.chkOrder.UseVisualStyleBackColor = True
        '
        'chkFirstLvlComm
        '
        resources.ApplyResources(Me.chkFirstLvlComm, "chkFirstLvlComm")
        Me.chkFirstLvlComm.Name = "chkFirstLvlComm"
        Me.chkFirstLvlComm.UseVisualStyleBackColor = True
        '
        'chkReloadCredit
        '
        resources.ApplyResources(Me.chkReloadCredit, "chkReloadCredit")
        Me.chkReloadCredit.Name = "chkReloadCredit"
        Me.chkReloadCredit.UseVisualStyleBackColor = True
        '
        'chkRedeemable
        '
        resources.ApplyResources(Me.chkRedeemable, "chkRedeemable")
        Me.chkRedeemable.Name = "chkRedeemable"
        Me.chkRedeemable.UseVisualStyleBackColor = True
        '
        'chkAffiliateModel
        '
        resources.ApplyResources(Me.chkAffiliateModel, "chkAffiliateModel")
        Me.chkAffiliateModel.Name = "chkAffiliateModel"
        Me.chkAffiliateModel.UseVisualStyleBackColor = True
        '
        'chkProperties
        '
        resources.ApplyResources(Me.chkProperties, "chkProperties")
        Me.chkProperties.Name = "chkProperties"
        Me.chkProperties.UseVisualStyleBackColor = True
        '
        'chkMustChangePrice
        '
        resources.ApplyResources(Me.chkMustChangePrice, "chkMustChangePrice")
        Me.chkMustChangePrice.Name = "chkMustChangePrice"
        Me.chkMustChangePrice.UseVisualStyleBackColor = True
        '
        'chkMfgExpCtrl
        '
        resources.ApplyResources(Me.chkMfgExpCtrl, "chkMfgExpCtrl")
        Me.chkMfgExpCtrl.Name = "chkMfgExpCtrl"
        Me.chkMfgExpCtrl.UseVisualStyleBackColor = True
        '
        'chkMushChangeQty
        '
        resources.ApplyResources(Me.chkMushChangeQty, "chkMushChangeQty")
        Me.chkMushChangeQty.Name = "chkMushChangeQty"
        Me.chkMushChangeQty.UseVisualStyleBackColor = True
        '
        'chkAutoAddLocker
        '
        resources.ApplyResources(Me.chkAutoAddLocker, "chkAutoAddLocker")
        Me.chkAutoAddLocker.Name = "chkAutoAddLocker"
        Me.chkAutoAddLocker.UseVisualStyleBackColor = True
        '
        'chkAutoPetthCashOut
        '
        resources.ApplyResources(Me.chkAutoPetthCashOut, "chkAutoPetthCashOut")
        Me.chkAutoPetthCashOut.Name = "chkAutoPetthCashOut"
        Me.chkAutoPetthCashOut.UseVisualStyleBackColor = True
        '
        'chkQtyLimitForDisc
        '
        resources.ApplyResources(Me.chkQtyLimitForDisc, "chkQtyLimitForDisc")
        Me.chkQtyLimitForDisc.Name = "chkQtyLimitForDisc"
        Me.chkQtyLimitForDisc.UseVisualStyleBackColor = True
        '
        'chkQtyLimitForTrans
        '
        resources.ApplyResources(Me.chkQtyLimitForTrans, "chkQtyLimitForTrans")
        Me.chkQtyLimitForTrans.Name = "chkQtyLimitForTrans"
        Me.chkQtyLimitForTrans.UseVisualStyleBackColor = True
        '
        'chkNonProfit
        '
        resources.ApplyResources(Me.chkNonProfit, "chkNonProfit")
        Me.chkNonProfit.Name = "chkNonProfit"
        Me.chkNonProfit.UseVisualStyleBackColor = True
        '
        'chkSerialCtrlOnline
        '
        resources.ApplyResources(Me.chkSerialCtrlOnline, "chkSerialCtrlOnline")
        Me.chkSerialCtrlOnline.Name = "chkSerialCtrlOnline"
        Me.chkSerialCtrlOnline.UseVisualStyleBackColor = True
        '
        'chkMaxCommission
        '
        resources.ApplyResources(Me.chkMaxCommission, "chkMaxCommission")
        Me.chkMaxCommission.Name = "chkMaxCommission"
        Me.chkMaxCommission.UseVisualStyleBackColor = True
        '
        'chkStatus
        '
        resources.ApplyResources(Me.chkStatus, "chkStatus")
        Me.chkStatus.Name = "chkStatus"
        Me.chkStatus.UseVisualStyleBackColor = True
        '
        'chkQtyByReceiptTime
        '
        resources.ApplyResources(Me.chkQtyByReceiptTime, "chkQtyByReceiptTime")
        Me.chkQtyByReceiptTime.Name = "chkQtyByReceiptTime"
        Me.chkQtyByReceiptTime.UseVisualStyleBackColor = True
        '
        'chkCustomerCheck
        '
        resources.ApplyResources(Me.chkCustomerCheck, "chkCustomerCheck")
        Me.chkCustomerCheck.Name = "chkCustomerCheck"
        Me.chkCustomerCheck.UseVisualStyleBackColor = True
        '
        'chkCustomExtCtrl
        '
        resources.ApplyResources(Me.chkCustomExtCtrl, "chkCustomExtCtrl")
        Me.chkCustomExtCtrl.Name = "chkCustomExtCtrl"
        Me.chkCustomExtCtrl.UseVisualStyleBackColor = True
        '
        'chkMinimumPrice
        '
        resources.ApplyResources(Me.chkMinimumPrice, "chkMinimumPrice")
        Me.chkMinimumPrice.Name = "chkMinimumPrice"
        Me.chkMinimumPrice.UseVisualStyleBackColor = True
        '
        'chkItemBtnColour
        '
        resources.ApplyResources(Me.chkItemBtnColour, "chkItemBtnColour")
        Me.chkItemBtnColour.Name = "chkItemBtnColour"
        Me.chkItemBtnColour.UseVisualStyleBackColor = True
        '
        'chkAutoHide
        '
        resources.ApplyResources(Me.chkAutoHide, "chkAutoHide")
        Me.chkAutoHide.Name = "chkAutoHide"
        Me.chkAutoHide.UseVisualStyleBackColor = True
        '
        'chkMustServiceBy
        '
        resources.ApplyResources(Me.chkMustServiceBy, "chkMustServiceBy")
        Me.chkMustServiceBy.Name = "chkMustServiceBy"
        Me.chkMustServiceBy.UseVisualStyleBackColor = True
        '
        'chkOptionsLimit
        '
        resources.ApplyResources(Me.chkOptionsLimit, "chkOptionsLimit")
        Me.chkOptionsLimit.Name = "chkOptionsLimit"
        Me.chkOptionsLimit.UseVisualStyleBackColor = True
        '
        'chkTourismTaxEnabled
        '
        resources.ApplyResources(Me.chkTourismTaxEnabled, "chkTourismTaxEnabled")
        Me.chkTourismTaxEnabled.Name = "chkTourismTaxEnabled"
        Me.chkTourismTaxEnabled.UseVisualStyleBackColor = True
        '
        'chkTourismTaxType
        '
        resources.ApplyResources(Me.chkTourismTaxType, "chkTourismTaxType")
        Me.chkTourismTaxType.Name = "chkTourismTaxType"
        Me.chkTourismTaxType.UseVisualStyleBackColor = True
        '
        'chkTourismTaxAmount
        '
        resources.ApplyResources(Me.chkTourismTaxAmount, "chkTourismTaxAmount")
        Me.chkTourismTaxAmount.Name = "chkTourismTaxAmount"
        Me.chkTourismTaxAmount.UseVisualStyleBackColor = True
        '
        'btnExportSQLAcc
        '
        resources.ApplyResources(Me.btnExportSQLAcc, "btnExportSQLAcc")
        Me.btnExportSQLAcc.Name = "btnExportSQLAcc"
        Me.btnExportSQLAcc.UseVisualStyleBackColor = True
        '
        'chkAutoAddLockerDays
        '
        resources.ApplyResources(Me.chkAutoAddLockerDays, "chkAutoAddLockerDays")
        Me.chkAutoAddLockerDays.Name = "chkAutoAddLockerDays"
        Me.chkAutoAddLockerDays.UseVisualStyleBackColor = True
        '
        'chkPriceCode
        '
        resources.ApplyResources(Me.chkPriceCode, "chkPriceCode")
        Me.chkPriceCode.Name = "chkPriceCode"
        Me.chkPriceCode.UseVisualStyleBackColor = True
        '
        'chkPriceType
        '
        resources.ApplyResources(Me.chkPriceType, "chkPriceType")
        Me.chkPriceType.Name = "chkPriceType"
        Me.chkPriceType.UseVisualStyleBackColor = True
        '
        'chkPriceTypeAmount
        '
        resources.ApplyResources(Me.chkPriceTypeAmount, "chkPriceTypeAmount")
        Me.chkPriceTypeAmount.Name = "chkPriceTypeAmount"
        Me.chkPriceTypeAmount.UseVisualStyleBackColor = True
        '
        'chkWeight
        '
        resources.ApplyResources(Me.chkWeight, "chkWeight")
        Me.chkWeight.Name = "chkWeight"
        Me.chkWeight.UseVisualStyleBackColor = True
        '
        'chkLength
        '
        resources.ApplyResources(Me.chkLength, "chkLength")
        Me.chkLength.Name = "chkLength"
        Me.chkLength.UseVisualStyleBackColor = True
        '
        'chkHeight
        '
        resources.ApplyResources(Me.chkHeight, "chkHeight")
        Me.chkHeight.Name = "chkHeight"
        Me.chkHeight.UseVisualStyleBackColor = True
        '
        'chkWidth
        '
        resources.ApplyResources(Me.chkWidth, "chkWidth")
        Me.chkWidth.Name = "chkWidth"
        Me.chkWidth.UseVisualStyleBackColor = True
        '
        'chkItemOptions
        '
        resources.ApplyResources(Me.chkItemOptions, "chkItemOptions")
        Me.chkItemOptions.Name = "chkItemOptions"
        Me.chkItemOptions.UseVisualStyleBackColor = True
        '
        'chkShelfLife
        '
        resources.ApplyResources(Me.chkShelfLife, "chkShelfLife")
        Me.chkShelfLife.Name = "chkShelfLife"
        Me.chkShelfLife.UseVisualStyleBackColor = True
        '
        'chkAutoAddServBy
        '
        resources.ApplyResources(Me.chkAutoAddServBy, "chkAutoAddServBy")
        Me.chkAutoAddServBy.Name = "chkAutoAddServBy"
        Me.chkAutoAddServBy.UseVisualStyleBackColor = True
        '
        'btnClearExportPath
        '
        resources.ApplyResources(Me.btnClearExportPath, "btnClearExportPath")
        Me.btnClearExportPath.Name = "btnClearExportPath"
        Me.btnClearExportPath.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkAutoGetWeight
        '
        resources.ApplyResources(Me.chkAutoGetWeight, "chkAutoGetWeight")
        Me.chkAutoGetWeight.Name = "chkAutoGetWeight"
        Me.chkAutoGetWeight.UseVisualStyleBackColor = True
        '
        'chkWebsite
        '
        resources.ApplyResources(Me.chkWebsite, "chkWebsite")
        Me.chkWebsite.Name = "chkWebsite"
        Me.chkWebsite.UseVisualStyleBackColor = True
        '
        'chkUseLater
        '
        resources.ApplyResources(Me.chkUseLater, "chkUseLater")
        Me.chkUseLater.Name = "chkUseLater"
        Me.chkUseLater.UseVisualStyleBackColor = True
        '
        'chkLifeTimeQty
        '
        resources.ApplyResources(Me.chkLifeTimeQty, "chkLifeTimeQty")
        Me.chkLifeTimeQty.Name = "chkLifeTimeQty"
        Me.chkLifeTimeQty.UseVisualStyleBackColor = True
        '
        'chkDailyQty
        '
        resources.ApplyResources(Me.chkDailyQty, "chkDailyQty")
        Me.chkDailyQty.Name = "chkDailyQty"
        Me.chkDailyQty.UseVisualStyleBackColor = True
        '
        'chkMustChangeRemark
        '
        resources.ApplyResources(Me.chkMustChangeRemark, "chkMustChangeRemark")
        Me.chkMustChangeRemark.Name = "chkMustChangeRemark"
        Me.chkMustChangeRemark.UseVisualStyleBackColor = True
        '
        'chkWorkmanship
        '
        resources.ApplyResources(Me.chkWorkmanship, "chkWorkmanship")
        Me.chkWorkmanship.Name = "chkWorkmanship"
        Me.chkWorkmanship.UseVisualStyleBackColor = True
        '
        'chkCOGSGL
        '
        resources.ApplyResources(Me.chkCOGSGL, "chkCOGSGL")
        Me.chkCOGSGL.Name = "chkCOGSGL"
        Me.chkCOGSGL.UseVisualStyleBackColor = True
        '
        'chkPurchaseGL
        '
        resources.ApplyResources(Me.chkPurchaseGL, "chkPurchaseGL")
        Me.chkPurchaseGL.Name = "chkPurchaseGL"
        Me.chkPurchaseGL.UseVisualStyleBackColor = True
        '
        'chkSalesGL
        '
        resources.ApplyResources(Me.chkSalesGL, "chkSalesGL")
        Me.chkSalesGL.Name = "chkSalesGL"
        Me.chkSalesGL.UseVisualStyleBackColor = True
        '
        'chkVideoDuration
        '
        resources.ApplyResources(Me.chkVideoDuration, "chkVideoDuration")
        Me.chkVideoDuration.Name = "chkVideoDuration"
        Me.chkVideoDuration.UseVisualStyleBackColor = True
        '
        'chkVideoLink
        '
        resources.ApplyResources(Me.chkVideoLink, "chkVideoLink")
        Me.chkVideoLink.Name = "chkVideoLink"
        Me.chkVideoLink.UseVisualStyleBackColor = True
        '
        'chkMaxCommissionType
        '
        resources.ApplyResources(Me.chkMaxCommissionType, "chkMaxCommissionType")
        Me.chkMaxCommissionType.Name = "chkMaxCommissionType"
        Me.chkMaxCommissionType.UseVisualStyleBackColor = True
        '
        'chkCannotPayWithPrepaid
        '
        resources.ApplyResources(Me.chkCannotPayWithPrepaid, "chkCannotPayWithPrepaid")
        Me.chkCannotPayWithPrepaid.Name = "chkCannotPayWithPrepaid"
        Me.chkCannotPayWithPrepaid.UseVisualStyleBackColor = True
        '
        'chkTaxGLAcc
        '
        resources.ApplyResources(Me.chkTaxGLAcc, "chkTaxGLAcc")
        Me.chkTaxGLAcc.Name = "chkTaxGLAcc"
        Me.chkTaxGLAcc.UseVisualStyleBackColor = True
        '
        'chkInputTaxEnabled
        '
        resources.ApplyResources(Me.chkInputTaxEnabled, "chkInputTaxEnabled")
        Me.chkInputTaxEnabled.Name = "chkInputTaxEnabled"
        Me.chkInputTaxEnabled.UseVisualStyleBackColor = True
        '
        'chkInputTaxType
        '
        resources.ApplyResources(Me.chkInputTaxType, "chkInputTaxType")
        Me.chkInputTaxType.Name = "chkInputTaxType"
        Me.chkInputTaxType.UseVisualStyleBackColor = True
        '
        'chkInputTaxAmount
        '
        resources.ApplyResources(Me.chkInputTaxAmount, "chkInputTaxAmount")
        Me.chkInputTaxAmount.Name = "chkInputTaxAmount"
        Me.chkInputTaxAmount.UseVisualStyleBackColor = True
        '
        'chkInputTaxCode
        '
        resources.ApplyResources(Me.chkInputTaxCode, "chkInputTaxCode")
        Me.chkInputTaxCode.Name = "chkInputTaxCode"
        Me.chkInputTaxCode.UseVisualStyleBackColor = True
        '
        'chkInputTaxGLAcc
        '
        resources.ApplyResources(Me.chkInputTaxGLAcc, "chkInputTaxGLAcc")
        Me.chkInputTaxGLAcc.Name = "chkInputTaxGLAcc"
        Me.chkInputTaxGLAcc.UseVisualStyleBackColor = True
        '
        'frmItemPrinter3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkInputTaxGLAcc)
        Me.Controls.Add(Me.chkInputTaxCode)
        Me.Controls.Add(Me.chkInputTaxAmount)
        Me.Controls.Add(Me.chkInputTaxType)
        Me.Controls.Add(Me.chkInputTaxEnabled)
        Me.Controls.Add(Me.chkTaxGLAcc)
        Me.Controls.Add(Me.chkCannotPayWithPrepaid)
        Me.Controls.Add(Me.chkMaxCommissionType)
        Me.Controls.Add(Me.chkVideoDuration)
        Me.Controls.Add(Me.chkVideoLink)
        Me.Controls.Add(Me.chkCOGSGL)
        Me.Controls.Add(Me.chkPurchaseGL)
        Me.Controls.Add(Me.chkSalesGL)
        Me.Controls.Add(Me.chkWorkmanship)
        Me.Controls.Add(Me.chkMustChangeRemark)
        Me.Controls.Add(Me.chkDailyQty)
        Me.Controls.Add(Me.chkLifeTimeQty)
        Me.Controls.Add(Me.chkUseLater)
        Me.Controls.Add(Me.chkWebsite)
        Me.Controls.Add(Me.chkAutoGetWeight)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClearExportPath)
        Me.Controls.Add(Me.chkAutoAddServBy)
        Me.Controls.Add(Me.chkShelfLife)
        Me.Controls.Add(Me.chkItemOptions)
        Me.Controls.Add(Me.chkWidth)
        Me.Controls.Add(Me.chkHeight)
        Me.Controls.Add(Me.chkLength)
        Me.Controls.Add(Me.chkWeight)
        Me.Controls.Add(Me.chkPriceTypeAmount)
        Me.Controls.Add(Me.chkPriceType)
        Me.Controls.Add(Me.chkPriceCode)
        Me.Controls.Add(Me.chkAutoAddLockerDays)
        Me.Controls.Add(Me.btnExportSQLAcc)
        Me.Controls.Add(Me.chkTourismTaxAmount)
        Me.Controls.Add(Me.chkTourismTaxType)
        Me.Controls.Add(Me.chkTourismTaxEnabled)
        Me.Controls.Add(Me.chkOptionsLimit)
        Me.Controls.Add(Me.chkMustServiceBy)
        Me.Controls.Add(Me.chkAutoHide)
        Me.Controls.Add(Me.chkItemBtnColour)
        Me.Controls.Add(Me.chkMinimumPrice)
        Me.Controls.Add(Me.chkCustomExtCtrl)
        Me.Controls.Add(Me.chkCustomerCheck)
        Me.Controls.Add(Me.chkQtyByReceiptTime)
        Me.Controls.Add(Me.chkMaxCommission)
        Me.Controls.Add(Me.chkStatus)
        Me.Controls.Add(Me.chkSerialCtrlOnline)
        Me.Controls.Add(Me.chkNonProfit)
        Me.Controls.Add(Me.chkQtyLimitForTrans)
        Me.Controls.Add(Me.chkQtyLimitForDisc)
        Me.Controls.Add(Me.chkAutoPetthCashOut)
        Me.Controls.Add(Me.chkAutoAddLocker)
        Me.Controls.Add(Me.chkMushChangeQty)
        Me.Controls.Add(Me.chkMfgExpCtrl)
        Me.Controls.Add(Me.chkMustChangePrice)
        Me.Controls.Add(Me.chkProperties)
        Me.Controls.Add(Me.chkAffiliateModel)
        Me.Controls.Add(Me.chkRedeemable)
        Me.Controls.Add(Me.chkReloadCredit)
        Me.Controls.Add(Me.chkFirstLvlComm)
        Me.Controls.Add(Me.chkOrder)
        Me.Controls.Add(Me.chkRemark)
        Me.Controls.Add(Me.chkBatch)
        Me.Controls.Add(Me.chkWeekdayPromo)
        Me.Controls.Add(Me.chkQtyTo)
        Me.Controls.Add(Me.chkQty)
        Me.Controls.Add(Me.chkPriceTitle)
        Me.Controls.Add(Me.chkDisplayPriceValue)
        Me.Controls.Add(Me.chkForceDisplayPrice)
        Me.Controls.Add(Me.chkPromoTimeTo)
        Me.Controls.Add(Me.chkPromoType)
        Me.Controls.Add(Me.chkPromoTimeFrom)
        Me.Controls.Add(Me.chkQtyChangable)
        Me.Controls.Add(Me.chkMinQty)
        Me.Controls.Add(Me.chkPromoDateTo)
        Me.Controls.Add(Me.chkPrmoDateFrom)
        Me.Controls.Add(Me.chkDiscount)
        Me.Controls.Add(Me.chkDiscountType)
        Me.Controls.Add(Me.chkMemberCategory)
        Me.Controls.Add(Me.chkPriceID)
        Me.Controls.Add(Me.chkNickname)
        Me.Controls.Add(Me.btnPath)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.btnExportForImport)
        Me.Controls.Add(Me.btnUncheckedAll)
        Me.Controls.Add(Me.btnCheckedAll)
        Me.Controls.Add(Me.chkMaxLevel)
        Me.Controls.Add(Me.chkBarcodeSet)
        Me.Controls.Add(Me.chkAllBranches)
        Me.Controls.Add(Me.chkTaxCode)
        Me.Controls.Add(Me.chkTaxValue)
        Me.Controls.Add(Me.chkTaxEnabled)
        Me.Controls.Add(Me.chkTaxType)
        Me.Controls.Add(Me.chkReorderLevel)
        Me.Controls.Add(Me.chkAllCategories)
        Me.Controls.Add(Me.chkConsignment)
        Me.Controls.Add(Me.chkPriceChg)
        Me.Controls.Add(Me.chkSerialCtrl)
        Me.Controls.Add(Me.chkUnit)
        Me.Controls.Add(Me.chkType)
        Me.Controls.Add(Me.chkCost)
        Me.Controls.Add(Me.chkCostType)
        Me.Controls.Add(Me.chkPhysical)
        Me.Controls.Add(Me.chkPrice)
        Me.Controls.Add(Me.chkCategory)
        Me.Controls.Add(Me.chkDesc)
        Me.Controls.Add(Me.chkMfgCode)
        Me.Controls.Add(Me.chkNumber)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.chkBlank)
        Me.Controls.Add(Me.chkOnhand)
        Me.Controls.Add(Me.chkItemCode)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmItemPrinter3x"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
