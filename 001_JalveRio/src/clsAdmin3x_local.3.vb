' Builds one settings holder: the constructor gives every setting a fixed default and stores the
' path it is passed. Five set/get pairs keep the identity values. Two lookups read a user's code
' or password from the local admin table by adminuuid. Nothing here loads saved settings; the
' constructor only assigns values, so defaults stay until other code writes over them. Both
' lookups take a command from getCmd, open its connection, run one scalar query and close it
' again. Option Strict Off allows the getters without an As clause and lets ExecuteScalar's Object
' result be assigned to a String.
Option Strict Off
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Public Class clsAdmin3x_local

    ''' <summary>
    ''' The constructor reads no database or file. Each value below is a literal or a simple
    ''' conversion. br_ex_path is used only in the last step, so the order of the other assignments
    ''' does not matter. The five identity values kept by the setters are not touched here.
    ''' </summary>
    Sub New(ByVal br_ex_path As String)
        varCultureInfo = ""
        varSN_arr = ""
        varLimitReceiptReprint = False
        ' The reprint copy count starts at 3 even though the reprint limit starts off. The number
        ' is kept ready, so switching the limit on alone gives a limit of three copies.
        varLimitReceiptReprintCopy = 3
        varOrderStickerCopy = 0
        varReceiptHeaderCustom = False
        varReceiptImageCustom = False
        varReceiptLogo = ""
        varUseLogo = True
        varUseLogoCashFooter = False
        varUseLogoOrder = True
        varUseLogoOrderFooter = False
        varPettyCashLimitEnable = False
        varPettyCashLimit = 0
        varPettyCashBlockLimitReach = False
        varEnableBtnCloseShift = False
        varPettyCashOutAuto = False
        varLogOutAndCloseAuto = False
        varAutoPrintReportCloseShift = False
        varPrintableReportCloseShift = ""
        ' CStr(20) gives the text "20", so both characters-per-line defaults are built as strings.
        ' With Option Strict Off, any narrowing conversion to the field's declared type happens
        ' without an error.
        varCharPerLine = CStr(20)
        varCharPerLine2 = CStr(20)
        varDisplayLine1 = "Welcome"
        varDisplayLine2 = "Next Customer"
        varStandDisplay1Display = "iteminfo"
        varStandDisplay2Display = "iteminfo"
        variSMSusername = ""
        variSMSpassword = ""
        varSMSheader = ""
        ' All printer settings start as Nothing. No printer is assigned by default, and code that
        ' reads one of these fields must allow for Nothing until a setting is stored.
        varReceiptPrinterSetting = Nothing
        varItemPrinterSetting = Nothing
        var2ndItemPrinterSetting = Nothing
        varReportPrinterSetting = Nothing
        varBarcodePrinterSetting = Nothing
        var3rdItemPrinterSetting = Nothing
        var4thItemPrinterSetting = Nothing
        var5thItemPrinterSetting = Nothing
        var6thItemPrinterSetting = Nothing
        varJobSheetPrinterSetting = Nothing
        varQueueNoPrinterSetting = Nothing
        varReceiptPrinterA4Setting = Nothing
        varOrderStickerPrinterSetting = Nothing
        varItemStickerPrinterSetting = Nothing
        ' The lists of extra printers start as empty strings rather than Nothing, unlike the
        ' single printer settings above.
        varMorePrintersSettingList = ""
        varMoreReceiptPrintersSettingList = ""
        varARKey = ""
        varAREnable = False
        varPrefix = ""
        varReloadUN = ""
        varReloadPW = ""
        varAPIKey = ""
        ' CStr(0) yields the text "0", so the default here is built as a string, not a number.
        varPrintItemSeparately = CStr(0)
        varPrintItemSeparatelyOrder = False
        varScreenImage = ""
        varKioskMode = "window"
        varButtonCash = "True"
        varExactConfirm = True
        varButtonOrder = "True"
        varOrderConfirm = True
        varButtonOther = "True"
        varButtonImage = False
        varMustEnterTableNo = "False"
        varInventoryImg = "Manual"
        varInterface = "Button"
        varCurrency = "RM"
        varCurrencyString = "Ringgit Malaysia"
        varDecimalAllowed = 2
        varCashDrawer = False
        varAutoOpenCashDrawer = False
        varAutoOpenDrawerOrder = False
        varCashDrawerPort = ""
        varCashDrawerBaud = "9600"
        ' The logout timer and detail grouping default to members of the logout and dtlGroup
        ' enumerations: manually and group.
        varLogoutTimer = logout.manually
        varDtlGroup = dtlGroup.group
        varPrintOrder = True
        varPrintCash = True
        varDigitalClockF = "24hour"
        varOpenDrawerOnlyCash = True
        ' Every magnetic card header, footer and splitter pattern starts empty, and both magnetic
        ' uses start off. A default object therefore takes no action on swiped card data.
        varMagnetic_header2skip = ""
        varMagnetic_footer2skip = ""
        varMagnetic_spliter = ""
        varMagnetic_H2skip_uname = ""
        varMagnetic_H2skip_pass = ""
        varMagnetic_H2skip_name = ""
        varMagnetic_H2skip_memno = ""
        varMagnetic_F2skip_uname = ""
        varMagnetic_F2skip_pass = ""
        varMagnetic_F2skip_name = ""
        varMagnetic_F2skip_memno = ""
        ' Each magnetic column position starts at -1, which is below any zero-based index. At this
        ' point no field of a swiped string is mapped to a username, password, name or member
        ' number.
        varMagnetic_usernamecol = -1
        varMagnetic_passwordcol = -1
        varMagnetic_namecol = -1
        varMagnetic_memnocol = -1
        varMagnetic_testStr = ""
        varMagnetic_memSwipeUse = False
        varMagnetic_loginUse = False
        varFingerPrint_loginUse = False
        ' Of the three login methods, only username login starts enabled. Magnetic card and
        ' fingerprint login both start False.
        varUserName_loginUse = True
        varExtraBackup = ""
        varAutoBackup = True
        varFooterTotal = True
        varFooterDisc = True
        varFooterGrand = True
        varFooterExtraDisc = True
        varFooterSrvc = True
        varFooterTax = True
        varFooterTaxDesc = True
        varFooterRoundUp = True
        varFooterNett = True
        varFooterTendered = True
        varFooterChange = True
        varFooterBeforeRounding = True
        varTextBeforeRounding = "Bef. Rounding"
        varTextNett = "Total Including GST"
        varDtlUnit = True
        varDtlMfgCode = False
        varDtlPriceWithinSET = False
        varDiscountInPercent = False
        varDtlHideSetDetails = False
        varDtlItemDesc = True
        varDtlRemark = True
        varDtlItemDesc80mm = False
        varDtlTransRemark = False
        varDtlNameWithNick = False
        varTaxOnline = True
        varTaxEnabled = True
        varTaxType = "Percentage"
        varTaxCode = ""
        varSrvcOnline = True
        varSrvcEnabled = True
        varSrvcType = "Percentage"
        ' CDec parses the text "0.05" into a Decimal, so the default rounding step is five
        ' hundredths. It works with the method named "Default" on the next line.
        varRoundUp = CDec("0.05")
        varRoundUpMethod = "Default"
        varPrinterFontSize = 8
        varHeaderCompanyName = True
        varHeaderAddress = True
        varHeaderCity = True
        varHeaderState = True
        varHeaderPostcode = True
        varHeaderCountry = True
        varHeaderTel = True
        varHeaderFax = True
        varHeaderTableNo = False
        varHeaderEmail = False
        varHeaderPax = False
        varHeaderAlignment = "Center"
        varHeaderInsertBy = True
        varHeaderRedeemPoint = False
        varHeaderRedeemPointText = "Redeem Left"
        varHeaderPrepaidCredit = False
        varHeaderPrepaidCreditText = "Prepaid Credit"
        varHeaderOpenedBy = True
        varHeaderLocation = False
        varHeaderStorage = False
        varHeaderStorageText = ""
        varHeaderTerm = False
        varHeaderPickupDate = False
        varHeaderWarrantyDate = False
        varHeaderServiceDate = False
        varHeaderDeliveryDate = False
        varHeaderTimeIn = False
        varHeaderTimeOut = False
        varReceiptLayoutA4 = "Layout 1"
        varReceiptLayout80 = "Layout 2"
        varInvoiceLayoutA4 = "Layout 1"
        ' The margins for 80mm and 50mm paper start at 10 on each side. A4 receipts use a left
        ' margin of 25, A4 invoices 30, and both share a right margin of 10.
        varPrinter80mmLeftMargin = 10
        varPrinter80mmRightMargin = 10
        varPrinter50mmLeftMargin = 10
        varPrinter50mmRightMargin = 10
        varPrinterA4LeftMargin = 25
        varPrinterA4InvoiceLeftMargin = 30
        varPrinterA4RightMargin = 10
        varReceiptContactName = True
        varReceiptContactPhoneNo = True
        varReceiptContactEmail = True
        varReceiptContactAddress = True
        varReceiptContactMemberCategory = False
        varReceiptContactMemberDate = False
        varReceiptContactMemberNumber = False
        varReceiptContactGST = False
        varReceiptContactNRIC = False
        varReceiptContactNRICText = "NRIC"
        varReceiptContactRemark = False
        varReceiptDtlPriceBeforeDisc = False
        varReceiptDtlPriceAfterDisc = True
        ' The five discount quick values (5, 10, 20, 25, 50) and the five amount quick values (1,
        ' 5, 10, 20, 50) are plain numbers kept in separate fields. Changing one button's default
        ' does not affect the others.
        varDiscBtn5 = 5
        varDiscBtn10 = 10
        varDiscBtn20 = 20
        varDiscBtn25 = 25
        varDiscBtn50 = 50
        varDollarBtn1 = 1
        varDollarBtn5 = 5
        varDollarBtn10 = 10
        varDollarBtn20 = 20
        varDollarBtn50 = 50
        ' The module default is the POS member of the welsalixModule enumeration.
        varWELSALIXModule = welsalixModule.POS
        varCategorizeItem = False
        varPrintPaymentHist = False
        varReceiptA4 = False
        varReceipt80mm = True
        varHistSumPaid = False
        varWeightEnable = False
        ' The scale's serial defaults are 9600 baud, 8 data bits, 1 stop bit and parity "None",
        ' the common 8N1 setting. Weighing itself starts disabled.
        varWeightBaud = 9600
        varWeightDataBits = 8
        varWeightStopBits = 1
        varWeightParity = "None"
        varWeightFlowControl = ""
        varWeightHskip = ""
        varDefLoc = ""
        varDefLocUUID = ""
        varSrvcBy = False
        varShowTransForm = True
        varAlertPriceLessThanCost = False
        varRejectPriceLessThanCost = False
        varPrintAfterSplit = False
        varCutItemCategory = True
        varCutItemCategoryNoMerge = False
        varAttendanceCapture = True
        varCheckInFromPOS = "Username Only"
        ' The attendance type buttons' font size, height and width, at the attendance clock setting form's own defaults
        ' (a font size of 0 cannot make the buttons, and the form takes no height or width under 1).
        varAttendanceBtnFontSize = 10
        varAttendanceBtnHeight = 80
        varAttendanceBtnWidth = 103
        ' Item buttons further down default to the same font size 10, height 80 and width 103 as
        ' the attendance buttons above.
        varItemFontSize = 10
        varDtlInvRemark = False
        var2ndScreenRes = 0
        var2ndMaxWindow = False
        varAutoAlertPopLogin = False
        varFooterAtPrintItem = False
        varFooterAtPrintInvoice = False
        varFooterAtOrderReceipt = True
        varFooterAtReceipt = True
        varFooterAlignment = "Center"
        ' The eight camera slots all start with an empty source and a tag of 0, and cameras do not
        ' switch on automatically. The upload frequency and surveillance day count are kept as the
        ' text "10" and "7".
        varCam1 = ""
        varCam1tag = 0
        varCam2 = ""
        varCam2tag = 0
        varCam3 = ""
        varCam3tag = 0
        varCam4 = ""
        varCam4tag = 0
        varCam5 = ""
        varCam5tag = 0
        varCam6 = ""
        varCam6tag = 0
        varCam7 = ""
        varCam7tag = 0
        varCam8 = ""
        varCam8tag = 0
        varAutoOnCamera = False
        varCamUploadFreq = "10"
        varSurveillanceDays = "7"
        varItemNameControl = "loose"
        varSMTPSSL = False
        varSMTPHost = ""
        ' The SMTP port default is the text "465", the usual implicit-TLS mail port. The host and
        ' credentials are empty, so no mail server is configured by default.
        varSMTPPort = "465"
        varSMTPUsername = ""
        varSMTPPassword = ""
        ' The scheduled email time is stored as three strings, "3", "0" and "AM", which together
        ' make 3:00 AM. The FTP schedule further down uses the same time but holds hour and minute
        ' as numbers.
        varEmailDay = "Yesterday's"
        varEmailHour = "3"
        varEmailMinute = "0"
        varEmailAMPM = "AM"
        varEmailReport = ""
        varEmailReportSendTo = ""
        varEmailCc = ""
        varEmailBcc = ""
        varEmailWeek = "Monday"
        varEmailDate = "1"
        varPartialRedemption = True
        varCategoryToReceiptPrinter = ""
        varCategoryToReceiptPrinterA4 = ""
        varCategoryToItemPrinter = ""
        varCategoryTo2ndItemPrinter = ""
        varCategoryToBarcodePrinter = ""
        varCategoryToReportPrinter = ""
        varCategoryTo3rdItemPrinter = ""
        varCategoryTo4thItemPrinter = ""
        varCategoryTo5thItemPrinter = ""
        varCategoryTo6thItemPrinter = ""
        ' CInt("8") parses the text to the integer 8. The font-size defaults that follow use CInt
        ' in the same way to give 10 and 8.
        varStatFontSize = CInt("8")
        varLayoutTheme = "Restaurant"
        varThemePreferredName = "Tbl/Order"
        varLayoutTextSize = 9
        varRoundFontSize = CInt("10")
        varChangeFontSize = CInt("10")
        varNettFontSize = CInt("10")
        varTenderedFontSize = CInt("10")
        varReceiptNoSize = CInt("10")
        varTablePaxFontSize = CInt("8")
        varStreamSurveillance = True
        varPrintRecent = False
        varSetRedeemExpiry = False
        varPointResetFre = "1"
        varPointResetAge = "Year"
        varPointResetWeek = "Monday"
        varPointResetDay = "1"
        varPointResetMonth = "January"
        varRedeemResetWhenMemberExpire = False
        varPosAttach = False
        varBarcodeFormat = "Code128"
        varItemBarcode = False
        varCustomerLocker = False
        varSeparateEachItem = False
        varPrintItemsNm = False
        ' Each category prints one copy by default. The counter number is kept as the text "1".
        varCategoryPrintCopy = 1
        varCounterNumber = "1"
        varUpdateFre = 5
        varDisplayQNo = False
        varResetQNo = False
        varStartQNoFrom = "0"
        varEnableQMng = False
        varAutoNextQueue = False
        varQueueDisplayLayout = "4 counters display"
        varPrintQueueSlip = False
        varPrintQueueNoInReceipt = False
        varPrintQueueNoInItemSticker = False
        varPrintQueueNoInKitchenList = False
        varAttachPaid = False
        varForceDayStart = False
        ' A business day starts at hour 0, minute 0, "AM", with a duration of 24. Forcing day
        ' start is off, so these values matter only once it is switched on.
        varDayStartHour = 0
        varDayStartMin = 0
        varDayStartAMPM = "AM"
        varDayStartDuration = 24
        varAutoDiscountMember = False
        varAutoDiscountNonMember = False
        ' CStr(0) makes the auto-discount minimum and value the text "0". Both member and
        ' non-member auto discounts start off, so a zero value changes nothing.
        varAutoDiscountMin = CStr(0)
        varAutoDiscountRange = "Receipt"
        varAutoDiscountIncludeCurrent = True
        varAutoDiscountType = "Percent"
        varAutoDiscountValue = CStr(0)
        varStartOfWeek = "Sunday"
        varMinimumQtyCond = True
        varXpressWaiterPort = "18100"
        varReportNoSubCat = False
        varKeyBindings = ""
        varItemKeyBindings = ""
        varSetKeyBindings = ""
        varCTImysqlIP = ""
        varCTImysqlUserName = ""
        varCTImysqlPassword = ""
        varCTImysqlPort = ""
        ' The database defaults point to a client-server setup on port "1433", the standard SQL
        ' Server TCP port. The server address, user and password start empty, so a connection
        ' needs those to be filled in first.
        varSystemDatabaseType = "clientserver"
        varServerIP = ""
        varServerPort = "1433"
        varServerUser = ""
        varServerPwd = ""
        varServerDBName = "welsalix_offline"
        varLoadInvAuto = True
        varPOSinterface = "One Screen"
        varGSTNo = ""
        varHeaderGSTNo = False
        varTaxLabel = "Tax"
        varTaxLabelLong = "Tax Reg. No."
        varTitleForA4 = "Tax Invoice"
        varTitleFor80 = "Tax Invoice"
        varTitleForInvoice = ""
        varReceiptNoLabel = "Receipt No."
        varReceiptNoLabel80 = "Receipt No."
        varInvoiceNoLabel = "Invoice No."
        varTitleForA4Font = 12
        varTitleFor80Font = 12
        varTitleForInvoiceFont = 12
        varTitleForDeliveryOrderFontSize = 12
        varContactLabel = "Contact"
        varCTISSHIP = ""
        varCTISSHUsername = ""
        varCTISSHPassword = ""
        varCTISSHPort = ""
        varPosCompulServiceBy = False
        varPosCompulOption = False
        varPosCompulRemark = False
        varPosCompulSerial = False
        varPosCompulSelectContact = False
        varPosCompulTableNo = False
        varPosCompulAppointment = False
        varPosCompulJobSheet = False
        varPosCompulPriceNotZero = False
        varPosCompulOpenedBy = False
        varPosCompulVehicleRegNo = False
        varPosDisplayNo = True
        varPosDisplayImage = False
        varPosDisplayItemName = True
        varPosFontSizeItemName = 12
        varPosDisplayNickname = False
        varPosFontSizeNickname = 12
        varPosDisplayItemDesc = False
        varPosFontSizeItemDesc = 12
        varPosDisplayPrice = True
        varPosDisplayQty = True
        varPosDisplayAmount = True
        varPosDisplayDisc = True
        varPosDisplayDiscPercent = True
        varPosDisplayRemark = True
        varPosDisplayOption = True
        varPosDisplaySerial = True
        varPosDisplayTax = True
        varPosDisplayServiceBy = True
        varPosDisplayUnit = True
        varPosDisplayCost = False
        varPosDisplayTaxCode = False
        varPosDisplayCompleteDate = False
        varPosDisplayHideFromReceipt = False
        varPrepaidCtrlOnline = False
        varAllowVoidReceiptPaidWithPrepaidCredit = False
        varActionAfterVoidPrepaidReceipt = "Ask for user confirmation"
        varPrintJobSumm = False
        varPrintJobDtl = False
        varPrintAppSumm = False
        varPrintAppDtl = False
        varPrintCarSumm = False
        varPrintCarDtl = False
        varCustomerPriceHistory = False
        varAllowDeleteSetItems = False
        varDisableNewOrder = False
        varCustomBtnSyncLabel = ""
        varCustomBtnReceiptLabel = ""
        varCustomBtnPTCashLabel = ""
        varCustomBtnContactLabel = ""
        varCustomBtnStockLabel = ""
        varCustomBtnPinLabel = ""
        varCustomBtnDrawerLabel = ""
        varCustomBtnCameraLabel = ""
        varCustomBtnApptLabel = ""
        varCustomBtnLayoutLabel = ""
        varCustomBtniSMSEmailLabel = ""
        varCustomBtnInfoLabel = ""
        varCustomBtnAttnLabel = ""
        varCustomBtnAlertLabel = ""
        varCustomBtnNewLabel = ""
        varCustomBtnDeleteLabel = ""
        varOpenDrawerWhenCashOut = False
        varMachineID = ""
        ' CSV exports default to a comma separator. In VB the literal """" is a single
        ' double-quote character, so text fields are wrapped as "value".
        varCSVSeparator = ","
        varTextDelimiter = """"
        var80mmLogoSize = 150
        varA4LogoSize = 150
        varFullItemPrint = False
        varPrintOrderSticker = False
        varPrintLockerSeparately = False
        varPrintItemSticker = False
        varFTPEnable = False
        varFTPAddress = ""
        ' FTP defaults to port 21, the standard FTP control port. The upload time is 3, 0, "AM",
        ' that is 3:00 AM, and FTP itself starts disabled.
        varFTPPort = 21
        varFTPUsername = ""
        varFTPPassword = ""
        varFTPReport = "NU Wellerio Hourly Report"
        varFTPReportDay = "Yesterday's"
        varFTPHour = 3
        varFTPMinute = 0
        varFTPAMPM = "AM"
        varExportLF = True
        varExportCR = True
        varReportPrefix = ""
        varPOSID = ""
        varFTPSaveCopyAt = ""
        varFTPPOSOff = False
        varFTPDatabase = ""
        varInvoicePrinterFooter = ""
        varItemPrinterTitle = ""
        varItemPrinterLayout = "Layout 1"
        varItemPrinterFooter = ""
        varItemPrinterFontSize = 10
        varItemPrinterOrderLbl = "Order #"
        varItemPrinterHideSetName = True
        varItemPrinterListFontSize = 8
        varItemPrinterTablePaxFontSize = 8
        varItemPrinterHideCatName = False
        varSt1ShowDiscPrice = True
        varSt2ShowDiscPrice = True
        varUniqueManufacturerCode = True
        varAutoHideEmptyCategory = False
        varHideAllCategories = False
        ' Prepaid credit refunds default to the allow member of the PrepaidCredit_refund
        ' enumeration.
        varPrepaidCreditRefund = PrepaidCredit_refund.allow
        varWeightACSSeries = False
        varWeightJWLSeries = False
        varWeightEqualSeparator = False
        varWeightHXZ1 = True
        varDefaultScrollWidth = ""
        varPrintKitchenAfterVoid = False
        varAttTimeOnline = False
        varIconSize = "64x64"
        varKitchenQueueCategory = ""
        varKitchenShowAllReceiptItems = False
        varKitchenHideCompleted = False
        varDefaultPaymentType = 1
        varDefaultPaymentTypeBtn = False
        varDefaultPaymentType2 = 1
        varDefaultPaymentTypeBtn2 = False
        varDefaultUnit = ""
        varDefaultAllowanceOCDisc = 0
        varDefaultAllowanceEnterDisc = 0
        varCCCharges = 0
        varDefaultCostType = "Fix Cost"
        varUseHeaderCustom = False
        varHideColTransNo = False
        varHideColDate = False
        varHideColContact = False
        varHideColAmount = False
        varHideColPaid = False
        varHideColType = False
        varHideColOpenBy = False
        varHideColTblName = False
        varHideColInsertBy = False
        varHideColTax = False
        varHideColSrvc = False
        ' Most optional columns start hidden, from pickup through tendered. The core columns above
        ' them start visible, and the void-reason column is an explicit exception set to False.
        varHideColPickup = True
        varHideColWarranty = True
        varHideColService = True
        varHideColTblNo = True
        varHideColVoidOn = True
        varHideColRefund = True
        varHideColPickupDone = True
        varHideColWarrantyDone = True
        varHideColServiceDone = True
        varHideColPax = True
        varHideColStayDuration = True
        varHideVehicleRegNo = True
        varHideColTendered = True
        varHideColVoidReason = False
        varPrintReceiptDirectly = False
        varShowFirstPaymentType = False
        varHidePax = False
        varHideTable = False
        varHideOpenBy = False
        varHideLayout = False
        varHideSplitPay = False
        varAutoDiscCondBuyFr = "1"
        varAutoDiscCondBuyTo = "1"
        varAutoDiscCondDisc = "1"
        varAutoDiscCondType = "Percent"
        varAutoDiscCondItemCode = CStr(0)
        varPrintTaxCode = True
        varIndividualItemtaxvalue = True
        varPriceSet = True
        varHideRestaurantSetting = False
        varShowVehicleTab = True
        varShowVehicleRegistNoCol = True
        varShowVehicleModelCol = True
        varShowVehicleColorCol = True
        varAutoSync = False
        varAutoSyncHour = 9
        varAutoSyncMin = 0
        varAutoSyncAMPM = "AM"
        varAutoSyncAllowDelay = True
        varScanMethod = "MFG Code"
        varScanPopNewItemNotExist = False
        varReceiptStatusTextNone = "None"
        varReceiptStatusTextTakeAway = "Take Away"
        varReceiptStatusTextDineIn = "Dine In"
        varReceiptStatusTextNotPaid = "Not Paid"
        varReceiptStatusTextClose = "Close"
        varReceiptStatusSrvcTakeAway = False
        varReceiptStatusSrvcDineIn = True
        varPrintSplitPayInfo = False
        varItemOnTheFlyPrice = False
        varItemBtnShowDesc = False
        varItemBtnFontSize = 10
        varItemBtnHeight = 80
        varItemBtnWidth = 103
        varRefreshLayoutManually = False
        varAllowNegativeQty = False
        ' A tendered amount above 10000 triggers the action "Prompt For Confirmation" by default,
        ' not a hard stop.
        varTenderedLimit = 10000
        varTenderedLimitAction = "Prompt For Confirmation"
        varShowLayoutFirst = False
        varTopMost = True
        varSMSDefaultCountryCode = ""
        varReceiptTableSearchHourLimit = 12
        varKeepLayoutOpen = False
        varCouponAttachOnly = False
        varGeneratePDFReport = True
        varSyncBtn = True
        varOfflineMode = False
        varShiftPeriod = ""
        varLoadContactList = True
        ' The terminal number 1 and the name "Terminal 1" start in step. Changing one does not
        ' update the other.
        varTerminalNo = 1
        varTerminalName = "Terminal 1"
        ' CStr(False) produces the text "False", so this header flag is built as a string, not a
        ' Boolean.
        varHeaderTerminalName = CStr(False)
        varHeaderFirstRowFontSize = "10"
        varTerminalClientServer = "View All"
        varReceiptFontFamily = "Arial"
        varRunnerUserName = ""
        varRunnerPassword = ""
        varInventoryShowItem = True
        varInventoryShowDesc = True
        varInventoryShowCat = True
        varInventoryShowMfg = True
        varInventoryShowPrice = True
        varInventoryShowOption = True
        varInventoryShowBal = True
        varInventoryShowPhy = True
        varInventoryShowSerial = True
        varInventoryShowComp = True
        varInventoryShowDisp = True
        varInventoryShowImgLoc = True
        varInventoryShowOrder = True
        varInventoryShowType = True
        varInventoryShowTax = True
        varInventoryShowTitle = True
        varInventoryShowAllCat = True
        varInventoryShowChange = True
        varInventoryShowReorder = True
        varInventoryShowSet = True
        varInventoryShowVendor = False
        varInventoryShowVendorCode = False
        ' VB does not treat backslash as an escape character, so this path text contains two
        ' backslash characters at every separator, written exactly as shown.
        varSQLAccDBPath = "C:\\eStream\\SQLAccounting\\Share\\DEFAULT.DCF"
        varSQLAccDBName = "ACC-0001.FDB"
        varSQLAccUsername = "ADMIN"
        varSQLAccPassword = ""
        varSQLAccDefaultGLDebit = "300-C0001"
        varSQLAccDefaultCompany = "CASH SALES"
        varSQLAccDefaultGLCredit = "500-000"
        varPrintPettyCashInOut = True
        varPrepaidCreditsResetEnable = False
        varPrepaidResetFrequency = "Monthly"
        varPrepaidResetValue = 50
        varPrepaidResetWhenMemberExpire = False
        varEnableTask = True
        varForceUsePettyCashNotes = False
        varPaymentInfoAlign = "Left"
        varSharedFolder = "C:\welsalix\share"
        varItemBtnShowItemName = True
        varAutoSelDiscItem = False
        varAutoBackUpRunnerEnable = False
        varAutoBackupRunnerInterval = 60
        varItemStickerCategory = ""
        varItemStickerMFGCode = False
        varItemStickerCompanyLogo = False
        varItemStickerLogo = ""
        varItemStickerItemName = True
        varItemStickerItemOptions = True
        varItemStickerCustName = False
        varUseLogoKitchen = False
        varUseLogoKitchenFooter = False
        varKitchenTimeIn = False
        varKitchenTimeOut = False
        varKitchenServiceDate = False
        varKitchenServiceDateLabel = "Service Date"
        varKitchenServiceDoneDate = False
        varKitchenServiceDoneDateLabel = "Service Done Date"
        varRounding = True
        varRewardPointAfterItemDiscount = False
        varMvRecpStatFooter = False
        varRecpStatFontSizeFooter = 12
        varEnableMFGAutoGen = False
        ' The manufacturing code prefix stays text so its leading zeros are kept; as a number,
        ' "00" would become 0. Automatic generation starts off, with a length of 10.
        varMFGPrefix = "00"
        varMFGLength = 10
        varEnableBirthdayReminder1 = False
        ' The three birthday reminders default to 30, 15 and 7 days, and all three start disabled.
        varBirthdayReminderDay1 = 30
        varEnableBirthdayReminder2 = False
        varBirthdayReminderDay2 = 15
        varEnableBirthdayReminder3 = False
        varBirthdayReminderDay3 = 7
        varDoorAccess = False
        varDoorComPort = ""
        varDoorBaudRate = ""
        varSelectSalesGL = False
        varSelectPurchaseGL = False
        varSelectCOGGL = False
        ' The only value taken from the caller is stored last and unchanged. It is not checked for
        ' Nothing or for the file existing, and it is not opened here.
        branchExpiryDateFile = br_ex_path
    End Sub

#Region "Declarations"

    ''' <summary>
    ''' Each setter stores its argument exactly as given, with no checking. The matching getter
    ''' below returns that same field.
    ''' </summary>
    Public Sub setCompanyID(ByVal companyid As String)
        varCompanyID = companyid
    End Sub

    Public Sub setAdminID(ByVal AdminID As String)
        varAdminID = AdminID
    End Sub

    Public Sub setPasswordID(ByVal PasswordID As String)
        varPasswordID = PasswordID
    End Sub

    Public Sub setBranchID(ByVal BranchID As String)
        varBranchID = BranchID
    End Sub

    Public Sub setCompanyCode(ByVal CompanyCode As String)
        varCompanyCode = CompanyCode
    End Sub


    ''' <summary>
    ''' With no As clause, these getters return Object, and callers depend on Option Strict Off to
    ''' convert the result. The constructor never sets these five fields, so a getter called before
    ''' its setter returns the field's initial value.
    ''' </summary>
    Public Function getCompanyID()
        Return varCompanyID
    End Function

    Public Function getAdminID()
        Return varAdminID
    End Function

    Public Function getPasswordID()
        Return varPasswordID
    End Function

    Public Function getBranchID()
        Return varBranchID
    End Function

    Public Function getCompanyCode()
        Return varCompanyCode
    End Function
#End Region


    'Local Databases only
    Public Function getUserCode_Table(ByVal adminuuid As String) As String
        ' getCmd supplies the command and its connection, which is opened here and closed before
        ' returning. COALESCE turns a NULL usercode into an empty string. If no admin row matches,
        ' ExecuteScalar returns Nothing, so an unknown uuid gives Nothing while a known user with
        ' no code gives "". If several rows share the uuid, only the first row's value is
        ' returned.
        Dim command As SqlCommand = getCmd()
        command.Connection.Open()
        command.CommandText = "Select COALESCE(usercode,'') From admin where admin.adminuuid=@adminuuid"
        ' adminuuid is passed as a query parameter rather than joined into the SQL text.
        ' AddWithValue takes the parameter type from the .NET String it is given.
        command.Parameters.AddWithValue("@adminuuid", adminuuid)
        Dim result As String = command.ExecuteScalar()
        command.Connection.Close()
        Return result
    End Function

    'Local Databases only
    Public Function getUserPassword_Table(ByVal adminuuid As String) As String
        ' This works the same way as getUserCode_Table but reads the password column. The value is
        ' returned exactly as stored, and this method does no hashing or comparison. An unknown
        ' uuid gives Nothing, and a NULL password gives "".
        Dim command As SqlCommand = getCmd()
        command.Connection.Open()
        command.CommandText = "Select COALESCE(password,'') From admin where admin.adminuuid=@adminuuid"
        command.Parameters.AddWithValue("@adminuuid", adminuuid)
        Dim result As String = command.ExecuteScalar()
        command.Connection.Close()
        Return result
    End Function


End Class
