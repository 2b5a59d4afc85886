' Persists the configuration fields of clsAdmin3x_local into one encrypted settings file and then
' brings the running program in line with what was written. saveSetting_Adhoc checks for an API
' key before touching the disk. It then deletes the old file, joins the var fields into a single
' key=value string separated by ":-", encrypts it through ixlavel.WelsalixTripleDes and saves it
' at generalSettingFileloc. The file is read straight back and passed to loaddicBMOSetting. In
' client-server mode a new SQL Server connection string and clsSQLceUpdate are built and five
' table groups are checked. A non-empty admin UUID finally triggers WELSALIX3x.validateUser for
' that user.
Imports System.Management
Imports Microsoft.Win32
Imports System.Data.SQLite
Imports System.Web
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Security.Cryptography
Imports DevExpress.Skins

Partial Public Class clsAdmin3x_local

    ''' <summary>
    ''' Saves the current settings and reapplies them. The optional cur_adminuuid defaults to an
    ''' empty string, and in that case the closing user re-validation is skipped. Passing a UUID
    ''' makes the method look up that user's code and password and call validateUser after every
    ''' other step. There is no Try block here, so an exception from the encryption, file, database
    ''' or lookup calls propagates to the caller.
    ''' </summary>
    Sub saveSetting_Adhoc(Optional ByVal cur_adminuuid As String = "")
        ' The API key check runs before the delete below, so a missing key shows the message box
        ' and leaves the existing settings file untouched. VB's = operator treats Nothing as equal
        ' to "", so an unset key also takes this exit. Because of this guard, the Sapikey entry
        ' written further down always carries a non-empty value.
        If varAPIKey = "" Then MsgBox("Please get API key from online menu, company info.") : Exit Sub

        ' FileInfo.Delete does nothing when the file is absent, so a first save on a machine with
        ' no settings file still continues. The delete happens before the new text is built and
        ' encrypted. From this point until SaveToFile at the end of the string building, no
        ' settings file exists at this path.
        Dim setting_file As New IO.FileInfo(generalSettingFileloc)
        setting_file.Delete()

        ' A single WelsalixTripleDes instance is used for every file step in this method. Encrypt
        ' turns the finished string into the stored form, SaveToFile writes it to
        ' generalSettingFileloc, and ReadFile reads the same path back before the reload.
        Dim des As New ixlavel.WelsalixTripleDes
        Dim setting As String
        ' The settings text is a flat chain of key=value entries. The first entry has no prefix.
        ' Every later entry is appended as ":-" followed by a key that starts with S. For example,
        ' with varCompanyID "C01" and varSN "A9" the string begins company id=C01:-Ssn=A9, and
        ' each line below extends it the same way. The string carries no header, entry count or
        ' version marker, only this sequence.
        setting = "company id=" + varCompanyID
        setting = setting + ":-" + "Ssn=" + varSN
        setting = setting + ":-" + "Sadmin id=" + varAdminID
        ' Values are appended exactly as the fields hold them, with no quoting or escaping. A
        ' value's own characters, including any colon, dash or equals sign, therefore become part
        ' of the entry text.
        setting = setting + ":-" + "Spassword id=" + varPasswordID
        setting = setting + ":-" + "Sbranch id=" + varBranchID
        setting = setting + ":-" + "Scompany code=" + varCompanyCode
        ' Entries built with .ToString store the field's default text form, such as True or False
        ' for a Boolean, or the current culture's digits for a number. Entries without it are
        ' concatenated directly. A reference-typed field that is Nothing makes .ToString throw.
        ' Plain + with a Nothing string instead yields the other operand unchanged.
        setting = setting + ":-" + "Sreceipt copy=" + varReceiptCopy.ToString
        setting = setting + ":-" + "Svar2ndItemCopy=" + var2ndItemCopy.ToString
        setting = setting + ":-" + "SitemCopy=" + varItemCopy.ToString
        setting = setting + ":-" + "Sdual screen=" + varDualScreen.ToString
        setting = setting + ":-" + "Sfooter=" + varReceiptFooter
        ' Stand display settings come in two parallel sets. The first uses the enable, comm, baud
        ' and charperline keys. The second, on the lines that follow, repeats those four keys with
        ' a 2 suffix. The comm port, baud rate and characters-per-line values are appended without
        ' .ToString.
        setting = setting + ":-" + "Senable stand display=" + varEnableStandDisplay.ToString
        setting = setting + ":-" + "Sstand display comm=" + varCommPort

        setting = setting + ":-" + "Sstand display baud=" + varBaudRate

        setting = setting + ":-" + "Scharperline=" + varCharPerLine
        setting = setting + ":-" + "Senable stand display2=" + varEnableStandDisplay2.ToString
        setting = setting + ":-" + "Sstand display comm2=" + varCommPort2
        setting = setting + ":-" + "Sstand display baud2=" + varBaudRate2
        setting = setting + ":-" + "Scharperline2=" + varCharPerLine2
        ' SMS gateway, AR and reload-PIN credentials sit in the same string as every other value.
        ' The string is encrypted as a whole by one Encrypt call at the end, not field by field.
        setting = setting + ":-" + "SiSMS username=" + variSMSusername
        setting = setting + ":-" + "SiSMS password=" + variSMSpassword
        setting = setting + ":-" + "SvarARKey=" + varARKey
        setting = setting + ":-" + "SvarAREnable=" + varAREnable.ToString
        setting = setting + ":-" + "Sprintreceipttype=" + varPrintReceiptType
        setting = setting + ":-" + "SSMS header=" + varSMSheader
        setting = setting + ":-" + "SLogin input type="
        setting = setting + ":-" + "Sreceipt barcode=" + varEnableReceiptBarcode.ToString
        setting = setting + ":-" + "SPrefix=" + varPrefix
        setting = setting + ":-" + "SreloadPinUsername=" + varReloadUN
        setting = setting + ":-" + "SreloadPinPassword=" + varReloadPW
        setting = setting + ":-" + "Sapikey=" + varAPIKey
        setting = setting + ":-" + "Sdisplayline1=" + varDisplayLine1
        setting = setting + ":-" + "Sdisplayline2=" + varDisplayLine2
        setting = setting + ":-" + "SprintItemSeparately=" + varPrintItemSeparately

        ' Screen image, kiosk mode and the three button values are appended without .ToString, so
        ' whatever text those fields hold is stored verbatim.
        setting = setting + ":-" + "SscreenImage=" + varScreenImage
        setting = setting + ":-" + "Skioskmode=" + varKioskMode
        setting = setting + ":-" + "SbtnCash=" + varButtonCash
        setting = setting + ":-" + "SbtnOrder=" + varButtonOrder
        setting = setting + ":-" + "SbtnOther=" + varButtonOther

        setting = setting + ":-" + "SMustTableNo=" + varMustEnterTableNo
        setting = setting + ":-" + "SimageSync=" + varInventoryImg
        setting = setting + ":-" + "Scurrency=" + varCurrency
        setting = setting + ":-" + "Sinterface=" + varInterface

        ' The cash drawer entries pair a flag written through .ToString with a port and baud
        ' appended directly. The auto-open, logout timer, detail grouping and print order entries
        ' that follow all go through .ToString.
        setting = setting + ":-" + "SvarCashDrawer=" + varCashDrawer.ToString
        setting = setting + ":-" + "SvarCashDrawerPort=" + varCashDrawerPort
        setting = setting + ":-" + "SvarCashDrawerBaud=" + varCashDrawerBaud

        setting = setting + ":-" + "SvarAutoOpenCashDrawer=" + varAutoOpenCashDrawer.ToString
        setting = setting + ":-" + "SvarLogoutTimer=" + varLogoutTimer.ToString
        setting = setting + ":-" + "SvarDtlGroup=" + varDtlGroup.ToString
        setting = setting + ":-" + "SvarPrintOrder=" + varPrintOrder.ToString

        ' The magnetic card reader entries form three groups. The first is header skip strings,
        ' one general and one each for username, password, name and member number. The second is
        ' the matching footer skip strings. The third is the column positions for those four
        ' fields, followed by a test string and the login flag. Skip strings and the spliter go in
        ' as text, while column positions go through .ToString.
        setting = setting + ":-" + "SvarMagnetic_header2skip=" + varMagnetic_header2skip
        setting = setting + ":-" + "SvarMagnetic_footer2skip=" + varMagnetic_footer2skip
        setting = setting + ":-" + "SvarMagnetic_spliter=" + varMagnetic_spliter
        setting = setting + ":-" + "SvarMagnetic_H2skip_uname=" + varMagnetic_H2skip_uname
        setting = setting + ":-" + "SvarMagnetic_H2skip_pass=" + varMagnetic_H2skip_pass
        setting = setting + ":-" + "SvarMagnetic_H2skip_name=" + varMagnetic_H2skip_name
        setting = setting + ":-" + "SvarMagnetic_H2skip_memno=" + varMagnetic_H2skip_memno

        setting = setting + ":-" + "SvarMagnetic_F2skip_uname=" + varMagnetic_F2skip_uname
        setting = setting + ":-" + "SvarMagnetic_F2skip_pass=" + varMagnetic_F2skip_pass
        setting = setting + ":-" + "SvarMagnetic_F2skip_name=" + varMagnetic_F2skip_name
        setting = setting + ":-" + "SvarMagnetic_F2skip_memno=" + varMagnetic_F2skip_memno

        setting = setting + ":-" + "SvarMagnetic_usernamecol=" + varMagnetic_usernamecol.ToString
        setting = setting + ":-" + "SvarMagnetic_passwordcol=" + varMagnetic_passwordcol.ToString
        setting = setting + ":-" + "SvarMagnetic_namecol=" + varMagnetic_namecol.ToString
        setting = setting + ":-" + "SvarMagnetic_memnocol=" + varMagnetic_memnocol.ToString
        setting = setting + ":-" + "SvarMagnetic_testStr=" + varMagnetic_testStr

        setting = setting + ":-" + "SvarMagnetic_loginUse=" + varMagnetic_loginUse.ToString

        setting = setting + ":-" + "SvarFingerPrint_loginUse=" + varFingerPrint_loginUse.ToString()
        setting = setting + ":-" + "SvarUserName_loginUse=" + varUserName_loginUse.ToString()
        setting = setting + ":-" + "SvarFingerPrint_loginUse=" + varFingerPrint_loginUse.ToString()
        setting = setting + ":-" + "SvarUserName_loginUse=" + varUserName_loginUse.ToString()

        ' Receipt header and footer entries are written one key per item, each through .ToString
        ' except the header text lines and the header image, which are appended as text.
        setting = setting + ":-" + "SvarMagnetic_memSwipeUse=" + varMagnetic_memSwipeUse.ToString
        setting = setting + ":-" + "SvarAutoBackup=" + varAutoBackup.ToString
        setting = setting + ":-" + "SvarReceiptHeaderCustom=" + varReceiptHeaderCustom.ToString
        setting = setting + ":-" + "SvarReceiptHeader1=" + varReceiptHeader1
        setting = setting + ":-" + "SvarReceiptHeader2=" + varReceiptHeader2
        setting = setting + ":-" + "SvarReceiptHeaderImage=" + varReceiptHeaderImage
        setting = setting + ":-" + "SvarReceiptImageCustom=" + varReceiptImageCustom.ToString
        setting = setting + ":-" + "SvarFooterTotal=" + varFooterTotal.ToString

        setting = setting + ":-" + "SvarFooterDisc=" + varFooterDisc.ToString

        setting = setting + ":-" + "SvarFooterGrand=" + varFooterGrand.ToString
        setting = setting + ":-" + "SvarFooterExtraDisc=" + varFooterExtraDisc.ToString
        setting = setting + ":-" + "SvarFooterRoundUp=" + varFooterRoundUp.ToString
        setting = setting + ":-" + "SvarFooterNett=" + varFooterNett.ToString

        setting = setting + ":-" + "SvarFooterTendered=" + varFooterTendered.ToString
        setting = setting + ":-" + "SvarFooterChange=" + varFooterChange.ToString
        setting = setting + ":-" + "SvarFooterTax=" + varFooterTax.ToString
        setting = setting + ":-" + "SvarFooterTaxDesc=" + varFooterTaxDesc.ToString
        setting = setting + ":-" + "SvarFooterSrvc=" + varFooterSrvc.ToString
        setting = setting + ":-" + "SvarDtlUnit=" + varDtlUnit.ToString


        ' Tax and service charge each store four entries in the same order: online flag, enabled
        ' flag, type and amount. Type is appended directly, while amount goes through .ToString.
        ' If amount is a numeric type, its text follows the current culture's number format.
        setting = setting + ":-" + "SvarButtonImage=" + varButtonImage.ToString
        setting = setting + ":-" + "SvarTaxOnline=" + varTaxOnline.ToString
        setting = setting + ":-" + "SvarTaxEnabled=" + varTaxEnabled.ToString
        setting = setting + ":-" + "SvarTaxType=" + varTaxType
        setting = setting + ":-" + "SvarTaxAmount=" + varTaxAmount.ToString

        setting = setting + ":-" + "SvarSrvcOnline=" + varSrvcOnline.ToString
        setting = setting + ":-" + "SvarSrvcEnabled=" + varSrvcEnabled.ToString
        setting = setting + ":-" + "SvarSrvcType=" + varSrvcType
        setting = setting + ":-" + "SvarSrvcAmount=" + varSrvcAmount.ToString

        setting = setting + ":-" + "SvarPrinterFontSize=" + varPrinterFontSize.ToString
        ' The company header details (name, address, city, state, postcode, country, tel, fax,
        ' table number, email, pax) and the receipt contact entries after them are each written
        ' through .ToString under their own key.
        setting = setting + ":-" + "SvarHeaderCompanyName=" + varHeaderCompanyName.ToString

        setting = setting + ":-" + "SvarHeaderAddress=" + varHeaderAddress.ToString
        setting = setting + ":-" + "SvarHeaderCity=" + varHeaderCity.ToString
        setting = setting + ":-" + "SvarHeaderState=" + varHeaderState.ToString
        setting = setting + ":-" + "SvarHeaderPostcode=" + varHeaderPostcode.ToString
        setting = setting + ":-" + "SvarHeaderCountry=" + varHeaderCountry.ToString
        setting = setting + ":-" + "SvarHeaderTel=" + varHeaderTel.ToString
        setting = setting + ":-" + "SvarHeaderFax=" + varHeaderFax.ToString
        setting = setting + ":-" + "SvarHeaderTableNo=" + varHeaderTableNo.ToString
        setting = setting + ":-" + "SvarHeaderEmail=" + varHeaderEmail.ToString
        setting = setting + ":-" + "SvarHeaderPax=" + varHeaderPax.ToString

        setting = setting + ":-" + "SvarReceiptContactName=" + varReceiptContactName.ToString
        setting = setting + ":-" + "SvarReceiptContactPhoneNo=" + varReceiptContactPhoneNo.ToString
        setting = setting + ":-" + "SvarReceiptContactEmail=" + varReceiptContactEmail.ToString
        setting = setting + ":-" + "SvarReceiptContactAddress=" + varReceiptContactAddress.ToString
        setting = setting + ":-" + "SvarReceiptContactMemberCategory=" + varReceiptContactMemberCategory.ToString
        setting = setting + ":-" + "SvarReceiptContactMemberDate=" + varReceiptContactMemberDate.ToString
        setting = setting + ":-" + "SvarReceiptContactMemberNumber=" + varReceiptContactMemberNumber.ToString
        setting = setting + ":-" + "SvarReceiptDtlPriceBeforeDisc=" + varReceiptDtlPriceBeforeDisc.ToString
        setting = setting + ":-" + "SvarReceiptDtlPriceAfterDisc=" + varReceiptDtlPriceAfterDisc.ToString


        ' The quick discount and cash buttons are stored one key per button. The number in each
        ' key name (5, 10, 20, 25 and 50 for discounts; 1, 5, 10, 20 and 50 for dollars) keeps the
        ' keys distinct. Another button needs another key in the same pattern.
        setting = setting + ":-" + "SvarDiscBtn5=" + varDiscBtn5.ToString
        setting = setting + ":-" + "SvarDiscBtn10=" + varDiscBtn10.ToString
        setting = setting + ":-" + "SvarDiscBtn20=" + varDiscBtn20.ToString
        setting = setting + ":-" + "SvarDiscBtn25=" + varDiscBtn25.ToString
        setting = setting + ":-" + "SvarDiscBtn50=" + varDiscBtn50.ToString
        setting = setting + ":-" + "SvarDollarBtn1=" + varDollarBtn1.ToString
        setting = setting + ":-" + "SvarDollarBtn5=" + varDollarBtn5.ToString
        setting = setting + ":-" + "SvarDollarBtn10=" + varDollarBtn10.ToString
        setting = setting + ":-" + "SvarDollarBtn20=" + varDollarBtn20.ToString
        setting = setting + ":-" + "SvarDollarBtn50=" + varDollarBtn50.ToString

        setting = setting + ":-" + "SvarWELSALIXModule=" + varWELSALIXModule.ToString
        setting = setting + ":-" + "SvarCategorizeItem=" + varCategorizeItem.ToString
        setting = setting + ":-" + "SvarPrintPaymentHist=" + varPrintPaymentHist.ToString
        setting = setting + ":-" + "SvarReceipt80mm=" + varReceipt80mm.ToString
        setting = setting + ":-" + "SvarReceiptA4=" + varReceiptA4.ToString
        ' The weighing scale's serial settings are written here: enable, port, baud, data bits,
        ' stop bits, parity, flow control and Hskip. Port, parity, flow control and Hskip go in as
        ' text and the rest through .ToString. The series flags for the scale are written much
        ' later, near the server database name.
        setting = setting + ":-" + "SvarWeightEnable=" + varWeightEnable.ToString
        setting = setting + ":-" + "SvarWeightPort=" + varWeightPort
        setting = setting + ":-" + "SvarWeightBaud=" + varWeightBaud.ToString
        setting = setting + ":-" + "SvarWeightDataBits=" + varWeightDataBits.ToString
        setting = setting + ":-" + "SvarWeightStopBits=" + varWeightStopBits.ToString
        setting = setting + ":-" + "SvarWeightParity=" + varWeightParity
        setting = setting + ":-" + "SvarWeightFlowControl=" + varWeightFlowControl
        setting = setting + ":-" + "SvarWeightHskip=" + varWeightHskip
        setting = setting + ":-" + "SvarDefLoc=" + varDefLoc
        setting = setting + ":-" + "SvarDefLocUUID=" + varDefLocUUID
        setting = setting + ":-" + "SvarAlertPriceLessThanCost=" + varAlertPriceLessThanCost.ToString
        setting = setting + ":-" + "SvarDtlMfgCode=" + varDtlMfgCode.ToString
        setting = setting + ":-" + "SvarSrvcBy=" + varSrvcBy.ToString
        setting = setting + ":-" + "SvarShowTransForm=" + varShowTransForm.ToString
        setting = setting + ":-" + "SvarPrintAfterSplit=" + varPrintAfterSplit.ToString
        setting = setting + ":-" + "SvarAttendanceCapture=" + varAttendanceCapture.ToString
        setting = setting + ":-" + "SvarCutItemCategory=" + varCutItemCategory.ToString
        setting = setting + ":-" + "SvarItemFontSize=" + varItemFontSize.ToString
        setting = setting + ":-" + "SvarDtlInvRemark=" + varDtlInvRemark.ToString
        setting = setting + ":-" + "SvarFooterAtPrintItem=" + varFooterAtPrintItem.ToString
        setting = setting + ":-" + "SvarFooterAtPrintInvoice=" + varFooterAtPrintInvoice.ToString
        setting = setting + ":-" + "SvarFooterAtOrderReceipt=" + varFooterAtOrderReceipt.ToString
        setting = setting + ":-" + "SvarFooterAtReceipt=" + varFooterAtReceipt.ToString
        ' Eight camera slots are stored as pairs. SvarCamN holds the camera value as text and
        ' SvarCamNtag goes through .ToString, for N from 1 to 8. Another slot would need both of
        ' its keys added in the same pattern.
        setting = setting + ":-" + "SvarCam1=" + varCam1
        setting = setting + ":-" + "SvarCam1tag=" + varCam1tag.ToString
        setting = setting + ":-" + "SvarCam2=" + varCam2
        setting = setting + ":-" + "SvarCam2tag=" + varCam2tag.ToString
        setting = setting + ":-" + "SvarCam3=" + varCam3
        setting = setting + ":-" + "SvarCam3tag=" + varCam3tag.ToString
        setting = setting + ":-" + "SvarCam4=" + varCam4
        setting = setting + ":-" + "SvarCam4tag=" + varCam4tag.ToString

        setting = setting + ":-" + "SvarCam5=" + varCam5
        setting = setting + ":-" + "SvarCam5tag=" + varCam5tag.ToString
        setting = setting + ":-" + "SvarCam6=" + varCam6
        setting = setting + ":-" + "SvarCam6tag=" + varCam6tag.ToString
        setting = setting + ":-" + "SvarCam7=" + varCam7
        setting = setting + ":-" + "SvarCam7tag=" + varCam7tag.ToString
        setting = setting + ":-" + "SvarCam8=" + varCam8
        setting = setting + ":-" + "SvarCam8tag=" + varCam8tag.ToString

        setting = setting + ":-" + "SvarAutoOnCamera=" + varAutoOnCamera.ToString

        setting = setting + ":-" + "Svar2ndMaxWindow=" + var2ndMaxWindow.ToString
        setting = setting + ":-" + "Svar2ndScreenRes=" + var2ndScreenRes.ToString

        setting = setting + ":-" + "SvarAutoAlertPopLogin=" + varAutoAlertPopLogin.ToString

        setting = setting + ":-" + "SvarRoundUp=" + varRoundUp.ToString

        setting = setting + ":-" + "SvarFooterAlignment=" + varFooterAlignment

        ' The clock format, camera upload frequency, header alignment, surveillance days and
        ' check-in entries are appended without .ToString, so they are stored exactly as their
        ' string fields hold them.
        setting = setting + ":-" + "SvarDigitalClockF=" + varDigitalClockF
        setting = setting + ":-" + "SvarCamUploadFreq=" + varCamUploadFreq
        setting = setting + ":-" + "SvarHeaderAlignment=" + varHeaderAlignment
        setting = setting + ":-" + "SvarSurveillanceDays=" + varSurveillanceDays
        setting = setting + ":-" + "SvarCheckInFromPOS=" + varCheckInFromPOS

        setting = setting + ":-" + "SvarReceiptHeader3=" + varReceiptHeader3
        setting = setting + ":-" + "SvarReceiptHeader4=" + varReceiptHeader4
        setting = setting + ":-" + "SvarItemNameControl=" + varItemNameControl
        ' Mail settings are grouped here: SSL flag, host, port, username and password, then the
        ' scheduled report's day, hour, minute and AM/PM, the report choice and the recipient. The
        ' Cc and Bcc entries are written later, next to the barcode format. The week and date
        ' entries are written later still, after the receipt number size.
        setting = setting + ":-" + "SvarSMTPSSL=" + varSMTPSSL.ToString
        setting = setting + ":-" + "SvarSMTPHost=" + varSMTPHost
        setting = setting + ":-" + "SvarSMTPPort=" + varSMTPPort
        setting = setting + ":-" + "SvarSMTPUsername=" + varSMTPUsername
        setting = setting + ":-" + "SvarSMTPPassword=" + varSMTPPassword
        setting = setting + ":-" + "SvarEmailDay=" + varEmailDay
        setting = setting + ":-" + "SvarEmailHour=" + varEmailHour
        setting = setting + ":-" + "SvarEmailMinute=" + varEmailMinute
        setting = setting + ":-" + "SvarEmailAMPM=" + varEmailAMPM
        setting = setting + ":-" + "SvarEmailReport=" + varEmailReport
        setting = setting + ":-" + "SvarEmailReportSendTo=" + varEmailReportSendTo
        setting = setting + ":-" + "SvarPartialRedemption=" + varPartialRedemption.ToString

        ' Category routing is stored as one string per printer, from the receipt and A4 printers
        ' through the item printers numbered up to the 6th. Each value is appended unchanged, so
        ' any list structure inside it stays exactly as the field holds it.
        setting = setting + ":-" + "SvarCategoryToReceiptPrinter=" + varCategoryToReceiptPrinter
        setting = setting + ":-" + "SvarCategoryToReceiptPrinterA4=" + varCategoryToReceiptPrinterA4
        setting = setting + ":-" + "SvarCategoryToItemPrinter=" + varCategoryToItemPrinter
        setting = setting + ":-" + "SvarCategoryTo2ndItemPrinter=" + varCategoryTo2ndItemPrinter
        setting = setting + ":-" + "SvarCategoryToBarcodePrinter=" + varCategoryToBarcodePrinter
        setting = setting + ":-" + "SvarCategoryToReportPrinter=" + varCategoryToReportPrinter
        setting = setting + ":-" + "SvarCategoryTo3rdItemPrinter=" + varCategoryTo3rdItemPrinter
        setting = setting + ":-" + "SvarCategoryTo4thItemPrinter=" + varCategoryTo4thItemPrinter
        setting = setting + ":-" + "SvarCategoryTo5thItemPrinter=" + varCategoryTo5thItemPrinter
        setting = setting + ":-" + "SvarCategoryTo6thItemPrinter=" + varCategoryTo6thItemPrinter
        setting = setting + ":-" + "SvarStatFontSize=" + varStatFontSize.ToString
        setting = setting + ":-" + "SvarLayoutTheme=" + varLayoutTheme
        setting = setting + ":-" + "SvarThemePreferredName=" + varThemePreferredName
        setting = setting + ":-" + "SvarRoundFontSize=" + varRoundFontSize.ToString
        setting = setting + ":-" + "SvarChangeFontSize=" + varChangeFontSize.ToString
        setting = setting + ":-" + "SvarStreamSurveillance=" + varStreamSurveillance.ToString

        setting = setting + ":-" + "SvarPrintRecent=" + varPrintRecent.ToString
        setting = setting + ":-" + "SvarSetRedeemExpiry=" + varSetRedeemExpiry.ToString
        ' The point-reset schedule is stored as five separate text entries (frequency, age, week,
        ' day, month) rather than one combined value.
        setting = setting + ":-" + "SvarPointResetFre=" + varPointResetFre
        setting = setting + ":-" + "SvarPointResetAge=" + varPointResetAge
        setting = setting + ":-" + "SvarPointResetWeek=" + varPointResetWeek
        setting = setting + ":-" + "SvarPointResetDay=" + varPointResetDay
        setting = setting + ":-" + "SvarPointResetMonth=" + varPointResetMonth
        setting = setting + ":-" + "SvarPosAttach=" + varPosAttach.ToString
        setting = setting + ":-" + "SvarBarcodeFormat=" + varBarcodeFormat
        setting = setting + ":-" + "SvarEmailCc=" + varEmailCc
        setting = setting + ":-" + "SvarEmailBcc=" + varEmailBcc
        setting = setting + ":-" + "SvarItemBarcode=" + varItemBarcode.ToString
        setting = setting + ":-" + "SvarCategoryPrintCopy=" + varCategoryPrintCopy.ToString
        setting = setting + ":-" + "SvarCounterNumber=" + varCounterNumber
        setting = setting + ":-" + "SvarUpdateFre=" + varUpdateFre.ToString
        setting = setting + ":-" + "SvarNettFontSize=" + varNettFontSize.ToString
        setting = setting + ":-" + "SvarTenderedFontSize=" + varTenderedFontSize.ToString
        setting = setting + ":-" + "SvarAttachPaid=" + varAttachPaid.ToString
        setting = setting + ":-" + "SvarForceDayStart=" + varForceDayStart.ToString
        ' Times here are kept as separate hour, minute and AM/PM entries rather than one
        ' timestamp. The duration is stored as its own entry. The email, FTP and auto-sync
        ' schedules follow the same hour, minute and AM/PM pattern.
        setting = setting + ":-" + "SvarDayStartHour=" + varDayStartHour.ToString
        setting = setting + ":-" + "SvarDayStartMin=" + varDayStartMin.ToString
        setting = setting + ":-" + "SvarDayStartAMPM=" + varDayStartAMPM
        setting = setting + ":-" + "SvarDayStartDuration=" + varDayStartDuration.ToString

        ' The auto-discount entries mix flags written through .ToString (member, non-member,
        ' include current) with text values appended directly (minimum, range, type, value).
        setting = setting + ":-" + "SvarAutoDiscountMember=" + varAutoDiscountMember.ToString
        setting = setting + ":-" + "SvarAutoDiscountNonMember=" + varAutoDiscountNonMember.ToString
        setting = setting + ":-" + "SvarAutoDiscountMin=" + varAutoDiscountMin
        setting = setting + ":-" + "SvarAutoDiscountRange=" + varAutoDiscountRange
        setting = setting + ":-" + "SvarAutoDiscountIncludeCurrent=" + varAutoDiscountIncludeCurrent.ToString
        setting = setting + ":-" + "SvarAutoDiscountType=" + varAutoDiscountType
        setting = setting + ":-" + "SvarAutoDiscountValue=" + varAutoDiscountValue
        setting = setting + ":-" + "SvarStartOfWeek=" + varStartOfWeek

        setting = setting + ":-" + "SvarMinimumQtyCond=" + varMinimumQtyCond.ToString

        setting = setting + ":-" + "SvarReceiptNoSize=" + varReceiptNoSize.ToString
        setting = setting + ":-" + "SvarEmailWeek=" + varEmailWeek
        setting = setting + ":-" + "SvarEmailDate=" + varEmailDate
        setting = setting + ":-" + "SvarHeaderInsertBy=" + varHeaderInsertBy.ToString
        setting = setting + ":-" + "SvarXpressWaiterPort=" + varXpressWaiterPort
        setting = setting + ":-" + "SvarDiscountInPercent=" + varDiscountInPercent.ToString
        setting = setting + ":-" + "SvarAutoOpenDrawerOrder=" + varAutoOpenDrawerOrder.ToString
        setting = setting + ":-" + "SvarHeaderRedeemPoint=" + varHeaderRedeemPoint.ToString
        setting = setting + ":-" + "SvarPrintItemSeparatelyOrder=" + varPrintItemSeparatelyOrder.ToString
        setting = setting + ":-" + "SvarCustomerLocker=" + varCustomerLocker.ToString
        setting = setting + ":-" + "SvarReportNoSubCat=" + varReportNoSubCat.ToString
        ' Key bindings, item key bindings and, further down, set key bindings are appended as raw
        ' strings. Any structure they carry is kept inside their single entry.
        setting = setting + ":-" + "SvarKeyBindings=" + varKeyBindings
        setting = setting + ":-" + "SvarItemKeyBindings=" + varItemKeyBindings
        setting = setting + ":-" + "SvarSeparateEachItem=" + varSeparateEachItem.ToString
        setting = setting + ":-" + "SvarStandDisplay1Display=" + varStandDisplay1Display
        setting = setting + ":-" + "SvarStandDisplay2Display=" + varStandDisplay2Display
        setting = setting + ":-" + "SvarPrintItemsNm=" + varPrintItemsNm.ToString
        setting = setting + ":-" + "Svar3rdItemCopy=" + var3rdItemCopy.ToString
        setting = setting + ":-" + "Svar4thItemCopy=" + var4thItemCopy.ToString
        setting = setting + ":-" + "Svar5thItemCopy=" + var5thItemCopy.ToString
        setting = setting + ":-" + "Svar6thItemCopy=" + var6thItemCopy.ToString
        ' The database type, server IP, port, user and password written in this area feed the
        ' client-server block that runs after saving. varSystemDatabaseType decides whether that
        ' block runs, and varServerPort supplies its port. IP, user and password are read there
        ' through WELSALIXAdmin3x. The server database name is written separately, further down.
        setting = setting + ":-" + "SvarSystemDatabaseType=" + varSystemDatabaseType
        setting = setting + ":-" + "SvarServerIP=" + varServerIP
        setting = setting + ":-" + "SvarLoadInvAuto=" + varLoadInvAuto.ToString
        setting = setting + ":-" + "SvarDisplayQNo=" + varDisplayQNo.ToString
        setting = setting + ":-" + "SvarResetQNo=" + varResetQNo.ToString
        setting = setting + ":-" + "SvarStartQNoFrom=" + varStartQNoFrom
        setting = setting + ":-" + "SvarEnableQMng=" + varEnableQMng.ToString
        setting = setting + ":-" + "SvarServerPort=" + varServerPort
        setting = setting + ":-" + "SvarServerUser=" + varServerUser
        setting = setting + ":-" + "SvarServerPwd=" + varServerPwd
        setting = setting + ":-" + "SvarPOSinterface=" + varPOSinterface
        setting = setting + ":-" + "SvarDtlHideSetDetails=" + varDtlHideSetDetails.ToString

        setting = setting + ":-" + "SvarRejectPriceLessThanCost=" + varRejectPriceLessThanCost.ToString
        ' CTI connection details are kept in two sets of four text entries: MySQL IP, username,
        ' password and port here, and the SSH IP, username, password and port a little further on.
        setting = setting + ":-" + "SvarCTImysqlIP=" + varCTImysqlIP
        setting = setting + ":-" + "SvarCTImysqlUserName=" + varCTImysqlUserName
        setting = setting + ":-" + "SvarCTImysqlPassword=" + varCTImysqlPassword
        setting = setting + ":-" + "SvarCTImysqlPort=" + varCTImysqlPort
        setting = setting + ":-" + "SvarSetKeyBindings=" + varSetKeyBindings
        setting = setting + ":-" + "SvarGSTNo=" + varGSTNo
        setting = setting + ":-" + "SvarHeaderGSTNo=" + varHeaderGSTNo.ToString
        setting = setting + ":-" + "SvarTaxLabel=" + varTaxLabel
        ' Titles for the A4 receipt, 80mm receipt and invoice are stored as text. Their font
        ' entries follow in the same order and go through .ToString.
        setting = setting + ":-" + "SvarTitleForA4=" + varTitleForA4
        setting = setting + ":-" + "SvarTitleFor80=" + varTitleFor80
        setting = setting + ":-" + "SvarTitleForInvoice=" + varTitleForInvoice
        setting = setting + ":-" + "SvarTitleForA4Font=" + varTitleForA4Font.ToString
        setting = setting + ":-" + "SvarTitleFor80Font=" + varTitleFor80Font.ToString
        setting = setting + ":-" + "SvarTitleForInvoiceFont=" + varTitleForInvoiceFont.ToString
        setting = setting + ":-" + "SvarCTISSHIP=" + varCTISSHIP
        setting = setting + ":-" + "SvarCTISSHUsername=" + varCTISSHUsername
        setting = setting + ":-" + "SvarCTISSHPassword=" + varCTISSHPassword
        setting = setting + ":-" + "SvarCTISSHPort=" + varCTISSHPort
        ' The PosCompul entries are flags written through .ToString in a fixed order. Further
        ' PosCompul keys appear later in the string, for price-not-zero, opened-by and vehicle
        ' registration number.
        setting = setting + ":-" + "SvarPosCompulServiceBy=" + varPosCompulServiceBy.ToString
        setting = setting + ":-" + "SvarPosCompulOption=" + varPosCompulOption.ToString
        setting = setting + ":-" + "SvarPosCompulRemark=" + varPosCompulRemark.ToString
        setting = setting + ":-" + "SvarPosCompulSerial=" + varPosCompulSerial.ToString
        setting = setting + ":-" + "SvarPosCompulSelectContact=" + varPosCompulSelectContact.ToString
        setting = setting + ":-" + "SvarPosCompulTableNo=" + varPosCompulTableNo.ToString
        setting = setting + ":-" + "SvarPosCompulAppointment=" + varPosCompulAppointment.ToString
        setting = setting + ":-" + "SvarPosCompulJobSheet=" + varPosCompulJobSheet.ToString
        setting = setting + ":-" + "SvarAllowVoidReceiptPaidWithPrepaidCredit=" + varAllowVoidReceiptPaidWithPrepaidCredit.ToString
        setting = setting + ":-" + "SvarActionAfterVoidPrepaidReceipt=" + varActionAfterVoidPrepaidReceipt
        setting = setting + ":-" + "SvarPrintJobSumm=" + varPrintJobSumm.ToString
        setting = setting + ":-" + "SvarPrintJobDtl=" + varPrintJobDtl.ToString
        setting = setting + ":-" + "SvarPrintAppSumm=" + varPrintAppSumm.ToString
        setting = setting + ":-" + "SvarPrintAppDtl=" + varPrintAppDtl.ToString
        setting = setting + ":-" + "SvarHeaderPrepaidCredit=" + varHeaderPrepaidCredit.ToString
        setting = setting + ":-" + "SvarReceiptCopyA4=" + varReceiptCopyA4.ToString
        ' The PosDisplay flags are one entry per column or field, each through .ToString. Later
        ' PosDisplay keys (image, tax code, complete date, hide-from-receipt, item description,
        ' nickname) are appended further down rather than next to these.
        setting = setting + ":-" + "SvarPosDisplayNo=" + varPosDisplayNo.ToString
        setting = setting + ":-" + "SvarPosDisplayItemName=" + varPosDisplayItemName.ToString
        setting = setting + ":-" + "SvarPosDisplayPrice=" + varPosDisplayPrice.ToString
        setting = setting + ":-" + "SvarPosDisplayQty=" + varPosDisplayQty.ToString
        setting = setting + ":-" + "SvarPosDisplayAmount=" + varPosDisplayAmount.ToString
        setting = setting + ":-" + "SvarPosDisplayDisc=" + varPosDisplayDisc.ToString
        setting = setting + ":-" + "SvarPosDisplayDiscPercent=" + varPosDisplayDiscPercent.ToString
        setting = setting + ":-" + "SvarPosDisplayRemark=" + varPosDisplayRemark.ToString
        setting = setting + ":-" + "SvarPosDisplayOption=" + varPosDisplayOption.ToString
        setting = setting + ":-" + "SvarPosDisplaySerial=" + varPosDisplaySerial.ToString
        setting = setting + ":-" + "SvarPosDisplayTax=" + varPosDisplayTax.ToString
        setting = setting + ":-" + "SvarPosDisplayServiceBy=" + varPosDisplayServiceBy.ToString
        setting = setting + ":-" + "SvarPosDisplayUnit=" + varPosDisplayUnit.ToString
        setting = setting + ":-" + "SvarPosDisplayCost=" + varPosDisplayCost.ToString
        setting = setting + ":-" + "SvarReceiptHeader5=" + varReceiptHeader5
        setting = setting + ":-" + "SvarReceiptHeader6=" + varReceiptHeader6

        ' The receipt and invoice layout values are stored as text under separate keys for A4,
        ' 80mm and invoice A4.
        setting = setting + ":-" + "SvarReceiptLayoutA4=" + varReceiptLayoutA4

        setting = setting + ":-" + "SvarReceiptLayout80=" + varReceiptLayout80

        setting = setting + ":-" + "SvarInvoiceLayoutA4=" + varInvoiceLayoutA4

        setting = setting + ":-" + "SvarCustomerPriceHistory=" + varCustomerPriceHistory.ToString

        setting = setting + ":-" + "SvarDtlItemDesc=" + varDtlItemDesc.ToString

        setting = setting + ":-" + "SvarAllowDeleteSetItems=" + varAllowDeleteSetItems.ToString

        setting = setting + ":-" + "SvarDisableNewOrder=" + varDisableNewOrder.ToString

        ' Custom button labels are appended as plain text, one key per button. Every label is
        ' stored as typed, whether or not it is empty.
        setting = setting + ":-" + "SvarCustomBtnSyncLabel=" + varCustomBtnSyncLabel
        setting = setting + ":-" + "SvarCustomBtnReceiptLabel=" + varCustomBtnReceiptLabel
        setting = setting + ":-" + "SvarCustomBtnPTCashLabel=" + varCustomBtnPTCashLabel
        setting = setting + ":-" + "SvarCustomBtnContactLabel=" + varCustomBtnContactLabel
        setting = setting + ":-" + "SvarCustomBtnStockLabel=" + varCustomBtnStockLabel
        setting = setting + ":-" + "SvarCustomBtnPinLabel=" + varCustomBtnPinLabel
        setting = setting + ":-" + "SvarCustomBtnDrawerLabel=" + varCustomBtnDrawerLabel
        setting = setting + ":-" + "SvarCustomBtnCameraLabel=" + varCustomBtnCameraLabel
        setting = setting + ":-" + "SvarCustomBtnApptLabel=" + varCustomBtnApptLabel
        setting = setting + ":-" + "SvarCustomBtnLayoutLabel=" + varCustomBtnLayoutLabel
        setting = setting + ":-" + "SvarCustomBtniSMSEmailLabel=" + varCustomBtniSMSEmailLabel
        setting = setting + ":-" + "SvarCustomBtnInfoLabel=" + varCustomBtnInfoLabel
        setting = setting + ":-" + "SvarCustomBtnAttnLabel=" + varCustomBtnAttnLabel
        setting = setting + ":-" + "SvarCustomBtnAlertLabel=" + varCustomBtnAlertLabel
        setting = setting + ":-" + "SvarCustomBtnNewLabel=" + varCustomBtnNewLabel
        setting = setting + ":-" + "SvarCustomBtnDeleteLabel=" + varCustomBtnDeleteLabel

        setting = setting + ":-" + "SvarOpenDrawerWhenCashOut=" + varOpenDrawerWhenCashOut.ToString
        setting = setting + ":-" + "SvarMachineID=" + varMachineID.ToString

        setting = setting + ":-" + "SvarCSVSeparator=" + varCSVSeparator.ToString
        setting = setting + ":-" + "SvarTextDelimiter=" + varTextDelimiter.ToString

        setting = setting + ":-" + "SvarReceiptLogo=" + varReceiptLogo.ToString
        setting = setting + ":-" + "SvarUseLogo=" + varUseLogo.ToString
        setting = setting + ":-" + "SvarCurrencyString=" + varCurrencyString

        setting = setting + ":-" + "SvarReceiptNoLabel=" + varReceiptNoLabel
        setting = setting + ":-" + "SvarReceiptNoLabel80=" + varReceiptNoLabel80
        ' Printer margins are spread across the string. The 80mm and A4 pairs, plus the A4 invoice
        ' left margin, are written here. The 50mm pair is written much further down. Every margin
        ' entry goes through .ToString.
        setting = setting + ":-" + "SvarPrinter80mmLeftMargin=" + varPrinter80mmLeftMargin.ToString
        setting = setting + ":-" + "SvarPrinter80mmRightMargin=" + varPrinter80mmRightMargin.ToString

        setting = setting + ":-" + "SvarPrinterA4LeftMargin=" + varPrinterA4LeftMargin.ToString
        setting = setting + ":-" + "SvarPrinterA4InvoiceLeftMargin=" + varPrinterA4InvoiceLeftMargin.ToString

        setting = setting + ":-" + "SvarPrinterA4RightMargin=" + varPrinterA4RightMargin.ToString

        setting = setting + ":-" + "SvarUseLogoOrder=" + varUseLogoOrder.ToString
        setting = setting + ":-" + "Svar80mmLogoSize=" + var80mmLogoSize.ToString
        setting = setting + ":-" + "SvarA4LogoSize=" + varA4LogoSize.ToString

        setting = setting + ":-" + "SvarFullItemPrint=" + varFullItemPrint.ToString

        ' The FTP settings are enable, address, port, username, password, report, report day and
        ' the hour, minute and AM/PM of the schedule. Address, username, password, report and day
        ' are appended as text. The save-copy location, POS-off flag and database flag for FTP
        ' appear later in the string.
        setting = setting + ":-" + "SvarFTPEnable=" + varFTPEnable.ToString
        setting = setting + ":-" + "SvarFTPAddress=" + varFTPAddress
        setting = setting + ":-" + "SvarFTPPort=" + varFTPPort.ToString
        setting = setting + ":-" + "SvarFTPUsername=" + varFTPUsername
        setting = setting + ":-" + "SvarFTPPassword=" + varFTPPassword
        setting = setting + ":-" + "SvarFTPReport=" + varFTPReport
        setting = setting + ":-" + "SvarFTPReportDay=" + varFTPReportDay
        setting = setting + ":-" + "SvarFTPHour=" + varFTPHour.ToString
        setting = setting + ":-" + "SvarFTPMinute=" + varFTPMinute.ToString
        setting = setting + ":-" + "SvarFTPAMPM=" + varFTPAMPM.ToString

        setting = setting + ":-" + "SvarExportLF=" + varExportLF.ToString
        setting = setting + ":-" + "SvarExportCR=" + varExportCR.ToString


        setting = setting + ":-" + "SvarHeaderOpenedBy=" + varHeaderOpenedBy.ToString
        setting = setting + ":-" + "SvarReportPrefix=" + varReportPrefix
        setting = setting + ":-" + "SvarPOSID=" + varPOSID
        setting = setting + ":-" + "SvarItemPrinterTitle=" + varItemPrinterTitle
        setting = setting + ":-" + "SvarItemPrinterLayout=" + varItemPrinterLayout
        setting = setting + ":-" + "SvarItemPrinterFooter=" + varItemPrinterFooter
        setting = setting + ":-" + "SvarInvoicePrinterFooter=" + varInvoicePrinterFooter
        setting = setting + ":-" + "SvarItemPrinterFontSize=" + varItemPrinterFontSize.ToString

        setting = setting + ":-" + "SvarItemPrinterOrderLbl=" + varItemPrinterOrderLbl
        setting = setting + ":-" + "SvarAutoNextQueue=" + varAutoNextQueue.ToString
        setting = setting + ":-" + "SvarQueueDisplayLayout=" + varQueueDisplayLayout
        setting = setting + ":-" + "SvarSt1ShowDiscPrice=" + varSt1ShowDiscPrice.ToString
        setting = setting + ":-" + "SvarSt2ShowDiscPrice=" + varSt2ShowDiscPrice.ToString

        setting = setting + ":-" + "SvarUniqueManufacturerCode=" + varUniqueManufacturerCode.ToString
        setting = setting + ":-" + "SvarAutoHideEmptyCategory=" + varAutoHideEmptyCategory.ToString
        setting = setting + ":-" + "SvarPrepaidCreditRefund=" + varPrepaidCreditRefund.ToString
        setting = setting + ":-" + "SvarServerDBName=" + varServerDBName

        ' The weighing scale series flags (ACS, JWL, equal separator, HXZ1) belong to the same
        ' device as the serial entries written earlier, but they are stored here as separate
        ' .ToString entries.
        setting = setting + ":-" + "SvarWeightACSSeries=" + varWeightACSSeries.ToString
        setting = setting + ":-" + "SvarWeightJWLSeries=" + varWeightJWLSeries.ToString
        setting = setting + ":-" + "SvarWeightEqualSeparator=" + varWeightEqualSeparator.ToString
        setting = setting + ":-" + "SvarWeightHXZ1=" + varWeightHXZ1.ToString

        setting = setting + ":-" + "SvarDefaultScrollWidth=" + varDefaultScrollWidth.ToString
        setting = setting + ":-" + "SvarLayoutTextSize=" + varLayoutTextSize.ToString
        setting = setting + ":-" + "SvarPrintQueueSlip=" + varPrintQueueSlip.ToString
        setting = setting + ":-" + "SvarPrintKitchenAfterVoid=" + varPrintKitchenAfterVoid.ToString
        setting = setting + ":-" + "SvarDtlRemark=" + varDtlRemark.ToString
        setting = setting + ":-" + "SvarAttTimeOnline=" + varAttTimeOnline.ToString
        setting = setting + ":-" + "SvarIconSize=" + varIconSize

        setting = setting + ":-" + "SvarItemPrinterHideSetName=" + varItemPrinterHideSetName.ToString
        setting = setting + ":-" + "SvarDefaultPaymentType=" + varDefaultPaymentType.ToString
        setting = setting + ":-" + "SvarKitchenQueueCategory=" + varKitchenQueueCategory.ToString
        setting = setting + ":-" + "SvarUseHeaderCustom=" + varUseHeaderCustom.ToString
        ' The SvarHideCol entries are a run of flags for individual columns, each written through
        ' .ToString. Adding a column flag means adding a new key with the same prefix. The
        ' void-reason column flag is written separately, further down.
        setting = setting + ":-" + "SvarHideColTransNo=" + varHideColTransNo.ToString
        setting = setting + ":-" + "SvarHideColDate=" + varHideColDate.ToString
        setting = setting + ":-" + "SvarHideColContact=" + varHideColContact.ToString
        setting = setting + ":-" + "SvarHideColAmount=" + varHideColAmount.ToString
        setting = setting + ":-" + "SvarHideColPaid=" + varHideColPaid.ToString
        setting = setting + ":-" + "SvarHideColType=" + varHideColType.ToString
        setting = setting + ":-" + "SvarHideColOpenBy=" + varHideColOpenBy.ToString
        setting = setting + ":-" + "SvarHideColTblName=" + varHideColTblName.ToString
        setting = setting + ":-" + "SvarHideColInsertBy=" + varHideColInsertBy.ToString
        setting = setting + ":-" + "SvarHideColTax=" + varHideColTax.ToString
        setting = setting + ":-" + "SvarHideColSrvc=" + varHideColSrvc.ToString
        setting = setting + ":-" + "SvarHideColTendered=" + varHideColTendered.ToString
        setting = setting + ":-" + "SvarHideColPickup=" + varHideColPickup.ToString
        setting = setting + ":-" + "SvarHideColWarranty=" + varHideColWarranty.ToString
        setting = setting + ":-" + "SvarHideColService=" + varHideColService.ToString
        setting = setting + ":-" + "SvarHideColTblNo=" + varHideColTblNo.ToString
        setting = setting + ":-" + "SvarHideColVoidOn=" + varHideColVoidOn.ToString
        setting = setting + ":-" + "SvarHideColRefund=" + varHideColRefund.ToString
        setting = setting + ":-" + "SvarHideColPickupDone=" + varHideColPickupDone.ToString
        setting = setting + ":-" + "SvarHideColWarrantyDone=" + varHideColWarrantyDone.ToString
        setting = setting + ":-" + "SvarHideColServiceDone=" + varHideColServiceDone.ToString
        setting = setting + ":-" + "SvarHideColPax=" + varHideColPax.ToString
        setting = setting + ":-" + "SvarHideColStayDuration=" + varHideColStayDuration.ToString
        setting = setting + ":-" + "SvarPrepaidCtrlOnline=" + varPrepaidCtrlOnline.ToString
        setting = setting + ":-" + "SvarDtlItemDesc80mm=" + varDtlItemDesc80mm.ToString
        setting = setting + ":-" + "SvarHidePax=" + varHidePax.ToString
        setting = setting + ":-" + "SvarHideOpenBy=" + varHideOpenBy.ToString
        setting = setting + ":-" + "SvarHideLayout=" + varHideLayout.ToString
        setting = setting + ":-" + "SvarHideSplitPay=" + varHideSplitPay.ToString
        setting = setting + ":-" + "SvarFTPSaveCopyAt=" + varFTPSaveCopyAt
        setting = setting + ":-" + "SvarPrintCarSumm=" + varPrintCarSumm.ToString
        setting = setting + ":-" + "SvarPrintCarDtl=" + varPrintCarDtl.ToString
        setting = setting + ":-" + "SvarHideVehicleRegNo=" + varHideVehicleRegNo.ToString
        ' The conditional auto-discount is stored as five entries (buy from, buy to, discount,
        ' type, item code), all through .ToString.
        setting = setting + ":-" + "SvarAutoDiscCondBuyFr=" + varAutoDiscCondBuyFr.ToString
        setting = setting + ":-" + "SvarAutoDiscCondBuyTo=" + varAutoDiscCondBuyTo.ToString
        setting = setting + ":-" + "SvarAutoDiscCondDisc=" + varAutoDiscCondDisc.ToString
        setting = setting + ":-" + "SvarAutoDiscCondType=" + varAutoDiscCondType.ToString
        setting = setting + ":-" + "SvarAutoDiscCondItemCode=" + varAutoDiscCondItemCode.ToString
        setting = setting + ":-" + "SvarPrintTaxCode=" + varPrintTaxCode.ToString
        setting = setting + ":-" + "SvarIndividualItemtaxvalue=" + varIndividualItemtaxvalue.ToString
        setting = setting + ":-" + "SvarPriceSet=" + varPriceSet.ToString
        setting = setting + ":-" + "SvarHideRestaurantSetting=" + varHideRestaurantSetting.ToString
        setting = setting + ":-" + "SvarShowVehicleTab=" + varShowVehicleTab.ToString
        setting = setting + ":-" + "SvarShowVehicleRegistNoCol =" + varShowVehicleRegistNoCol.ToString
        setting = setting + ":-" + "SvarShowVehicleModelCol=" + varShowVehicleModelCol.ToString
        setting = setting + ":-" + "SvarShowVehicleColorCol=" + varShowVehicleColorCol.ToString
        ' The auto-sync schedule uses the enable flag plus hour, minute and AM/PM entries. The
        ' allow-delay flag for it is written later, near the tendered limit.
        setting = setting + ":-" + "SvarAutoSync=" + varAutoSync.ToString
        setting = setting + ":-" + "SvarAutoSyncHour=" + varAutoSyncHour.ToString
        setting = setting + ":-" + "SvarAutoSyncMin=" + varAutoSyncMin.ToString
        setting = setting + ":-" + "SvarAutoSyncAMPM=" + varAutoSyncAMPM.ToString
        setting = setting + ":-" + "SvarOrderStickerCopy=" + varOrderStickerCopy.ToString

        setting = setting + ":-" + "SvarDefaultUnit=" + varDefaultUnit.ToString
        setting = setting + ":-" + "SvarPrintOrderSticker=" + varPrintOrderSticker.ToString
        setting = setting + ":-" + "SvarPrintLockerSeparately=" + varPrintLockerSeparately.ToString
        setting = setting + ":-" + "SvarItemPrinterListFontSize=" + varItemPrinterListFontSize.ToString
        setting = setting + ":-" + "SvarPosDisplayImage=" + varPosDisplayImage.ToString
        setting = setting + ":-" + "SvarScanMethod=" + varScanMethod.ToString
        setting = setting + ":-" + "SvarPosDisplayTaxCode=" + varPosDisplayTaxCode.ToString
        setting = setting + ":-" + "SvarPosDisplayCompleteDate=" + varPosDisplayCompleteDate.ToString
        ' The petty cash limit is stored as three entries: the enable flag, the limit value and
        ' the block-on-reach flag, all through .ToString.
        setting = setting + ":-" + "SvarPettyCashLimitEnable=" + varPettyCashLimitEnable.ToString
        setting = setting + ":-" + "SvarPettyCashLimit=" + varPettyCashLimit.ToString
        setting = setting + ":-" + "SvarPettyCashBlockLimitReach=" + varPettyCashBlockLimitReach.ToString
        setting = setting + ":-" + "SvarDtlTransRemark=" + varDtlTransRemark.ToString
        ' The additional printer setting lists for item and receipt printers are single text
        ' values. They are appended unchanged, so whatever list format the fields hold is stored
        ' inside one entry.
        setting = setting + ":-" + "SvarMorePrintersSettingList=" + varMorePrintersSettingList
        ' Receipt status texts (none, take-away, dine-in, close and, later, not-paid) are text
        ' entries. The service-charge status flags for take-away and dine-in are written
        ' separately, through .ToString.
        setting = setting + ":-" + "SvarReceiptStatusTextNone=" + varReceiptStatusTextNone
        setting = setting + ":-" + "SvarReceiptStatusTextTakeAway=" + varReceiptStatusTextTakeAway
        setting = setting + ":-" + "SvarReceiptStatusTextDineIn=" + varReceiptStatusTextDineIn

        setting = setting + ":-" + "SvarReceiptStatusTextClose=" + varReceiptStatusTextClose
        setting = setting + ":-" + "SvarPosFontSizeItemName=" + varPosFontSizeItemName.ToString
        setting = setting + ":-" + "SvarPrintSplitPayInfo=" + varPrintSplitPayInfo.ToString
        setting = setting + ":-" + "SvarPosDisplayItemDesc=" + varPosDisplayItemDesc.ToString
        setting = setting + ":-" + "SvarPosFontSizeItemDesc=" + varPosFontSizeItemDesc.ToString
        setting = setting + ":-" + "SvarDefaultAllowanceOCDisc=" + varDefaultAllowanceOCDisc.ToString()
        setting = setting + ":-" + "SvarDefaultAllowanceEnterDisc=" + varDefaultAllowanceEnterDisc.ToString()
        setting = setting + ":-" + "SvarHideAllCategories=" + varHideAllCategories.ToString
        setting = setting + ":-" + "SvarItemOnTheFlyPrice=" + varItemOnTheFlyPrice.ToString
        setting = setting + ":-" + "SvarReceiptStatusSrvcTakeAway=" + varReceiptStatusSrvcTakeAway.ToString
        setting = setting + ":-" + "SvarReceiptStatusSrvcDineIn=" + varReceiptStatusSrvcDineIn.ToString
        setting = setting + ":-" + "SvarTaxLabelLong=" + varTaxLabelLong
        setting = setting + ":-" + "SvarItemBtnShowDesc=" + varItemBtnShowDesc.ToString
        setting = setting + ":-" + "SvarItemBtnFontSize=" + varItemBtnFontSize.ToString


        setting = setting + ":-" + "SvarReceiptContactGST=" + varReceiptContactGST.ToString
        setting = setting + ":-" + "SvarRefreshLayoutManually=" + varRefreshLayoutManually.ToString
        setting = setting + ":-" + "SvarAllowNegativeQty=" + varAllowNegativeQty.ToString
        setting = setting + ":-" + "SvarHeaderLocation=" + varHeaderLocation.ToString
        setting = setting + ":-" + "SvarHeaderStorage=" + varHeaderStorage.ToString
        setting = setting + ":-" + "SvarHeaderStorageText=" + varHeaderStorageText
        setting = setting + ":-" + "SvarFTPPOSOff=" + varFTPPOSOff.ToString
        setting = setting + ":-" + "SvarPrintCash=" + varPrintCash.ToString
        setting = setting + ":-" + "SvarOpenDrawerOnlyCash=" + varOpenDrawerOnlyCash.ToString
        setting = setting + ":-" + "SvarTenderedLimit=" + varTenderedLimit.ToString
        setting = setting + ":-" + "SvarTenderedLimitAction=" + varTenderedLimitAction
        setting = setting + ":-" + "SvarAutoSyncAllowDelay=" + varAutoSyncAllowDelay.ToString
        setting = setting + ":-" + "SvarMoreReceiptPrintersSettingList=" + varMoreReceiptPrintersSettingList
        setting = setting + ":-" + "SvarCutItemCategoryNoMerge=" + varCutItemCategoryNoMerge.ToString
        setting = setting + ":-" + "SvarShowLayoutFirst=" + varShowLayoutFirst.ToString
        setting = setting + ":-" + "SvarTopMost=" + varTopMost.ToString
        setting = setting + ":-" + "SvarFTPDatabase=" + varFTPDatabase.ToString
        setting = setting + ":-" + "SvarSMSDefaultCountryCode=" + varSMSDefaultCountryCode.ToString
        setting = setting + ":-" + "SvarRoundUpMethod=" + varRoundUpMethod
        setting = setting + ":-" + "SvarCouponAttachOnly=" + varCouponAttachOnly.ToString
        setting = setting + ":-" + "SvarFooterBeforeRounding=" + varFooterBeforeRounding.ToString
        setting = setting + ":-" + "SvarTextBeforeRounding=" + varTextBeforeRounding
        setting = setting + ":-" + "SvarPrinter50mmLeftMargin=" + varPrinter50mmLeftMargin.ToString
        setting = setting + ":-" + "SvarPrinter50mmRightMargin=" + varPrinter50mmRightMargin.ToString
        setting = setting + ":-" + "SvarReceiptTableSearchHourLimit=" + varReceiptTableSearchHourLimit.ToString
        setting = setting + ":-" + "SvarCCCharges=" + varCCCharges.ToString
        setting = setting + ":-" + "SvarHistSumPaid=" + varHistSumPaid.ToString
        setting = setting + ":-" + "SvarExtraBackup=" + varExtraBackup
        setting = setting + ":-" + "SvarKeepLayoutOpen=" + varKeepLayoutOpen.ToString
        setting = setting + ":-" + "SvarHeaderTerm=" + varHeaderTerm.ToString
        setting = setting + ":-" + "SvarSyncBtn=" + varSyncBtn.ToString
        setting = setting + ":-" + "SvarOfflineMode=" + varOfflineMode.ToString
        setting = setting + ":-" + "SvarReceiptStatusTextNotPaid=" + varReceiptStatusTextNotPaid
        setting = setting + ":-" + "SvarHeaderPickupDate=" + varHeaderPickupDate.ToString
        setting = setting + ":-" + "SvarHeaderWarrantyDate=" + varHeaderWarrantyDate.ToString
        setting = setting + ":-" + "SvarHeaderServiceDate=" + varHeaderServiceDate.ToString
        setting = setting + ":-" + "SvarHeaderDeliveryDate=" + varHeaderDeliveryDate.ToString
        setting = setting + ":-" + "SvarShiftPeriod=" + varShiftPeriod.ToString
        setting = setting + ":-" + "SvarPosDisplayHideFromReceipt=" + varPosDisplayHideFromReceipt.ToString
        setting = setting + ":-" + "SvarLoadContactList=" + varLoadContactList.ToString
        setting = setting + ":-" + "SvarHideColVoidReason=" + varHideColVoidReason.ToString
        ' The terminal number, name, header flag and client-server flag are written together. The
        ' terminal name is the only one appended without .ToString.
        setting = setting + ":-" + "SvarTerminalNo=" + varTerminalNo.ToString
        setting = setting + ":-" + "SvarTerminalName=" + varTerminalName
        setting = setting + ":-" + "SvarHeaderTerminalName=" + varHeaderTerminalName.ToString
        setting = setting + ":-" + "SvarHeaderFirstRowFontSize=" + varHeaderFirstRowFontSize.ToString
        setting = setting + ":-" + "SvarTerminalClientServer=" + varTerminalClientServer.ToString
        setting = setting + ":-" + "SvarReceiptFontFamily=" + varReceiptFontFamily.ToString
        setting = setting + ":-" + "SvarRunnerUserName=" + varRunnerUserName
        setting = setting + ":-" + "SvarRunnerPassword=" + varRunnerPassword
        ' The SvarInventoryShow entries are one flag per inventory column or section, each through
        ' .ToString, in the same fixed order the lines appear.
        setting = setting + ":-" + "SvarInventoryShowItem=" + varInventoryShowItem.ToString
        setting = setting + ":-" + "SvarInventoryShowDesc=" + varInventoryShowDesc.ToString
        setting = setting + ":-" + "SvarInventoryShowCat=" + varInventoryShowCat.ToString
        setting = setting + ":-" + "SvarInventoryShowMfg=" + varInventoryShowMfg.ToString
        setting = setting + ":-" + "SvarInventoryShowPrice=" + varInventoryShowPrice.ToString
        setting = setting + ":-" + "SvarInventoryShowOption=" + varInventoryShowOption.ToString
        setting = setting + ":-" + "SvarInventoryShowBal=" + varInventoryShowBal.ToString
        setting = setting + ":-" + "SvarInventoryShowPhy=" + varInventoryShowPhy.ToString
        setting = setting + ":-" + "SvarInventoryShowSerial=" + varInventoryShowSerial.ToString
        setting = setting + ":-" + "SvarInventoryShowComp=" + varInventoryShowComp.ToString
        setting = setting + ":-" + "SvarInventoryShowDisp=" + varInventoryShowDisp.ToString
        setting = setting + ":-" + "SvarInventoryShowImgLoc=" + varInventoryShowImgLoc.ToString
        setting = setting + ":-" + "SvarInventoryShowOrder=" + varInventoryShowOrder.ToString
        setting = setting + ":-" + "SvarInventoryShowType=" + varInventoryShowType.ToString
        setting = setting + ":-" + "SvarInventoryShowTax=" + varInventoryShowTax.ToString
        setting = setting + ":-" + "SvarInventoryShowTitle=" + varInventoryShowTitle.ToString

        setting = setting + ":-" + "SvarInventoryShowAllCat=" + varInventoryShowAllCat.ToString
        setting = setting + ":-" + "SvarInventoryShowChange=" + varInventoryShowChange.ToString
        setting = setting + ":-" + "SvarInventoryShowReorder=" + varInventoryShowReorder.ToString
        setting = setting + ":-" + "SvarInventoryShowSet=" + varInventoryShowSet.ToString
        setting = setting + ":-" + "SvarInventoryShowVendor=" + varInventoryShowVendor.ToString
        setting = setting + ":-" + "SvarInventoryShowVendorCode=" + varInventoryShowVendorCode.ToString
        ' The SQLAcc connection and default account entries (path, name, username, password, debit
        ' GL, company, credit GL) are all appended as text.
        setting = setting + ":-" + "SvarSQLAccDBPath=" + varSQLAccDBPath
        setting = setting + ":-" + "SvarSQLAccDBName=" + varSQLAccDBName
        setting = setting + ":-" + "SvarSQLAccUsername=" + varSQLAccUsername
        setting = setting + ":-" + "SvarSQLAccPassword=" + varSQLAccPassword
        setting = setting + ":-" + "SvarSQLAccDefaultGLDebit=" + varSQLAccDefaultGLDebit
        setting = setting + ":-" + "SvarSQLAccDefaultCompany=" + varSQLAccDefaultCompany
        setting = setting + ":-" + "SvarSQLAccDefaultGLCredit=" + varSQLAccDefaultGLCredit
        setting = setting + ":-" + "SvarPrintPettyCashInOut=" + varPrintPettyCashInOut.ToString
        setting = setting + ":-" + "SvarPrepaidCreditsResetEnable=" + varPrepaidCreditsResetEnable.ToString
        setting = setting + ":-" + "SvarPrepaidResetFrequency=" + varPrepaidResetFrequency.ToString
        setting = setting + ":-" + "SvarPrepaidResetValue=" + varPrepaidResetValue.ToString
        setting = setting + ":-" + "SvarHideTable=" + varHideTable.ToString
        setting = setting + ":-" + "SvarEnableTask=" + varEnableTask.ToString
        setting = setting + ":-" + "SvarForceUsePettyCashNotes=" + varForceUsePettyCashNotes.ToString
        setting = setting + ":-" + "SvarPaymentInfoAlign=" + varPaymentInfoAlign.ToString
        setting = setting + ":-" + "SvarSharedFolder=" + varSharedFolder.ToString
        setting = setting + ":-" + "SvarItemBtnShowItemName=" + varItemBtnShowItemName.ToString
        setting = setting + ":-" + "SvarTextNett=" + varTextNett.ToString
        setting = setting + ":-" + "SvarPrintQueueNoInReceipt=" + varPrintQueueNoInReceipt.ToString
        setting = setting + ":-" + "SvarPrintQueueNoInItemSticker=" + varPrintQueueNoInItemSticker.ToString
        setting = setting + ":-" + "SvarPrintItemSticker=" + varPrintItemSticker.ToString
        setting = setting + ":-" + "SvarItemStickerCategory=" + varItemStickerCategory.ToString
        setting = setting + ":-" + "SvarTablePaxFontSize=" + varTablePaxFontSize.ToString
        setting = setting + ":-" + "SvarAutoSelDiscItem=" + varAutoSelDiscItem.ToString
        ' The runner backup settings are an enable flag and an interval. The runner username and
        ' password are written earlier, beside the terminal entries.
        setting = setting + ":-" + "SvarAutoBackUpRunnerEnable=" + varAutoBackUpRunnerEnable.ToString
        setting = setting + ":-" + "SvarAutoBackupRunnerInterval=" + varAutoBackupRunnerInterval.ToString
        setting = setting + ":-" + "SvarPosDisplayNickname=" + varPosDisplayNickname.ToString
        setting = setting + ":-" + "SvarPosFontSizeNickname=" + varPosFontSizeNickname.ToString
        setting = setting + ":-" + "SvarDtlNameWithNick=" + varDtlNameWithNick.ToString
        setting = setting + ":-" + "SvarKitchenShowAllReceiptItems=" + varKitchenShowAllReceiptItems.ToString
        setting = setting + ":-" + "SvarKitchenHideCompleted=" + varKitchenHideCompleted.ToString
        setting = setting + ":-" + "SvarPrintQueueNoInKitchenList=" + varPrintQueueNoInKitchenList.ToString
        setting = setting + ":-" + "SvarUseLogoCashFooter=" + varUseLogoCashFooter.ToString
        setting = setting + ":-" + "SvarUseLogoOrderFooter=" + varUseLogoOrderFooter.ToString
        setting = setting + ":-" + "SvarHeaderTimeIn=" + varHeaderTimeIn.ToString
        setting = setting + ":-" + "SvarHeaderTimeOut=" + varHeaderTimeOut.ToString
        setting = setting + ":-" + "SvarUseLogoKitchen=" + varUseLogoKitchen.ToString
        setting = setting + ":-" + "SvarUseLogoKitchenFooter=" + varUseLogoKitchenFooter.ToString
        setting = setting + ":-" + "SvarKitchenTimeIn=" + varKitchenTimeIn.ToString
        setting = setting + ":-" + "SvarKitchenTimeOut=" + varKitchenTimeOut.ToString
        ' The culture entry is written through .ToString like its neighbours. Other numeric
        ' entries written with .ToString use whatever culture the process has at save time.
        setting = setting + ":-" + "SvarCultureInfo=" + varCultureInfo.ToString
        setting = setting + ":-" + "SvarKitchenServiceDate=" + varKitchenServiceDate.ToString
        setting = setting + ":-" + "SvarKitchenServiceDateLabel=" + varKitchenServiceDateLabel.ToString
        setting = setting + ":-" + "SvarKitchenServiceDoneDate=" + varKitchenServiceDoneDate.ToString
        setting = setting + ":-" + "SvarKitchenServiceDoneDateLabel=" + varKitchenServiceDoneDateLabel.ToString
        setting = setting + ":-" + "SvarOrderConfirm=" + varOrderConfirm.ToString
        setting = setting + ":-" + "SvarPosCompulPriceNotZero=" + varPosCompulPriceNotZero.ToString
        setting = setting + ":-" + "SvarTaxCode=" + varTaxCode.ToString
        setting = setting + ":-" + "SvarRounding=" + varRounding.ToString
        setting = setting + ":-" + "SvarDefaultCostType=" + varDefaultCostType.ToString
        setting = setting + ":-" + "SvarRewardPointAfterItemDiscount=" + varRewardPointAfterItemDiscount.ToString
        ' The item sticker entries choose individual sticker fields (manufacturing code, company
        ' logo, logo, item name, options, customer name), one flag each through .ToString.
        setting = setting + ":-" + "SvarItemStickerMFGCode=" + varItemStickerMFGCode.ToString
        setting = setting + ":-" + "SvarItemStickerCompanyLogo=" + varItemStickerCompanyLogo.ToString
        setting = setting + ":-" + "SvarItemStickerLogo=" + varItemStickerLogo.ToString
        setting = setting + ":-" + "SvarItemStickerItemName=" + varItemStickerItemName.ToString
        setting = setting + ":-" + "SvarItemStickerItemOptions=" + varItemStickerItemOptions.ToString
        setting = setting + ":-" + "SvarItemStickerCustName=" + varItemStickerCustName.ToString
        setting = setting + ":-" + "SvarContactLabel=" + varContactLabel.ToString
        setting = setting + ":-" + "SvarPosCompulOpenedBy=" + varPosCompulOpenedBy.ToString
        setting = setting + ":-" + "SvarSN_arr=" + varSN_arr.ToString
        setting = setting + ":-" + "SvarMvRecpStatFooter=" + varMvRecpStatFooter.ToString
        setting = setting + ":-" + "SvarRecpStatFontSizeFooter=" + varRecpStatFontSizeFooter.ToString
        setting = setting + ":-" + "SvarEnableMFGAutoGen=" + varEnableMFGAutoGen.ToString
        setting = setting + ":-" + "SvarMFGPrefix=" + varMFGPrefix.ToString
        setting = setting + ":-" + "SvarMFGLength=" + varMFGLength.ToString
        setting = setting + ":-" + "SvarItemPrinterTablePaxFontSize=" + varItemPrinterTablePaxFontSize.ToString
        setting = setting + ":-" + "SvarItemPrinterHideCatName=" + varItemPrinterHideCatName.ToString
        ' The receipt reprint limit is stored as a flag and a copy count. The default payment type
        ' and its button are stored twice, under the plain keys and under keys with a 2 suffix.
        setting = setting + ":-" + "SvarLimitReceiptReprint=" + varLimitReceiptReprint.ToString
        setting = setting + ":-" + "SvarLimitReceiptReprintCopy=" + varLimitReceiptReprintCopy.ToString
        setting = setting + ":-" + "SvarDefaultPaymentTypeBtn=" + varDefaultPaymentTypeBtn.ToString
        setting = setting + ":-" + "SvarDefaultPaymentType2=" + varDefaultPaymentType2.ToString
        setting = setting + ":-" + "SvarDefaultPaymentTypeBtn2=" + varDefaultPaymentTypeBtn2.ToString
        setting = setting + ":-" + "SvarReceiptContactNRIC=" + varReceiptContactNRIC.ToString
        setting = setting + ":-" + "SvarHeaderRedeemPointText=" + varHeaderRedeemPointText.ToString
        setting = setting + ":-" + "SvarPrepaidResetWhenMemberExpire=" + varPrepaidResetWhenMemberExpire.ToString
        ' Three birthday reminders are stored as enable-and-day pairs numbered 1 to 3, in the same
        ' way as the camera slots.
        setting = setting + ":-" + "SvarEnableBirthdayReminder1=" + varEnableBirthdayReminder1.ToString
        setting = setting + ":-" + "SvarBirthdayReminderDay1=" + varBirthdayReminderDay1.ToString
        setting = setting + ":-" + "SvarEnableBirthdayReminder2=" + varEnableBirthdayReminder2.ToString
        setting = setting + ":-" + "SvarBirthdayReminderDay2=" + varBirthdayReminderDay2.ToString
        setting = setting + ":-" + "SvarEnableBirthdayReminder3=" + varEnableBirthdayReminder3.ToString
        setting = setting + ":-" + "SvarBirthdayReminderDay3=" + varBirthdayReminderDay3.ToString
        setting = setting + ":-" + "SvarRedeemResetWhenMemberExpire=" + varRedeemResetWhenMemberExpire.ToString
        setting = setting + ":-" + "SvarHeaderPrepaidCreditText=" + varHeaderPrepaidCreditText.ToString
        setting = setting + ":-" + "SvarDecimalAllowed=" + varDecimalAllowed.ToString
        setting = setting + ":-" + "SvarDoorAccess=" + varDoorAccess.ToString
        ' Door access stores a flag through .ToString, with baud rate and COM port as text
        ' entries.
        setting = setting + ":-" + "SvarDoorBaudRate=" + varDoorBaudRate
        setting = setting + ":-" + "SvarDoorComPort=" + varDoorComPort
        setting = setting + ":-" + "SvarSelectSalesGL=" + varSelectSalesGL.ToString
        setting = setting + ":-" + "SvarSelectPurchaseGL=" + varSelectPurchaseGL.ToString
        setting = setting + ":-" + "SvarSelectCOGGL=" + varSelectCOGGL.ToString
        setting = setting + ":-" + "SvarScanPopNewItemNotExist=" + varScanPopNewItemNotExist.ToString
        setting = setting + ":-" + "SvarExactConfirm=" + varExactConfirm.ToString
        setting = setting + ":-" + "SvarEnableBtnCloseShift=" + varEnableBtnCloseShift.ToString
        setting = setting + ":-" + "SvarPettyCashOutAuto=" + varPettyCashOutAuto.ToString
        setting = setting + ":-" + "SvarLogOutAndCloseAuto=" + varLogOutAndCloseAuto.ToString
        setting = setting + ":-" + "SvarReceiptContactNRICText=" + varReceiptContactNRICText.ToString
        setting = setting + ":-" + "SvarItemBtnHeight=" + varItemBtnHeight.ToString
        setting = setting + ":-" + "SvarItemBtnWidth=" + varItemBtnWidth.ToString
        setting = setting + ":-" + "SvarPrintReceiptDirectly=" + varPrintReceiptDirectly.ToString
        setting = setting + ":-" + "SvarShowFirstPaymentType=" + varShowFirstPaymentType.ToString
        setting = setting + ":-" + "SvarAutoPrintReportCloseShift=" + varAutoPrintReportCloseShift.ToString
        setting = setting + ":-" + "SvarPrintableReportCloseShift=" + varPrintableReportCloseShift.ToString
        setting = setting + ":-" + "SvarReceiptContactRemark=" + varReceiptContactRemark.ToString
        ' This is the last entry: the string ends with its value and no trailing separator. A new
        ' setting goes in as another ":-" plus "S..." line above the encryption call.
        setting = setting + ":-" + "SvarPosCompulVehicleRegNo=" + varPosCompulVehicleRegNo.ToString
        ' Encryption runs once, after the whole string is built, and the result is written to the
        ' same path that was deleted at the start.
        des.SaveToFile(des.Encrypt(setting), generalSettingFileloc)
        ' The settings are reloaded by reading the file back, not by passing setting directly, so
        ' loaddicBMOSetting receives what des.ReadFile returns for the stored file. The empty
        ' second argument is passed as is. This reload happens before the database and user steps
        ' below.
        loaddicBMOSetting(des.ReadFile(generalSettingFileloc, ""))

        ' The test is an exact, case-sensitive comparison with "clientserver". Any other value
        ' skips the whole block and leaves sqlServerloc and sqlce_cls as they were.
        If varSystemDatabaseType = "clientserver" Then
            ' ToUpper before Contains makes the LOCALDB test case-insensitive, so a server value
            ' such as (localdb)\MSSQLLocalDB matches. Such a server gets welsalix_offline.mdf as
            ' Initial Catalog and no port. With user u and password p, the result is Data
            ' Source=(localdb)\MSSQLLocalDB;Initial Catalog=welsalix_offline.mdf;User
            ' Id=u;Password=p;.
            If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") Then
                sqlServerloc = "Data Source=" + WELSALIXAdmin3x.varServerIP + ";Initial Catalog=welsalix_offline.mdf;User Id=" + WELSALIXAdmin3x.varServerUser + ";Password=" + WELSALIXAdmin3x.varServerPwd + ";"
            Else
                ' Other servers use SQL Server's host,port form in Data Source and set no Initial
                ' Catalog, so the login's default database applies. Server dbhost, port 1433, user
                ' u and password p give Data Source=dbhost,1433;User Id=u;Password=p;. The port
                ' comes from this object's varServerPort, while host, user and password are read
                ' through WELSALIXAdmin3x.
                sqlServerloc = "Data Source=" + WELSALIXAdmin3x.varServerIP + "," + varServerPort + ";User Id=" + WELSALIXAdmin3x.varServerUser + ";Password=" + WELSALIXAdmin3x.varServerPwd + ";"
            End If
            ' A new clsSQLceUpdate replaces whatever sqlce_cls held before. It is built from
            ' sqlceloc, db_conn, WELSALIXAdmin3x, varDatabaseVersion and the connection string
            ' just assembled, so later uses of sqlce_cls get the new server details.
            sqlce_cls = New ixlavel.clsSQLceUpdate(sqlceloc, db_conn, WELSALIXAdmin3x, varDatabaseVersion, sqlServerloc)
            ' checkTable is called for the five sqltable members in a fixed order (sqlce, then
            ' sqlceAdd through sqlceAdd4), each with 0 as its second argument. Another table group
            ' would need its own call in this sequence.
            sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sqlce, 0)
            sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sqlceAdd, 0)
            sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sqlceAdd2, 0)
            sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sqlceAdd3, 0)
            sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sqlceAdd4, 0)
        End If

        ' This block runs only when a caller passed an admin UUID. With the default empty value,
        ' the method ends after the settings and database steps.
        If cur_adminuuid <> "" Then
            Dim cur_usercode, cur_userpassword, cur_locname As String
            ' The user's code and password are both fetched by UUID through the _Table helpers and
            ' handed straight to validateUser. The UUID must therefore identify a user those
            ' helpers can resolve.
            cur_usercode = getUserCode_Table(cur_adminuuid)
            cur_userpassword = getUserPassword_Table(cur_adminuuid)
            ' The location name comes from WELSALIX3x's own locuuid, not from anything in this
            ' method, so validation uses whichever location WELSALIX3x currently holds.
            cur_locname = WELSALIX3x.getLocName(WELSALIX3x.locuuid)
            ' validateUser is the final step. It runs only after the file rewrite, the reload and
            ' any client-server database check have completed.
            WELSALIX3x.validateUser(cur_usercode, cur_userpassword, cur_locname)
        End If
    End Sub

End Class
