' Gathers the program's administrator and device configuration into one object: receipt, invoice
' and sticker layout, printer routing, customer and stand displays, petty cash and shift closing,
' tax and charges, payment gateways, export column choices, scheduled email, FTP and sync jobs,
' reminders and login choices. Every declaration here is a field, so a value is only what some
' code assigns, and nothing here validates, converts or saves it. Each instance carries its own
' copy of every field, and all code holding a reference to one instance reads and writes the same
' state. Until assigned, Booleans are False, numeric fields are zero, and strings and printer
' settings are Nothing.
Partial Public Class clsAdmin3x


#Region "Declaration"


#Region "welsalix remeber administrator declaration"

    ''' <summary>
    ''' The three protocol flags are independent Booleans, so any mix can be stored, including all
    ''' True or all False; code that picks one protocol from them must decide which flag wins when
    ''' several are set.
    ''' </summary>
    Public varUseSecureHttps As Boolean
    Public varUseBckupSecureHttps As Boolean
    Public varUseNonSecureHttp As Boolean
    ''' <summary>
    ''' Nothing until assigned. Joining Nothing into text with &amp; yields an empty piece, but
    ''' calling a String method such as Trim on it throws NullReferenceException.
    ''' </summary>
    Public varWELSALIXLink As String
    ''' <summary>
    ''' A plain Integer, separate from varLogoutTimer further down, which has its own type; writing
    ''' to one never changes the other.
    ''' </summary>
    Public logoutTimer As Integer

    ''' <summary>
    ''' Private, so only code inside clsAdmin3x reaches it. It stays Nothing until the class assigns
    ''' an instance, and any member call made before then throws NullReferenceException.
    ''' </summary>
    Private String_func_cls As String_func

    ''' <summary>
    ''' These identity values are Private, unlike the public settings that follow, so outside code
    ''' cannot read or overwrite them directly; each starts as Nothing.
    ''' </summary>
    Private varCompanyID As String
    Private varAdminID As String
    Private varPasswordID As String
    Private varBranchID As String
    Private varCompanyCode As String
#End Region

#Region "declaration from  db"
    'DECLARE FIELDS IN DB

    Public varCultureInfo As String

    ''' <summary>
    ''' varSN_arr is declared as a single String, not an array, so any list it carries has to be
    ''' packed into one piece of text and split by whoever reads it.
    ''' </summary>
    Public varDongleSN As String
    Public varSN As String
    Public varSN_arr As String

    'Setting Receipt

    Public varLimitReceiptReprint As Boolean
    ''' <summary>
    ''' The reprint copy count, text, location and font size are stored independently of
    ''' varLimitReceiptReprint, so they keep their values while that flag is False.
    ''' </summary>
    Public varLimitReceiptReprintCopy As Integer
    Public varLimitReceiptReprintText As String
    Public varLimitReceiptReprintTxtLoc As String
    Public varLimitReceiptReprintFontSize As Integer

    ''' <summary>
    ''' One Integer copy count per printer slot, zero by default. Negative values are storable
    ''' because nothing here bounds them. The numbered item slots are separate fields rather than an
    ''' array, so a loop over them must name each field, and another slot would need a new field.
    ''' </summary>
    Public varReceiptCopy As Integer
    Public varReceiptCopyA4 As Integer
    Public varItemCopy As Integer
    Public var2ndItemCopy As Integer
    Public var3rdItemCopy As Integer
    Public var4thItemCopy As Integer
    Public var5thItemCopy As Integer
    Public var6thItemCopy As Integer
    ''' <summary>
    ''' The sticker copy count and the two sticker display flags do not depend on each other;
    ''' changing one leaves the others as they were.
    ''' </summary>
    Public varOrderStickerCopy As Integer
    Public varOrderStickerShowContactName As Boolean
    Public varOrderStickerShowTotalPrice As Boolean
    ''' <summary>
    ''' Footer text starts as Nothing, so a footer that has never been assigned behaves like empty
    ''' text when concatenated with &amp;, but not when a String method is called on it.
    ''' </summary>
    Public varReceiptFooter As String


    ''' <summary>
    ''' varReceiptHeaderCustom does not clear or fill the six header lines below; they keep whatever
    ''' text they hold whichever way the flag is set.
    ''' </summary>
    Public varReceiptHeaderCustom As Boolean
    Public varReceiptHeader1 As String
    Public varReceiptHeader2 As String
    Public varReceiptHeader3 As String
    Public varReceiptHeader4 As String
    Public varReceiptHeader5 As String
    Public varReceiptHeader6 As String
    ''' <summary>
    ''' The image is held as a String, not as an image object, so loading it is left to the reader;
    ''' text that names no readable image fails at that point, not when it is stored here.
    ''' </summary>
    Public varReceiptHeaderImage As String
    Public varReceiptImageCustom As Boolean

    ' header setting A4

    Public varReceiptLogo As String
    ''' <summary>
    ''' The four logo flags are independent, so a logo can be switched on for the footer while it is
    ''' off for the header, or the reverse.
    ''' </summary>
    Public varUseLogo As Boolean
    Public varUseLogoCashFooter As Boolean
    Public varUseLogoOrder As Boolean
    Public varUseLogoOrderFooter As Boolean


    '2screen
    Public varDualScreen As Boolean
    Public varDualScreenLayout As Boolean
    ''' <summary>
    ''' Colours are kept as text, so turning them into a colour value requires parsing; text that
    ''' names no colour fails at conversion time, not when assigned.
    ''' </summary>
    Public varItemBgColor As String
    Public varTinyScreen As Boolean
    Public varItemTextColor As String
    Public varDualScreenRemoveBorders As Boolean


    ' PETTY CASH
    Public varPettyCash As Boolean
    Public varEnableReceiptBarcode As Boolean
    Public varReceiptWithBarcodeFooter As Boolean
    Public varPettyCashLimitEnable As Boolean
    ''' <summary>
    ''' An Integer, so only whole amounts fit. Under implicit VB conversion a Double is rounded to
    ''' the nearest even number on a tie: 99.5 becomes 100 and 98.5 becomes 98.
    ''' </summary>
    Public varPettyCashLimit As Integer
    Public varPettyCashBlockLimitReach As Boolean
    Public varEnableBtnCloseShift As Boolean
    Public varPettyCashOutAuto As Boolean
    Public varCloseShiftPettyCashNote As Boolean
    Public varLogOutAndCloseAuto As Boolean
    Public varAutoPrintReportCloseShift As Boolean
    ''' <summary>
    ''' The report choice for shift closing is free text rather than a set of flags, so the accepted
    ''' values are whatever the code reading it compares against.
    ''' </summary>
    Public varPrintableReportCloseShift As String
    Public varAutoEmailReportCloseShift As Boolean
    Public varEmailableReportCloseShift As String
    Public varOpenCashDrawerCloseShift As Boolean
    Public varCloseShiftReportCategory As String
    Public varPettyCashInAuto As Boolean
    ''' <summary>
    ''' A Double, unlike the Integer limit above, so fractional amounts are kept. Binary floating
    ''' point cannot represent every decimal fraction exactly: 0.1 + 0.2 gives 0.30000000000000004.
    ''' </summary>
    Public varPettyCashInAutoValue As Double
    Public varSavePdfReportCloseShift As String
    ''' <summary>
    ''' The PDF save location is a plain path string, Nothing until set; whether the folder exists
    ''' is not checked here.
    ''' </summary>
    Public varSavePDFAt As String
    Public varAutoEmailReportCloseShiftAttachCSV As Boolean
    Public varCloseShiftNoUnpaid As Boolean

    'STAND DISPLAY
    Public varEnableStandDisplay As Boolean
    ''' <summary>
    ''' The port and baud rate are text. A value like "9600" must be parsed before any numeric use,
    ''' and non-numeric text fails at parsing, not when it is assigned.
    ''' </summary>
    Public varCommPort As String
    Public varBaudRate As String

    ''' <summary>
    ''' The second stand display mirrors the first with its own enable flag, port, baud and per-line
    ''' settings; none of these fields is linked to its counterpart.
    ''' </summary>
    Public varEnableStandDisplay2 As Boolean
    Public varCommPort2 As String
    Public varBaudRate2 As String

    Public varLEDDisplay As Boolean
    ''' <summary>
    ''' The two LED flags are independent Booleans, so both may be True at once.
    ''' </summary>
    Public var7SegLEDDisplay As Boolean

    ''' <summary>
    ''' The characters-per-line values are Strings, even though they are counts, so arithmetic on
    ''' them needs a conversion first.
    ''' </summary>
    Public varCharPerLine As String
    Public varCharPerLine2 As String
    Public varDisplayLine1 As String
    Public varDisplayLine2 As String
    Public varStandDisplayLineBreak As String

    Public varStandDisplay1Display As String
    Public varStandDisplay2Display As String


    ' sms remember admin
    Public variSMSusername As String
    Public variSMSpassword As String
    Public varVTusername As String
    Public varVTpassword As String
    Public varVTdest As String

    ''' <summary>
    ''' A Boolean, so the default of False cannot be told apart from a False that was stored on
    ''' purpose.
    ''' </summary>
    Public variSMSUserAgreement As Boolean

    Public varuseISMS As Boolean
    Public varuseXpressWaiterApp As Boolean

    ''' <summary>
    ''' The receipt type and SMS header are free text, with no list of allowed values here.
    ''' </summary>
    Public varPrintReceiptType As String
    Public varSMSheader As String
    Public varLoginInputType As String

    'printer settings
    Public varReceiptPrinterSetting As System.Drawing.Printing.PrinterSettings
    ''' <summary>
    ''' The item printer fields line up by name with the copy counts and the category routing
    ''' strings, but no code here ties them together; each is set separately.
    ''' </summary>
    Public varItemPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public var2ndItemPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public varReportPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public varBarcodePrinterSetting As System.Drawing.Printing.PrinterSettings
    Public var3rdItemPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public var4thItemPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public var5thItemPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public var6thItemPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public varJobSheetPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public varQueueNoPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public varReceiptPrinterA4Setting As System.Drawing.Printing.PrinterSettings
    Public varOrderStickerPrinterSetting As System.Drawing.Printing.PrinterSettings
    Public varItemStickerPrinterSetting As System.Drawing.Printing.PrinterSettings

    ''' <summary>
    ''' Additional printers are described by one String each rather than by further PrinterSettings
    ''' fields, so the reader has to split and parse the text.
    ''' </summary>
    Public varMorePrintersSettingList As String
    Public varMoreReceiptPrintersSettingList As String


    'Gmail alert API
    Public varARKey As String
    ''' <summary>
    ''' The enable flag and the key are independent; a key can be stored while the flag is False,
    ''' and the reverse.
    ''' </summary>
    Public varAREnable As Boolean

    Public varPrefix As String
    Public varAPIKey As String
    ''' <summary>
    ''' varPrintItemSeparately is a String while its neighbour varPrintItemSeparatelyOrder is a
    ''' Boolean, so testing the first as an on/off switch means comparing text.
    ''' </summary>
    Public varPrintItemSeparately As String
    Public varPrintItemSeparatelyOrder As Boolean

    '2screen settings
    Public varScreenImage As String
    ''' <summary>
    ''' Width and bottom height are Integers, zero until assigned, while the two image locations
    ''' beside them are Strings.
    ''' </summary>
    Public varScreenImageWidth As Integer
    Public varScreenImageBottom As String
    Public varScreenImageBottomHeight As Integer
    Public var2ndScreenFontSize As Integer
    Public varDualScreenWordWrap As Boolean
    Public varDualScreenPrepaid As Boolean
    Public varDualScreenInternal As Boolean
    Public varDualScreenRedeem As Boolean

    'New item screen
    Public varKioskMode As String
    Public varButtonCash As String 'reserve
    Public varExactConfirm As Boolean 'reserve
    Public varButtonOrder As String
    Public varOrderText As String
    Public varOrderConfirm As Boolean
    ''' <summary>
    ''' Stored independently of varOrderConfirm; either flag may be set without the other.
    ''' </summary>
    Public varOrderAllowZeroTrans As Boolean
    Public varButtonOther As String
    Public varButtonImage As Boolean
    Public varMustEnterTableNo As String 'reserve
    Public varInventoryImg As String 'reserve
    Public varInterface As String

    ' currency
    Public varCurrency As String
    Public varCurrencyString As String
    ''' <summary>
    ''' An Integer count, zero by default; nothing here restricts it to a range of digits.
    ''' </summary>
    Public varDecimalAllowed As Integer

    ''' <summary>
    ''' The cash drawer flags are independent, so an automatic-open flag may be True while
    ''' varCashDrawer is False.
    ''' </summary>
    Public varCashDrawer As Boolean
    Public varAutoOpenCashDrawer As Boolean
    Public varAutoOpenDrawerOrder As Boolean
    Public varCashDrawerPort As String 'reserve
    Public varCashDrawerBaud As String 'reserve

    'Logout Timer
    Public varLogoutTimer As logout
    'en setting

    'cash out extra setting
    Public varDtlGroup As dtlGroup
    Public varPrintOrder As Boolean
    Public varPrintCash As Boolean
    Public varPrintCashBulk As Boolean
    Public varEmailCash As Boolean
    Public varCashWELSALIXPushNotification As Boolean
    Public varDigitalClockF As String
    Public varOpenDrawerOnlyCash As Boolean
    Public varClearBtn As Boolean
    Public varEnableCashDrawerKickCommand As Boolean
    Public varCashDrawerKickCommandPrinter As String
    ''' <summary>
    ''' The kick command and its target printer are kept as text; any conversion to bytes for a
    ''' printer happens where they are read.
    ''' </summary>
    Public varCashDrawerKickCommand As String
    'end cash out extra setting

    'en credit for discount setting
    Public varMagnetic_header2skip As String
    Public varMagnetic_footer2skip As String
    Public varMagnetic_spliter As String
    'ori header
    Public varMagnetic_H2skip_uname As String
    Public varMagnetic_H2skip_pass As String
    Public varMagnetic_H2skip_name As String
    Public varMagnetic_H2skip_memno As String
    'ori footer
    Public varMagnetic_F2skip_uname As String
    Public varMagnetic_F2skip_pass As String
    Public varMagnetic_F2skip_name As String
    Public varMagnetic_F2skip_memno As String
    'ori column
    Public varMagnetic_usernamecol As Integer
    Public varMagnetic_passwordcol As Integer
    Public varMagnetic_namecol As Integer
    Public varMagnetic_memnocol As Integer
    ''' <summary>
    ''' The test string is held beside the parsing settings, separate from them; storing it changes
    ''' none of the column or skip values.
    ''' </summary>
    Public varMagnetic_testStr As String
    'en credit for discount setting

    ' start varLogin_bycard use
    Public varMagnetic_memSwipeUse As Boolean

    ''' <summary>
    ''' The login method flags are independent, so several methods, or none, can be enabled at once.
    ''' </summary>
    Public varMagnetic_loginUse As Boolean
    Public varFingerPrint_loginUse As Boolean
    Public varUserName_loginUse As Boolean
    Public varAuto_loginUse As Boolean
    ''' <summary>
    ''' Stored as plain Strings alongside varAuto_loginUse; both keep their text while auto login is
    ''' switched off.
    ''' </summary>
    Public varAuto_loginUsername As String
    Public varAuto_loginPassword As String

    'start auth user header,place,footer
    Public varAuthLogout As Boolean

    ''' <summary>
    ''' Three whole-number settings, zero by default; negative values are also storable, since
    ''' nothing here bounds them.
    ''' </summary>
    Public varRFIDRemoveLead As Integer
    Public varRFIDRemoveTrail As Integer
    Public varRFIDReadFixChars As Integer

    'start summary print header,footer

    Public varA4FooterPriceSumm As String
    ''' <summary>
    ''' varExtraBackup is free text while the three backup flags below it are Booleans; each is set
    ''' on its own.
    ''' </summary>
    Public varExtraBackup As String
    Public varExtraBackupImg As Boolean
    Public varBackupImages As Boolean
    Public varBackupShared As Boolean
    Public varAutoBackup As Boolean 'reserve

    ''' <summary>
    ''' One Boolean per footer line, all False by default, so a receipt footer built only from these
    ''' flags shows none of these lines until some are set.
    ''' </summary>
    Public varFooterTotal As Boolean
    Public varFooterDisc As Boolean
    Public varFooterDiscText As String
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
    ''' The two label texts are stored apart from varFooterBeforeRounding and varFooterNett, so a
    ''' label is kept even while its line is turned off.
    ''' </summary>
    Public varTextBeforeRounding As String
    Public varTextNett As String
    Public varFooterCustDltandSign As Boolean
    Public varFooterCustDltandSignTitle As String
    ''' <summary>
    ''' The signature block font size is a String, while most other font sizes in this class are
    ''' Integers, so numeric use needs a parse.
    ''' </summary>
    Public varFooterCustDltandSignFontSize As String
    Public varFooterItemCount As String 'reserve
    Public varFooterDeliveryCharge As Boolean 'reserve
    Public varFooterSrvcDesc As Boolean 'reserve
    Public varFooterServiceCharge As Boolean

    'detailed
    Public varDtlUnit As Boolean
    Public varDtlMfgCode As Boolean 'reserve
    ''' <summary>
    ''' The detail flags are independent Booleans; varDtlItemDesc and varDtlItemDesc80mm can hold
    ''' different values, so one paper width can show descriptions while the other does not.
    ''' </summary>
    Public varDtlPriceWithinSET As Boolean
    Public varDiscountInPercent As Boolean 'reserve
    Public varDtlHideSetDetails As Boolean
    Public varDtlItemDesc As Boolean
    REM Still show item desc remark in print items
    Public varDtlRemark As Boolean
    REM Do not show item desc remark in print items
    Public varDtlItemDesc80mm As Boolean
    Public varDtlDiscount80mm As Boolean
    Public varDtlTransRemark As Boolean
    Public varDtlNameWithNick As Boolean
    Public varDtlItemCode As Boolean
    Public varDtlNickname As Boolean 'reserve
    Public varItemOptionAtNewLine As Boolean
    Public varItemOption As Boolean

    Public varDtlGoodsExchange As Boolean


    'Added for adding Nett to summary invoice and receipt
    Public varDtlNettTitle As String


    'Item Option Price
    Public varItemOptionPrice As String 'reserve

    'end summary print header,footer

    'tax 'reserve
    Public varTaxOnline As Boolean 'reserve
    Public varTaxEnabled As Boolean
    Public varTaxType As String
    ''' <summary>
    ''' A Decimal, which keeps base-ten fractions exactly: 0.1D * 3 equals 0.3D, which Double
    ''' arithmetic does not give.
    ''' </summary>
    Public varTaxAmount As Decimal
    Public varTaxCode As String 'reserve
    Public varTourismTaxEnabled As Boolean 'reserve
    Public varTourismTaxType As String 'reserve
    Public varTourismTaxAmount As Decimal 'reserve
    Public varTourismTaxLabel As String 'reserve
    Public varTourismTaxLabelLong As String 'reserve
    Public varTourismTaxNo As String 'reserve
    Public varTourismTaxDesc As String 'reserve
    Public varHeaderTourismTaxNo As Boolean 'reserve

    'end tax

    'services 'reserve
    Public varSrvcOnline As Boolean 'reserve
    ''' <summary>
    ''' The service charge settings match the tax settings in shape: an enable flag, a type string
    ''' and a Decimal amount, each set independently.
    ''' </summary>
    Public varSrvcEnabled As Boolean
    Public varSrvcType As String
    Public varSrvcAmount As Decimal
    ''' <summary>
    ''' The label is free text and starts as Nothing.
    ''' </summary>
    Public varSrvcChargeLabel As String

    'en services

    'round up
    Public varRoundUp As Decimal 'reserve
    Public varRoundUpMethod As String 'reserve
    'end round up

    'start receipt
    Public varPrinterFontSize As Integer
    Public varPrinterFontSizeA4 As Integer
    Public varHeaderCompanyName As Boolean
    Public varHeaderAddress As Boolean
    Public varHeaderCity As Boolean
    Public varHeaderState As Boolean
    Public varHeaderPostcode As Boolean
    Public varHeaderCountry As Boolean
    Public varHeaderTel As Boolean
    Public varHeaderFax As Boolean 'reserve

    ''' <summary>
    ''' varTblNoPositionTop and varTblNoPositionBtm are independent, so both or neither can be True;
    ''' code placing the table number has to handle those cases.
    ''' </summary>
    Public varHeaderTableNo As Boolean
    Public varHeaderTableNoText As String
    Public varTblNoPositionTop As Boolean
    Public varTblNoPositionBtm As Boolean
    Public varHeaderEmail As Boolean 'reserve
    Public varHeaderPax As Boolean
    ''' <summary>
    ''' Alignment is text, not an enumeration, so the accepted values are whatever the reader
    ''' compares against.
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
    'Custom label

    Public varHeaderPickupDate As Boolean   'Use to show in Class Gym
    Public varHeaderWarrantyDate As Boolean 'Use to show in Aftersales
    Public varHeaderServiceDate As Boolean  'Use to show in Aftersales
    Public varHeaderDeliveryDate As Boolean ' Use to show in Furniture

    ''' <summary>
    ''' The time-in and time-out flags are separate, so a receipt can show one without the other.
    ''' </summary>
    Public varHeaderTimeIn As Boolean 'show time in on receipt
    Public varHeaderTimeOut As Boolean 'show time out on receipt

    ''' <summary>
    ''' Each layout choice pairs a layout name with a custom layout string; both are Strings and are
    ''' stored independently.
    ''' </summary>
    Public varReceiptLayoutA4 As String
    Public varReceiptCustomLayoutA4 As String
    Public varReceiptLayout80 As String
    Public varReceiptCustomLayout80 As String
    Public varInvoiceLayoutA4 As String
    Public varInvoiceCustomLayout As String

    ''' <summary>
    ''' Margins are whole numbers, zero by default; the unit is whatever the printing code applies.
    ''' </summary>
    Public varPrinter80mmLeftMargin As Integer
    Public varPrinter80mmRightMargin As Integer
    Public varPrinter50mmLeftMargin As Integer
    Public varPrinter50mmRightMargin As Integer
    Public varPrinterA4LeftMargin As Integer
    Public varPrinterA4InvoiceLeftMargin As Integer
    Public varPrinterA4RightMargin As Integer
    'end receipt

    'contact to be show in receipt
    Public varReceiptContactName As Boolean
    Public varReceiptContactPIC As Boolean 'reserve
    Public varReceiptContactCustomMemNo As Boolean
    Public varReceiptContactPhoneNo As Boolean
    Public varReceiptContactEmail As Boolean
    Public varReceiptContactAddress As Boolean
    Public varReceiptContactMemberCategory As Boolean
    Public varReceiptContactMemberDate As Boolean
    Public varReceiptContactMemberNumber As Boolean
    Public varReceiptContactGST As Boolean
    Public varReceiptContactNRIC As Boolean
    ''' <summary>
    ''' The NRIC label text is kept apart from varReceiptContactNRIC, so it survives while that flag
    ''' is off.
    ''' </summary>
    Public varReceiptContactNRICText As String

    Public varReceiptContactRemark As Boolean

    'en contact to be show in receipt

    'detailed in receipt

    Public varReceiptDtlPriceBeforeDisc As Boolean

    Public varReceiptDtlPriceAfterDisc As Boolean
    'en detailed in receipt

    '\button setting etc
    Public varDiscBtn5 As Integer
    Public varDiscBtn10 As Integer
    Public varDiscBtn20 As Integer
    Public varDiscBtn25 As Integer
    Public varDiscBtn50 As Integer
    Public varDollarBtn1 As Integer 'reserve
    Public varDollarBtn5 As Integer 'reserve
    Public varDollarBtn10 As Integer 'reserve
    Public varDollarBtn20 As Integer 'reserve
    Public varDollarBtn50 As Integer 'reserve
    '/end button setting

    ' varbmoModule 'reserve
    Public varWELSALIXModule As welsalixModule
    ' report by department 'reserve
    Public varCategorizeItem As Boolean 'reserve
    'print historical payment etc
    Public varPrintPaymentHist As Boolean
    ''' <summary>
    ''' varReceiptA4 and varReceipt80mm are independent, so both paper sizes can be selected
    ''' together.
    ''' </summary>
    Public varReceiptA4 As Boolean
    Public varReceipt80mm As Boolean

    Public varHistSumPaid As Boolean

    ' weighing

    Public varWeightEnable As Boolean 'reserve
    Public varWeightPort As String 'reserve
    Public varWeightBaud As Integer 'reserve
    Public varWeightDataBits As Integer 'reserve
    ''' <summary>
    ''' The stop bits field is a Double, so a fractional value such as 1.5 fits, which the Integer
    ''' fields beside it cannot hold.
    ''' </summary>
    Public varWeightStopBits As Double 'reserve
    Public varWeightParity As String 'reserve
    Public varWeightFlowControl As String 'reserve
    Public varWeightHskip As String 'reserve

    Public varWeightAutoGetWeight As Boolean 'reserve
    '\end weighing

    'sales by location
    Public varDefLoc As String 'reserve
    Public varDefLocUUID As String 'reserve
    Public varSrvcBy As Boolean 'reserve
    Public varSrvcByText As String 'reserve


    Public varShowTransForm As Boolean 'reserve

    '\sales by location

    ' prompt sales / cost alert
    Public varAlertEmailToAdmin As Boolean 'reserve
    Public varAlertPushNotification As Boolean 'reserve
    ''' <summary>
    ''' The alert, reject and authorise flags for low prices can all be True at once; which response
    ''' takes precedence is up to the code reading them.
    ''' </summary>
    Public varAlertPriceLessThanCost As Boolean 'reserve
    Public varRejectPriceLessThanCost As Boolean 'reserve
    Public varAuthPriceLessThanCost As Boolean 'reserve
    Public varPrintAfterSplit As Boolean 'reserve
    Public varCutItemCategory As Boolean 'reserve
    Public varCutItemCategoryNoMerge As Boolean 'reserve

    ' percent profit
    Public varPercentCostOriPrice As Boolean 'reserve
    Public varPercentCostSalePriceBefDisc As Boolean 'reserve
    Public varPercentCostSalePriceAfterDisc As Boolean 'reserve

    '\end percent profit
    Public varShowSalesAlert As Boolean 'reserve
    Public varPrintSalesAlert As Boolean 'reserve
    ''' <summary>
    ''' The threshold is text, so comparing it with an amount needs a numeric parse first.
    ''' </summary>
    Public varSalesAlertThreshold As String 'reserve
    Public varSaveTransContactIfNotExists As Boolean 'reserve


    'For attendance capturing

    Public varAttendanceCapture As Boolean 'reserve
    Public varAttendanceBtnFontSize As Integer 'reserve
    Public varAttendanceBtnHeight As Integer 'reserve
    Public varAttendanceBtnWidth As Integer 'reserve

    ' checkin

    Public varCheckInFromPOS As String 'reserve

    Public varProvideCreditAttend As Boolean 'reserve
    ''' <summary>
    ''' A Double, so fractional subsidy values are kept.
    ''' </summary>
    Public varProvideSubsidize As Double 'reserve

    'List Font Size for item section
    Public varItemFontSize As Integer
    Public varItemFontSizeA4 As Integer
    Public varDtlInvRemark As Boolean 'show item description in sales invoice and purchase order

    ''' <summary>
    ''' The window state is a plain Integer rather than a typed enumeration value, so any number can
    ''' be stored.
    ''' </summary>
    Public var2ndWindowsState As Integer

    Public varAutoAlertPopLogin As Boolean 'reserve

    ''' <summary>
    ''' The four footer placement flags are independent, so one footer may appear on any mix of
    ''' printouts.
    ''' </summary>
    Public varFooterAtPrintItem As Boolean
    Public varFooterAtPrintInvoice As Boolean
    Public varFooterAtOrderReceipt As Boolean
    Public varFooterAtReceipt As Boolean
    Public varFooterAlignment As String

    'Security + Surveillance
    Public varCam1 As String 'reserve
    Public varCam1tag As Integer 'reserve
    Public varCam2 As String 'reserve
    Public varCam2tag As Integer 'reserve
    Public varCam3 As String 'reserve
    Public varCam3tag As Integer 'reserve
    Public varCam4 As String 'reserve
    Public varCam4tag As Integer 'reserve
    Public varCam5 As String 'reserve
    Public varCam5tag As Integer 'reserve
    Public varCam6 As String 'reserve
    Public varCam6tag As Integer 'reserve
    Public varCam7 As String 'reserve
    Public varCam7tag As Integer 'reserve
    Public varCam8 As String 'reserve
    Public varCam8tag As Integer 'reserve
    Public varAutoOnCamera As Boolean 'reserve
    Public varCamUploadFreq As String 'reserve
    Public varSurveillanceDays As String 'reserve
    Public varCCTVModel As String 'reserve
    ''' <summary>
    ''' The credentials are kept as plain Strings; these declarations neither encrypt nor decrypt
    ''' them.
    ''' </summary>
    Public varCCTVAdminUn As String 'reserve
    Public varCCTVAdminPwd As String 'reserve
    Public varCCTVOnvifUn As String 'reserve
    Public varCCTVOnvifPwd As String 'reserve
    Public varCCTVIP As String 'reserve
    Public varCCTVEnable As Boolean 'reserve

    'Item Name Control
    Public varItemNameControl As String 'reserve

    ' smtp
    Public varSMTPSSL As Boolean
    Public varSMTPHost As String
    Public varSMTPPort As String
    Public varSMTPUsername As String
    Public varSMTPPassword As String

    'email_Config
    Public varEmailDay As String
    Public varEmailHour As String
    Public varEmailMinute As String
    Public varEmailAMPM As String

    Public varSendLastWeekReport As Boolean
    Public varSendLastMonthReport As Boolean
    Public varEmailReportAttachCSV As Boolean
    Public varEmailReport As String
    ''' <summary>
    ''' The recipient, Cc and Bcc values are each a single String, so several addresses have to be
    ''' packed into one piece of text.
    ''' </summary>
    Public varEmailReportSendTo As String
    Public varEmailCc As String
    Public varEmailBcc As String
    Public varEmailWeek As String
    Public varEmailDate As String
    Public varLocalReport As String
    Public varEmailVendorReport As String
    ''' <summary>
    ''' The all-vendors flag is stored apart from varEmailVendorReport, so either can change without
    ''' the other.
    ''' </summary>
    Public varEmailVendorReportAll As Boolean

    'Partial redemption
    Public varPartialRedemption As Boolean 'reserve

    ' smtp
    ' enable print category to printer
    Public varCategoryToReceiptPrinter As String
    Public varCategoryToReceiptPrinterA4 As String

    Public varCategoryToItemPrinter As String
    Public varCategoryTo2ndItemPrinter As String
    Public varCategoryToBarcodePrinter As String


    Public varCategoryToReportPrinter As String 'reserve
    Public varCategoryTo3rdItemPrinter As String
    Public varCategoryTo4thItemPrinter As String
    Public varCategoryTo5thItemPrinter As String
    Public varCategoryTo6thItemPrinter As String


    Public varStatFontSize As Integer 'reserve


    ' Layout theme
    Public varLayoutTheme As String
    Public varThemePreferredName As String
    Public varLayoutTextSize As Integer

    'Font size for print preview
    Public varRoundFontSize As Integer
    Public varRoundFontSizeA4 As Integer
    Public varContactFontSize As Integer
    Public varContactFontSizeA4 As Integer
    Public varChangeFontSize As Integer
    Public varChangeFontSizeA4 As Integer
    Public varNettFontSize As Integer
    Public varNettFontSizeA4 As Integer
    Public varTenderedFontSize As Integer
    Public varTenderedFontSizeA4 As Integer
    Public varReceiptNoSize As Integer
    Public varTablePaxFontSize As Integer
    Public varTablePaxFontSizeA4 As Integer
    Public varDiscountFontSize As Integer 'reserve
    Public varDiscountFontSizeA4 As Integer 'reserve

    Public varQueueNoFontSize As Integer 'reserve


    Public varStreamSurveillance As Boolean

    Public varPrintRecent As Boolean 'reserve

    ''' <summary>
    ''' The reset frequency, age, week, day and month are all Strings, so scheduling a reset means
    ''' parsing them together.
    ''' </summary>
    Public varSetRedeemExpiry As Boolean
    Public varPointResetFre As String
    Public varPointResetAge As String

    Public varPointResetWeek As String
    Public varPointResetDay As String
    Public varPointResetMonth As String


    Public varRedeemResetWhenMemberExpire As Boolean

    ''' <summary>
    ''' An Integer ratio, zero by default. If it is used as a divisor while still zero, integer
    ''' division with \ throws DivideByZeroException, while / returns Infinity or NaN.
    ''' </summary>
    Public varRedeemRatio As Integer

    Public varPosAttach As Boolean 'reserve

    Public varBarcodeFormat As String 'reserve


    Public varItemBarcode As Boolean 'reserve
    'Customer locker enhancement
    Public varCustomerLocker As Boolean 'reserve

    ''' <summary>
    ''' The per-item separation flag and the category copy count are independent settings.
    ''' </summary>
    Public varSeparateEachItem As Boolean

    Public varCategoryPrintCopy As Integer

    Public varCounterNumber As String 'reserve
    Public varUpdateFre As Integer 'reserve
    Public varDisplayQNo As Boolean 'reserve
    Public varResetQNo As Boolean 'reserve
    Public varStartQNoFrom As String 'reserve
    Public varEnableMobileScan As Boolean 'reserve
    Public varAutoNextQueue As Boolean 'reserve
    Public varQueueDisplayLayout As String 'reserve

    ''' <summary>
    ''' The queue number flags are independent, so the number can go on any mix of slip, receipt,
    ''' sticker and kitchen list.
    ''' </summary>
    Public varPrintQueueSlip As Boolean
    Public varPrintQueueNoInReceipt As Boolean
    Public varPrintQueueNoInItemSticker As Boolean
    Public varPrintQueueNoInKitchenList As Boolean
    Public varQueueLedPort As String 'reserve

    Public varCustomLayoutItemSticker As String 'reserve
    Public varCustomLayoutItemStickerEnabled As Boolean 'reserve

    Public varQueueCustomAlertSound As String 'reserve

    Public varAttachPaid As Boolean 'reserve

    Public varRecordPosDelete As Boolean 'reserve
    Public varForceDayStart As Boolean 'reserve
    ''' <summary>
    ''' The day start is split into hour, minute, AM/PM and duration fields, with the hour and
    ''' minute as Integers and AM/PM as text.
    ''' </summary>
    Public varDayStartHour As Integer 'reserve
    Public varDayStartMin As Integer 'reserve
    Public varDayStartAMPM As String 'reserve
    Public varDayStartDuration As Integer 'reserve
    Public varAutoDiscountMember As Boolean 'reserve
    Public varAutoDiscountNonMember As Boolean 'reserve
    ''' <summary>
    ''' The minimum and range for the automatic discount are Strings, so numeric comparisons need
    ''' parsing first.
    ''' </summary>
    Public varAutoDiscountMin As String 'reserve
    Public varAutoDiscountRange As String 'reserve
    Public varAutoDiscountIncludeCurrent As Boolean 'reserve
    Public varAutoDiscountType As String 'reserve
    Public varAutoDiscountValue As String 'reserve
    Public varAutoDisableExtraDiscCalc As Boolean 'reserve
    Public varStartOfWeek As String 'reserve
    Public varMinimumQtyCond As Boolean 'reserve

    'Xpress Waiter
    Public varXpressWaiterPort As String 'reserve
    ''' <summary>
    ''' The gateway address and port are both text; neither is checked for format here.
    ''' </summary>
    Public varXpressWaiterGatewayIP As String 'reserve
    Public varXpressWaiterGatewayPort As String 'reserve

    Public varOrderStationPort As String 'reserve
    Public varDDNS As String 'reserve

    Public varReportNoSubCat As Boolean


    ''' <summary>
    ''' The three binding lists are each a single String, so their entries are packed and must be
    ''' split by the reader.
    ''' </summary>
    Public varKeyBindings As String
    Public varItemKeyBindings As String
    Public varSetKeyBindings As String
    ''' <summary>
    ''' Private, unlike the surrounding public fields, so only code in clsAdmin3x reads it.
    ''' </summary>
    Private branchExpiryDateFile As String
    Public varCTImysqlIP As String
    Public varCTImysqlUserName As String
    Public varCTImysqlPassword As String 'encrypt
    Public varCTImysqlPort As String
    ''' <summary>
    ''' The database type and server fields are free text; the port is a String, so it needs parsing
    ''' before any numeric use.
    ''' </summary>
    Public varSystemDatabaseType As String
    Public varServerIP As String
    Public varServerPort As String
    Public varServerUser As String
    Public varServerPwd As String
    Public varServerDBName As String

    Public varLoadInvAuto As Boolean
    Public varLoadInvShowAllPrice As Boolean
    Public varLoadInvShowSetOnly As Boolean
    Public varPOSinterface As String

    ''' <summary>
    ''' The GST number and its header flag are independent; the number is kept while the flag is
    ''' False.
    ''' </summary>
    Public varGSTNo As String
    Public varHeaderGSTNo As Boolean

    Public varTaxLabel As String
    Public varTaxLabelLong As String

    ''' <summary>
    ''' Titles are Strings paired with Integer font sizes for each document type, all stored
    ''' independently.
    ''' </summary>
    Public varTitleForA4 As String
    Public varTitleFor80 As String
    Public varTitleForInvoice As String
    Public varTitleForPO As String
    Public varTitleForPOFont As Integer
    Public varInsertGLWhenRecPO As Boolean

    Public varReceiptNoLabel As String
    Public varReceiptNoLabel80 As String 'reserve
    Public varInvoiceNoLabel As String
    Public varTitleForA4Font As Integer
    Public varTitleFor80Font As Integer
    Public varTitleForInvoiceFont As Integer
    Public varContactLabel As String
    Public varContactLabel80 As String 'reserve
    ''' <summary>
    ''' The enable flag is separate from varTitleFor80 and its font size, which keep their values
    ''' when it is False.
    ''' </summary>
    Public varTitleFor80Enabled As Boolean

    Public varTitleForDeliveryOrder As String
    Public varTitleForDeliveryOrderFontSize As Integer

    ' server
    Public varCTISSHIP As String
    Public varCTISSHUsername As String
    Public varCTISSHPassword As String
    Public varCTISSHPort As String
    'compul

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
    Public varPosCompulQtyNotZero As Boolean
    Public varPosCompulPax As Boolean
    Public varPosCompulPaxPopUp As Boolean
    ''' <summary>
    ''' The table status rule is text rather than a flag, unlike the compulsory Booleans around it.
    ''' </summary>
    Public varPosCompulTableNoReceiptStatus As String
    Public varPosCompulServiceByUsingOpenedBy As Boolean 'reserve

    'Compulsory Daily Setting
    Public varPosCompulCashInEveryday As Boolean 'reserve

    'compul for add contact

    Public varContactCompulMobilePhone As Boolean
    ''' <summary>
    ''' The E.164 flag is stored apart from varContactCompulMobilePhone, so format enforcement and
    ''' the requirement itself are set separately.
    ''' </summary>
    Public varContactMobilePhoneEnforceE164 As Boolean
    Public varContactCompulIC As Boolean
    Public varContactCompulAddress As Boolean

    ''' <summary>
    ''' The uniqueness flags are independent of the compulsory flags above; a field can be required
    ''' to be unique without being compulsory.
    ''' </summary>
    Public varContactUniqueMobilePhone As Boolean
    Public varContactUniqueIC As Boolean
    Public varPosDisplayNo As Boolean 'resvered
    Public varPosDisplayMarkPreviousOrder As Boolean
    Public varPosDisplayImage As Boolean 'resvered
    Public varPosDisplayItemName As Boolean
    Public varPosFontSizeItemName As Integer 'resvered
    Public varPosDisplayNickname As Boolean
    Public varPosFontSizeNickname As Integer 'resvered
    Public varPosDisplayItemDesc As Boolean
    Public varPosFontSizeItemDesc As Integer 'resvered
    ''' <summary>
    ''' The column display flags for the sales grid are independent; each column is shown or hidden
    ''' on its own flag.
    ''' </summary>
    Public varPosDisplayPrice As Boolean
    Public varPosDisplayQty As Boolean
    Public varPosDisplayAmount As Boolean
    Public varPosDisplayDisc As Boolean
    Public varPosDisplayDiscPercent As Boolean 'resvered
    Public varPosDisplayRemark As Boolean
    Public varPosDisplayOption As Boolean
    Public varPosFontSizeOption As Integer 'resvered
    Public varPosDisplaySerial As Boolean
    Public varPosDisplayTax As Boolean
    Public varPosFontSizeTax As Integer 'resvered
    Public varPosDisplayServiceBy As Boolean
    Public varPosDisplayServiceByAutoConfirm As Boolean
    Public varPosDisplayUnit As Boolean 'resvered
    Public varPosDisplayCost As Boolean 'resvered
    Public varPosDisplayTaxCode As Boolean 'resvered
    Public varPosDisplayCompleteDate As Boolean 'resvered
    Public varPosDisplayHideFromReceipt As Boolean 'resvered
    Public varPosDisplayGoodsExchange As Boolean
    Public varPosDisplaySetDtl As Boolean


    Public varPosChkColWidth As Integer 'resvered
    Public varPosGeneralRowHeight As Integer 'resvered

    ''' <summary>
    ''' The two goods exchange rules for lesser values can both be True; which one acts first is up
    ''' to the reading code.
    ''' </summary>
    Public varGoodsExchangeBlockLesserValue As Boolean
    Public varGoodsExchangeSetToZeroLesser As Boolean

    Public varRFIDPayKeepOpen As Boolean 'resvered

    Public varPrepaidCtrlOnline As Boolean
    Public varAllowVoidReceiptPaidWithPrepaidCredit As Boolean
    ''' <summary>
    ''' The action after voiding is free text, while the auth level and day block beside it are
    ''' Integers.
    ''' </summary>
    Public varActionAfterVoidPrepaidReceipt As String

    Public varVoidReceiptAuthLevel As Integer
    Public varBlockVoidReceiptAfterDays As Integer

    Public varSetRFIDAllowedTime As Boolean
    ''' <summary>
    ''' The allowed-time list is a single String, so its entries must be split and parsed by the
    ''' reader.
    ''' </summary>
    Public varRFIDAllowedTimeList As String
    Public varPrepaidKeypadButtons As String  'resvered
    Public varPrepaidExactButton As Boolean  'resvered
    Public varPrepaidAllButton As Boolean  'resvered
    Public varPrepaidAcceptButton As Boolean  'resvered
    Public varPrepaidBlockPartialPay As Boolean  'resvered
    Public varAllowPrepaidCreditOnReload As Boolean  'resvered
    Public varRFIDByPassAllowedTime As String  'resvered


    'jobsheet

    Public varPrintJobSumm As Boolean
    Public varPrintJobDtl As Boolean
    Public varJobSheetNPDText As String

    'CONTACTS\Appointment
    Public varPrintAppSumm As Boolean  'not saved
    Public varPrintAppDtl As Boolean  'not saved

    ' contacts\CAR REG

    Public varPrintCarSumm As Boolean 'not saved
    Public varPrintCarDtl As Boolean 'not saved
    Public varCustomerPriceHistory As Boolean 'reserve 
    ''' <summary>
    ''' A plain Boolean, False by default, like the other button and permission switches nearby.
    ''' </summary>
    Public varAllowDeleteSetItems As Boolean

    Public varDisableUsePriceCodeInRemark As Boolean 'reserve

    Public varDisableNewOrder As Boolean
    ''' <summary>
    ''' Each custom button label is Nothing until assigned; these labels are not checked for length
    ''' or content.
    ''' </summary>
    Public varCustomBtnReceiptLabel As String
    Public varCustomBtnPTCashLabel As String
    Public varCustomBtnContactLabel As String
    Public varCustomBtnStockLabel As String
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

    ' CSV
    Public varCSVSeparator As String 'reserve
    Public varTextDelimiter As String 'reserve


    ''' <summary>
    ''' The logo sizes are Integers, zero by default, held separately for 80mm and A4.
    ''' </summary>
    Public var80mmLogoSize As Integer
    Public varA4LogoSize As Integer

    Public varFullItemPrint As Boolean
    ''' <summary>
    ''' Declared without an As clause, so the field is typed Object and holds whatever is assigned;
    ''' until then it is Nothing, which an If test converts to False.
    ''' </summary>
    Public varPrintOrderSticker

    ''' <summary>
    ''' Like varPrintOrderSticker, these three are Object fields with no declared type, so their
    ''' contents are whatever code stores in them.
    ''' </summary>
    Public varPrintLockerSeparately
    Public varPrintItemSticker
    Public varFullCategoryPrint
    Public varNotifyKitchenChangeTable As Boolean


    ' welsalix FTP server
    Public varFTPServerType As String
    Public varFTPSshHostKeyFingerprint As String
    Public varFTPEnable As Boolean
    Public varFTPAddress As String
    ''' <summary>
    ''' An Integer port, zero until assigned, unlike the String ports used for SMTP and SSH.
    ''' </summary>
    Public varFTPPort As Integer
    Public varFTPUsername As String
    Public varFTPPassword As String  'encrypt
    Public varFTPReport As String
    Public varFTPReportDay As String
    ''' <summary>
    ''' The upload time is split into an Integer hour, an Integer minute and an AM/PM String.
    ''' </summary>
    Public varFTPHour As Integer
    Public varFTPMinute As Integer
    Public varFTPAMPM As String
    ''' <summary>
    ''' The LF and CR export flags are independent, so either, both or neither line ending can be
    ''' selected.
    ''' </summary>
    Public varExportLF As Boolean
    Public varExportCR As Boolean
    Public varReportPrefix As String
    Public varPOSID As String
    Public varFTPSaveCopyAt As String

    Public varFTPPOSOff As Boolean
    Public varFTPDatabase As String
    Public varFTPTable As String
    Public varFTPPOSOffBetween As Boolean
    ''' <summary>
    ''' The POS-off window is stored as an Integer time, an AM/PM String and an Integer count of
    ''' hours, each set separately.
    ''' </summary>
    Public varFTPPOSOffBetweenTime As Integer
    Public varFTPPOSOffBetweenAMPM As String
    Public varFTPPOSOffBetweenHours As Integer

    Public varFTPPath As String

    '  End FTP server
    'Customised Receipt
    Public varInvoicePrinterFooter As String

    Public varItemPrinterTitle As String
    ''' <summary>
    ''' The kitchen layout strings and font sizes are kept apart from the receipt layout settings,
    ''' so changing one leaves the other unchanged.
    ''' </summary>
    Public varItemPrinterLayout As String
    Public varKitchenCustomLayoutCustomer As String
    Public varItemPrinterFooter As String 'reserve
    Public varItemPrinterFontSize As Integer
    Public varItemPrinterOrderLbl As String
    Public varItemPrinterHideSetName As Boolean

    Public varItemPrinterListFontSize As Integer
    Public varItemPrinterTablePaxFontSize As Integer
    Public varItemPrinterHideCatName As Boolean
    Public varItemPrinterDateFontSize As Integer

    Public varItemPrinterKitchenLayout As String
    Public varKitchenCustomLayoutKitchen As String
    Public varItemPrinterItemlistFontSize As Integer

    ''' <summary>
    ''' Two independent display flags, one for each stand display.
    ''' </summary>
    Public varSt1ShowDiscPrice As Boolean
    Public varSt2ShowDiscPrice As Boolean
    Public varUniqueManufacturerCode As Boolean

    Public varAutoHideEmptyCategory As Boolean
    Public varHideAllCategories As Boolean
    Public varHideSetSidebar As Boolean

    Public varHideCustomerBirthday As Boolean
    Public varShowCustomerAging As Boolean

    Public varItemOptionsManual As Boolean

    Public varAlertWhenSelectExpiredCustomer As Boolean
    Public varDisableMembershipPriceExpiredCust As Boolean
    Public varDisplayCurrentBranchCust As Boolean
    ''' <summary>
    ''' Its starting value follows from whether PrepaidCredit_refund is a class or a structure.
    ''' </summary>
    Public varPrepaidCreditRefund As PrepaidCredit_refund

    ' weight scale realtime
    Public varWeightACSSeries As Boolean
    Public varWeightJWLSeries As Boolean
    Public varWeightEqualSeparator As Boolean
    Public varWeightHXZ1 As Boolean
    Public varWeightTMAA As Boolean
    Public varWeightPS1X As Boolean
    ''' <summary>
    ''' Like the other fields without an As clause, this one is an Object that holds whatever value
    ''' is assigned.
    ''' </summary>
    Public varWeightDefaultUnit

    ''' <summary>
    ''' The scroll width is text, so it needs parsing before numeric use.
    ''' </summary>
    Public varDefaultScrollWidth As String

    ' kitchen void item
    Public varPrintKitchenAfterVoid As Boolean

    ' attnd time online
    Public varAttTimeOnline As Boolean

    Public varIconSize As String
    ''' <summary>
    ''' The attendance auth flags are independent, so several checks, or none, can be enabled.
    ''' </summary>
    Public varAttnAuthByMemberStatus As Boolean
    Public varAttnAuthByContactStatus As Boolean
    Public varAttnAuthByWorkPattern As Boolean
    Public varAttnClockAllowUsernameAuth As Boolean
    Public varAttnClockAllowCalvavelAppAuth As Boolean

    'Kitchen Queue + Queue Manager
    Public varKitchenQueueCategory As String
    Public varKitchenShowAllReceiptItems As Boolean
    Public varKitchenHideCompleted As Boolean
    ''' <summary>
    ''' The refresh frequency is an Integer that is zero until assigned; any timer set from it would
    ''' need a positive value.
    ''' </summary>
    Public varKitchenRefreshFrequency As Integer
    Public varKitchenSplitEachCategory As Boolean
    Public varKitchenSplitEachCategoryWindowState As String

    ''' <summary>
    ''' Payment types are Integer codes. Zero is both the default and a storable value, so a zero
    ''' alone does not show whether this was ever set.
    ''' </summary>
    Public varDefaultPaymentType As Integer
    Public varDefaultPaymentTypeBtn As Boolean
    Public varDefaultPaymentType2 As Integer
    Public varDefaultPaymentTypeBtn2 As Boolean

    Public varDefaultUnit As String
    ''' <summary>
    ''' The two discount allowances are Integers, zero by default.
    ''' </summary>
    Public varDefaultAllowanceOCDisc As Integer
    Public varDefaultAllowanceEnterDisc As Integer

    ''' <summary>
    ''' Card charges and their minimum amount are Doubles, with the binary rounding that Double
    ''' arithmetic carries.
    ''' </summary>
    Public varCCCharges As Double
    Public varCCChargesMinPayAmount As Double

    Public varDefaultCostType As String

    ''' <summary>
    ''' Each limit is a flag plus an amount, and some also have a type String; the amount keeps its
    ''' value while the flag is False.
    ''' </summary>
    Public varLimitPrepaidEachTrans As Boolean
    Public varMaxPrepaidEachTrans As Double
    Public varMaxPrepaidEachTransType As String

    Public varLimitRedeemEachTrans As Boolean
    Public varMaxRedeemEachTrans As Double
    Public varMaxRedeemEachTransType As String

    Public varLimitPrepaidEachDay As Boolean
    Public varMaxPrepaidEachDay As Double
    Public varLimitPrepaidEachMonth As Boolean
    Public varMaxPrepaidEachMonth As Double
    ''' <summary>
    ''' The DC charge is a Double, stored next to the prepaid limits but separate from them.
    ''' </summary>
    Public varDCCharges As Double
    Public varLimitRedeemEachDay As Boolean

    Public varMaxRedeemEachDay As Double
    Public varPrepaidMinReceiptTotal As Boolean
    Public varPrepaidMinReceiptTotalValue As Double

    Public varRedeemMinReceiptTotal As Boolean
    Public varRedeemMinReceiptTotalValue As Double

    Public varPrepaidBlockInsertAmt As Boolean

    Public varPrepaidInsufficientEnabled As Boolean
    ''' <summary>
    ''' The insufficient-balance value is an Integer, apart from its enable flag.
    ''' </summary>
    Public varPrepaidInsufficient As Integer

    Public varUseHeaderCustom As Boolean
    Public varShowFirstPaymentType As Boolean

    ''' <summary>
    ''' The buy-from and buy-to bounds are text, so comparing them as strings puts "10" before "9";
    ''' numeric comparison needs a parse first.
    ''' </summary>
    Public varAutoDiscCondBuyFr As String
    Public varAutoDiscCondBuyTo As String
    Public varAutoDiscCondDisc As String
    Public varAutoDiscCondType As String
    Public varAutoDiscCondItemCode As String

    ''' <summary>
    ''' The tax code and per-item tax flags are independent of varTaxEnabled.
    ''' </summary>
    Public varPrintTaxCode As Boolean
    Public varIndividualItemtaxvalue As Boolean

    Public varPriceSet As Boolean
    Public varHideRestaurantSetting As Boolean

    ''' <summary>
    ''' The vehicle tab flag and its three column flags are separate, so columns can be switched on
    ''' while the tab is off.
    ''' </summary>
    Public varShowVehicleTab As Boolean
    Public varShowVehicleRegistNoCol As Boolean
    Public varShowVehicleModelCol As Boolean
    Public varShowVehicleColorCol As Boolean
    Public varDtlTaxAmt As Boolean

    Public varAutoSync As Boolean
    ''' <summary>
    ''' Auto sync time is held as an Integer hour, an Integer minute and an AM/PM String, with the
    ''' frequency as text.
    ''' </summary>
    Public varAutoSyncHour As Integer
    Public varAutoSyncMin As Integer
    Public varAutoSyncAMPM As String
    Public varAutoSyncAllowDelay As Boolean
    Public varAutoSyncFrequency As String

    ''' <summary>
    ''' The two scan methods are independent Strings; nothing keeps them different from each other.
    ''' </summary>
    Public varScanMethod As String
    Public varScanMethod2 As String

    Public varScanPopNewItemNotExist As Boolean

    Public varAutoCheckPhysicalCheck As Boolean

    Public varAutoCheckRedeemable As Boolean

    ''' <summary>
    ''' Each receipt status has its own label String, Nothing until set, plus service flags for
    ''' three of the statuses.
    ''' </summary>
    Public varReceiptStatusTextNone As String
    Public varReceiptStatusTextTakeAway As String
    Public varReceiptStatusTextDineIn As String
    Public varReceiptStatusTextNotPaid As String
    Public varReceiptStatusTextClose As String
    Public varReceiptStatusTextDelivery As String
    Public varReceiptStatusSrvcTakeAway As Boolean
    Public varReceiptStatusSrvcDineIn As Boolean
    Public varReceiptStatusSrvcDelivery As Boolean

    Public varPrintSplitPayInfo As Boolean

    Public varItemOnTheFlyPrice As Boolean

    Public varItemBtnShowDesc As Boolean
    ''' <summary>
    ''' Button font size, height, width and panel height are Integers, all zero until assigned.
    ''' </summary>
    Public varItemBtnFontSize As Integer

    Public varItemBtnHeight As Integer
    Public varItemBtnWidth As Integer

    Public varItemPanelHeight As Integer

    Public varItemBtnShowOnhand As Boolean
    Public varItemBtnShowPrice As Boolean

    Public varRefreshLayoutManually As Boolean

    Public varAllowNegativeQty As Boolean
    ''' <summary>
    ''' The tendered limit is an Integer and its action is text; the limit is stored whatever the
    ''' action holds.
    ''' </summary>
    Public varTenderedLimit As Integer
    Public varTenderedLimitAction As String
    Public varShowLayoutFirst As Boolean
    Public varTopMost As Boolean

    Public varSMSDefaultCountryCode As String
    'Receipt Search limit
    Public varReceiptTableSearchHourLimit As Integer
    Public varKeepLayoutOpen As Boolean

    Public varCouponAttachOnly As Boolean

    Public varGeneratePDFReport As Boolean

    Public varSyncBtn As Boolean

    ''' <summary>
    ''' Offline mode and its duplicate-contact permission are separate flags.
    ''' </summary>
    Public varOfflineMode As Boolean
    Public varOfflineModeAllowDuplicateContact As Boolean
    Public varShiftPeriod As String

    Public varForceDeleteContact As Boolean

    Public varShowIntroducerTree As Boolean
    ''' <summary>
    ''' The terminal number is an Integer while the terminal name and header name are Strings;
    ''' nothing links them.
    ''' </summary>
    Public varTerminalNo As Integer
    Public varTerminalName As String
    Public varHeaderTerminalName As String
    ''' <summary>
    ''' The header row font sizes are Strings, unlike the Integer font sizes elsewhere.
    ''' </summary>
    Public varHeaderSecondRowFontSize As String
    Public varHeaderFirstRowFontSize As String

    Public varTerminalClientServer As String

    ''' <summary>
    ''' Font family names are free text, one for narrow receipts and one for A4.
    ''' </summary>
    Public varReceiptFontFamily As String
    Public varReceiptFontFamilyA4 As String

    ' Runner
    Public varRunnerUserName As String
    Public varRunnerPassword As String
    Public varRunnerInvLoc As String
    '----Management
    ' Receipt Status User Control
    Public varReceiptStatusShowItem As Boolean
    Public varReceiptStatusShowQty As Boolean
    Public varReceiptStatusShowRemark As Boolean
    Public varReceiptStatusShowProgress As Boolean
    Public varReceiptStatusShowStatus As Boolean
    Public varReceiptStatusShowTable As Boolean
    Public varReceiptStatusShowChef As Boolean
    Public varReceiptStatusShowTransNo As Boolean

    'SQL Account integrate
    Public varSQLAccDBPath As String
    Public varSQLAccDBName As String
    Public varSQLAccUsername As String
    Public varSQLAccPassword As String
    Public varSQLAccDefaultGLDebit As String
    Public varSQLAccDefaultCompany As String
    Public varSQLAccDefaultGLCredit As String
    Public varSQLAccInvPrefix As String
    ''' <summary>
    ''' The next invoice number and its length are both Strings. Padding "7" to a length of "5" to
    ''' get "00007" requires converting both to numbers first.
    ''' </summary>
    Public varSQLAccNextInvNo As String
    Public varSQLAccInvNoLen As String
    Public varSQLAccUseReceiptNo As Boolean
    Public varSQLAccExportLoc As String
    Public varSQLACCExportCat As Boolean
    Public varSQLACCExportRecp As Boolean
    Public varSQLACCExportCatItem As Boolean
    Public varSQLACCExportCust As Boolean
    Public varPrintPettyCashInOut As Boolean
    Public varPrepaidCreditsResetEnable As Boolean
    Public varPrepaidResetFrequency As String
    ''' <summary>
    ''' The reset value is a Double, while the frequency is text.
    ''' </summary>
    Public varPrepaidResetValue As Double

    Public varPrepaidResetWhenMemberExpire As Boolean
    ''' <summary>
    ''' The collective and individual reset flags are independent, so both may be True.
    ''' </summary>
    Public varPrepaidResetCollectively As Boolean
    Public varPrepaidResetIndividually As Boolean

    ''' <summary>
    ''' The monthly reset day is an Integer, zero by default; nothing here limits it to the days of
    ''' a month.
    ''' </summary>
    Public varPrepaidResetMonthlyOn As Integer

    Public varEnableTask As Boolean

    Public varRunnerPopUpAlert As Boolean

    Public varForceUsePettyCashNotes As Boolean

    Public varPaymentInfoAlign As String
    Public varSharedFolder As String
    Public varSharedImages As Boolean
    Public varSharedAdmin As Boolean
    Public varItemBtnShowItemName As Boolean
    Public varAutoSelDiscItem As Boolean

    Public varAutoBackUpRunnerEnable As Boolean
    ''' <summary>
    ''' The backup interval is an Integer, zero until set.
    ''' </summary>
    Public varAutoBackupRunnerInterval As Integer

    'Item Sticker - Beauty Category
    Public varItemStickerCategory As String
    Public varItemStickerMFGCode As Boolean
    Public varItemStickerCompanyLogo As Boolean
    Public varItemStickerLogo As String
    Public varItemStickerItemName As Boolean
    Public varItemStickerItemOptions As Boolean
    Public varItemStickerCustName As Boolean
    Public varItemStickerTableNo As Boolean
    Public varItemStickerReceiptNo As Boolean
    Public varItemStickerReceiptDate As Boolean
    Public varUseLogoKitchen As Boolean
    Public varUseLogoKitchenFooter As Boolean

    Public varKitchenTimeIn As Boolean
    Public varKitchenTimeOut As Boolean

    Public varKitchenServiceDate As Boolean
    ''' <summary>
    ''' Each kitchen date flag has its own label String, kept while the flag is off.
    ''' </summary>
    Public varKitchenServiceDateLabel As String

    Public varKitchenServiceDoneDate As Boolean
    Public varKitchenServiceDoneDateLabel As String

    Public varKitchenPrintReceiptDate As Boolean
    Public varKitchenPrintLastUpdate As Boolean
    Public varRounding As Boolean

    Public varRewardPointAfterItemDiscount As Boolean

    Public varMvRecpStatFooter As Boolean
    ''' <summary>
    ''' An Integer font size, stored apart from varMvRecpStatFooter.
    ''' </summary>
    Public varRecpStatFontSizeFooter As Integer

    ' General
    Public varEnableMFGAutoGen As Boolean
    Public varMFGPrefix As String
    ''' <summary>
    ''' The MFG length is an Integer and the prefix is a String; nothing here bounds the length.
    ''' </summary>
    Public varMFGLength As Integer

    Public varMFGSequencial As Boolean

    Public varAutoInsertOnHandQty As Boolean

    Public varAutoInsertLastRecvQty As Boolean

    ''' <summary>
    ''' Reminders come in three numbered slots per kind, each an enable flag with an Integer day
    ''' count that keeps its value while the flag is off.
    ''' </summary>
    Public varEnableBirthdayReminder1 As Boolean

    Public varBirthdayReminderDay1 As Integer

    Public varEnableBirthdayReminder2 As Boolean

    Public varBirthdayReminderDay2 As Integer

    Public varEnableBirthdayReminder3 As Boolean

    Public varBirthdayReminderDay3 As Integer

    Public varEnableCustomerNoTransAlert1 As Boolean

    Public varCustomerNoTransAlert1 As Integer

    Public varEnableCustomerNoTransAlert2 As Boolean

    Public varCustomerNoTransAlert2 As Integer

    Public varEnableCustomerNoTransAlert3 As Boolean

    Public varCustomerNoTransAlert3 As Integer

    Public varEnableMFGExpiryReminder1 As Boolean

    Public varMFGExpiryReminderDay1 As Integer

    Public varEnableMFGExpiryReminder2 As Boolean

    Public varMFGExpiryReminderDay2 As Integer

    Public varEnableMFGExpiryReminder3 As Boolean

    Public varMFGExpiryReminderDay3 As Integer

    Public varEnableCustomExpiryReminder1 As Boolean

    Public varCustomExpiryReminderDay1 As Integer

    Public varEnableCustomExpiryReminder2 As Boolean

    Public varCustomExpiryReminderDay2 As Integer

    Public varEnableCustomExpiryReminder3 As Boolean

    Public varCustomExpiryReminderDay3 As Integer

    ''' <summary>
    ''' The aging alerts follow the same three-slot pattern, with Integer thresholds that are zero
    ''' by default.
    ''' </summary>
    Public varEnableCustomerAgingAlert1 As Boolean

    Public varCustomerAgingAlert1 As Integer

    Public varEnableCustomerAgingAlert2 As Boolean

    Public varCustomerAgingAlert2 As Integer

    Public varEnableCustomerAgingAlert3 As Boolean

    Public varCustomerAgingAlert3 As Integer

    Public varEnableVehicleNextServiceReminder1 As Boolean

    Public varVehicleNextServiceReminderDay1 As Integer

    Public varEnableVehicleNextServiceReminder2 As Boolean

    Public varVehicleNextServiceReminderDay2 As Integer

    Public varEnableVehicleNextServiceReminder3 As Boolean

    Public varVehicleNextServiceReminderDay3 As Integer

    Public varEnableStockSummaryEmail As Boolean

    ''' <summary>
    ''' The door port and baud are Strings, so they need parsing before numeric use.
    ''' </summary>
    Public varDoorAccess As Boolean
    Public varDoorComPort As String
    Public varDoorBaudRate As String

    Public varSelectSalesGL As Boolean
    Public varSelectPurchaseGL As Boolean
    Public varSelectCOGGL As Boolean
    '\Report Header
    'report\header logo settings
    Public varReportHeaderCustom As Boolean
    Public varReportHeader1 As String
    Public varReportHeader2 As String
    Public varReportHeader3 As String
    Public varReportHeader4 As String
    Public varReportHeader5 As String
    Public varReportHeader6 As String
    Public varReportHeaderImage As String
    Public varReportImageCustom As Boolean

    Public varReportLogo As String
    Public varUseReportLogo As Boolean
    Public varUseLogoReportFooter As Boolean

    ' report signature

    Public varReportLeftSignature As Boolean
    Public varReportCenterSignature As Boolean
    Public varReportRightSignature As Boolean

    Public varReportLeftSignatureRole As String
    Public varReportCenterSignatureRole As String
    Public varReportRightSignatureRole As String

    ''' <summary>
    ''' Each meal boundary is a full Date value holding both date and time, and all start at the
    ''' same default value. Comparing only the time of day needs TimeOfDay on both sides.
    ''' </summary>
    Public varBreakfastTo  As Date
    Public varBreakfastFrom  As Date
    Public varLunchTo  As Date
    Public varLunchFrom  As Date
    Public varDinnerTo  As Date
    Public varDinnerFrom As Date

    'Customer Number Layout
    Public varCNLayout As String



    Public varCNHeaderCustom As Boolean 'reserve
    Public varCNHeader1 As String 'reserve
    Public varCNHeader2 As String 'reserve
    Public varCNHeader3 As String 'reserve
    Public varCNHeader4 As String 'reserve
    Public varCNHeader5 As String 'reserve
    Public varCNHeader6 As String 'reserve
    Public varTitleForCN As String 'reserve
    Public varTitleForCNFont As Integer 'reserve


    ''' <summary>
    ''' This flag and varShutDownAfterAutoSync below it are separate fields, so each can be set
    ''' without the other.
    ''' </summary>
    Public varShutDownAfterSync As Boolean


    'Settings
    '----
    Public varShutDownAfterAutoSync As Boolean
    Public varIncItemDescSearch As Boolean
    Public varIncItemPriceSearch As Boolean
    Public varIncItemOnHandSearch As Boolean
    Public varStockRcvCashOutPos As Boolean
    Public varStockRcvUpdateFixCost As Boolean
    Public var2ndHideRowCheckedRow As Boolean
    ''' <summary>
    ''' Each never-show flag is False by default, so every message it controls is shown until the
    ''' flag is set.
    ''' </summary>
    Public varNeverShowMsgNoPriceAnonymous As Boolean
    Public varNeverShowMsgNoPriceContact As Boolean
    Public varNeverShowMsgRestartToLoadNewData As Boolean
    Public varNeverShowMsgSymbolsAndSpacesRemove As Boolean
    Public varNeverShowMsgZeroOutPettyCashCloseAccount As Boolean

    Public varNeverShowMsgZeroOutPettyCashCloseShift As Boolean
    Public varNeverAskConfirmationRemoveDiscForRedeem As Boolean
    Public varNeverShowReminderAverageCostNewItem As Boolean
    Public varNeverShowReminderAverageCostEditItem As Boolean
    Public varNeverShowMsgCreditCardSwiped As Boolean
    Public varAutoCloseMsgBoxOutOfStock As Boolean
    Public varNeverShowMsgOverwriteRemark As Boolean

    Public varManualClearTable As Boolean

    Public varLayoutReminder As Boolean
    ''' <summary>
    ''' The reminder minutes are an Integer, stored apart from varLayoutReminder.
    ''' </summary>
    Public varReminderMinu As Integer
    Public varAutoSelectContact As Boolean
    ''' <summary>
    ''' The dashline colour is text and needs parsing into a colour.
    ''' </summary>
    Public varReportDashlineColor As String

    Public varPettyCashLimitEnableEmail As Boolean
    Public varEnableItemUnderSalesEmail As Boolean

#Region "Export Inventory Items from Management"
    ''' <summary>
    ''' One Boolean per exportable item column, all False by default, so an export built from these
    ''' flags selects no column until some are set.
    ''' </summary>
    Public varExportNo As Boolean
    Public varExportItemCode As Boolean
    Public varExportOnHand As Boolean
    Public varExportBlank As Boolean
    Public varExportPhysicalCheck As Boolean
    Public varExportPriceChangeble As Boolean
    Public varExportPrice As Boolean
    Public varExportMfgCode As Boolean
    Public varExportDesc As Boolean
    Public varExportCategory As Boolean
    Public varExportCostType As Boolean
    Public varExportAllCategories As Boolean
    Public varExportType As Boolean
    Public varExportCost As Boolean
    Public varExportUnit As Boolean
    Public varExportSerialControl As Boolean
    Public varExportConsignment As Boolean
    Public varExportReorderLevel As Boolean
    Public varExportMaxLevel As Boolean
    Public varExportTaxEnable As Boolean
    Public varExportTaxType As Boolean
    Public varExportTaxValue As Boolean
    Public varExportTaxCode As Boolean
    Public varExportAllBranches As Boolean
    Public varExportBarcodeSet As Boolean
    Public varExportNickname As Boolean
    Public varExportPriceID As Boolean
    Public varExportMemberCategory As Boolean
    Public varExportDiscount As Boolean
    Public varExportDiscountType As Boolean
    Public varExportPrmoDateFrom As Boolean
    Public varExportPromoDateTo As Boolean
    Public varExportPromoTimeFrom As Boolean
    Public varExportPromoTimeTo As Boolean
    Public varExportWeekdayPromo As Boolean
    Public varExportPromoType As Boolean
    Public varExportForceDisplayPrice As Boolean
    Public varExportDisplayPriceValue As Boolean
    Public varExportPriceTitle As Boolean
    Public varExportQty As Boolean
    Public varExportQtyTo As Boolean
    Public varExportMinQty As Boolean
    Public varExportQtyChangable As Boolean
    Public varExportBatch As Boolean
    Public varExportOrder As Boolean
    Public varExportRemark As Boolean
    Public varExportFirstLvlComm As Boolean
    Public varExportMaxCommission As Boolean
    Public varExportRedeemable As Boolean
    Public varExportAffiliateModel As Boolean
    Public varExportMustChangePrice As Boolean
    Public varExportMushChangeQty As Boolean
    Public varExportMfgExpCtrl As Boolean
    Public varExportCustomExtCtrl As Boolean
    Public varExportAutoAddLocker As Boolean
    Public varExportAutoAddLockerDays As Boolean
    Public varExportAutoPetthCashOut As Boolean
    Public varExportQtyLimitForDisc As Boolean
    Public varExportQtyLimitForTrans As Boolean
    Public varExportNonProfit As Boolean
    Public varExportSerialCtrlOnline As Boolean
    Public varExportReloadCredit As Boolean
    Public varExportQtyByReceiptTime As Boolean
    Public varExportStatus As Boolean
    Public varExportCustomerCheck As Boolean 'reserve
    Public varExportMinimumPrice As Boolean 'reserve
    Public varExportProperties As Boolean 'reserve
    Public varExportItemBtnColour As Boolean 'reserve
    Public varExportAutoHide As Boolean 'reserve
    Public varExportOptionsLimit As Boolean 'reserve
    Public varExportMustServiceBy As Boolean 'reserve

    Public varExportTourismTaxEnabled As Boolean 'reserve
    Public varExportTourismTaxType As Boolean 'reserve
    Public varExportTourismTaxAmount As Boolean 'reserve

    Public varExportPriceCode As Boolean 'reserve
    Public varExportPriceType As Boolean 'reserve
    Public varExportPriceTypeAmount As Boolean 'reserve
    Public varExportWeight As Boolean 'reserve
    Public varExportLength As Boolean 'reserve
    Public varExportHeight As Boolean 'reserve
    Public varExportWidth As Boolean 'reserve
    Public varExportItemOptions As Boolean 'reserve
    Public varExportShelfLife As Boolean 'reserve


    Public varExportAutoAddServBy As Boolean 'reserve
    Public varExportAutoGetWeight As Boolean 'reserve
    Public varExportWebsite As Boolean 'reserve
    Public varExportUseLater As Boolean 'reserve
    Public varExportLifeTimeQty As Boolean 'reserve
    Public varExportDailyQty As Boolean 'reserve
    Public varExportMustChangeRemark As Boolean 'reserve
    Public varExportWorkmanship As Boolean 'reserve
    Public varExportSalesGL As Boolean 'reserve
    Public varExportPurchaseGL As Boolean 'reserve
    Public varExportCOGSGL As Boolean 'reserve
    Public varExportVideoLink As Boolean 'reserve
    Public varExportVideoDuration As Boolean 'reserve

    Public varExportMaxCommissionType As Boolean 'reserve
    Public varExportCannotPayWithPrepaid As Boolean 'reserve

    Public varExportTaxGLAcc As Boolean 'reserve

    Public varExportInputTaxEnabled As Boolean 'reserve
    Public varExportInputTaxType As Boolean 'reserve
    Public varExportInputTaxAmount As Boolean 'reserve
    Public varExportInputTaxCode As Boolean 'reserve
    Public varExportInputTaxGLAcc As Boolean 'reserve

    ''' <summary>
    ''' The export path is a String; whether the folder exists is not checked here.
    ''' </summary>
    Public varExportPath As String
#End Region


#Region "Export Contact Details from Management"
    ''' <summary>
    ''' Contact export columns use the same one-flag-per-column pattern as the item export flags.
    ''' </summary>
    Public varExportContName As Boolean
    Public varExportContPIC As Boolean 'reserve
    Public varExportContNRIC As Boolean
    Public varExportContAddress As Boolean
    Public varExportContPostCode As Boolean
    Public varExportContCity As Boolean
    Public varExportContState As Boolean
    Public varExportContEmail As Boolean
    Public varExportContMobile As Boolean
    Public varExportContPhone As Boolean
    Public varExportContHome As Boolean
    Public varExportContFax As Boolean 'reserve
    Public varExportContRemark As Boolean
    Public varExportContCustomMemberNo As Boolean
    Public varExportContDOB As Boolean
    Public varExportContAltEmail As Boolean

    Public varExportContAge As Boolean
    Public varExportContGender As Boolean

    Public varExportContJobPosition As Boolean
    Public varExportContJobField As Boolean
    Public varExportContJobCompany As Boolean
    Public varExportContInsertedOn As Boolean
    Public varExportContPrepaid As Boolean
    Public varExportContRedeem As Boolean
    Public varExportContLedgerAcc As Boolean
    Public varExportContSalutaion As Boolean
    Public varExportContCountry As Boolean 'reserve
    Public varExportContWebAdd As Boolean 'reserve
    Public varExportContPos As Boolean 'reserve
    Public varExportContTerm As Boolean 'reserve
    Public varExportContStatus As Boolean 'reserve
    Public varExportContContactGroup As Boolean 'reserve
    Public varExportContMemberCat As Boolean 'reserve
    Public varExportContMemberNo As Boolean 'reserve
    Public varExportContMemberJoinDate As Boolean 'reserve
    Public varExportContMemberStatus As Boolean 'reserve
    Public varExportContEmployeeUsercode As Boolean
    Public varExportContCustType As Boolean 'reserve
    Public varExportContNationality As Boolean 'reserve
    Public varExportContRace As Boolean 'reserve
    Public varExportContCreditBalResetFre As Boolean 'reserve
    Public varExportContCreditBalResetVal As Boolean 'reserve
    Public varExportContMembershipFrom As Boolean 'reserve
    Public varExportContMembershipTo As Boolean 'reserve
    Public varExportContGSTNo As Boolean 'reserve
    Public varExportContBranch As Boolean 'reserve
    Public varExportContUpline As Boolean 'reserve
    Public varExportContReferrer As Boolean 'reserve
    Public varExportContRecommender As Boolean 'reserve
    Public varExportContSponsor As Boolean 'reserve
    Public varExportContIbo As Boolean 'reserve

#End Region

    ''' <summary>
    ''' The three minimum-price rules are independent flags, so all three may be True at once.
    ''' </summary>
    Public varAlertPriceLessThanMinPrice As Boolean 'reserve
    Public varRejectPriceLessMinPrice As Boolean 'reserve
    Public varAuthPriceLessMinPrice As Boolean 'reserve

    Public varUseBothImage As Boolean 'reserve

    Public varPrepaidCreditResetAutoPrint As Boolean ' reserve

    Public varDontFilterItemByVendor As Boolean 'reserve

    Public varAutoPosStatusOrder As String 'reserve
    Public varAutoPosStatusCash As String 'reserve

    Public varEnableVendorReorderStockEmail As Boolean

    Public varDualScreenLayoutCentralizeMonitor As Boolean 'reserve

    ''' <summary>
    ''' An Integer count of seconds, zero by default.
    ''' </summary>
    Public varDualScreenLayoutCentralizeMonitorSeconds As Integer 'reserve

    Public varDualScreenTranInfo As Boolean 'reserve

    Public varDualScreenTransInfoClose As Integer 'reserve

    Public varQRCodeImg As String 'reserve
    Public varQRCodeLink As String 'reserve
    Public varFooterQRCode As Boolean 'reserve
    ''' <summary>
    ''' The QR width is an Integer, while the image and link are Strings.
    ''' </summary>
    Public varQRCodeWidth As Integer 'reserve

    ''' <summary>
    ''' The date format is free text, so text that is not a valid format fails only when it is
    ''' applied.
    ''' </summary>
    Public varHeaderDateFormat As String

    ''' <summary>
    ''' A Double used as a count is held alongside the other settings; fractional values are
    ''' storable.
    ''' </summary>
    Public varCCDuplicateCopyReceipt As Double 'reserve

    'Order Only Kiosk
    Public varOrderKioskCustomer As Boolean 'reserve
    Public varOrderKioskLocation As Boolean 'reserve
    Public varOrderKioskTime As Boolean 'reserve
    Public varOrderKioskTendered As Boolean 'reserve
    Public varOrderKioskCheckOrder As Boolean  'reserve
    Public varOrderKioskOrder As Boolean 'reserve
    Public varOrderKioskExact As Boolean  'reserve
    Public varOrderKioskCash As Boolean  'reserve

    'Order Receipt A4
    Public varORA4Layout As String
    ''' <summary>
    ''' The over-payment flag is separate from the A4 layout strings.
    ''' </summary>
    Public varORAllowOverPayment As Boolean

    Public varORCustomLayout As String

    'Receipt Status
    Public varReceiptStatusEnableOCC As Boolean
    ''' <summary>
    ''' The OCC value is text, apart from its enable flag.
    ''' </summary>
    Public varReceiptStatusOCC As String

    Public varScanMethodList As String

    Public varAutoCheckInType As String
    Public varAutoCheckOutType As String
    ''' <summary>
    ''' An Integer number of minutes, zero by default.
    ''' </summary>
    Public varLateCloseShiftDiffMinutes As Integer

    ' qmanatger client
    Public varLayoutEnableCountDown As Boolean
    ''' <summary>
    ''' The three countdown units are each stored as a UUID String.
    ''' </summary>
    Public varLayoutCountDownHourUnituuid As String
    Public varLayoutCountDownMinuteUnituuid As String
    Public varLayoutCountDownSecondsUnituuid As String

    Public varLayoutShowTimer As Boolean
    Public varLayoutShowPending As Boolean
    Public varLayoutShowServBy As Boolean
    Public varLayoutLimitServeOneTable As Boolean

    ' better header
    Public varGlobalReceiptHeader As Boolean

    'new header insert >>
    Public var80UseHeader As Boolean
    Public var80ReceiptHeader1 As String
    Public var80HeaderFirstRowFontSize As String
    Public var80HeaderSecondRowFontSize As String
    Public var80ReceiptHeader2 As String
    Public var80ReceiptHeader3 As String
    Public var80ReceiptHeader4 As String
    Public var80ReceiptHeader5 As String
    Public var80ReceiptHeader6 As String

    Public varA4UseHeader As Boolean
    Public varA4ReceiptHeader1 As String
    Public varA4HeaderFirstRowFontSize As String
    Public varA4HeaderSecondRowFontSize As String
    Public varA4ReceiptHeader2 As String
    Public varA4ReceiptHeader3 As String
    Public varA4ReceiptHeader4 As String
    Public varA4ReceiptHeader5 As String
    Public varA4ReceiptHeader6 As String
    'new header insert <<

#Region " Autoprint Receipt Status"
    REM for superuser
    Public varPrintVoidedReceipt As Boolean 'Usage reserver only
    REM for superuser
    Public varPrintEditedReceipt As Boolean 'Usage reserver only
    REM for connected like Demo
    Public varDummyPrint As Boolean 'Usage reserver only
    REM for connected like Demo
    Public varDuplicateOriToDummy As Boolean 'Usage reserver only
#End Region

    ''' <summary>
    ''' The item limit is an Integer, zero by default.
    ''' </summary>
    Public varCategoryItemLimit As Integer

    Public varEnableMembershipReminder1 As Boolean

    ''' <summary>
    ''' The membership reminders follow the three-slot pattern, with Integer day counts.
    ''' </summary>
    Public varMembershipReminderDay1 As Integer

    Public varEnableMembershipReminder2 As Boolean

    Public varMembershipReminderDay2 As Integer

    Public varEnableMembershipReminder3 As Boolean

    Public varMembershipReminderDay3 As Integer

    Public varEnableServiceHistoryAlert As Boolean

    Public varRunnerEnableUploadReceipts As Boolean
    ''' <summary>
    ''' An Integer age threshold, stored apart from the upload enable flag.
    ''' </summary>
    Public varRunnerUploadReceiptsOld As Integer

    Public varDisableLayoutBtn As Boolean

    Public varAutoCalcRptTtl As Boolean

    Public varDiscCategoryItem As String

    Public varEnableCallXCounter As Boolean

    Public varLimitDisplayMyQueue As Boolean

    Public varContactListShowGroup As Boolean

    Public varContactListShowAssign As Boolean

    ''' <summary>
    ''' Bulk payment type is an Integer code like the other default payment types, zero until set.
    ''' </summary>
    Public varDefaultBulkPaymentType As Integer

    Public varEnableQmngAutoRefresh As Boolean

    ''' <summary>
    ''' An Integer refresh time, stored apart from varEnableQmngAutoRefresh.
    ''' </summary>
    Public varQmngRefreshT As Integer
    Public varLocalReportPath As String


    Public varKitchenCustomerAddress As Boolean

    Public varForceBarcodePrice As Boolean

    Public varCustomerType As String
    ''' <summary>
    ''' A Double, so fractional deviations are kept.
    ''' </summary>
    Public varPermissiblePriceDeviation As Double
    Public varPOLayout As String

    'quotation layout
    Public varQuotationLayout As String

    '4 new list column display
    Public varInvListColSqc As String
    Public varContactListColSqc As String
    Public varPOListColSqc As String
    Public varReceiptStatusListColSqc As String
    Public varItemListColSqc As String
    Public varSearchCustomerColSqc As String
    Public varShowInvDono As Boolean


    Public varPrepaidChargeTax As Boolean
    Public varRedeemChargeTax As Boolean
    Public varRedeemNoDiscountsAllowed As Boolean
    Public varRedeemNotEarnedWithRedeemPay As Boolean
    Public varRedeemDisabledExpiredMembership As Boolean
    Public varAllowVoidReceiptPaidWithRedeemPoint As Boolean
    ''' <summary>
    ''' The void action is free text, like the one for prepaid receipts.
    ''' </summary>
    Public varActionAfterVoidRedeemReceipt As String

    Public varDualScreenStock As Boolean
    ''' <summary>
    ''' An Integer font size, zero by default, while the stock item list is a single String.
    ''' </summary>
    Public varDualScreenStockFontSize As Integer

    Public varDualScreenStockItemList As String

    'extra_disc_percent decimal value option
    Public varExtraDiscPercentDecimal As Integer


    Public varAbleShareTable As Boolean
    Public varAutoClearOrderChangeTable As Boolean

    Public varEmailWithCAEmail As Boolean

    Public varContactListShowAltEmail As Boolean

    Public varItemDefaultRemark As Boolean

    Public varPosDiscountCentralize As Boolean
    'varTransInfoCloseTimer
    Public varTransInfoCloseTimer As Integer
    'end varTransInfoCloseTimer


    Public varItemNameWithNick As Boolean

    Public varItemType As Boolean
    Public varAuthByWorkPatternTime As Boolean
    Public varAuthByMemberStatus As Boolean
    Public varAuthByContactStatus As Boolean

    'START NEW LOGIN
    Public varLoginChoiceHRM As Boolean
    Public varLoginChoiceCTI As Boolean
    Public varLoginChoiceInventoryMng As Boolean
    Public varLoginChoiceCrm As Boolean
    Public varLoginChoiceAccounting As Boolean
    Public varLoginChoiceBarcodePrinting As Boolean
    Public varLoginChoicePOSClient As Boolean
    Public varLoginChoiceItemScanner As Boolean
    Public varLoginChoiceAttendance As Boolean
    Public varLoginChoiceQueueMng As Boolean
    Public varLoginChoiceQueueNumber As Boolean
    Public varLoginChoiceQueueKitchen As Boolean
    Public varLoginChoiceQueueDisplay As Boolean
    Public varLoginChoiceWorkshop As Boolean
    Public varLoginChoiceKitchenQueue As Boolean
    Public varLoginChoiceOrderKiosk As Boolean
    Public varLoginChoicePrepaidBalanceKiosk As Boolean
    'END NEW LOGIN

    ' z report field selection

    Public varZReportGrossIncNet As Boolean
    Public varZReportGrossIncTax As Boolean
    Public varZReportGrossIncService As Boolean
    Public varZReportGrossIncDiscount As Boolean
    Public varZReportCollectedInsertDate As Boolean
    Public varZReportCollectedReceiptDate As Boolean
    Public varZReportFloat As Boolean
    Public varZReportTaxInSales As Boolean
    Public varZReportVirtualInCollected As Boolean


    ' print customer ic and customer number
    Public varReportCustomerIC As Boolean
    Public varReportCustomerCustomMemberNo As Boolean

    Public varEnableNotificationSoundForAlert As Boolean

    Public varAutoReceiveQuickReceive As Boolean
    Public varReceiptRunningNoByTerminal As Boolean

    'Alipay Real Time Query API
    Public varAlipayRequestGateway As String
    'END ALIPAY

    Public varOptoJobSheetPrefix As String
    Public varForceSelectedPriceForNewPriceScheme As Boolean

    'start alipay variable

    Public varAlipayMerchantName As String
    Public varAlipayMerchantID As String
    Public varAlipayMerchantIndustry As String
    Public varAlipayStoreID As String
    Public varAlipayStoreName As String
    Public varAlipayPartnerID As String
    Public varAlipayMD5Key As String
    Public varAlipaySubject As String
    'end alipay variable
    'start i pay
    Public varIpay88MerchantKey As String
    Public varIpay88MerchantCode As String
    'end ipay variable


    Public varCSBackup As Boolean
    Public varShowMatchUnpaidOnly As Boolean


    'Disable all autorun
    Public varDisableTimer As Boolean
    Public varDisableMembershipExpiryChecks As Boolean
    Public varDisableComboboxContactUpdate As Boolean
    Public varDisableEventReminder As Boolean
    Public varDisableInstallmentAlert As Boolean
    Public varDisableFTPUpload As Boolean
    Public varDisableReceiptAlert As Boolean
    Public varDisableOnlineContactChecks As Boolean
    Public varRecordPasswordAuth As Boolean
    ''' <summary>
    ''' The split option count is an Integer, zero by default.
    ''' </summary>
    Public varSplitOptionList As Integer
    ''' <summary>
    ''' The round-up amount is a Double and its method is a String, stored separately.
    ''' </summary>
    Public varAffiliateRoundUp As Double
    Public varAffiliateRoundUpMethod As String

#Region "QuickReceive"
    ''' <summary>
    ''' The quick receive flags are independent of varStockRcvUpdateFixCost, even though the names
    ''' are similar.
    ''' </summary>
    Public varQuickReceiveManualClear As Boolean
    Public varCloseAfterReceive As Boolean
    Public varQuickReceiveUpdateFixCost As Boolean
#End Region

#Region "Import GL / Adjustment"

    ''' <summary>
    ''' One flag per import type; all can be set together.
    ''' </summary>
    Public varImportGeneralLedger As Boolean
    Public varImportInventoryItemBalance As Boolean
    Public varImportReceiptList As Boolean
    Public varImportAdjustments As Boolean
    Public varImportInventoryReceive As Boolean

#End Region


    'webcame snap setting
    Public varWebcamSnapEnabled As Boolean
    ''' <summary>
    ''' An Integer number of days, zero by default.
    ''' </summary>
    Public varWebcamSnapDays As Integer

#Region "Atendance variables"

    ''' <summary>
    ''' An Integer timer value, zero until assigned.
    ''' </summary>
    Public varAttnTypeDefaultTimer As Integer


#End Region

#Region "Appointment Variables"

    Public varAppTableTimeOverlap As Boolean
    Public varAppAssignTimeOverlap As Boolean

    ''' <summary>
    ''' The three appointment states are Strings, while the hours threshold is an Integer.
    ''' </summary>
    Public varApptNew As String
    Public varApptExpired As String
    Public varApptCompleted As String

    Public varApptNewHours As Integer
#End Region

    Public varServiceByRecommend As Boolean
#Region "Pager Variables"
    Public varPagerEnable As Boolean
    ''' <summary>
    ''' The pager quantity is an Integer, zero by default, stored apart from the enable flag.
    ''' </summary>
    Public varPagerQty As Integer
    Public varPagerCompul As Boolean
    Public varPagerPopupCompul As Boolean
#End Region

    Public varItemAutoGenerateGL As Boolean

    ''' <summary>
    ''' Default GL accounts are Strings, each Nothing until set.
    ''' </summary>
    Public varDefItemSalesGL As String
    Public varDefItemPurchaseGL As String
    Public varDefItemCOGGL As String
    Public varDefReceiptCustGL As String
    Public varDefReceiptDiscGL As String
    Public varDefReceiptOtherGL As String
    Public varDefSalesGL As String 'varDefSalesGL = varDefReceiptCustGL + varDefReceiptDiscGL + varDefReceiptOtherGL

    Public varPetJobSheetPrefix As String
#Region "Locker slip print out"
    Public varLockerPrintOutSlip As Boolean
    Public varLockerPrintInSlip As Boolean
#End Region

    'Qty by time

    Public varQtyByTimeFree10Min As Boolean
    Public varBackupDeleteConfirm As backupDeleteConfirmation

    ''' <summary>
    ''' Highlight periods are Integer day counts, zero by default.
    ''' </summary>
    Public varContactListMemberExpiryHighlightDays As Integer
    Public vardob_highlight_days As Integer
    Public vargroup_Expiry_highlight_days As Integer

#Region "Layout Button Next Queue Number"
    Public varQnumBgImg As String
    Public varQmanagerLayout As String
    ''' <summary>
    ''' The prepare and collect limits are Integers, zero until set.
    ''' </summary>
    Public varQnumL2PrepareLimit As Integer
    Public varQnumL2CollectLimit As Integer
    Public varReceiptless As Boolean
    Public varReceiptlessReqPhone As Boolean
    ''' <summary>
    ''' The theme colours are text and need parsing into colour values.
    ''' </summary>
    Public varThemeBackColor As String
    Public varThemeItemPanelBackColor As String
    Public varThemeForeColor As String
    Public varPosBorder As Boolean

#End Region
    ''' <summary>
    ''' Named without the var prefix but still a public instance field like the rest.
    ''' </summary>
    Public backgroundSync As Boolean
    Public varBackgroundSyncAttn As Boolean

#Region "Main Customer FP"

    Public varMainCustomerFP As Boolean
    Public varMainCustomerFPDesign As String
    Public varMainCustomerFPInfoTimer As Integer


#End Region
    ''' <summary>
    ''' An Integer, zero by default, as is runnerwindow below.
    ''' </summary>
    Public varBackgroundSyncFullChance As Integer
    Public runnerwindow As Integer

    ''' <summary>
    ''' The payment terminal name, IP and port are all Strings, including the port.
    ''' </summary>
    Public defaultPaymentTerminal As String
    Public defaultPaymentTerminalIP As String
    Public defaultPaymentTerminalPort As String
#End Region


#Region "Declaration"

#Region "declaration from welsalix xml (form welsalix xml file directly)"

    ''' <summary>
    ''' These are Private, so only clsAdmin3x code reads them; the database version is text, so
    ''' comparing two versions needs parsing first.
    ''' </summary>
    Private generalSettingFileloc As String
    Private SettingLoc As String
    Private generalLastSyncFile As String
    Private varDatabaseVersion As String



#End Region
#End Region

#End Region

End Class
