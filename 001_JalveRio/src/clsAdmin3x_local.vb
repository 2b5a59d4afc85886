' Stores a large set of values as fields of one class: receipt, kitchen and sticker print options,
' printer settings, tax and service charge figures, serial device parameters, camera, email, FTP,
' queue, prepaid credit, inventory column switches and more. Nearly all fields are Public and are
' grouped only by the headings in the code. The class declares no methods, properties or
' constructors, so each field starts at its type's default (False, 0 or Nothing) until a caller
' assigns it. Every reader and writer works on the same instance directly. Nothing here checks
' ranges, enforces an order of assignment or keeps related fields consistent, so consumers must
' handle defaults and Nothing themselves.
Partial Public Class clsAdmin3x_local
    ''' <summary>
    ''' These five identity strings are Private, as is branchExpiryDateFile further down, so only
    ''' members of this class can read or assign them. Each starts as Nothing.
    ''' </summary>
    Private varCompanyID As String
    Private varAdminID As String
    Private varPasswordID As String
    Private varBranchID As String
    Private varCompanyCode As String

    'for string format purpose
    Public varCultureInfo As String

    'variable for receipt print
    Public varSN As String
    Public varSN_arr As String
    ''' <summary>
    ''' The flag and the copy count beside it are independent fields. Nothing here ties them
    ''' together, so the count keeps its value (0 by default) even when the flag is False.
    ''' </summary>
    Public varLimitReceiptReprint As Boolean
    Public varLimitReceiptReprintCopy As Integer
    Public varAttendanceBtnFontSize As Integer
    Public varAttendanceBtnHeight As Integer
    Public varAttendanceBtnWidth As Integer
    ''' <summary>
    ''' Copy counts are plain Integers with no lower bound. Zero is the default and a negative
    ''' number can be stored, so loops that print this many copies must treat values below 1
    ''' themselves.
    ''' </summary>
    Public varReceiptCopy As Integer
    Public varReceiptCopyA4 As Integer
    Public varItemCopy As Integer
    ''' <summary>
    ''' The second to sixth item copy counts are separate fields rather than an array, in step with
    ''' the separate item printer settings below. Code that covers every item printer has to name
    ''' each field in turn.
    ''' </summary>
    Public var2ndItemCopy As Integer
    Public var3rdItemCopy As Integer
    Public var4thItemCopy As Integer
    Public var5thItemCopy As Integer
    Public var6thItemCopy As Integer
    Public varOrderStickerCopy As Integer
    Public varReceiptFooter As String
    Public varReceiptHeaderCustom As Boolean
    ''' <summary>
    ''' The six header lines are six independent Strings. Any line never assigned stays Nothing
    ''' rather than holding text, regardless of varReceiptHeaderCustom.
    ''' </summary>
    Public varReceiptHeader1 As String
    Public varReceiptHeader2 As String
    Public varReceiptHeader3 As String
    Public varReceiptHeader4 As String
    Public varReceiptHeader5 As String
    Public varReceiptHeader6 As String
    Public varReceiptHeaderImage As String
    Public varReceiptImageCustom As Boolean
    Public varReceiptLogo As String
    Public varUseLogo As Boolean
    Public varUseLogoCashFooter As Boolean
    Public varUseLogoOrder As Boolean
    Public varUseLogoOrderFooter As Boolean
    Public varDualScreen As Boolean
    Public varPettyCash As Boolean
    Public varEnableReceiptBarcode As Boolean
    Public varPettyCashLimitEnable As Boolean
    ''' <summary>
    ''' Integer, so the limit holds only whole numbers. A fractional amount cannot be stored here,
    ''' and the default of 0 applies until it is set, whatever varPettyCashLimitEnable says.
    ''' </summary>
    Public varPettyCashLimit As Integer
    Public varPettyCashBlockLimitReach As Boolean
    Public varEnableBtnCloseShift As Boolean
    Public varPettyCashOutAuto As Boolean
    Public varLogOutAndCloseAuto As Boolean
    Public varAutoPrintReportCloseShift As Boolean
    Public varPrintableReportCloseShift As String
    Public varEnableStandDisplay As Boolean
    ''' <summary>
    ''' Port and baud rate are Strings. Any numeric use needs parsing: Integer.TryParse on "9600"
    ''' gives 9600, but on the default Nothing it returns False. The second display repeats the same
    ''' three fields below.
    ''' </summary>
    Public varCommPort As String
    Public varBaudRate As String
    Public varEnableStandDisplay2 As Boolean
    Public varCommPort2 As String
    Public varBaudRate2 As String

    ''' <summary>
    ''' Character counts per line are held as Strings, not Integers. A reader must parse them before
    ''' using them as widths, and must cope with a missing value.
    ''' </summary>
    Public varCharPerLine As String ' for stand display
    Public varCharPerLine2 As String
    Public varDisplayLine1 As String
    Public varDisplayLine2 As String
    Public varStandDisplay1Display As String
    Public varStandDisplay2Display As String
    Public variSMSusername As String
    Public variSMSpassword As String
    Public varPrintReceiptType As String 'Invoice
    Public varSMSheader As String
    Public varLoginInputType As String

    ''' <summary>
    ''' Each PrinterSettings field is a reference that stays Nothing until assigned, since no
    ''' instance is created here. If one object is assigned to two fields, changes made through
    ''' either field affect both.
    ''' </summary>
    Public varReceiptPrinterSetting As Drawing.Printing.PrinterSettings
    Public varItemPrinterSetting As Drawing.Printing.PrinterSettings
    Public var2ndItemPrinterSetting As Drawing.Printing.PrinterSettings
    Public varReportPrinterSetting As Drawing.Printing.PrinterSettings
    Public varBarcodePrinterSetting As Drawing.Printing.PrinterSettings
    Public var3rdItemPrinterSetting As Drawing.Printing.PrinterSettings
    Public var4thItemPrinterSetting As Drawing.Printing.PrinterSettings
    Public var5thItemPrinterSetting As Drawing.Printing.PrinterSettings
    Public var6thItemPrinterSetting As Drawing.Printing.PrinterSettings
    Public varJobSheetPrinterSetting As Drawing.Printing.PrinterSettings
    Public varQueueNoPrinterSetting As Drawing.Printing.PrinterSettings
    Public varReceiptPrinterA4Setting As Drawing.Printing.PrinterSettings
    Public varOrderStickerPrinterSetting As Drawing.Printing.PrinterSettings
    Public varItemStickerPrinterSetting As Drawing.Printing.PrinterSettings
    ''' <summary>
    ''' These lists are single Strings, not collections. Any set of printers has to be packed into
    ''' and unpacked from the text by the code that uses it.
    ''' </summary>
    Public varMorePrintersSettingList As String
    Public varMoreReceiptPrintersSettingList As String

    Public varARKey As String
    Public varAREnable As Boolean
    Public varPrefix As String
    Public varReloadUN As String
    Public varReloadPW As String
    Public varAPIKey As String
    ''' <summary>
    ''' varPrintItemSeparately is a String, while the similarly named varPrintItemSeparatelyOrder is
    ''' a Boolean. The two are set and read independently.
    ''' </summary>
    Public varPrintItemSeparately As String
    Public varPrintItemSeparatelyOrder As Boolean
    Public varScreenImage As String
    Public varKioskMode As String
    Public varButtonCash As String
    Public varExactConfirm As Boolean
    Public varButtonOrder As String
    Public varOrderConfirm As Boolean
    Public varButtonOther As String
    Public varButtonImage As Boolean
    ''' <summary>
    ''' A String, unlike the Boolean varPosCompulTableNo further down. The two are separate fields
    ''' and nothing here keeps them in agreement.
    ''' </summary>
    Public varMustEnterTableNo As String

    Public varInventoryImg As String
    Public varInterface As String
    Public varCurrency As String
    Public varCurrencyString As String
    ''' <summary>
    ''' An Integer count kept apart from the currency strings. It defaults to 0, and nothing here
    ''' rejects a negative value.
    ''' </summary>
    Public varDecimalAllowed As Integer
    Public varCashDrawer As Boolean
    Public varAutoOpenCashDrawer As Boolean
    Public varAutoOpenDrawerOrder As Boolean
    Public varCashDrawerPort As String
    Public varCashDrawerBaud As String
    ''' <summary>
    ''' No instance is created for the grouping, timer or module objects. Each field holds whatever
    ''' a caller assigns and otherwise keeps its type's default.
    ''' </summary>
    Public varLogoutTimer As logout
    Public varDtlGroup As dtlGroup
    Public varPrintOrder As Boolean
    Public varPrintCash As Boolean
    Public varDigitalClockF As String
    Public varOpenDrawerOnlyCash As Boolean

    ''Variable for magnetic

    Public varMagnetic_header2skip As String
    Public varMagnetic_footer2skip As String
    Public varMagnetic_spliter As String
    Public varMagnetic_H2skip_uname As String
    Public varMagnetic_H2skip_pass As String
    Public varMagnetic_H2skip_name As String
    Public varMagnetic_H2skip_memno As String
    Public varMagnetic_F2skip_uname As String
    Public varMagnetic_F2skip_pass As String
    Public varMagnetic_F2skip_name As String
    Public varMagnetic_F2skip_memno As String
    ''' <summary>
    ''' The column positions are Integers defaulting to 0. An unassigned column therefore reads the
    ''' same as a column set to 0, and only the code that splits the text with varMagnetic_spliter
    ''' decides what 0 selects.
    ''' </summary>
    Public varMagnetic_usernamecol As Integer
    Public varMagnetic_passwordcol As Integer
    Public varMagnetic_namecol As Integer
    Public varMagnetic_memnocol As Integer
    Public varMagnetic_testStr As String
    ''' <summary>
    ''' The login method flags are independent Booleans. Nothing here stops all of them from being
    ''' True, or all False, at once.
    ''' </summary>
    Public varMagnetic_memSwipeUse As Boolean
    Public varMagnetic_loginUse As Boolean
    Public varFingerPrint_loginUse As Boolean
    Public varUserName_loginUse As Boolean
    Public varExtraBackup As String
    Public varAutoBackup As Boolean
    ''' <summary>
    ''' Each footer line flag is a separate Boolean, so any combination can be stored. The flags do
    ''' not depend on one another here.
    ''' </summary>
    Public varFooterTotal As Boolean
    Public varFooterDisc As Boolean
    Public varFooterGrand As Boolean
    Public varFooterExtraDisc As Boolean
    Public varFooterSrvc As Boolean
    Public varFooterTax As Boolean
    Public varFooterTaxDesc As Boolean
    Public varFooterRoundUp As Boolean
    Public varFooterNett As Boolean
    Public varFooterTendered As Boolean
    Public varFooterChange As Boolean
    Public varFooterBeforeRounding As Boolean
    ''' <summary>
    ''' The two label Strings pair with the before-rounding and nett flags above, but stay Nothing
    ''' unless assigned, even when the matching flag is True.
    ''' </summary>
    Public varTextBeforeRounding As String
    Public varTextNett As String
    'variable for dtlgrouping
    '-------------------------
    Public varDtlUnit As Boolean
    Public varDtlMfgCode As Boolean
    Public varDtlPriceWithinSET As Boolean
    Public varDiscountInPercent As Boolean
    Public varDtlHideSetDetails As Boolean
    Public varDtlItemDesc As Boolean
    Public varDtlRemark As Boolean
    Public varDtlItemDesc80mm As Boolean
    Public varDtlTransRemark As Boolean
    Public varDtlNameWithNick As Boolean

    'variable for service
    '-------------------------
    Public varTaxOnline As Boolean
    Public varTaxEnabled As Boolean
    Public varTaxType As String
    Public varTaxAmount As Decimal
    Public varTaxCode As String
    Public varSrvcOnline As Boolean
    Public varSrvcEnabled As Boolean
    Public varSrvcType As String
    Public varSrvcAmount As Decimal
    ''' <summary>
    ''' The rounding value is a Decimal and the method a String. Both must be set for rounding to
    ''' mean anything, since the defaults are 0 and Nothing.
    ''' </summary>
    Public varRoundUp As Decimal
    Public varRoundUpMethod As String

    'variable for printer manipulation
    '-----------------------
    Public varPrinterFontSize As Integer
    Public varHeaderCompanyName As Boolean
    Public varHeaderAddress As Boolean
    Public varHeaderCity As Boolean
    Public varHeaderState As Boolean
    Public varHeaderPostcode As Boolean
    Public varHeaderCountry As Boolean
    Public varHeaderTel As Boolean
    Public varHeaderFax As Boolean
    Public varHeaderTableNo As Boolean
    Public varHeaderEmail As Boolean
    Public varHeaderPax As Boolean
    ''' <summary>
    ''' Alignment is free text. Any value can be stored, so readers must handle unexpected or
    ''' Nothing values.
    ''' </summary>
    Public varHeaderAlignment As String
    Public varHeaderInsertBy As Boolean
    Public varHeaderRedeemPoint As Boolean
    Public varHeaderRedeemPointText As String
    Public varHeaderPrepaidCredit As Boolean
    Public varHeaderPrepaidCreditText As String
    Public varHeaderOpenedBy As Boolean
    Public varHeaderLocation As Boolean
    Public varHeaderStorage As Boolean
    Public varHeaderStorageText As String
    Public varHeaderTerm As Boolean
    Public varHeaderPickupDate As Boolean
    Public varHeaderWarrantyDate As Boolean
    Public varHeaderServiceDate As Boolean
    Public varHeaderDeliveryDate As Boolean
    Public varHeaderTimeIn As Boolean
    Public varHeaderTimeOut As Boolean
    Public varReceiptLayoutA4 As String
    Public varReceiptLayout80 As String
    Public varInvoiceLayoutA4 As String
    'variable for printer margin
    '-----------------------
    Public varPrinter80mmLeftMargin As Integer
    Public varPrinter80mmRightMargin As Integer
    Public varPrinter50mmLeftMargin As Integer
    Public varPrinter50mmRightMargin As Integer
    Public varPrinterA4LeftMargin As Integer
    Public varPrinterA4InvoiceLeftMargin As Integer
    Public varPrinterA4RightMargin As Integer

    'variable for contact
    '-----------------------
    Public varReceiptContactName As Boolean
    Public varReceiptContactPhoneNo As Boolean
    Public varReceiptContactEmail As Boolean
    Public varReceiptContactAddress As Boolean
    Public varReceiptContactMemberCategory As Boolean
    Public varReceiptContactMemberDate As Boolean
    Public varReceiptContactMemberNumber As Boolean
    Public varReceiptContactGST As Boolean
    Public varReceiptContactNRIC As Boolean
    Public varReceiptContactNRICText As String
    Public varReceiptContactRemark As Boolean


    'variable for receipt sales
    '----------------------------
    Public varReceiptDtlPriceBeforeDisc As Boolean
    Public varReceiptDtlPriceAfterDisc As Boolean

    'variable for quick discount button layout
    Public varDiscBtn5 As Integer
    Public varDiscBtn10 As Integer
    Public varDiscBtn20 As Integer
    Public varDiscBtn25 As Integer
    Public varDiscBtn50 As Integer

    'variable for quick add dollar button layout
    Public varDollarBtn1 As Integer
    Public varDollarBtn5 As Integer
    Public varDollarBtn10 As Integer
    Public varDollarBtn20 As Integer
    Public varDollarBtn50 As Integer

    'Module Available
    Public varWELSALIXModule As welsalixModule

    Public varCategorizeItem As Boolean
    Public varPrintPaymentHist As Boolean
    Public varReceiptA4 As Boolean
    Public varReceipt80mm As Boolean
    Public varHistSumPaid As Boolean


    'Weight
    Public varWeightEnable As Boolean
    Public varWeightPort As String
    Public varWeightBaud As Integer
    Public varWeightDataBits As Integer
    ''' <summary>
    ''' Double rather than Integer, so a fractional count such as 1.5 can be stored.
    ''' </summary>
    Public varWeightStopBits As Double
    Public varWeightParity As String
    Public varWeightFlowControl As String
    Public varWeightHskip As String


    ''' <summary>
    ''' The location name and its UUID are two unrelated Strings. Nothing here updates one when the
    ''' other changes.
    ''' </summary>
    Public varDefLoc As String
    Public varDefLocUUID As String
    Public varSrvcBy As Boolean

    Public varShowTransForm As Boolean
    Public varAlertPriceLessThanCost As Boolean
    Public varRejectPriceLessThanCost As Boolean
    Public varPrintAfterSplit As Boolean
    Public varCutItemCategory As Boolean
    Public varCutItemCategoryNoMerge As Boolean
    Public varAttendanceCapture As Boolean

    Public varCheckInFromPOS As String

    Public varItemFontSize As Integer
    Public varDtlInvRemark As Boolean
    ''' <summary>
    ''' An Integer that starts at 0 until assigned, next to a separate Boolean for maximising the
    ''' second window.
    ''' </summary>
    Public var2ndScreenRes As Integer
    Public var2ndMaxWindow As Boolean
    Public varAutoAlertPopLogin As Boolean

    Public varFooterAtPrintItem As Boolean
    Public varFooterAtPrintInvoice As Boolean
    Public varFooterAtOrderReceipt As Boolean
    Public varFooterAtReceipt As Boolean
    Public varFooterAlignment As String
    ''' <summary>
    ''' Eight camera String and Integer tag pairs are separate fields, not a collection. Code that
    ''' handles every camera must name each pair, and unassigned tags read as 0.
    ''' </summary>
    Public varCam1 As String
    Public varCam1tag As Integer
    Public varCam2 As String
    Public varCam2tag As Integer
    Public varCam3 As String
    Public varCam3tag As Integer
    Public varCam4 As String
    Public varCam4tag As Integer
    Public varCam5 As String
    Public varCam5tag As Integer
    Public varCam6 As String
    Public varCam6tag As Integer
    Public varCam7 As String
    Public varCam7tag As Integer
    Public varCam8 As String
    Public varCam8tag As Integer
    Public varAutoOnCamera As Boolean
    Public varCamUploadFreq As String
    Public varSurveillanceDays As String
    Public varItemNameControl As String

    ''' <summary>
    ''' The SMTP port is a String, whereas the FTP port further down is an Integer. Each needs
    ''' handling suited to its own type.
    ''' </summary>
    Public varSMTPSSL As Boolean
    Public varSMTPHost As String
    Public varSMTPPort As String
    Public varSMTPUsername As String
    Public varSMTPPassword As String
    ''' <summary>
    ''' The email schedule parts are all Strings, while the FTP and auto-sync schedules below keep
    ''' hour and minute as Integers. Code comparing them with a clock must convert these first.
    ''' </summary>
    Public varEmailDay As String
    Public varEmailHour As String
    Public varEmailMinute As String
    Public varEmailAMPM As String
    Public varEmailReport As String
    Public varEmailReportSendTo As String
    Public varEmailCc As String
    Public varEmailBcc As String
    Public varEmailWeek As String
    Public varEmailDate As String

    Public varPartialRedemption As Boolean

    ''' <summary>
    ''' Each category-to-printer mapping is one String. Any list of categories inside it is packed
    ''' as text, and an unmapped printer has Nothing.
    ''' </summary>
    Public varCategoryToReceiptPrinter As String
    Public varCategoryToReceiptPrinterA4 As String
    Public varCategoryToItemPrinter As String
    Public varCategoryTo2ndItemPrinter As String
    Public varCategoryToBarcodePrinter As String
    Public varCategoryToReportPrinter As String
    Public varCategoryTo3rdItemPrinter As String
    Public varCategoryTo4thItemPrinter As String
    Public varCategoryTo5thItemPrinter As String
    Public varCategoryTo6thItemPrinter As String
    Public varStatFontSize As Integer
    ''layout theme
    Public varLayoutTheme As String
    Public varThemePreferredName As String
    Public varLayoutTextSize As Integer
    Public varRoundFontSize As Integer
    Public varChangeFontSize As Integer
    Public varNettFontSize As Integer
    Public varTenderedFontSize As Integer
    Public varReceiptNoSize As Integer
    Public varTablePaxFontSize As Integer

    Public varStreamSurveillance As Boolean
    Public varPrintRecent As Boolean
    Public varSetRedeemExpiry As Boolean
    ''' <summary>
    ''' The reset frequency and its age, week, day and month parts are all Strings and independent
    ''' of one another. A reader must parse whichever ones the frequency calls for.
    ''' </summary>
    Public varPointResetFre As String
    Public varPointResetAge As String
    Public varPointResetWeek As String
    Public varPointResetDay As String
    Public varPointResetMonth As String
    Public varRedeemResetWhenMemberExpire As Boolean

    Public varPosAttach As Boolean
    Public varBarcodeFormat As String
    Public varItemBarcode As Boolean
    Public varCustomerLocker As Boolean
    Public varSeparateEachItem As Boolean
    Public varPrintItemsNm As Boolean
    Public varCategoryPrintCopy As Integer

    Public varCounterNumber As String
    Public varUpdateFre As Integer
    Public varDisplayQNo As Boolean
    Public varResetQNo As Boolean
    ''' <summary>
    ''' A String, so a start value such as "001" keeps its leading zeros, which an Integer would
    ''' lose. Any numeric use still needs parsing.
    ''' </summary>
    Public varStartQNoFrom As String
    Public varEnableQMng As Boolean
    Public varAutoNextQueue As Boolean
    Public varQueueDisplayLayout As String
    Public varPrintQueueSlip As Boolean
    Public varPrintQueueNoInReceipt As Boolean
    Public varPrintQueueNoInItemSticker As Boolean
    Public varPrintQueueNoInKitchenList As Boolean

    Public varAttachPaid As Boolean
    Public varForceDayStart As Boolean
    ''' <summary>
    ''' Hour, minute and duration are Integers with the AM/PM marker kept as a separate String. A
    ''' default instance therefore reads as hour 0, minute 0 and Nothing.
    ''' </summary>
    Public varDayStartHour As Integer
    Public varDayStartMin As Integer
    Public varDayStartAMPM As String
    Public varDayStartDuration As Integer

    ''' <summary>
    ''' The minimum, range, type and value for automatic discounts are Strings, so amounts and
    ''' percentages must be parsed. The member and non-member flags are independent.
    ''' </summary>
    Public varAutoDiscountMember As Boolean
    Public varAutoDiscountNonMember As Boolean
    Public varAutoDiscountMin As String
    Public varAutoDiscountRange As String
    Public varAutoDiscountIncludeCurrent As Boolean
    Public varAutoDiscountType As String
    Public varAutoDiscountValue As String

    Public varStartOfWeek As String

    Public varMinimumQtyCond As Boolean

    Public varXpressWaiterPort As String

    Public varReportNoSubCat As Boolean
    Public varKeyBindings As String
    Public varItemKeyBindings As String
    Public varSetKeyBindings As String

    ''' <summary>
    ''' Private, so only this class can touch it. It is a String and starts as Nothing.
    ''' </summary>
    Private branchExpiryDateFile As String
    ''' <summary>
    ''' The database connection parts, port included, are Strings. A caller assembling a connection
    ''' from them must supply any defaults itself.
    ''' </summary>
    Public varCTImysqlIP As String
    Public varCTImysqlUserName As String
    Public varCTImysqlPassword As String
    Public varCTImysqlPort As String

    Public varSystemDatabaseType As String
    Public varServerIP As String
    Public varServerPort As String
    Public varServerUser As String
    Public varServerPwd As String
    Public varServerDBName As String

    Public varLoadInvAuto As Boolean
    Public varPOSinterface As String

    ''' <summary>
    ''' Title and label texts are Strings, and the three title font sizes are Integers defaulting to
    ''' 0. Each title's text and size are set separately.
    ''' </summary>
    Public varGSTNo As String
    Public varHeaderGSTNo As Boolean
    Public varTaxLabel As String
    Public varTaxLabelLong As String
    Public varTitleForA4 As String
    Public varTitleFor80 As String
    Public varTitleForInvoice As String
    Public varReceiptNoLabel As String
    Public varReceiptNoLabel80 As String
    Public varInvoiceNoLabel As String
    Public varTitleForA4Font As Integer
    Public varTitleFor80Font As Integer
    Public varTitleForInvoiceFont As Integer
    ' The delivery order title's font size (5 at least on the invoice settings' delivery order page); the settings
    ' object takes its default from here.
    Public varTitleForDeliveryOrderFontSize As Integer
    Public varContactLabel As String

    Public varCTISSHIP As String
    Public varCTISSHUsername As String
    Public varCTISSHPassword As String
    Public varCTISSHPort As String

    ''' <summary>
    ''' Compulsory entry switches are independent Booleans. Any number of them can be True together.
    ''' </summary>
    Public varPosCompulServiceBy As Boolean
    Public varPosCompulOption As Boolean
    Public varPosCompulRemark As Boolean
    Public varPosCompulSerial As Boolean
    Public varPosCompulSelectContact As Boolean
    Public varPosCompulTableNo As Boolean
    Public varPosCompulAppointment As Boolean
    Public varPosCompulJobSheet As Boolean
    Public varPosCompulPriceNotZero As Boolean
    Public varPosCompulOpenedBy As Boolean
    Public varPosCompulVehicleRegNo As Boolean

    ''pos fast add layout
    Public varPosDisplayNo As Boolean
    Public varPosDisplayImage As Boolean
    Public varPosDisplayItemName As Boolean
    Public varPosFontSizeItemName As Integer
    Public varPosDisplayNickname As Boolean
    Public varPosFontSizeNickname As Integer
    Public varPosDisplayItemDesc As Boolean
    Public varPosFontSizeItemDesc As Integer
    Public varPosDisplayPrice As Boolean
    Public varPosDisplayQty As Boolean
    Public varPosDisplayAmount As Boolean
    Public varPosDisplayDisc As Boolean
    Public varPosDisplayDiscPercent As Boolean
    Public varPosDisplayRemark As Boolean
    Public varPosDisplayOption As Boolean
    Public varPosDisplaySerial As Boolean

    Public varPosDisplayTax As Boolean
    Public varPosDisplayServiceBy As Boolean
    Public varPosDisplayUnit As Boolean
    Public varPosDisplayCost As Boolean
    Public varPosDisplayTaxCode As Boolean
    Public varPosDisplayCompleteDate As Boolean
    Public varPosDisplayHideFromReceipt As Boolean

    'prepaid credit
    Public varPrepaidCtrlOnline As Boolean

    ''' <summary>
    ''' The permission flag and the follow-up action String are separate. The action stays Nothing
    ''' unless assigned, even when voiding is allowed.
    ''' </summary>
    Public varAllowVoidReceiptPaidWithPrepaidCredit As Boolean
    Public varActionAfterVoidPrepaidReceipt As String

    Public varPrintJobSumm As Boolean
    Public varPrintJobDtl As Boolean
    Public varPrintAppSumm As Boolean
    Public varPrintAppDtl As Boolean
    Public varPrintCarSumm As Boolean
    Public varPrintCarDtl As Boolean

    Public varCustomerPriceHistory As Boolean
    Public varAllowDeleteSetItems As Boolean
    Public varDisableNewOrder As Boolean
    'btn label
    Public varCustomBtnSyncLabel As String
    Public varCustomBtnReceiptLabel As String
    Public varCustomBtnPTCashLabel As String
    Public varCustomBtnContactLabel As String
    Public varCustomBtnStockLabel As String
    Public varCustomBtnPinLabel As String
    Public varCustomBtnDrawerLabel As String
    Public varCustomBtnCameraLabel As String
    Public varCustomBtnApptLabel As String
    Public varCustomBtnLayoutLabel As String
    Public varCustomBtniSMSEmailLabel As String
    Public varCustomBtnInfoLabel As String
    Public varCustomBtnAttnLabel As String
    Public varCustomBtnAlertLabel As String
    Public varCustomBtnNewLabel As String
    Public varCustomBtnDeleteLabel As String

    Public varOpenDrawerWhenCashOut As Boolean
    Public varMachineID As String

    ''' <summary>
    ''' Separator and delimiter are Strings, not Chars, so text of any length, including more than
    ''' one character, can be stored.
    ''' </summary>
    Public varCSVSeparator As String
    Public varTextDelimiter As String

    Public var80mmLogoSize As Integer
    Public varA4LogoSize As Integer
    Public varFullItemPrint As Boolean
    ''' <summary>
    ''' Declared As Object, unlike the Boolean flags around them. They start as Nothing rather than
    ''' False, and readers must convert whatever was assigned.
    ''' </summary>
    Public varPrintOrderSticker As Object
    Public varPrintLockerSeparately As Object
    Public varPrintItemSticker As Object

    ''' <summary>
    ''' FTP port, hour and minute are Integers, while the address, report, day and AM/PM parts are
    ''' Strings.
    ''' </summary>
    Public varFTPEnable As Boolean
    Public varFTPAddress As String
    Public varFTPPort As Integer
    Public varFTPUsername As String
    Public varFTPPassword As String
    Public varFTPReport As String
    Public varFTPReportDay As String
    Public varFTPHour As Integer
    Public varFTPMinute As Integer
    Public varFTPAMPM As String
    ''' <summary>
    ''' The two line-ending flags are independent, so all four True and False combinations can be
    ''' stored.
    ''' </summary>
    Public varExportLF As Boolean
    Public varExportCR As Boolean
    Public varReportPrefix As String
    Public varPOSID As String
    Public varFTPSaveCopyAt As String
    Public varFTPPOSOff As Boolean
    Public varFTPDatabase As String

    Public varInvoicePrinterFooter As String
    Public varItemPrinterTitle As String
    Public varItemPrinterLayout As String
    Public varItemPrinterFooter As String
    ''' <summary>
    ''' The item printer font sizes are three separate Integers, each 0 until assigned. The
    ''' hide-set-name and hide-category flags do not affect them here.
    ''' </summary>
    Public varItemPrinterFontSize As Integer
    Public varItemPrinterOrderLbl As String
    Public varItemPrinterHideSetName As Boolean
    Public varItemPrinterListFontSize As Integer
    Public varItemPrinterTablePaxFontSize As Integer
    Public varItemPrinterHideCatName As Boolean

    Public varSt1ShowDiscPrice As Boolean
    Public varSt2ShowDiscPrice As Boolean

    Public varUniqueManufacturerCode As Boolean
    Public varAutoHideEmptyCategory As Boolean
    Public varHideAllCategories As Boolean

    ''' <summary>
    ''' Holds whatever refund object a caller assigns. Until then it keeps the type's default.
    ''' </summary>
    Public varPrepaidCreditRefund As PrepaidCredit_refund

    ''' <summary>
    ''' The scale series flags, together with the separator flag, are independent Booleans. Nothing
    ''' here makes them mutually exclusive.
    ''' </summary>
    Public varWeightACSSeries As Boolean

    Public varWeightJWLSeries As Boolean
    Public varWeightEqualSeparator As Boolean

    Public varWeightHXZ1 As Boolean

    Public varDefaultScrollWidth As String
    Public varPrintKitchenAfterVoid As Boolean

    Public varAttTimeOnline As Boolean
    Public varIconSize As String
    Public varKitchenQueueCategory As String
    Public varKitchenShowAllReceiptItems As Boolean
    Public varKitchenHideCompleted As Boolean
    ''' <summary>
    ''' Each default payment type is an Integer paired with its own button flag. Both pairs start at
    ''' 0 and False.
    ''' </summary>
    Public varDefaultPaymentType As Integer
    Public varDefaultPaymentTypeBtn As Boolean
    Public varDefaultPaymentType2 As Integer
    Public varDefaultPaymentTypeBtn2 As Boolean
    Public varDefaultUnit As String
    Public varDefaultAllowanceOCDisc As Integer
    Public varDefaultAllowanceEnterDisc As Integer
    ''' <summary>
    ''' A Double, while the tax and service amounts above are Decimal. Mixing it with them in VB
    ''' arithmetic yields a Double result.
    ''' </summary>
    Public varCCCharges As Double
    Public varDefaultCostType As String

    ''' <summary>
    ''' Column hide switches are separate Booleans, all False by default, so every column counts as
    ''' shown until one is set.
    ''' </summary>
    Public varUseHeaderCustom As Boolean
    Public varHideColTransNo As Boolean
    Public varHideColDate As Boolean
    Public varHideColContact As Boolean
    Public varHideColAmount As Boolean
    Public varHideColPaid As Boolean
    Public varHideColType As Boolean
    Public varHideColOpenBy As Boolean
    Public varHideColTblName As Boolean
    Public varHideColInsertBy As Boolean
    Public varHideColTax As Boolean
    Public varHideColSrvc As Boolean
    Public varHideColPickup As Boolean
    Public varHideColWarranty As Boolean
    Public varHideColService As Boolean
    Public varHideColTblNo As Boolean
    Public varHideColVoidOn As Boolean
    Public varHideColRefund As Boolean
    Public varHideColPickupDone As Boolean
    Public varHideColWarrantyDone As Boolean
    Public varHideColServiceDone As Boolean
    Public varHideColPax As Boolean
    Public varHideColStayDuration As Boolean
    Public varHideVehicleRegNo As Boolean
    Public varHideColTendered As Boolean
    Public varHideColVoidReason As Boolean
    Public varPrintReceiptDirectly As Boolean
    Public varShowFirstPaymentType As Boolean
    Public varHidePax As Boolean
    Public varHideTable As Boolean
    Public varHideOpenBy As Boolean
    Public varHideLayout As Boolean
    Public varHideSplitPay As Boolean
    ''' <summary>
    ''' The conditional discount bounds, discount, type and item code are all Strings. Comparing the
    ''' buy-from and buy-to bounds needs parsing first.
    ''' </summary>
    Public varAutoDiscCondBuyFr As String
    Public varAutoDiscCondBuyTo As String
    Public varAutoDiscCondDisc As String
    Public varAutoDiscCondType As String
    Public varAutoDiscCondItemCode As String
    Public varPrintTaxCode As Boolean
    Public varIndividualItemtaxvalue As Boolean
    Public varPriceSet As Boolean

    Public varHideRestaurantSetting As Boolean

    Public varShowVehicleTab As Boolean
    Public varShowVehicleRegistNoCol As Boolean
    Public varShowVehicleModelCol As Boolean
    Public varShowVehicleColorCol As Boolean

    ''' <summary>
    ''' Hour and minute are Integers with a separate AM/PM String, as with the day start fields
    ''' above.
    ''' </summary>
    Public varAutoSync As Boolean
    Public varAutoSyncHour As Integer
    Public varAutoSyncMin As Integer
    Public varAutoSyncAMPM As String
    Public varAutoSyncAllowDelay As Boolean

    Public varScanMethod As String
    Public varScanPopNewItemNotExist As Boolean

    Public varReceiptStatusTextNone As String
    Public varReceiptStatusTextTakeAway As String
    Public varReceiptStatusTextDineIn As String
    Public varReceiptStatusTextNotPaid As String
    Public varReceiptStatusTextClose As String
    Public varReceiptStatusSrvcTakeAway As Boolean
    Public varReceiptStatusSrvcDineIn As Boolean
    Public varPrintSplitPayInfo As Boolean

    Public varItemOnTheFlyPrice As Boolean
    Public varItemBtnShowDesc As Boolean
    Public varItemBtnFontSize As Integer
    Public varItemBtnHeight As Integer
    Public varItemBtnWidth As Integer
    Public varRefreshLayoutManually As Boolean
    Public varAllowNegativeQty As Boolean
    ''' <summary>
    ''' The limit is an Integer and the action a String. With defaults the limit is 0 and the action
    ''' Nothing.
    ''' </summary>
    Public varTenderedLimit As Integer
    Public varTenderedLimitAction As String

    Public varShowLayoutFirst As Boolean
    Public varTopMost As Boolean


    Public varSMSDefaultCountryCode As String
    Public varReceiptTableSearchHourLimit As Integer
    Public varKeepLayoutOpen As Boolean
    Public varCouponAttachOnly As Boolean
    Public varGeneratePDFReport As Boolean
    Public varSyncBtn As Boolean
    Public varOfflineMode As Boolean
    Public varShiftPeriod As String
    Public varLoadContactList As Boolean

    ''' <summary>
    ''' varHeaderFirstRowFontSize is a String, unlike the Integer font sizes elsewhere in the class,
    ''' so it needs parsing before use as a size.
    ''' </summary>
    Public varTerminalNo As Integer
    Public varTerminalName As String
    Public varHeaderTerminalName As String
    Public varHeaderFirstRowFontSize As String
    Public varTerminalClientServer As String
    Public varReceiptFontFamily As String
    Public varRunnerUserName As String
    Public varRunnerPassword As String

    ''' <summary>
    ''' Inventory column switches are independent Booleans, all False until set.
    ''' </summary>
    Public varInventoryShowItem As Boolean
    Public varInventoryShowDesc As Boolean
    Public varInventoryShowCat As Boolean
    Public varInventoryShowMfg As Boolean
    Public varInventoryShowPrice As Boolean
    Public varInventoryShowOption As Boolean
    Public varInventoryShowBal As Boolean
    Public varInventoryShowPhy As Boolean
    Public varInventoryShowSerial As Boolean
    Public varInventoryShowComp As Boolean
    Public varInventoryShowDisp As Boolean
    Public varInventoryShowImgLoc As Boolean
    Public varInventoryShowOrder As Boolean
    Public varInventoryShowType As Boolean
    Public varInventoryShowTax As Boolean
    Public varInventoryShowTitle As Boolean
    Public varInventoryShowAllCat As Boolean
    Public varInventoryShowChange As Boolean
    Public varInventoryShowReorder As Boolean

    Public varInventoryShowSet As Boolean
    Public varInventoryShowVendor As Boolean
    Public varInventoryShowVendorCode As Boolean

    ''' <summary>
    ''' The path, name and login values are Strings, and the default ledger and company entries are
    ''' separate Strings with no link to one another here.
    ''' </summary>
    Public varSQLAccDBPath As String
    Public varSQLAccDBName As String
    Public varSQLAccUsername As String
    Public varSQLAccPassword As String
    Public varSQLAccDefaultGLDebit As String
    Public varSQLAccDefaultCompany As String
    Public varSQLAccDefaultGLCredit As String
    Public varPrintPettyCashInOut As Boolean

    ''' <summary>
    ''' The reset frequency is a String and the reset value an Integer. The enable flag does not
    ''' clear them when False.
    ''' </summary>
    Public varPrepaidCreditsResetEnable As Boolean
    Public varPrepaidResetFrequency As String
    Public varPrepaidResetValue As Integer
    Public varPrepaidResetWhenMemberExpire As Boolean

    Public varEnableTask As Boolean
    Public varForceUsePettyCashNotes As Boolean
    Public varPaymentInfoAlign As String

    Public varSharedFolder As String

    Public varItemBtnShowItemName As Boolean
    Public varAutoSelDiscItem As Boolean

    ''' <summary>
    ''' The interval is an Integer with no unit fixed by this code, and it defaults to 0.
    ''' </summary>
    Public varAutoBackUpRunnerEnable As Boolean
    Public varAutoBackupRunnerInterval As Integer

    Public varItemStickerCategory As String
    Public varItemStickerMFGCode As Boolean
    Public varItemStickerCompanyLogo As Boolean
    Public varItemStickerLogo As String
    Public varItemStickerItemName As Boolean
    Public varItemStickerItemOptions As Boolean
    Public varItemStickerCustName As Boolean

    Public varUseLogoKitchen As Boolean
    Public varUseLogoKitchenFooter As Boolean
    Public varKitchenTimeIn As Boolean
    Public varKitchenTimeOut As Boolean
    Public varKitchenServiceDate As Boolean
    Public varKitchenServiceDateLabel As String
    Public varKitchenServiceDoneDate As Boolean
    Public varKitchenServiceDoneDateLabel As String
    Public varRounding As Boolean

    Public varRewardPointAfterItemDiscount As Boolean

    Public varMvRecpStatFooter As Boolean
    Public varRecpStatFontSizeFooter As Integer

    ''' <summary>
    ''' Prefix and length are independent. Nothing here checks that the prefix fits within the
    ''' length, and the length starts at 0.
    ''' </summary>
    Public varEnableMFGAutoGen As Boolean
    Public varMFGPrefix As String
    Public varMFGLength As Integer

    ''' <summary>
    ''' Three reminder pairs, each an enable flag with its own Integer day count. Each day count is
    ''' 0 by default.
    ''' </summary>
    Public varEnableBirthdayReminder1 As Boolean
    Public varBirthdayReminderDay1 As Integer
    Public varEnableBirthdayReminder2 As Boolean
    Public varBirthdayReminderDay2 As Integer
    Public varEnableBirthdayReminder3 As Boolean
    Public varBirthdayReminderDay3 As Integer

    ''' <summary>
    ''' Door port and baud rate are Strings, as with the display and drawer ports above.
    ''' </summary>
    Public varDoorAccess As Boolean
    Public varDoorComPort As String
    Public varDoorBaudRate As String

    ''' <summary>
    ''' The three ledger selection flags are independent Booleans. Any combination can be True.
    ''' </summary>
    Public varSelectSalesGL As Boolean
    Public varSelectPurchaseGL As Boolean
    Public varSelectCOGGL As Boolean

End Class
