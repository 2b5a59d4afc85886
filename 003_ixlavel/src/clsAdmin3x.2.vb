' Turns the class's current configuration fields into one long key=value text, encrypts it, swaps
' it in for the general settings file, then reloads from that file. saveSetting_Adhoc first
' requires an API key. It then appends over a thousand pairs in a fixed order, joined by ':-S',
' and writes the encrypted result to a '.tmp' sibling. Next it deletes the old file, copies the
' temporary file into its place and removes the temporary copy. A failure in those file steps is
' shown in a message box and ends the call. Otherwise the file is read back and handed to the
' loading routine on the last line.
Imports System.Windows.Forms
Partial Public Class clsAdmin3x

    ''' <summary>
    ''' Builds and stores the whole settings text in one pass and returns nothing, so a caller can
    ''' tell success only from the rewritten file and the reload at the end. The fields it
    ''' serializes are shared state of the partial class, and this body only reads them.
    ''' barcodePrinter only decides whether the missing-key notice appears; the early exit happens
    ''' either way.
    ''' </summary>
    Sub saveSetting_Adhoc(ByRef sqlServerloc As String, ByVal sqlceloc As String, Optional ByVal cur_adminuuid As String = "", Optional ByVal barcodePrinter As Boolean = False)
        ' The key check comes before any object is created or any file is touched, so a terminal
        ' without a key leaves the existing settings file exactly as it was. VB's string '='
        ' treats Nothing as equal to the empty string, so a key that was never assigned takes this
        ' same exit.
        If varAPIKey = "" Then
            ' When barcodePrinter is True the notice is suppressed and the caller gets a silent
            ' return. When it is False the user sees the dialog. In both cases nothing is saved
            ' and nothing is reloaded.
            If Not barcodePrinter Then
                MsgBox("Please get API key from online menu, company info.")
            End If
            Exit Sub
        End If
        ' oFileInfo stands for the live settings file. It is used only to delete that file once
        ' the encrypted replacement has been written. Constructing a FileInfo does not require the
        ' file to exist, so this line does not fail on a machine that has no settings file yet.
        Dim oFileInfo As IO.FileInfo
        Dim oTripleDes As WelsalixTripleDes
        Dim settingstr As String = ""

        oFileInfo = New IO.FileInfo(generalSettingFileloc)
        ' One instance does the encryption and the write to the temporary file. After the swap,
        ' the same instance reads the file back, so writing and reading go through one object.
        oTripleDes = New WelsalixTripleDes

        ' The first pair has no separator in front of it, and every later pair is prefixed with
        ' ':-S'. The text is therefore the pairs joined by that three-character sequence, with no
        ' leading or trailing separator. For example, with varCompanyID = 7 and varSN = 'A1' the
        ' text begins 'company id=7:-Ssn=A1'. The key before '=' is free text and need not match
        ' the field name, as 'company id' for varCompanyID shows. Spaces inside a key are kept as
        ' written.
        settingstr = "company id=" & varCompanyID
        ' The 'S' right after ':-' belongs to the separator, not to the key. This pair's key is
        ' 'sn', and further down ':-SvarCashDrawer=' carries the key 'varCashDrawer'. Values are
        ' inserted verbatim, with no quoting or escaping. Each value is exactly the text the
        ' conversion produced, including any spaces or '=' characters it contains.
        settingstr &= ":-Ssn=" & varSN
        settingstr &= ":-Sadmin id=" & varAdminID
        settingstr &= ":-Spassword id=" & varPasswordID
        settingstr &= ":-Sbranch id=" & varBranchID
        settingstr &= ":-Scompany code=" & varCompanyCode
        ' ToString and plain '&' give the same text for value types: a Boolean becomes 'True' or
        ' 'False', and a number is formatted with the current culture. They differ only for a
        ' reference-type field holding Nothing. There, '&' yields empty text, but ToString raises
        ' NullReferenceException. All appends run before the Try block, so such an exception
        ' leaves the method with the file untouched and no message box.
        settingstr &= ":-Sreceipt copy=" & varReceiptCopy.ToString
        settingstr &= ":-Svar2ndItemCopy=" & var2ndItemCopy.ToString
        settingstr &= ":-SitemCopy=" & varItemCopy.ToString
        settingstr &= ":-Sdual screen=" & varDualScreen.ToString
        settingstr &= ":-SvarItemBgColor=" & varItemBgColor.ToString
        ' The footer goes in without ToString, so a footer string that is Nothing contributes an
        ' empty value. The pair 'footer=' is still written, and the pair count does not change
        ' with the footer's content.
        settingstr &= ":-Sfooter=" & varReceiptFooter
        settingstr &= ":-Senable stand display=" & varEnableStandDisplay.ToString
        ' Port and baud go in as whatever text '&' produces from them; a numeric baud of 9600
        ' becomes '9600'. No range or validity check happens here, so whatever the fields hold at
        ' call time is what gets saved.
        settingstr &= ":-Sstand display comm=" & varCommPort
        settingstr &= ":-Sstand display baud=" & varBaudRate
        settingstr &= ":-Scharperline=" & varCharPerLine
        ' The second stand display repeats the first one's four keys in the same order, each with
        ' a '2' suffix. That suffix on every key is the only thing that keeps the two sets apart
        ' in the saved text.
        settingstr &= ":-Senable stand display2=" & varEnableStandDisplay2.ToString
        settingstr &= ":-Sstand display comm2=" & varCommPort2
        settingstr &= ":-Sstand display baud2=" & varBaudRate2
        settingstr &= ":-Scharperline2=" & varCharPerLine2
        ' Login names and passwords sit in settingstr as plain text only while it is being built.
        ' What reaches the temporary file is the return value of Encrypt, called inside the Try
        ' block below.
        settingstr &= ":-SvariSMSusername=" & variSMSusername
        settingstr &= ":-SvariSMSpassword=" & variSMSpassword
        settingstr &= ":-SVocoText username=" & varVTusername
        settingstr &= ":-SVocoText password=" & varVTpassword
        settingstr &= ":-SVocoText dest=" & varVTdest
        settingstr &= ":-SvarARKey=" & varARKey
        settingstr &= ":-SvarAREnable=" & varAREnable.ToString
        settingstr &= ":-Sprintreceipttype=" & varPrintReceiptType
        settingstr &= ":-SvarSMSheader=" & varSMSheader
        settingstr &= ":-SLogin input type="
        settingstr &= ":-Sreceipt barcode=" & varEnableReceiptBarcode.ToString
        settingstr &= ":-SPrefix=" & varPrefix
        ' By this point varAPIKey is non-empty, because the check at the top returns otherwise.
        ' The saved 'apikey' pair therefore always carries a value.
        settingstr &= ":-Sapikey=" & varAPIKey

        ' From here on most keys repeat their field names after the separator's 'S'. A field and
        ' its key are still independent texts: renaming the field leaves the key unchanged unless
        ' the string literal on the same line is edited too.
        settingstr &= ":-Sdisplayline1=" & varDisplayLine1
        settingstr &= ":-Sdisplayline2=" & varDisplayLine2
        settingstr &= ":-SprintItemSeparately=" & varPrintItemSeparately
        settingstr &= ":-SscreenImage=" & varScreenImage
        settingstr &= ":-Skioskmode=" & varKioskMode
        settingstr &= ":-SbtnCash=" & varButtonCash
        settingstr &= ":-SbtnOrder=" & varButtonOrder
        settingstr &= ":-SbtnOther=" & varButtonOther
        settingstr &= ":-SMustTableNo=" & varMustEnterTableNo
        settingstr &= ":-SimageSync=" & varInventoryImg
        ' Currency and interface go in through '&', so a Nothing value gives an empty string.
        ' ToString is skipped for both.
        settingstr &= ":-Scurrency=" & varCurrency
        settingstr &= ":-Sinterface=" & varInterface
        settingstr &= ":-SvarCashDrawer=" & varCashDrawer.ToString
        settingstr &= ":-SvarCashDrawerPort=" & varCashDrawerPort
        settingstr &= ":-SvarCashDrawerBaud=" & varCashDrawerBaud
        settingstr &= ":-SvarAutoOpenCashDrawer=" & varAutoOpenCashDrawer.ToString
        ' If the logout timer is numeric, ToString writes its digits with no unit, so a value of
        ' 30 is saved as '30'. Any unit is implied by the key and not stored.
        settingstr &= ":-SvarLogoutTimer=" & varLogoutTimer.ToString
        settingstr &= ":-SvarDtlGroup=" & varDtlGroup.ToString
        settingstr &= ":-SvarPrintOrder=" & varPrintOrder.ToString
        ' The header and footer skip values and the splitter go in as they stand. The four column
        ' positions below go through ToString instead. For a numeric column such as 3, both routes
        ' produce '3'; only a Nothing reference would behave differently.
        settingstr &= ":-SvarMagnetic_header2skip=" & varMagnetic_header2skip
        settingstr &= ":-SvarMagnetic_footer2skip=" & varMagnetic_footer2skip
        settingstr &= ":-SvarMagnetic_spliter=" & varMagnetic_spliter
        settingstr &= ":-SvarMagnetic_H2skip_uname=" & varMagnetic_H2skip_uname
        settingstr &= ":-SvarMagnetic_H2skip_pass=" & varMagnetic_H2skip_pass
        settingstr &= ":-SvarMagnetic_H2skip_name=" & varMagnetic_H2skip_name
        settingstr &= ":-SvarMagnetic_H2skip_memno=" & varMagnetic_H2skip_memno
        settingstr &= ":-SvarMagnetic_F2skip_uname=" & varMagnetic_F2skip_uname
        settingstr &= ":-SvarMagnetic_F2skip_pass=" & varMagnetic_F2skip_pass
        settingstr &= ":-SvarMagnetic_F2skip_name=" & varMagnetic_F2skip_name
        settingstr &= ":-SvarMagnetic_F2skip_memno=" & varMagnetic_F2skip_memno
        ' Each column position has its own pair, so four separate values are saved rather than one
        ' combined list. Their order in the text matches the order of these lines.
        settingstr &= ":-SvarMagnetic_usernamecol=" & varMagnetic_usernamecol.ToString
        settingstr &= ":-SvarMagnetic_passwordcol=" & varMagnetic_passwordcol.ToString
        settingstr &= ":-SvarMagnetic_namecol=" & varMagnetic_namecol.ToString
        settingstr &= ":-SvarMagnetic_memnocol=" & varMagnetic_memnocol.ToString
        settingstr &= ":-SvarMagnetic_testStr=" & varMagnetic_testStr
        settingstr &= ":-SvarMagnetic_loginUse=" & varMagnetic_loginUse.ToString
        settingstr &= ":-SvarFingerPrint_loginUse=" & varFingerPrint_loginUse.ToString
        settingstr &= ":-SvarUserName_loginUse=" & varUserName_loginUse.ToString
        settingstr &= ":-SvarFingerPrint_loginUse=" & varFingerPrint_loginUse.ToString
        settingstr &= ":-SvarUserName_loginUse=" & varUserName_loginUse.ToString
        settingstr &= ":-SvarMagnetic_memSwipeUse=" & varMagnetic_memSwipeUse.ToString
        ' Each flag from here onward is a separate pair. Adding a new flag means adding a new line
        ' with a new key; existing keys and their positions stay the same.
        settingstr &= ":-SvarAutoBackup=" & varAutoBackup.ToString
        settingstr &= ":-SvarReceiptHeaderCustom=" & varReceiptHeaderCustom.ToString
        settingstr &= ":-SvarReceiptHeader1=" & varReceiptHeader1
        settingstr &= ":-SvarReceiptHeader2=" & varReceiptHeader2
        settingstr &= ":-SvarReceiptHeaderImage=" & varReceiptHeaderImage
        settingstr &= ":-SvarReceiptImageCustom=" & varReceiptImageCustom.ToString
        ' Every footer element gets its own pair in the order listed, whether or not it is
        ' switched on. A flag that is off is still saved, with whatever text its conversion gives,
        ' for example 'False' for a Boolean.
        settingstr &= ":-SvarFooterTotal=" & varFooterTotal.ToString
        settingstr &= ":-SvarFooterDisc=" & varFooterDisc.ToString
        settingstr &= ":-SvarFooterGrand=" & varFooterGrand.ToString
        settingstr &= ":-SvarFooterExtraDisc=" & varFooterExtraDisc.ToString
        settingstr &= ":-SvarFooterRoundUp=" & varFooterRoundUp.ToString
        settingstr &= ":-SvarFooterNett=" & varFooterNett.ToString
        settingstr &= ":-SvarFooterTendered=" & varFooterTendered.ToString
        settingstr &= ":-SvarFooterChange=" & varFooterChange.ToString
        settingstr &= ":-SvarFooterTax=" & varFooterTax.ToString
        settingstr &= ":-SvarFooterTaxDesc=" & varFooterTaxDesc.ToString
        settingstr &= ":-SvarFooterSrvc=" & varFooterSrvc.ToString
        settingstr &= ":-SvarDtlUnit=" & varDtlUnit.ToString
        settingstr &= ":-SvarButtonImage=" & varButtonImage.ToString
        settingstr &= ":-SvarTaxOnline=" & varTaxOnline.ToString
        settingstr &= ":-SvarTaxEnabled=" & varTaxEnabled.ToString
        settingstr &= ":-SvarTaxType=" & varTaxType
        ' If the tax amount is a Double or Decimal, ToString follows the current culture. 6.5 is
        ' saved as '6.5' under an English culture but as '6,5' under one that uses a comma for
        ' decimals. The text depends on the culture in effect when this method runs.
        settingstr &= ":-SvarTaxAmount=" & varTaxAmount.ToString
        settingstr &= ":-SvarSrvcOnline=" & varSrvcOnline.ToString
        settingstr &= ":-SvarSrvcEnabled=" & varSrvcEnabled.ToString
        settingstr &= ":-SvarSrvcType=" & varSrvcType
        settingstr &= ":-SvarSrvcAmount=" & varSrvcAmount.ToString
        ' Header fields from here go through ToString. Each of them therefore has to hold a value:
        ' a Nothing string raises NullReferenceException before the file is touched.
        settingstr &= ":-SvarPrinterFontSize=" & varPrinterFontSize.ToString
        settingstr &= ":-SvarHeaderCompanyName=" & varHeaderCompanyName.ToString
        settingstr &= ":-SvarHeaderAddress=" & varHeaderAddress.ToString
        settingstr &= ":-SvarHeaderCity=" & varHeaderCity.ToString
        settingstr &= ":-SvarHeaderState=" & varHeaderState.ToString
        settingstr &= ":-SvarHeaderPostcode=" & varHeaderPostcode.ToString
        settingstr &= ":-SvarHeaderCountry=" & varHeaderCountry.ToString
        settingstr &= ":-SvarHeaderTel=" & varHeaderTel.ToString
        settingstr &= ":-SvarHeaderFax=" & varHeaderFax.ToString
        settingstr &= ":-SvarHeaderTableNo=" & varHeaderTableNo.ToString
        settingstr &= ":-SvarHeaderEmail=" & varHeaderEmail.ToString
        settingstr &= ":-SvarHeaderPax=" & varHeaderPax.ToString
        settingstr &= ":-SvarReceiptContactName=" & varReceiptContactName.ToString
        settingstr &= ":-SvarReceiptContactPhoneNo=" & varReceiptContactPhoneNo.ToString
        settingstr &= ":-SvarReceiptContactEmail=" & varReceiptContactEmail.ToString
        settingstr &= ":-SvarReceiptContactAddress=" & varReceiptContactAddress.ToString
        settingstr &= ":-SvarReceiptContactMemberCategory=" & varReceiptContactMemberCategory.ToString
        settingstr &= ":-SvarReceiptContactMemberDate=" & varReceiptContactMemberDate.ToString
        settingstr &= ":-SvarReceiptContactMemberNumber=" & varReceiptContactMemberNumber.ToString
        settingstr &= ":-SvarReceiptDtlPriceBeforeDisc=" & varReceiptDtlPriceBeforeDisc.ToString
        settingstr &= ":-SvarReceiptDtlPriceAfterDisc=" & varReceiptDtlPriceAfterDisc.ToString
        ' The percentage and amount quick buttons each get their own pair. The number sits in the
        ' key text, and the value is the field's current content, so a button's key and its saved
        ' value can differ.
        settingstr &= ":-SvarDiscBtn5=" & varDiscBtn5.ToString
        settingstr &= ":-SvarDiscBtn10=" & varDiscBtn10.ToString
        settingstr &= ":-SvarDiscBtn20=" & varDiscBtn20.ToString
        settingstr &= ":-SvarDiscBtn25=" & varDiscBtn25.ToString
        settingstr &= ":-SvarDiscBtn50=" & varDiscBtn50.ToString
        settingstr &= ":-SvarDollarBtn1=" & varDollarBtn1.ToString
        settingstr &= ":-SvarDollarBtn5=" & varDollarBtn5.ToString
        settingstr &= ":-SvarDollarBtn10=" & varDollarBtn10.ToString
        settingstr &= ":-SvarDollarBtn20=" & varDollarBtn20.ToString
        settingstr &= ":-SvarDollarBtn50=" & varDollarBtn50.ToString
        settingstr &= ":-SvarWELSALIXModule=" & varWELSALIXModule.ToString
        settingstr &= ":-SvarCategorizeItem=" & varCategorizeItem.ToString
        settingstr &= ":-SvarPrintPaymentHist=" & varPrintPaymentHist.ToString
        settingstr &= ":-SvarReceipt80mm=" & varReceipt80mm.ToString
        settingstr &= ":-SvarReceiptA4=" & varReceiptA4.ToString
        settingstr &= ":-SvarWeightEnable=" & varWeightEnable.ToString
        ' The scale's port, parity, flow control and skip setting go in through '&'. Baud, data
        ' bits and stop bits go through ToString. For numbers both routes yield plain digits, so
        ' 9600 baud and 8 data bits are saved as '9600' and '8'.
        settingstr &= ":-SvarWeightPort=" & varWeightPort
        settingstr &= ":-SvarWeightBaud=" & varWeightBaud.ToString
        settingstr &= ":-SvarWeightDataBits=" & varWeightDataBits.ToString
        settingstr &= ":-SvarWeightStopBits=" & varWeightStopBits.ToString
        settingstr &= ":-SvarWeightParity=" & varWeightParity
        settingstr &= ":-SvarWeightFlowControl=" & varWeightFlowControl
        settingstr &= ":-SvarWeightHskip=" & varWeightHskip
        ' Both the location text and its UUID are saved as separate pairs, with no check that they
        ' belong together. Whatever the two fields hold at call time is written side by side.
        settingstr &= ":-SvarDefLoc=" & varDefLoc
        settingstr &= ":-SvarDefLocUUID=" & varDefLocUUID
        settingstr &= ":-SvarAlertPriceLessThanCost=" & varAlertPriceLessThanCost.ToString
        settingstr &= ":-SvarDtlMfgCode=" & varDtlMfgCode.ToString
        settingstr &= ":-SvarSrvcBy=" & varSrvcBy.ToString
        settingstr &= ":-SvarShowTransForm=" & varShowTransForm.ToString
        settingstr &= ":-SvarPrintAfterSplit=" & varPrintAfterSplit.ToString
        settingstr &= ":-SvarAttendanceCapture=" & varAttendanceCapture.ToString
        settingstr &= ":-SvarCutItemCategory=" & varCutItemCategory.ToString
        settingstr &= ":-SvarItemFontSize=" & varItemFontSize.ToString
        settingstr &= ":-SvarDtlInvRemark=" & varDtlInvRemark.ToString
        settingstr &= ":-SvarFooterAtPrintItem=" & varFooterAtPrintItem.ToString
        settingstr &= ":-SvarFooterAtPrintInvoice=" & varFooterAtPrintInvoice.ToString
        settingstr &= ":-SvarFooterAtOrderReceipt=" & varFooterAtOrderReceipt.ToString
        settingstr &= ":-SvarFooterAtReceipt=" & varFooterAtReceipt.ToString
        ' Cameras 1 to 8 each contribute two pairs: the camera value through '&' and its tag
        ' through ToString. That makes sixteen pairs in a fixed camera order, which keeps each tag
        ' directly after its camera.
        settingstr &= ":-SvarCam1=" & varCam1
        settingstr &= ":-SvarCam1tag=" & varCam1tag.ToString
        settingstr &= ":-SvarCam2=" & varCam2
        settingstr &= ":-SvarCam2tag=" & varCam2tag.ToString
        settingstr &= ":-SvarCam3=" & varCam3
        settingstr &= ":-SvarCam3tag=" & varCam3tag.ToString
        settingstr &= ":-SvarCam4=" & varCam4
        settingstr &= ":-SvarCam4tag=" & varCam4tag.ToString
        settingstr &= ":-SvarCam5=" & varCam5
        settingstr &= ":-SvarCam5tag=" & varCam5tag.ToString
        settingstr &= ":-SvarCam6=" & varCam6
        settingstr &= ":-SvarCam6tag=" & varCam6tag.ToString
        settingstr &= ":-SvarCam7=" & varCam7
        settingstr &= ":-SvarCam7tag=" & varCam7tag.ToString
        settingstr &= ":-SvarCam8=" & varCam8
        settingstr &= ":-SvarCam8tag=" & varCam8tag.ToString
        ' A window state saved with ToString writes the enumeration member's name if the field is
        ' an enumeration, not its number. For example, a maximized state is saved as 'Maximized'.
        settingstr &= ":-SvarAutoOnCamera=" & varAutoOnCamera.ToString
        settingstr &= ":-Svar2ndWindowsState=" & var2ndWindowsState.ToString
        settingstr &= ":-SvarAutoAlertPopLogin=" & varAutoAlertPopLogin.ToString
        settingstr &= ":-SvarRoundUp=" & varRoundUp.ToString
        settingstr &= ":-SvarFooterAlignment=" & varFooterAlignment
        settingstr &= ":-SvarDigitalClockF=" & varDigitalClockF
        settingstr &= ":-SvarCamUploadFreq=" & varCamUploadFreq
        settingstr &= ":-SvarHeaderAlignment=" & varHeaderAlignment
        settingstr &= ":-SvarSurveillanceDays=" & varSurveillanceDays
        settingstr &= ":-SvarCCTVModel=" & varCCTVModel
        settingstr &= ":-SvarCCTVAdminUn=" & varCCTVAdminUn
        ' The recorder passwords go in verbatim through '&'. A password containing '=' or spaces
        ' is copied into the value unchanged, because nothing in this method escapes or trims it.
        settingstr &= ":-SvarCCTVAdminPwd=" & varCCTVAdminPwd
        settingstr &= ":-SvarCCTVOnvifUn=" & varCCTVOnvifUn
        settingstr &= ":-SvarCCTVOnvifPwd=" & varCCTVOnvifPwd
        settingstr &= ":-SvarCCTVIP=" & varCCTVIP
        settingstr &= ":-SvarCCTVEnable=" & varCCTVEnable.ToString
        settingstr &= ":-SvarCheckInFromPOS=" & varCheckInFromPOS
        settingstr &= ":-SvarReceiptHeader3=" & varReceiptHeader3
        settingstr &= ":-SvarReceiptHeader4=" & varReceiptHeader4
        settingstr &= ":-SvarItemNameControl=" & varItemNameControl
        ' The SSL flag goes through ToString, while host, port, username and password use '&'. A
        ' Nothing host or password therefore leaves an empty value instead of stopping the save.
        settingstr &= ":-SvarSMTPSSL=" & varSMTPSSL.ToString
        settingstr &= ":-SvarSMTPHost=" & varSMTPHost
        settingstr &= ":-SvarSMTPPort=" & varSMTPPort
        settingstr &= ":-SvarSMTPUsername=" & varSMTPUsername
        settingstr &= ":-SvarSMTPPassword=" & varSMTPPassword
        ' The day, hour, minute and AM/PM parts of the email schedule are saved as four separate
        ' pairs, not as one time value. They are written in that order, as their fields hold them.
        settingstr &= ":-SvarEmailDay=" & varEmailDay
        settingstr &= ":-SvarEmailHour=" & varEmailHour
        settingstr &= ":-SvarEmailMinute=" & varEmailMinute
        settingstr &= ":-SvarEmailAMPM=" & varEmailAMPM
        settingstr &= ":-SvarEmailReport=" & varEmailReport
        settingstr &= ":-SvarEmailReportSendTo=" & varEmailReportSendTo
        settingstr &= ":-SvarPartialRedemption=" & varPartialRedemption.ToString
        ' Ten category-to-printer pairs follow, one for each printer target named in the keys. All
        ' are appended without ToString, so a target with no categories assigned still produces
        ' its key with an empty value.
        settingstr &= ":-SvarCategoryToReceiptPrinter=" & varCategoryToReceiptPrinter
        settingstr &= ":-SvarCategoryToReceiptPrinterA4=" & varCategoryToReceiptPrinterA4
        settingstr &= ":-SvarCategoryToItemPrinter=" & varCategoryToItemPrinter
        settingstr &= ":-SvarCategoryTo2ndItemPrinter=" & varCategoryTo2ndItemPrinter
        settingstr &= ":-SvarCategoryToBarcodePrinter=" & varCategoryToBarcodePrinter
        settingstr &= ":-SvarCategoryToReportPrinter=" & varCategoryToReportPrinter
        settingstr &= ":-SvarCategoryTo3rdItemPrinter=" & varCategoryTo3rdItemPrinter
        settingstr &= ":-SvarCategoryTo4thItemPrinter=" & varCategoryTo4thItemPrinter
        settingstr &= ":-SvarCategoryTo5thItemPrinter=" & varCategoryTo5thItemPrinter
        settingstr &= ":-SvarCategoryTo6thItemPrinter=" & varCategoryTo6thItemPrinter
        settingstr &= ":-SvarStatFontSize=" & varStatFontSize.ToString
        settingstr &= ":-SvarLayoutTheme=" & varLayoutTheme
        settingstr &= ":-SvarThemePreferredName=" & varThemePreferredName
        settingstr &= ":-SvarRoundFontSize=" & varRoundFontSize.ToString
        settingstr &= ":-SvarChangeFontSize=" & varChangeFontSize.ToString
        settingstr &= ":-SvarStreamSurveillance=" & varStreamSurveillance.ToString
        settingstr &= ":-SvarPrintRecent=" & varPrintRecent.ToString
        settingstr &= ":-SvarSetRedeemExpiry=" & varSetRedeemExpiry.ToString
        ' The point-reset schedule is saved as five raw values: frequency, age, week, day and
        ' month. Nothing checks here that they agree with each other.
        settingstr &= ":-SvarPointResetFre=" & varPointResetFre
        settingstr &= ":-SvarPointResetAge=" & varPointResetAge
        settingstr &= ":-SvarPointResetWeek=" & varPointResetWeek
        settingstr &= ":-SvarPointResetDay=" & varPointResetDay
        settingstr &= ":-SvarPointResetMonth=" & varPointResetMonth
        settingstr &= ":-SvarPosAttach=" & varPosAttach.ToString
        settingstr &= ":-SvarBarcodeFormat=" & varBarcodeFormat
        settingstr &= ":-SvarEmailCc=" & varEmailCc
        settingstr &= ":-SvarEmailBcc=" & varEmailBcc
        settingstr &= ":-SvarItemBarcode=" & varItemBarcode.ToString
        settingstr &= ":-SvarCategoryPrintCopy=" & varCategoryPrintCopy.ToString
        settingstr &= ":-SvarCounterNumber=" & varCounterNumber
        settingstr &= ":-SvarUpdateFre=" & varUpdateFre.ToString
        settingstr &= ":-SvarNettFontSize=" & varNettFontSize.ToString
        settingstr &= ":-SvarTenderedFontSize=" & varTenderedFontSize.ToString
        settingstr &= ":-SvarAttachPaid=" & varAttachPaid.ToString
        settingstr &= ":-SvarForceDayStart=" & varForceDayStart.ToString
        ' Hour and minute go through ToString, AM/PM through '&', and the duration through
        ' ToString. A start of 9:05 AM with hour 9 and minute 5 is saved as '9', '5' and the AM/PM
        ' text. No zero-padding is added, so the minute is '5', not '05'.
        settingstr &= ":-SvarDayStartHour=" & varDayStartHour.ToString
        settingstr &= ":-SvarDayStartMin=" & varDayStartMin.ToString
        settingstr &= ":-SvarDayStartAMPM=" & varDayStartAMPM
        settingstr &= ":-SvarDayStartDuration=" & varDayStartDuration.ToString
        settingstr &= ":-SvarAutoDiscountMember=" & varAutoDiscountMember.ToString
        settingstr &= ":-SvarAutoDiscountNonMember=" & varAutoDiscountNonMember.ToString
        ' The minimum and range use '&', the include flag uses ToString, and the type and value
        ' use '&'. These are five independent pairs; no check here ties them to each other.
        settingstr &= ":-SvarAutoDiscountMin=" & varAutoDiscountMin
        settingstr &= ":-SvarAutoDiscountRange=" & varAutoDiscountRange
        settingstr &= ":-SvarAutoDiscountIncludeCurrent=" & varAutoDiscountIncludeCurrent.ToString
        settingstr &= ":-SvarAutoDiscountType=" & varAutoDiscountType
        settingstr &= ":-SvarAutoDiscountValue=" & varAutoDiscountValue
        settingstr &= ":-SvarStartOfWeek=" & varStartOfWeek
        settingstr &= ":-SvarMinimumQtyCond=" & varMinimumQtyCond.ToString
        settingstr &= ":-SvarReceiptNoSize=" & varReceiptNoSize.ToString
        settingstr &= ":-SvarEmailWeek=" & varEmailWeek
        settingstr &= ":-SvarEmailDate=" & varEmailDate
        settingstr &= ":-SvarHeaderInsertBy=" & varHeaderInsertBy.ToString
        settingstr &= ":-SvarXpressWaiterPort=" & varXpressWaiterPort
        settingstr &= ":-SvarXpressWaiterGatewayIP=" & varXpressWaiterGatewayIP
        settingstr &= ":-SvarXpressWaiterGatewayPort=" & varXpressWaiterGatewayPort
        settingstr &= ":-SvarDiscountInPercent=" & varDiscountInPercent.ToString
        settingstr &= ":-SvarAutoOpenDrawerOrder=" & varAutoOpenDrawerOrder.ToString
        settingstr &= ":-SvarHeaderRedeemPoint=" & varHeaderRedeemPoint.ToString
        settingstr &= ":-SvarPrintItemSeparatelyOrder=" & varPrintItemSeparatelyOrder.ToString
        settingstr &= ":-SvarCustomerLocker=" & varCustomerLocker.ToString
        settingstr &= ":-SvarReportNoSubCat=" & varReportNoSubCat.ToString
        ' Each key-binding setting is one pair, so any several entries inside a field travel as
        ' one value text. The characters inside that text are copied unchanged.
        settingstr &= ":-SvarKeyBindings=" & varKeyBindings
        settingstr &= ":-SvarItemKeyBindings=" & varItemKeyBindings
        settingstr &= ":-SvarSeparateEachItem=" & varSeparateEachItem.ToString
        settingstr &= ":-SvarStandDisplay1Display=" & varStandDisplay1Display
        settingstr &= ":-SvarStandDisplay2Display=" & varStandDisplay2Display
        ' These extend the item copy counts saved near the start of the text: 'itemCopy' and
        ' 'var2ndItemCopy' there, third to sixth here. The same count type therefore appears in
        ' two places in the file.
        settingstr &= ":-Svar3rdItemCopy=" & var3rdItemCopy.ToString
        settingstr &= ":-Svar4thItemCopy=" & var4thItemCopy.ToString
        settingstr &= ":-Svar5thItemCopy=" & var5thItemCopy.ToString
        settingstr &= ":-Svar6thItemCopy=" & var6thItemCopy.ToString
        ' Database type and server address go in through '&'. A Nothing value leaves an empty pair
        ' instead of raising an exception.
        settingstr &= ":-SvarSystemDatabaseType=" & varSystemDatabaseType
        settingstr &= ":-SvarServerIP=" & varServerIP
        settingstr &= ":-SvarLoadInvAuto=" & varLoadInvAuto.ToString
        settingstr &= ":-SvarDisplayQNo=" & varDisplayQNo.ToString
        settingstr &= ":-SvarResetQNo=" & varResetQNo.ToString
        settingstr &= ":-SvarStartQNoFrom=" & varStartQNoFrom
        settingstr &= ":-SvarEnableMobileScan=" & varEnableMobileScan.ToString
        settingstr &= ":-SvarServerPort=" & varServerPort
        settingstr &= ":-SvarServerUser=" & varServerUser
        settingstr &= ":-SvarServerPwd=" & varServerPwd
        settingstr &= ":-SvarPOSinterface=" & varPOSinterface
        settingstr &= ":-SvarDtlHideSetDetails=" & varDtlHideSetDetails.ToString
        settingstr &= ":-SvarRejectPriceLessThanCost=" & varRejectPriceLessThanCost.ToString
        ' These four connection values are appended as they stand, through '&'. A numeric port
        ' such as 3306 becomes '3306'.
        settingstr &= ":-SvarCTImysqlIP=" & varCTImysqlIP
        settingstr &= ":-SvarCTImysqlUserName=" & varCTImysqlUserName
        settingstr &= ":-SvarCTImysqlPassword=" & varCTImysqlPassword
        settingstr &= ":-SvarCTImysqlPort=" & varCTImysqlPort
        settingstr &= ":-SvarSetKeyBindings=" & varSetKeyBindings
        settingstr &= ":-SvarGSTNo=" & varGSTNo
        settingstr &= ":-SvarHeaderGSTNo=" & varHeaderGSTNo.ToString
        settingstr &= ":-SvarTaxLabel=" & varTaxLabel
        settingstr &= ":-SvarTitleForA4=" & varTitleForA4
        settingstr &= ":-SvarTitleFor80=" & varTitleFor80
        settingstr &= ":-SvarTitleForInvoice=" & varTitleForInvoice
        settingstr &= ":-SvarTitleForA4Font=" & varTitleForA4Font.ToString
        settingstr &= ":-SvarTitleFor80Font=" & varTitleFor80Font.ToString
        settingstr &= ":-SvarTitleForInvoiceFont=" & varTitleForInvoiceFont.ToString
        settingstr &= ":-SvarCTISSHIP=" & varCTISSHIP
        settingstr &= ":-SvarCTISSHUsername=" & varCTISSHUsername
        settingstr &= ":-SvarCTISSHPassword=" & varCTISSHPassword
        settingstr &= ":-SvarCTISSHPort=" & varCTISSHPort
        ' Each compulsory-field flag is its own pair, so enabling one setting never changes the
        ' text of another. The eight flags that follow keep this order in the file.
        settingstr &= ":-SvarPosCompulServiceBy=" & varPosCompulServiceBy.ToString
        settingstr &= ":-SvarPosCompulOption=" & varPosCompulOption.ToString
        settingstr &= ":-SvarPosCompulRemark=" & varPosCompulRemark.ToString
        settingstr &= ":-SvarPosCompulSerial=" & varPosCompulSerial.ToString
        settingstr &= ":-SvarPosCompulSelectContact=" & varPosCompulSelectContact.ToString
        settingstr &= ":-SvarPosCompulTableNo=" & varPosCompulTableNo.ToString
        settingstr &= ":-SvarPosCompulAppointment=" & varPosCompulAppointment.ToString
        settingstr &= ":-SvarPosCompulJobSheet=" & varPosCompulJobSheet.ToString
        settingstr &= ":-SvarAllowVoidReceiptPaidWithPrepaidCredit=" & varAllowVoidReceiptPaidWithPrepaidCredit.ToString
        settingstr &= ":-SvarActionAfterVoidPrepaidReceipt=" & varActionAfterVoidPrepaidReceipt
        settingstr &= ":-SvarPrintJobSumm=" & varPrintJobSumm.ToString
        settingstr &= ":-SvarPrintJobDtl=" & varPrintJobDtl.ToString
        settingstr &= ":-SvarPrintAppSumm=" & varPrintAppSumm.ToString
        settingstr &= ":-SvarPrintAppDtl=" & varPrintAppDtl.ToString
        settingstr &= ":-SvarHeaderPrepaidCredit=" & varHeaderPrepaidCredit.ToString
        settingstr &= ":-SvarReceiptCopyA4=" & varReceiptCopyA4.ToString
        ' Each column of the POS display has its own flag pair, fourteen from here down, each
        ' saved through ToString. The order follows the lines, not any on-screen column order.
        settingstr &= ":-SvarPosDisplayNo=" & varPosDisplayNo.ToString
        settingstr &= ":-SvarPosDisplayItemName=" & varPosDisplayItemName.ToString
        settingstr &= ":-SvarPosDisplayPrice=" & varPosDisplayPrice.ToString
        settingstr &= ":-SvarPosDisplayQty=" & varPosDisplayQty.ToString
        settingstr &= ":-SvarPosDisplayAmount=" & varPosDisplayAmount.ToString
        settingstr &= ":-SvarPosDisplayDisc=" & varPosDisplayDisc.ToString
        settingstr &= ":-SvarPosDisplayDiscPercent=" & varPosDisplayDiscPercent.ToString
        settingstr &= ":-SvarPosDisplayRemark=" & varPosDisplayRemark.ToString
        settingstr &= ":-SvarPosDisplayOption=" & varPosDisplayOption.ToString
        settingstr &= ":-SvarPosDisplaySerial=" & varPosDisplaySerial.ToString
        settingstr &= ":-SvarPosDisplayTax=" & varPosDisplayTax.ToString
        settingstr &= ":-SvarPosDisplayServiceBy=" & varPosDisplayServiceBy.ToString
        settingstr &= ":-SvarPosDisplayUnit=" & varPosDisplayUnit.ToString
        settingstr &= ":-SvarPosDisplayCost=" & varPosDisplayCost.ToString
        settingstr &= ":-SvarReceiptHeader5=" & varReceiptHeader5
        settingstr &= ":-SvarReceiptHeader6=" & varReceiptHeader6
        settingstr &= ":-SvarReceiptLayoutA4=" & varReceiptLayoutA4
        settingstr &= ":-SvarReceiptLayout80=" & varReceiptLayout80
        settingstr &= ":-SvarInvoiceLayoutA4=" & varInvoiceLayoutA4
        settingstr &= ":-SvarCustomerPriceHistory=" & varCustomerPriceHistory.ToString
        settingstr &= ":-SvarDtlItemDesc=" & varDtlItemDesc.ToString
        settingstr &= ":-SvarAllowDeleteSetItems=" & varAllowDeleteSetItems.ToString
        settingstr &= ":-SvarDisableNewOrder=" & varDisableNewOrder.ToString
        ' Fourteen custom button labels follow, all through '&'. A label left as Nothing is saved
        ' as an empty value, and its key is still written.
        settingstr &= ":-SvarCustomBtnReceiptLabel=" & varCustomBtnReceiptLabel
        settingstr &= ":-SvarCustomBtnPTCashLabel=" & varCustomBtnPTCashLabel
        settingstr &= ":-SvarCustomBtnContactLabel=" & varCustomBtnContactLabel
        settingstr &= ":-SvarCustomBtnStockLabel=" & varCustomBtnStockLabel
        settingstr &= ":-SvarCustomBtnDrawerLabel=" & varCustomBtnDrawerLabel
        settingstr &= ":-SvarCustomBtnCameraLabel=" & varCustomBtnCameraLabel
        settingstr &= ":-SvarCustomBtnApptLabel=" & varCustomBtnApptLabel
        settingstr &= ":-SvarCustomBtnLayoutLabel=" & varCustomBtnLayoutLabel
        settingstr &= ":-SvarCustomBtniSMSEmailLabel=" & varCustomBtniSMSEmailLabel
        settingstr &= ":-SvarCustomBtnInfoLabel=" & varCustomBtnInfoLabel
        settingstr &= ":-SvarCustomBtnAttnLabel=" & varCustomBtnAttnLabel
        settingstr &= ":-SvarCustomBtnAlertLabel=" & varCustomBtnAlertLabel
        settingstr &= ":-SvarCustomBtnNewLabel=" & varCustomBtnNewLabel
        settingstr &= ":-SvarCustomBtnDeleteLabel=" & varCustomBtnDeleteLabel
        settingstr &= ":-SvarOpenDrawerWhenCashOut=" & varOpenDrawerWhenCashOut.ToString
        settingstr &= ":-SvarMachineID=" & varMachineID.ToString
        settingstr &= ":-SvarCSVSeparator=" & varCSVSeparator.ToString
        settingstr &= ":-SvarTextDelimiter=" & varTextDelimiter.ToString
        settingstr &= ":-SvarReceiptLogo=" & varReceiptLogo.ToString
        settingstr &= ":-SvarUseLogo=" & varUseLogo.ToString
        settingstr &= ":-SvarCurrencyString=" & varCurrencyString
        settingstr &= ":-SvarReceiptNoLabel=" & varReceiptNoLabel
        settingstr &= ":-SvarReceiptNoLabel80=" & varReceiptNoLabel80
        ' Printer margins are saved through ToString. If they are decimal, a margin of 2.5 appears
        ' as '2.5' or '2,5' depending on the current culture, as with the tax amount above.
        settingstr &= ":-SvarPrinter80mmLeftMargin=" & varPrinter80mmLeftMargin.ToString
        settingstr &= ":-SvarPrinter80mmRightMargin=" & varPrinter80mmRightMargin.ToString
        settingstr &= ":-SvarPrinterA4LeftMargin=" & varPrinterA4LeftMargin.ToString
        settingstr &= ":-SvarPrinterA4InvoiceLeftMargin=" & varPrinterA4InvoiceLeftMargin.ToString
        settingstr &= ":-SvarPrinterA4RightMargin=" & varPrinterA4RightMargin.ToString
        settingstr &= ":-SvarUseLogoOrder=" & varUseLogoOrder.ToString
        settingstr &= ":-Svar80mmLogoSize=" & var80mmLogoSize.ToString
        settingstr &= ":-SvarA4LogoSize=" & varA4LogoSize.ToString
        settingstr &= ":-SvarFullItemPrint=" & varFullItemPrint.ToString
        ' The port goes through ToString, and address, username, password, report and report day
        ' go through '&'. Hour, minute and AM/PM then follow through ToString, so the schedule is
        ' again stored as separate parts.
        settingstr &= ":-SvarFTPEnable=" & varFTPEnable.ToString
        settingstr &= ":-SvarFTPAddress=" & varFTPAddress
        settingstr &= ":-SvarFTPPort=" & varFTPPort.ToString
        settingstr &= ":-SvarFTPUsername=" & varFTPUsername
        settingstr &= ":-SvarFTPPassword=" & varFTPPassword
        settingstr &= ":-SvarFTPReport=" & varFTPReport
        settingstr &= ":-SvarFTPReportDay=" & varFTPReportDay
        settingstr &= ":-SvarFTPHour=" & varFTPHour.ToString
        settingstr &= ":-SvarFTPMinute=" & varFTPMinute.ToString
        settingstr &= ":-SvarFTPAMPM=" & varFTPAMPM.ToString
        ' The line-feed and carriage-return export options are two separate pairs written one
        ' after the other. Their values are the fields' converted text.
        settingstr &= ":-SvarExportLF=" & varExportLF.ToString
        settingstr &= ":-SvarExportCR=" & varExportCR.ToString
        settingstr &= ":-SvarHeaderOpenedBy=" & varHeaderOpenedBy.ToString
        settingstr &= ":-SvarReportPrefix=" & varReportPrefix
        settingstr &= ":-SvarPOSID=" & varPOSID
        settingstr &= ":-SvarItemPrinterTitle=" & varItemPrinterTitle
        settingstr &= ":-SvarItemPrinterLayout=" & varItemPrinterLayout
        settingstr &= ":-SvarItemPrinterFooter=" & varItemPrinterFooter
        settingstr &= ":-SvarInvoicePrinterFooter=" & varInvoicePrinterFooter
        settingstr &= ":-SvarItemPrinterFontSize=" & varItemPrinterFontSize.ToString
        settingstr &= ":-SvarItemPrinterOrderLbl=" & varItemPrinterOrderLbl
        settingstr &= ":-SvarAutoNextQueue=" & varAutoNextQueue.ToString
        settingstr &= ":-SvarQueueDisplayLayout=" & varQueueDisplayLayout
        settingstr &= ":-SvarSt1ShowDiscPrice=" & varSt1ShowDiscPrice.ToString
        settingstr &= ":-SvarSt2ShowDiscPrice=" & varSt2ShowDiscPrice.ToString
        settingstr &= ":-SvarUniqueManufacturerCode=" & varUniqueManufacturerCode.ToString
        settingstr &= ":-SvarAutoHideEmptyCategory=" & varAutoHideEmptyCategory.ToString
        settingstr &= ":-SvarPrepaidCreditRefund=" & varPrepaidCreditRefund.ToString
        settingstr &= ":-SvarServerDBName=" & varServerDBName
        ' Each scale series flag is its own pair. Which series applies is not decided here; every
        ' flag is saved whatever its value.
        settingstr &= ":-SvarWeightACSSeries=" & varWeightACSSeries.ToString
        settingstr &= ":-SvarWeightJWLSeries=" & varWeightJWLSeries.ToString
        settingstr &= ":-SvarWeightEqualSeparator=" & varWeightEqualSeparator.ToString
        settingstr &= ":-SvarWeightHXZ1=" & varWeightHXZ1.ToString
        settingstr &= ":-SvarDefaultScrollWidth=" & varDefaultScrollWidth.ToString
        settingstr &= ":-SvarLayoutTextSize=" & varLayoutTextSize.ToString
        settingstr &= ":-SvarPrintQueueSlip=" & varPrintQueueSlip.ToString
        settingstr &= ":-SvarPrintKitchenAfterVoid=" & varPrintKitchenAfterVoid.ToString
        settingstr &= ":-SvarDtlRemark=" & varDtlRemark.ToString
        settingstr &= ":-SvarAttTimeOnline=" & varAttTimeOnline.ToString
        settingstr &= ":-SvarIconSize=" & varIconSize
        settingstr &= ":-SvarItemPrinterHideSetName=" & varItemPrinterHideSetName.ToString
        settingstr &= ":-SvarDefaultPaymentType=" & varDefaultPaymentType.ToString
        settingstr &= ":-SvarKitchenQueueCategory=" & varKitchenQueueCategory.ToString
        settingstr &= ":-SvarUseHeaderCustom=" & varUseHeaderCustom.ToString
        settingstr &= ":-SvarPrepaidCtrlOnline=" & varPrepaidCtrlOnline.ToString
        settingstr &= ":-SvarDtlItemDesc80mm=" & varDtlItemDesc80mm.ToString
        settingstr &= ":-SvarFTPSaveCopyAt=" & varFTPSaveCopyAt
        settingstr &= ":-SvarPrintCarSumm=" & varPrintCarSumm.ToString
        settingstr &= ":-SvarPrintCarDtl=" & varPrintCarDtl.ToString
        ' Five auto-discount conditions follow: range from, range to, discount, type and item
        ' code. All go through ToString, so none of them may hold Nothing.
        settingstr &= ":-SvarAutoDiscCondBuyFr=" & varAutoDiscCondBuyFr.ToString
        settingstr &= ":-SvarAutoDiscCondBuyTo=" & varAutoDiscCondBuyTo.ToString
        settingstr &= ":-SvarAutoDiscCondDisc=" & varAutoDiscCondDisc.ToString
        settingstr &= ":-SvarAutoDiscCondType=" & varAutoDiscCondType.ToString
        settingstr &= ":-SvarAutoDiscCondItemCode=" & varAutoDiscCondItemCode.ToString
        settingstr &= ":-SvarPrintTaxCode=" & varPrintTaxCode.ToString
        settingstr &= ":-SvarIndividualItemtaxvalue=" & varIndividualItemtaxvalue.ToString
        settingstr &= ":-SvarPriceSet=" & varPriceSet.ToString
        settingstr &= ":-SvarHideRestaurantSetting=" & varHideRestaurantSetting.ToString
        settingstr &= ":-SvarShowVehicleTab=" & varShowVehicleTab.ToString
        settingstr &= ":-SvarShowVehicleRegistNoCol =" & varShowVehicleRegistNoCol.ToString
        settingstr &= ":-SvarShowVehicleModelCol=" & varShowVehicleModelCol.ToString
        settingstr &= ":-SvarShowVehicleColorCol=" & varShowVehicleColorCol.ToString
        settingstr &= ":-SvarAutoSync=" & varAutoSync.ToString
        settingstr &= ":-SvarAutoSyncHour=" & varAutoSyncHour.ToString
        settingstr &= ":-SvarAutoSyncMin=" & varAutoSyncMin.ToString
        settingstr &= ":-SvarAutoSyncAMPM=" & varAutoSyncAMPM.ToString
        settingstr &= ":-SvarOrderStickerCopy=" & varOrderStickerCopy.ToString
        settingstr &= ":-SvarDefaultUnit=" & varDefaultUnit.ToString
        settingstr &= ":-SvarPrintOrderSticker=" & varPrintOrderSticker.ToString
        settingstr &= ":-SvarPrintLockerSeparately=" & varPrintLockerSeparately.ToString
        settingstr &= ":-SvarItemPrinterListFontSize=" & varItemPrinterListFontSize.ToString
        settingstr &= ":-SvarPosDisplayImage=" & varPosDisplayImage.ToString
        settingstr &= ":-SvarScanMethod=" & varScanMethod.ToString
        settingstr &= ":-SvarPosDisplayTaxCode=" & varPosDisplayTaxCode.ToString
        settingstr &= ":-SvarPosDisplayCompleteDate=" & varPosDisplayCompleteDate.ToString
        ' The enable flag, the limit and the block flag are three separate pairs. A limit is saved
        ' even when the enable flag is off.
        settingstr &= ":-SvarPettyCashLimitEnable=" & varPettyCashLimitEnable.ToString
        settingstr &= ":-SvarPettyCashLimit=" & varPettyCashLimit.ToString
        settingstr &= ":-SvarPettyCashBlockLimitReach=" & varPettyCashBlockLimitReach.ToString
        settingstr &= ":-SvarDtlTransRemark=" & varDtlTransRemark.ToString
        ' This list setting is one value inside one pair. Any structure inside it travels as plain
        ' text, and this method does not look into it.
        settingstr &= ":-SvarMorePrintersSettingList=" & varMorePrintersSettingList
        settingstr &= ":-SvarReceiptStatusTextNone=" & varReceiptStatusTextNone
        settingstr &= ":-SvarReceiptStatusTextTakeAway=" & varReceiptStatusTextTakeAway
        settingstr &= ":-SvarReceiptStatusTextDineIn=" & varReceiptStatusTextDineIn
        settingstr &= ":-SvarReceiptStatusTextClose=" & varReceiptStatusTextClose
        settingstr &= ":-SvarPosFontSizeItemName=" & varPosFontSizeItemName.ToString
        settingstr &= ":-SvarPrintSplitPayInfo=" & varPrintSplitPayInfo.ToString
        settingstr &= ":-SvarPosDisplayItemDesc=" & varPosDisplayItemDesc.ToString
        settingstr &= ":-SvarPosFontSizeItemDesc=" & varPosFontSizeItemDesc.ToString
        settingstr &= ":-SvarDefaultAllowanceOCDisc=" & varDefaultAllowanceOCDisc.ToString
        settingstr &= ":-SvarDefaultAllowanceEnterDisc=" & varDefaultAllowanceEnterDisc.ToString
        settingstr &= ":-SvarHideAllCategories=" & varHideAllCategories.ToString
        settingstr &= ":-SvarItemOnTheFlyPrice=" & varItemOnTheFlyPrice.ToString
        settingstr &= ":-SvarReceiptStatusSrvcTakeAway=" & varReceiptStatusSrvcTakeAway.ToString
        settingstr &= ":-SvarReceiptStatusSrvcDineIn=" & varReceiptStatusSrvcDineIn.ToString
        settingstr &= ":-SvarTaxLabelLong=" & varTaxLabelLong
        settingstr &= ":-SvarItemBtnShowDesc=" & varItemBtnShowDesc.ToString
        settingstr &= ":-SvarItemBtnFontSize=" & varItemBtnFontSize.ToString
        settingstr &= ":-SvarReceiptContactGST=" & varReceiptContactGST.ToString
        settingstr &= ":-SvarRefreshLayoutManually=" & varRefreshLayoutManually.ToString
        settingstr &= ":-SvarAllowNegativeQty=" & varAllowNegativeQty.ToString
        settingstr &= ":-SvarHeaderLocation=" & varHeaderLocation.ToString
        settingstr &= ":-SvarHeaderStorage=" & varHeaderStorage.ToString
        settingstr &= ":-SvarHeaderStorageText=" & varHeaderStorageText
        settingstr &= ":-SvarFTPPOSOff=" & varFTPPOSOff.ToString
        settingstr &= ":-SvarPrintCash=" & varPrintCash.ToString
        settingstr &= ":-SvarOpenDrawerOnlyCash=" & varOpenDrawerOnlyCash.ToString
        settingstr &= ":-SvarTenderedLimit=" & varTenderedLimit.ToString
        settingstr &= ":-SvarTenderedLimitAction=" & varTenderedLimitAction
        settingstr &= ":-SvarAutoSyncAllowDelay=" & varAutoSyncAllowDelay.ToString
        settingstr &= ":-SvarMoreReceiptPrintersSettingList=" & varMoreReceiptPrintersSettingList
        settingstr &= ":-SvarCutItemCategoryNoMerge=" & varCutItemCategoryNoMerge.ToString
        settingstr &= ":-SvarShowLayoutFirst=" & varShowLayoutFirst.ToString
        settingstr &= ":-SvarTopMost=" & varTopMost.ToString
        settingstr &= ":-SvarFTPDatabase=" & varFTPDatabase.ToString
        settingstr &= ":-SvarSMSDefaultCountryCode=" & varSMSDefaultCountryCode.ToString
        settingstr &= ":-SvarRoundUpMethod=" & varRoundUpMethod
        settingstr &= ":-SvarCouponAttachOnly=" & varCouponAttachOnly.ToString
        settingstr &= ":-SvarFooterBeforeRounding=" & varFooterBeforeRounding.ToString
        settingstr &= ":-SvarTextBeforeRounding=" & varTextBeforeRounding
        settingstr &= ":-SvarPrinter50mmLeftMargin=" & varPrinter50mmLeftMargin.ToString
        settingstr &= ":-SvarPrinter50mmRightMargin=" & varPrinter50mmRightMargin.ToString
        settingstr &= ":-SvarReceiptTableSearchHourLimit=" & varReceiptTableSearchHourLimit.ToString
        settingstr &= ":-SvarCCCharges=" & varCCCharges.ToString
        settingstr &= ":-SvarHistSumPaid=" & varHistSumPaid.ToString
        settingstr &= ":-SvarExtraBackup=" & varExtraBackup
        settingstr &= ":-SvarKeepLayoutOpen=" & varKeepLayoutOpen.ToString
        settingstr &= ":-SvarHeaderTerm=" & varHeaderTerm.ToString
        settingstr &= ":-SvarSyncBtn=" & varSyncBtn.ToString
        settingstr &= ":-SvarOfflineMode=" & varOfflineMode.ToString
        settingstr &= ":-SvarReceiptStatusTextNotPaid=" & varReceiptStatusTextNotPaid
        settingstr &= ":-SvarHeaderPickupDate=" & varHeaderPickupDate.ToString
        settingstr &= ":-SvarHeaderWarrantyDate=" & varHeaderWarrantyDate.ToString
        settingstr &= ":-SvarHeaderServiceDate=" & varHeaderServiceDate.ToString
        settingstr &= ":-SvarHeaderDeliveryDate=" & varHeaderDeliveryDate.ToString
        settingstr &= ":-SvarShiftPeriod=" & varShiftPeriod.ToString
        settingstr &= ":-SvarPosDisplayHideFromReceipt=" & varPosDisplayHideFromReceipt.ToString
        ' The terminal number uses ToString and the terminal name uses '&'. An unnamed terminal is
        ' saved with an empty name value, but an unset number reference would stop the save.
        settingstr &= ":-SvarTerminalNo=" & varTerminalNo.ToString
        settingstr &= ":-SvarTerminalName=" & varTerminalName
        settingstr &= ":-SvarHeaderTerminalName=" & varHeaderTerminalName.ToString
        settingstr &= ":-SvarHeaderFirstRowFontSize=" & varHeaderFirstRowFontSize.ToString
        settingstr &= ":-SvarTerminalClientServer=" & varTerminalClientServer.ToString
        settingstr &= ":-SvarReceiptFontFamily=" & varReceiptFontFamily.ToString
        ' These account paths, names and credentials all go in through '&'. A Nothing value gives
        ' an empty pair rather than an exception.
        settingstr &= ":-SvarRunnerUserName=" & varRunnerUserName
        settingstr &= ":-SvarRunnerPassword=" & varRunnerPassword
        settingstr &= ":-SvarSQLAccDBPath=" & varSQLAccDBPath
        settingstr &= ":-SvarSQLAccDBName=" & varSQLAccDBName
        settingstr &= ":-SvarSQLAccUsername=" & varSQLAccUsername
        settingstr &= ":-SvarSQLAccPassword=" & varSQLAccPassword
        settingstr &= ":-SvarSQLAccDefaultGLDebit=" & varSQLAccDefaultGLDebit
        settingstr &= ":-SvarSQLAccDefaultCompany=" & varSQLAccDefaultCompany
        settingstr &= ":-SvarSQLAccDefaultGLCredit=" & varSQLAccDefaultGLCredit
        settingstr &= ":-SvarPrintPettyCashInOut=" & varPrintPettyCashInOut.ToString
        settingstr &= ":-SvarPrepaidCreditsResetEnable=" & varPrepaidCreditsResetEnable.ToString
        settingstr &= ":-SvarPrepaidResetFrequency=" & varPrepaidResetFrequency.ToString
        settingstr &= ":-SvarPrepaidResetValue=" & varPrepaidResetValue.ToString
        settingstr &= ":-SvarEnableTask=" & varEnableTask.ToString
        settingstr &= ":-SvarForceUsePettyCashNotes=" & varForceUsePettyCashNotes.ToString
        settingstr &= ":-SvarPaymentInfoAlign=" & varPaymentInfoAlign.ToString
        settingstr &= ":-SvarSharedFolder=" & varSharedFolder.ToString
        settingstr &= ":-SvarItemBtnShowItemName=" & varItemBtnShowItemName.ToString
        settingstr &= ":-SvarTextNett=" & varTextNett.ToString
        settingstr &= ":-SvarPrintQueueNoInReceipt=" & varPrintQueueNoInReceipt.ToString
        settingstr &= ":-SvarPrintQueueNoInItemSticker=" & varPrintQueueNoInItemSticker.ToString
        settingstr &= ":-SvarPrintItemSticker=" & varPrintItemSticker.ToString
        settingstr &= ":-SvarItemStickerCategory=" & varItemStickerCategory.ToString
        settingstr &= ":-SvarTablePaxFontSize=" & varTablePaxFontSize.ToString
        settingstr &= ":-SvarAutoSelDiscItem=" & varAutoSelDiscItem.ToString
        settingstr &= ":-SvarAutoBackUpRunnerEnable=" & varAutoBackUpRunnerEnable.ToString
        settingstr &= ":-SvarAutoBackupRunnerInterval=" & varAutoBackupRunnerInterval.ToString
        settingstr &= ":-SvarPosDisplayNickname=" & varPosDisplayNickname.ToString
        settingstr &= ":-SvarPosFontSizeNickname=" & varPosFontSizeNickname.ToString
        settingstr &= ":-SvarDtlNameWithNick=" & varDtlNameWithNick.ToString
        settingstr &= ":-SvarKitchenShowAllReceiptItems=" & varKitchenShowAllReceiptItems.ToString
        settingstr &= ":-SvarKitchenHideCompleted=" & varKitchenHideCompleted.ToString
        settingstr &= ":-SvarPrintQueueNoInKitchenList=" & varPrintQueueNoInKitchenList.ToString
        settingstr &= ":-SvarUseLogoCashFooter=" & varUseLogoCashFooter.ToString
        settingstr &= ":-SvarUseLogoOrderFooter=" & varUseLogoOrderFooter.ToString
        settingstr &= ":-SvarHeaderTimeIn=" & varHeaderTimeIn.ToString
        settingstr &= ":-SvarHeaderTimeOut=" & varHeaderTimeOut.ToString
        settingstr &= ":-SvarUseLogoKitchen=" & varUseLogoKitchen.ToString
        settingstr &= ":-SvarUseLogoKitchenFooter=" & varUseLogoKitchenFooter.ToString
        settingstr &= ":-SvarKitchenTimeIn=" & varKitchenTimeIn.ToString
        settingstr &= ":-SvarKitchenTimeOut=" & varKitchenTimeOut.ToString
        settingstr &= ":-SvarCultureInfo=" & varCultureInfo.ToString
        settingstr &= ":-SvarKitchenServiceDate=" & varKitchenServiceDate.ToString
        settingstr &= ":-SvarKitchenServiceDateLabel=" & varKitchenServiceDateLabel.ToString
        settingstr &= ":-SvarKitchenServiceDoneDate=" & varKitchenServiceDoneDate.ToString
        settingstr &= ":-SvarKitchenServiceDoneDateLabel=" & varKitchenServiceDoneDateLabel.ToString
        settingstr &= ":-SvarOrderConfirm=" & varOrderConfirm.ToString
        settingstr &= ":-SvarPosCompulPriceNotZero=" & varPosCompulPriceNotZero.ToString
        settingstr &= ":-SvarTaxCode=" & varTaxCode.ToString
        settingstr &= ":-SvarRounding=" & varRounding.ToString
        settingstr &= ":-SvarDefaultCostType=" & varDefaultCostType.ToString
        settingstr &= ":-SvarRewardPointAfterItemDiscount=" & varRewardPointAfterItemDiscount.ToString
        settingstr &= ":-SvarItemStickerMFGCode=" & varItemStickerMFGCode.ToString
        settingstr &= ":-SvarItemStickerCompanyLogo=" & varItemStickerCompanyLogo.ToString
        settingstr &= ":-SvarItemStickerLogo=" & varItemStickerLogo.ToString
        settingstr &= ":-SvarItemStickerItemName=" & varItemStickerItemName.ToString
        settingstr &= ":-SvarItemStickerItemOptions=" & varItemStickerItemOptions.ToString
        settingstr &= ":-SvarItemStickerCustName=" & varItemStickerCustName.ToString
        settingstr &= ":-SvarContactLabel=" & varContactLabel.ToString
        settingstr &= ":-SvarPosCompulOpenedBy=" & varPosCompulOpenedBy.ToString
        settingstr &= ":-SvarSN_arr=" & varSN_arr.ToString
        settingstr &= ":-SvarMvRecpStatFooter=" & varMvRecpStatFooter.ToString
        settingstr &= ":-SvarRecpStatFontSizeFooter=" & varRecpStatFontSizeFooter.ToString
        settingstr &= ":-SvarEnableMFGAutoGen=" & varEnableMFGAutoGen.ToString
        settingstr &= ":-SvarMFGPrefix=" & varMFGPrefix.ToString
        settingstr &= ":-SvarMFGLength=" & varMFGLength.ToString
        settingstr &= ":-SvarItemPrinterTablePaxFontSize=" & varItemPrinterTablePaxFontSize.ToString
        settingstr &= ":-SvarItemPrinterHideCatName=" & varItemPrinterHideCatName.ToString
        settingstr &= ":-SvarLimitReceiptReprint=" & varLimitReceiptReprint.ToString
        settingstr &= ":-SvarLimitReceiptReprintCopy=" & varLimitReceiptReprintCopy.ToString
        settingstr &= ":-SvarDefaultPaymentTypeBtn=" & varDefaultPaymentTypeBtn.ToString
        settingstr &= ":-SvarDefaultPaymentType2=" & varDefaultPaymentType2.ToString
        settingstr &= ":-SvarDefaultPaymentTypeBtn2=" & varDefaultPaymentTypeBtn2.ToString
        settingstr &= ":-SvarReceiptContactNRIC=" & varReceiptContactNRIC.ToString
        settingstr &= ":-SvarHeaderRedeemPointText=" & varHeaderRedeemPointText.ToString
        settingstr &= ":-SvarPrepaidResetWhenMemberExpire=" & varPrepaidResetWhenMemberExpire.ToString
        ' Three birthday reminders are each saved as an enable flag followed by a day count. The
        ' day count is written even when its reminder is disabled.
        settingstr &= ":-SvarEnableBirthdayReminder1=" & varEnableBirthdayReminder1.ToString
        settingstr &= ":-SvarBirthdayReminderDay1=" & varBirthdayReminderDay1.ToString
        settingstr &= ":-SvarEnableBirthdayReminder2=" & varEnableBirthdayReminder2.ToString
        settingstr &= ":-SvarBirthdayReminderDay2=" & varBirthdayReminderDay2.ToString
        settingstr &= ":-SvarEnableBirthdayReminder3=" & varEnableBirthdayReminder3.ToString
        settingstr &= ":-SvarBirthdayReminderDay3=" & varBirthdayReminderDay3.ToString
        settingstr &= ":-SvarRedeemResetWhenMemberExpire=" & varRedeemResetWhenMemberExpire.ToString
        settingstr &= ":-SvarHeaderPrepaidCreditText=" & varHeaderPrepaidCreditText.ToString
        settingstr &= ":-SvarDecimalAllowed=" & varDecimalAllowed.ToString
        settingstr &= ":-SvarDoorAccess=" & varDoorAccess.ToString
        settingstr &= ":-SvarDoorBaudRate=" & varDoorBaudRate
        settingstr &= ":-SvarDoorComPort=" & varDoorComPort
        settingstr &= ":-SvarSelectSalesGL=" & varSelectSalesGL.ToString
        settingstr &= ":-SvarSelectPurchaseGL=" & varSelectPurchaseGL.ToString
        settingstr &= ":-SvarSelectCOGGL=" & varSelectCOGGL.ToString
        settingstr &= ":-SvarScanPopNewItemNotExist=" & varScanPopNewItemNotExist.ToString
        settingstr &= ":-SvarExactConfirm=" & varExactConfirm.ToString
        settingstr &= ":-SvarEnableBtnCloseShift=" & varEnableBtnCloseShift.ToString
        settingstr &= ":-SvarPettyCashOutAuto=" & varPettyCashOutAuto.ToString
        settingstr &= ":-SvarLogOutAndCloseAuto=" & varLogOutAndCloseAuto.ToString
        settingstr &= ":-SvarReceiptContactNRICText=" & varReceiptContactNRICText.ToString
        settingstr &= ":-SvarItemBtnHeight=" & varItemBtnHeight.ToString
        settingstr &= ":-SvarItemBtnWidth=" & varItemBtnWidth.ToString
        settingstr &= ":-SvarShowFirstPaymentType=" & varShowFirstPaymentType.ToString
        settingstr &= ":-SvarAutoPrintReportCloseShift=" & varAutoPrintReportCloseShift.ToString
        settingstr &= ":-SvarPrintableReportCloseShift=" & varPrintableReportCloseShift.ToString
        settingstr &= ":-SvarReceiptContactRemark=" & varReceiptContactRemark.ToString
        settingstr &= ":-SvarPosCompulVehicleRegNo=" & varPosCompulVehicleRegNo.ToString
        settingstr &= ":-SvarLimitReceiptReprintText=" & varLimitReceiptReprintText.ToString
        settingstr &= ":-SvarLimitReceiptReprintTxtLoc=" & varLimitReceiptReprintTxtLoc.ToString
        settingstr &= ":-SvarLimitReceiptReprintFontSize=" & varLimitReceiptReprintFontSize.ToString
        settingstr &= ":-SvarAuthLogout=" & varAuthLogout.ToString
        settingstr &= ":-SvarReportHeaderCustom=" & varReportHeaderCustom.ToString
        settingstr &= ":-SvarReportHeader1=" & varReportHeader1
        settingstr &= ":-SvarReportHeader2=" & varReportHeader2
        settingstr &= ":-SvarReportHeader3=" & varReportHeader3
        settingstr &= ":-SvarReportHeader4=" & varReportHeader4
        settingstr &= ":-SvarReportHeader5=" & varReportHeader5
        settingstr &= ":-SvarReportHeader6=" & varReportHeader6
        settingstr &= ":-SvarReportHeaderImage=" & varReportHeaderImage
        settingstr &= ":-SvarReportImageCustom=" & varReportImageCustom.ToString
        settingstr &= ":-SvarReportLogo=" & varReportLogo.ToString
        settingstr &= ":-SvarUseReportLogo=" & varUseReportLogo.ToString
        settingstr &= ":-SvarUseLogoReportFooter=" & varUseLogoReportFooter.ToString
        settingstr &= ":-SvarReportLeftSignature=" & varReportLeftSignature.ToString
        settingstr &= ":-SvarReportCenterSignature=" & varReportCenterSignature.ToString
        settingstr &= ":-SvarReportRightSignature=" & varReportRightSignature.ToString
        settingstr &= ":-SvarReportLeftSignatureRole=" & varReportLeftSignatureRole.ToString
        settingstr &= ":-SvarReportCenterSignatureRole=" & varReportCenterSignatureRole.ToString
        settingstr &= ":-SvarReportRightSignatureRole=" & varReportRightSignatureRole.ToString
        ' The custom format writes year, month, day, hour on a 24-hour clock, minutes and seconds,
        ' nineteen characters in all. In .NET custom formats ':' stands for the current culture's
        ' time separator, so the literal colon pattern appears only under cultures that use ':'. A
        ' time such as '10:30:00' contains ':' but never the sequence ':-S', so these values do
        ' not merge into the pair separator.
        settingstr &= ":-SvarBreakfastFrom=" & varBreakfastFrom.ToString("yyyy-MM-dd HH:mm:ss")
        settingstr &= ":-SvarBreakfastTo=" & varBreakfastTo.ToString("yyyy-MM-dd HH:mm:ss")
        settingstr &= ":-SvarLunchFrom=" & varLunchFrom.ToString("yyyy-MM-dd HH:mm:ss")
        settingstr &= ":-SvarLunchTo=" & varLunchTo.ToString("yyyy-MM-dd HH:mm:ss")
        settingstr &= ":-SvarDinnerFrom=" & varDinnerFrom.ToString("yyyy-MM-dd HH:mm:ss")
        settingstr &= ":-SvarDinnerTo=" & varDinnerTo.ToString("yyyy-MM-dd HH:mm:ss")
        settingstr &= ":-SvarVoidReceiptAuthLevel=" & varVoidReceiptAuthLevel.ToString
        ' The custom flag, six header lines, the title and the title font are saved as nine
        ' separate pairs. Header lines go through '&', so an empty line is kept as an empty value.
        settingstr &= ":-SvarCNHeaderCustom=" & varCNHeaderCustom.ToString
        settingstr &= ":-SvarCNHeader1=" & varCNHeader1
        settingstr &= ":-SvarCNHeader2=" & varCNHeader2
        settingstr &= ":-SvarCNHeader3=" & varCNHeader3
        settingstr &= ":-SvarCNHeader4=" & varCNHeader4
        settingstr &= ":-SvarCNHeader5=" & varCNHeader5
        settingstr &= ":-SvarCNHeader6=" & varCNHeader6
        settingstr &= ":-SvarTitleForCN=" & varTitleForCN
        settingstr &= ":-SvarTitleForCNFont=" & varTitleForCNFont.ToString
        settingstr &= ":-SvarWeightDefaultUnit=" & varWeightDefaultUnit.ToString
        settingstr &= ":-SvarStandDisplayLineBreak=" & varStandDisplayLineBreak.ToString
        settingstr &= ":-SvarShutDownAfterSync=" & varShutDownAfterSync.ToString
        settingstr &= ":-SvarScreenImageBottom=" & varScreenImageBottom
        settingstr &= ":-SvarIncItemDescSearch=" & varIncItemDescSearch.ToString
        settingstr &= ":-SvarNeverShowMsgNoPriceAnonymous=" & varNeverShowMsgNoPriceAnonymous.ToString
        settingstr &= ":-SvarNeverShowMsgNoPriceContact=" & varNeverShowMsgNoPriceContact.ToString
        settingstr &= ":-SvarManualClearTable=" & varManualClearTable.ToString
        settingstr &= ":-SvarLayoutReminder=" & varLayoutReminder.ToString
        settingstr &= ":-SvarReminderMinu=" & varReminderMinu.ToString
        settingstr &= ":-SvarOrderStationPort=" & varOrderStationPort.ToString
        settingstr &= ":-SvarPosDisplayGoodsExchange=" & varPosDisplayGoodsExchange.ToString
        settingstr &= ":-SvarCNLayout=" & varCNLayout.ToString
        settingstr &= ":-SvarDtlTaxAmt=" & varDtlTaxAmt.ToString
        settingstr &= ":-SvarA4FooterPriceSumm=" & varA4FooterPriceSumm.ToString
        settingstr &= ":-SvarPosDisplaySetDtl=" & varPosDisplaySetDtl.ToString
        settingstr &= ":-SvarAutoSyncFrequency=" & varAutoSyncFrequency.ToString
        settingstr &= ":-SvarNeverShowMsgRestartToLoadNewData=" & varNeverShowMsgRestartToLoadNewData.ToString
        settingstr &= ":-SvarIncItemPriceSearch=" & varIncItemPriceSearch.ToString
        settingstr &= ":-SvarNeverShowMsgSymbolsAndSpacesRemove=" & varNeverShowMsgSymbolsAndSpacesRemove.ToString
        settingstr &= ":-SvarSrvcByText=" & varSrvcByText.ToString
        settingstr &= ":-SvarFullCategoryPrint=" & varFullCategoryPrint.ToString
        settingstr &= ":-SvarItemPrinterDateFontSize=" & varItemPrinterDateFontSize.ToString
        settingstr &= ":-SvarContactFontSize=" & varContactFontSize.ToString
        settingstr &= ":-SvarContactLabel80=" & varContactLabel80.ToString
        settingstr &= ":-SvarHeaderSecondRowFontSize=" & varHeaderSecondRowFontSize.ToString
        settingstr &= ":-SvarShutDownAfterAutoSync=" & varShutDownAfterAutoSync.ToString
        settingstr &= ":-SvarFooterCustDltandSign=" & varFooterCustDltandSign.ToString
        settingstr &= ":-SvarFooterCustDltandSignTitle=" & varFooterCustDltandSignTitle.ToString
        settingstr &= ":-SvarFooterCustDltandSignFontSize=" & varFooterCustDltandSignFontSize.ToString
        settingstr &= ":-SvarStockRcvCashOutPos=" & varStockRcvCashOutPos.ToString
        settingstr &= ":-SvarRFIDRemoveLead=" & varRFIDRemoveLead.ToString
        settingstr &= ":-SvarRFIDRemoveTrail=" & varRFIDRemoveTrail.ToString
        settingstr &= ":-SvarCloseShiftPettyCashNote=" & varCloseShiftPettyCashNote.ToString
        settingstr &= ":-SvarItemOptionAtNewLine=" & varItemOptionAtNewLine.ToString
        settingstr &= ":-SvarRunnerInvLoc=" & varRunnerInvLoc.ToString
        settingstr &= ":-SvarEnableStockSummaryEmail=" & varEnableStockSummaryEmail.ToString
        settingstr &= ":-SvarAutoSelectContact=" & varAutoSelectContact.ToString
        settingstr &= ":-SvarReportDashlineColor=" & varReportDashlineColor.ToString
        settingstr &= ":-SvarDiscountFontSize=" & varDiscountFontSize.ToString
        settingstr &= ":-Sdual screen layout =" & varDualScreenLayout.ToString
        settingstr &= ":-SvarPettyCashLimitEnableEmail=" & varPettyCashLimitEnableEmail.ToString
        settingstr &= ":-SvarEnableItemUnderSalesEmail=" & varEnableItemUnderSalesEmail.ToString
        settingstr &= ":-SvarGoodsExchangeBlockLesserValue=" & varGoodsExchangeBlockLesserValue.ToString
        settingstr &= ":-SvarGoodsExchangeSetToZeroLesser=" & varGoodsExchangeSetToZeroLesser.ToString
        ' Each export column option from here is its own pair, saved through ToString. The count
        ' of pairs grows with every option added, and each keeps its place in the order.
        settingstr &= ":-SvarExportNo=" & varExportNo.ToString
        settingstr &= ":-SvarExportItemCode=" & varExportItemCode.ToString
        settingstr &= ":-SvarExportOnHand=" & varExportOnHand.ToString
        settingstr &= ":-SvarExportBlank=" & varExportBlank.ToString
        settingstr &= ":-SvarExportPhysicalCheck=" & varExportPhysicalCheck.ToString
        settingstr &= ":-SvarExportPriceChangeble=" & varExportPriceChangeble.ToString
        settingstr &= ":-SvarExportPrice=" & varExportPrice.ToString
        settingstr &= ":-SvarExportMfgCode=" & varExportMfgCode.ToString
        settingstr &= ":-SvarExportDesc=" & varExportDesc.ToString
        settingstr &= ":-SvarExportCategory=" & varExportCategory.ToString
        settingstr &= ":-SvarExportCostType=" & varExportCostType.ToString
        settingstr &= ":-SvarExportAllCategories=" & varExportAllCategories.ToString
        settingstr &= ":-SvarExportType=" & varExportType.ToString
        settingstr &= ":-SvarExportCost=" & varExportCost.ToString
        settingstr &= ":-SvarExportUnit=" & varExportUnit.ToString
        settingstr &= ":-SvarExportSerialControl=" & varExportSerialControl.ToString
        settingstr &= ":-SvarExportConsignment=" & varExportConsignment.ToString
        settingstr &= ":-SvarExportReorderLevel=" & varExportReorderLevel.ToString
        settingstr &= ":-SvarExportMaxLevel=" & varExportMaxLevel.ToString
        settingstr &= ":-SvarExportTaxEnable=" & varExportTaxEnable.ToString
        settingstr &= ":-SvarExportTaxType=" & varExportTaxType.ToString
        settingstr &= ":-SvarExportTaxValue=" & varExportTaxValue.ToString
        settingstr &= ":-SvarExportTaxCode=" & varExportTaxCode.ToString
        settingstr &= ":-SvarExportAllBranches=" & varExportAllBranches.ToString
        settingstr &= ":-SvarExportBarcodeSet=" & varExportBarcodeSet.ToString
        settingstr &= ":-SvarExportPath=" & varExportPath.ToString
        settingstr &= ":-SvarAlertPriceLessThanMinPrice=" & varAlertPriceLessThanMinPrice.ToString
        settingstr &= ":-SvarRejectPriceLessMinPrice=" & varRejectPriceLessMinPrice.ToString
        settingstr &= ":-SvarUseBothImage=" & varUseBothImage.ToString
        settingstr &= ":-SvarPrepaidCreditResetAutoPrint=" & varPrepaidCreditResetAutoPrint.ToString
        settingstr &= ":-SvarHideSetSidebar=" & varHideSetSidebar.ToString
        settingstr &= ":-SvarDongleSN=" & varDongleSN.ToString
        settingstr &= ":-SvarDontFilterItemByVendor=" & varDontFilterItemByVendor.ToString
        settingstr &= ":-SvarAutoPosStatusOrder=" & varAutoPosStatusOrder.ToString
        settingstr &= ":-SvarAutoPosStatusCash=" & varAutoPosStatusCash.ToString
        settingstr &= ":-SvarEnableVendorReorderStockEmail=" & varEnableVendorReorderStockEmail.ToString
        settingstr &= ":-SvarQueueNoFontSize=" & varQueueNoFontSize.ToString
        settingstr &= ":-SvarHeaderTableNoText=" & varHeaderTableNoText.ToString
        settingstr &= ":-SvarDualScreenLayoutCentralizeMonitor=" & varDualScreenLayoutCentralizeMonitor.ToString
        settingstr &= ":-SvarDualScreenLayoutCentralizeMonitorSeconds=" & varDualScreenLayoutCentralizeMonitorSeconds.ToString
        settingstr &= ":-SvarQRCodeLink=" & varQRCodeLink.ToString
        settingstr &= ":-SvarQRCodeImg=" & varQRCodeImg.ToString
        settingstr &= ":-SvarFooterQRCode=" & varFooterQRCode.ToString
        settingstr &= ":-SvarQRCodeWidth=" & varQRCodeWidth.ToString
        settingstr &= ":-SvarHeaderDateFormat=" & varHeaderDateFormat.ToString
        settingstr &= ":-SvarEmailableReportCloseShift=" & varEmailableReportCloseShift.ToString
        settingstr &= ":-SvarAutoEmailReportCloseShift=" & varAutoEmailReportCloseShift.ToString
        settingstr &= ":-SvarOpenCashDrawerCloseShift=" & varOpenCashDrawerCloseShift.ToString
        settingstr &= ":-SvarLocalReport=" & varLocalReport.ToString
        settingstr &= ":-SvarItemPanelHeight=" & varItemPanelHeight.ToString
        settingstr &= ":-SvarOrderKioskCustomer=" & varOrderKioskCustomer.ToString
        settingstr &= ":-SvarOrderKioskLocation=" & varOrderKioskLocation.ToString
        settingstr &= ":-SvarOrderKioskTime=" & varOrderKioskTime.ToString
        settingstr &= ":-SvarPosFontSizeOption=" & varPosFontSizeOption.ToString
        settingstr &= ":-SvarPosFontSizeTax=" & varPosFontSizeTax.ToString
        settingstr &= ":-SvarOrderKioskTendered=" & varOrderKioskTendered.ToString
        settingstr &= ":-SvarOrderKioskCheckOrder=" & varOrderKioskCheckOrder.ToString
        settingstr &= ":-SvarDualScreenTranInfo=" & varDualScreenTranInfo.ToString
        settingstr &= ":-SvarDualScreenTransInfoClose=" & varDualScreenTransInfoClose.ToString
        settingstr &= ":-SvarRunnerPopUpAlert=" & varRunnerPopUpAlert.ToString
        settingstr &= ":-SvarCCDuplicateCopyReceipt=" & varCCDuplicateCopyReceipt.ToString
        settingstr &= ":-SvarORAllowOverPayment=" & varORAllowOverPayment.ToString
        settingstr &= ":-SvarReceiptStatusEnableOCC=" & varReceiptStatusEnableOCC.ToString
        settingstr &= ":-SvarReceiptStatusOCC=" & varReceiptStatusOCC.ToString
        settingstr &= ":-SvarDtlItemCode=" & varDtlItemCode.ToString
        settingstr &= ":-SvarOrderKioskOrder=" & varOrderKioskOrder.ToString
        settingstr &= ":-SvarOrderKioskExact=" & varOrderKioskExact.ToString
        settingstr &= ":-SvarOrderKioskCash=" & varOrderKioskCash.ToString
        settingstr &= ":-SvarScanMethodList=" & varScanMethodList.ToString
        settingstr &= ":-SvarAutoCheckInType=" & varAutoCheckInType.ToString
        settingstr &= ":-SvarAutoCheckOutType=" & varAutoCheckOutType.ToString
        settingstr &= ":-SvarLateCloseShiftDiffMinutes=" & varLateCloseShiftDiffMinutes.ToString
        settingstr &= ":-SvarLayoutEnableCountDown=" & varLayoutEnableCountDown.ToString
        settingstr &= ":-SvarLayoutCountDownHourUnituuid=" & varLayoutCountDownHourUnituuid.ToString
        settingstr &= ":-SvarLayoutCountDownMinuteUnituuid=" & varLayoutCountDownMinuteUnituuid.ToString
        settingstr &= ":-SvarLayoutCountDownSecondsUnituuid=" & varLayoutCountDownSecondsUnituuid.ToString
        settingstr &= ":-SvarFooterItemCount=" & varFooterItemCount.ToString
        ' The 80 mm header group starts here. Its key names begin 'var80', following the field
        ' names literally; they are a different set of keys from the A4 group that follows.
        settingstr &= ":-SvarGlobalReceiptHeader=" & varGlobalReceiptHeader.ToString
        settingstr &= ":-Svar80UseHeader=" & var80UseHeader.ToString
        settingstr &= ":-Svar80ReceiptHeader1=" & var80ReceiptHeader1.ToString
        settingstr &= ":-Svar80HeaderFirstRowFontSize=" & var80HeaderFirstRowFontSize.ToString
        settingstr &= ":-Svar80HeaderSecondRowFontSize=" & var80HeaderSecondRowFontSize.ToString
        settingstr &= ":-Svar80ReceiptHeader2=" & var80ReceiptHeader2.ToString
        settingstr &= ":-Svar80ReceiptHeader3=" & var80ReceiptHeader3.ToString
        settingstr &= ":-Svar80ReceiptHeader4=" & var80ReceiptHeader4.ToString
        settingstr &= ":-Svar80ReceiptHeader5=" & var80ReceiptHeader5.ToString
        settingstr &= ":-Svar80ReceiptHeader6=" & var80ReceiptHeader6.ToString
        ' The A4 header group repeats the 80 mm group's keys with 'A4' in place of '80', in the
        ' same field order. Between them they save twenty pairs, counting this line and the global
        ' header flag above.
        settingstr &= ":-SvarA4UseHeader=" & varA4UseHeader.ToString
        settingstr &= ":-SvarA4ReceiptHeader1=" & varA4ReceiptHeader1.ToString
        settingstr &= ":-SvarA4HeaderFirstRowFontSize=" & varA4HeaderFirstRowFontSize.ToString
        settingstr &= ":-SvarA4HeaderSecondRowFontSize=" & varA4HeaderSecondRowFontSize.ToString
        settingstr &= ":-SvarA4ReceiptHeader2=" & varA4ReceiptHeader2.ToString
        settingstr &= ":-SvarA4ReceiptHeader3=" & varA4ReceiptHeader3.ToString
        settingstr &= ":-SvarA4ReceiptHeader4=" & varA4ReceiptHeader4.ToString
        settingstr &= ":-SvarA4ReceiptHeader5=" & varA4ReceiptHeader5.ToString
        settingstr &= ":-SvarA4ReceiptHeader6=" & varA4ReceiptHeader6.ToString
        settingstr &= ":-SvarPrintVoidedReceipt=" & varPrintVoidedReceipt.ToString
        settingstr &= ":-SvarPrintEditedReceipt=" & varPrintEditedReceipt.ToString
        settingstr &= ":-SvarCategoryItemLimit=" & varCategoryItemLimit.ToString
        ' Each of the three connection scheme flags is saved separately through ToString. All
        ' three are written, whatever combination of values they hold.
        settingstr &= ":-SvarUseSecureHttps=" & varUseSecureHttps.ToString
        settingstr &= ":-SvarUseBckupSecureHttps=" & varUseBckupSecureHttps.ToString
        settingstr &= ":-SvarUseNonSecureHttp=" & varUseNonSecureHttp.ToString
        ' The web service address they apply to is kept with them, as the settings file gives it.
        settingstr &= ":-SvarWELSALIXLink=" & varWELSALIXLink & ":-SvarBMOLink=" & varBMOLink
        ' Server type and host key fingerprint go through ToString, so both must hold a value. A
        ' fingerprint string that is Nothing stops the save before any file work.
        settingstr &= ":-SvarFTPServerType=" & varFTPServerType.ToString
        settingstr &= ":-SvarFTPSshHostKeyFingerprint=" & varFTPSshHostKeyFingerprint.ToString
        settingstr &= ":-SvarBackupImages=" & varBackupImages.ToString
        settingstr &= ":-SvarBackupShared=" & varBackupShared.ToString
        settingstr &= ":-SvarKitchenRefreshFrequency=" & varKitchenRefreshFrequency.ToString
        settingstr &= ":-SvarEnableMembershipReminder1=" & varEnableMembershipReminder1.ToString
        settingstr &= ":-SvarMembershipReminderDay1=" & varMembershipReminderDay1.ToString
        settingstr &= ":-SvarEnableMembershipReminder2=" & varEnableMembershipReminder2.ToString
        settingstr &= ":-SvarMembershipReminderDay2=" & varMembershipReminderDay2.ToString
        settingstr &= ":-SvarEnableMembershipReminder3=" & varEnableMembershipReminder3.ToString
        settingstr &= ":-SvarMembershipReminderDay3=" & varMembershipReminderDay3.ToString
        settingstr &= ":-SvarEnableServiceHistoryAlert=" & varEnableServiceHistoryAlert.ToString
        settingstr &= ":-SvarDisableLayoutBtn=" & varDisableLayoutBtn.ToString
        settingstr &= ":-SvarLayoutShowTimer=" & varLayoutShowTimer.ToString
        settingstr &= ":-SvarLayoutShowPending=" & varLayoutShowPending.ToString
        settingstr &= ":-SvarLayoutShowServBy=" & varLayoutShowServBy.ToString
        settingstr &= ":-SvarLayoutLimitServeOneTable=" & varLayoutLimitServeOneTable.ToString
        settingstr &= ":-SvarAutoCalcRptTtl=" & varAutoCalcRptTtl.ToString
        settingstr &= ":-SvarDiscCategoryItem=" & varDiscCategoryItem.ToString
        settingstr &= ":-SvarEnableCallXCounter=" & varEnableCallXCounter.ToString
        settingstr &= ":-SvarLimitDisplayMyQueue=" & varLimitDisplayMyQueue.ToString
        settingstr &= ":-SvarContactListShowGroup=" & varContactListShowGroup.ToString
        settingstr &= ":-SvarContactListShowAssign=" & varContactListShowAssign.ToString
        settingstr &= ":-SvarSharedImages=" & varSharedImages.ToString
        settingstr &= ":-SvarSharedAdmin=" & varSharedAdmin.ToString
        settingstr &= ":-SvarDefaultBulkPaymentType=" & varDefaultBulkPaymentType.ToString
        settingstr &= ":-SvarEnableQmngAutoRefresh=" & varEnableQmngAutoRefresh.ToString
        settingstr &= ":-SvarQmngRefreshT=" & varQmngRefreshT.ToString
        settingstr &= ":-SvarLocalReportPath=" & varLocalReportPath.ToString
        settingstr &= ":-SvarKitchenCustomerAddress=" & varKitchenCustomerAddress.ToString
        settingstr &= ":-SvarDtlNickname=" & varDtlNickname.ToString
        settingstr &= ":-SvarPOLayout=" & varPOLayout.ToString
        settingstr &= ":-SvarPrepaidResetCollectively=" & varPrepaidResetCollectively.ToString
        settingstr &= ":-SvarPrepaidResetIndividually=" & varPrepaidResetIndividually.ToString
        settingstr &= ":-SvarLoadInvShowAllPrice=" & varLoadInvShowAllPrice.ToString
        settingstr &= ":-SvarLoadInvShowSetOnly=" & varLoadInvShowSetOnly.ToString
        settingstr &= ":-SvarForceBarcodePrice=" & varForceBarcodePrice.ToString
        settingstr &= ":-SvarCustomerType=" & varCustomerType.ToString
        settingstr &= ":-SvarDtlDiscount80mm=" & varDtlDiscount80mm.ToString
        settingstr &= ":-SvarInvListColSqc=" & varInvListColSqc.ToString
        settingstr &= ":-SvarItemOption=" & varItemOption.ToString
        settingstr &= ":-SvarContactListColSqc=" & varContactListColSqc.ToString
        settingstr &= ":-SvarShowInvDono=" & varShowInvDono.ToString
        settingstr &= ":-SvarPrepaidChargeTax=" & varPrepaidChargeTax.ToString
        settingstr &= ":-SvarRedeemChargeTax=" & varRedeemChargeTax.ToString
        settingstr &= ":-SvarActionAfterVoidRedeemReceipt=" & varActionAfterVoidRedeemReceipt.ToString
        settingstr &= ":-SvarAllowVoidReceiptPaidWithRedeemPoint=" & varAllowVoidReceiptPaidWithRedeemPoint.ToString
        settingstr &= ":-SvarDualScreenStock=" & varDualScreenStock.ToString
        settingstr &= ":-SvarDualScreenStockFontSize=" & varDualScreenStockFontSize.ToString
        settingstr &= ":-SvarDualScreenStockItemList=" & varDualScreenStockItemList.ToString
        settingstr &= ":-SvarExtraDiscPercentDecimal=" & varExtraDiscPercentDecimal.ToString
        settingstr &= ":-SvarAbleShareTable=" & varAbleShareTable.ToString
        settingstr &= ":-SvarEmailWithCAEmail=" & varEmailWithCAEmail.ToString
        settingstr &= ":-SvarContactListShowAltEmail=" & varContactListShowAltEmail.ToString
        settingstr &= ":-SvarDummyPrint=" & varDummyPrint.ToString
        settingstr &= ":-SvarItemDefaultRemark=" & varItemDefaultRemark.ToString
        settingstr &= ":-SvarQuotationLayout=" & varQuotationLayout.ToString
        settingstr &= ":-SvarExtraBackupImg=" & varExtraBackupImg.ToString
        settingstr &= ":-SvarExportNickname=" & varExportNickname.ToString
        settingstr &= ":-SvarExportPriceID=" & varExportPriceID.ToString
        settingstr &= ":-SvarDuplicateOriToDummy=" & varDuplicateOriToDummy.ToString
        settingstr &= ":-SvarNeverShowMsgZeroOutPettyCashCloseAccount=" & varNeverShowMsgZeroOutPettyCashCloseAccount.ToString
        settingstr &= ":-SvarNeverShowMsgZeroOutPettyCashCloseShift=" & varNeverShowMsgZeroOutPettyCashCloseShift.ToString
        settingstr &= ":-SvarExportMemberCategory=" & varExportMemberCategory.ToString
        settingstr &= ":-SvarExportDiscount=" & varExportDiscount.ToString
        settingstr &= ":-SvarExportDiscountType=" & varExportDiscountType.ToString
        settingstr &= ":-SvarExportPrmoDateFrom=" & varExportPrmoDateFrom.ToString
        settingstr &= ":-SvarExportPromoDateTo=" & varExportPromoDateTo.ToString
        settingstr &= ":-SvarExportPromoTimeFrom=" & varExportPromoTimeFrom.ToString
        settingstr &= ":-SvarExportPromoTimeTo=" & varExportPromoTimeTo.ToString
        settingstr &= ":-SvarExportWeekdayPromo=" & varExportWeekdayPromo.ToString
        settingstr &= ":-SvarExportPromoType=" & varExportPromoType.ToString
        settingstr &= ":-SvarExportForceDisplayPrice=" & varExportForceDisplayPrice.ToString
        settingstr &= ":-SvarExportDisplayPriceValue=" & varExportDisplayPriceValue.ToString
        settingstr &= ":-SvarExportPriceTitle=" & varExportPriceTitle.ToString
        settingstr &= ":-SvarExportQty=" & varExportQty.ToString
        settingstr &= ":-SvarExportQtyTo=" & varExportQtyTo.ToString
        settingstr &= ":-SvarExportMinQty=" & varExportMinQty.ToString
        settingstr &= ":-SvarExportQtyChangable=" & varExportQtyChangable.ToString
        settingstr &= ":-SvarPOListColSqc=" & varPOListColSqc.ToString
        settingstr &= ":-SvarPosDiscountCentralize=" & varPosDiscountCentralize.ToString
        settingstr &= ":-SvarTransInfoCloseTimer=" & varTransInfoCloseTimer.ToString
        settingstr &= ":-SvarReceiptStatusShowItem=" & varReceiptStatusShowItem.ToString
        settingstr &= ":-SvarReceiptStatusShowQty=" & varReceiptStatusShowQty.ToString
        settingstr &= ":-SvarReceiptStatusShowRemark=" & varReceiptStatusShowRemark.ToString
        settingstr &= ":-SvarReceiptStatusShowProgress=" & varReceiptStatusShowProgress.ToString
        settingstr &= ":-SvarReceiptStatusShowStatus=" & varReceiptStatusShowStatus.ToString
        settingstr &= ":-SvarReceiptStatusShowTable=" & varReceiptStatusShowTable.ToString
        settingstr &= ":-SvarReceiptStatusShowChef=" & varReceiptStatusShowChef.ToString
        settingstr &= ":-SvarReceiptStatusShowTransNo=" & varReceiptStatusShowTransNo.ToString
        settingstr &= ":-SvarAuthByWorkPatternTime=" & varAuthByWorkPatternTime.ToString
        settingstr &= ":-SvarReceiptStatusListColSqc=" & varReceiptStatusListColSqc.ToString
        ' Fourteen login choice flags follow, one per module named in the keys. Each is saved
        ' whether it is on or off.
        settingstr &= ":-SvarLoginChoiceHRM=" & varLoginChoiceHRM.ToString
        settingstr &= ":-SvarLoginChoiceCTI=" & varLoginChoiceCTI.ToString
        settingstr &= ":-SvarLoginChoiceInventoryMng=" & varLoginChoiceInventoryMng.ToString
        settingstr &= ":-SvarLoginChoiceCrm=" & varLoginChoiceCrm.ToString
        settingstr &= ":-SvarLoginChoiceAccounting=" & varLoginChoiceAccounting.ToString
        settingstr &= ":-SvarLoginChoiceBarcodePrinting=" & varLoginChoiceBarcodePrinting.ToString
        settingstr &= ":-SvarLoginChoicePOSClient=" & varLoginChoicePOSClient.ToString
        settingstr &= ":-SvarLoginChoiceItemScanner=" & varLoginChoiceItemScanner.ToString
        settingstr &= ":-SvarLoginChoiceAttendance=" & varLoginChoiceAttendance.ToString
        settingstr &= ":-SvarLoginChoiceQueueMng=" & varLoginChoiceQueueMng.ToString
        settingstr &= ":-SvarLoginChoiceQueueDisplay=" & varLoginChoiceQueueDisplay.ToString
        settingstr &= ":-SvarLoginChoiceWorkshop=" & varLoginChoiceWorkshop.ToString
        settingstr &= ":-SvarLoginChoiceKitchenQueue=" & varLoginChoiceKitchenQueue.ToString
        settingstr &= ":-SvarLoginChoiceOrderKiosk=" & varLoginChoiceOrderKiosk.ToString
        settingstr &= ":-SvarTitleFor80Enabled=" & varTitleFor80Enabled.ToString
        settingstr &= ":-SvarEmailCash=" & varEmailCash.ToString
        settingstr &= ":-SvarAttendanceBtnFontSize=" & varAttendanceBtnFontSize.ToString
        settingstr &= ":-SvarAttendanceBtnHeight=" & varAttendanceBtnHeight.ToString
        settingstr &= ":-SvarAttendanceBtnWidth=" & varAttendanceBtnWidth.ToString
        settingstr &= ":-SvarRFIDPayKeepOpen=" & varRFIDPayKeepOpen.ToString
        settingstr &= ":-SvarZReportGrossIncNet=" & varZReportGrossIncNet.ToString
        settingstr &= ":-SvarZReportGrossIncTax=" & varZReportGrossIncTax.ToString
        settingstr &= ":-SvarZReportGrossIncService=" & varZReportGrossIncService.ToString
        settingstr &= ":-SvarZReportGrossIncDiscount=" & varZReportGrossIncDiscount.ToString
        settingstr &= ":-SvarExportBatch=" & varExportBatch.ToString
        settingstr &= ":-SvarORA4Layout=" & varORA4Layout.ToString
        settingstr &= ":-SvarPosCompulQtyNotZero=" & varPosCompulQtyNotZero.ToString
        settingstr &= ":-SvarSendLastWeekReport=" & varSendLastWeekReport.ToString
        settingstr &= ":-SvarSendLastMonthReport=" & varSendLastMonthReport.ToString
        settingstr &= ":-SvarRedeemNoDiscountsAllowed=" & varRedeemNoDiscountsAllowed.ToString
        settingstr &= ":-SvarNeverAskConfirmationRemoveDiscForRedeem=" & varNeverAskConfirmationRemoveDiscForRedeem.ToString
        settingstr &= ":-SvarOrderAllowZeroTrans=" & varOrderAllowZeroTrans.ToString
        settingstr &= ":-SvarEnableNotificationSoundForAlert=" & varEnableNotificationSoundForAlert.ToString
        settingstr &= ":-SvarDtlGoodsExchange=" & varDtlGoodsExchange.ToString
        settingstr &= ":-SvarTblNoPositionTop=" & varTblNoPositionTop.ToString
        settingstr &= ":-SvarTblNoPositionBtm=" & varTblNoPositionBtm.ToString
        settingstr &= ":-SvarJobSheetNPDText=" & varJobSheetNPDText.ToString
        settingstr &= ":-SvarAutoReceiveQuickReceive=" & varAutoReceiveQuickReceive.ToString
        ' The contact export columns each get their own flag pair. This run is separate from the
        ' item export flags earlier in the text.
        settingstr &= ":-SvarExportContName=" & varExportContName.ToString
        settingstr &= ":-SvarExportContPIC=" & varExportContPIC.ToString
        settingstr &= ":-SvarExportContNRIC=" & varExportContNRIC.ToString
        settingstr &= ":-SvarExportContAddress=" & varExportContAddress.ToString
        settingstr &= ":-SvarExportContPostCode=" & varExportContPostCode.ToString
        settingstr &= ":-SvarExportContCity=" & varExportContCity.ToString
        settingstr &= ":-SvarExportContState=" & varExportContState.ToString
        settingstr &= ":-SvarExportContEmail=" & varExportContEmail.ToString
        settingstr &= ":-SvarExportContMobile=" & varExportContMobile.ToString
        settingstr &= ":-SvarExportContPhone=" & varExportContPhone.ToString
        settingstr &= ":-SvarExportContHome=" & varExportContHome.ToString
        settingstr &= ":-SvarExportContFax=" & varExportContFax.ToString
        settingstr &= ":-SvarExportContRemark=" & varExportContRemark.ToString
        settingstr &= ":-SvarExportContCustomMemberNo=" & varExportContCustomMemberNo.ToString
        settingstr &= ":-SvarExportContDOB=" & varExportContDOB.ToString
        settingstr &= ":-SvarExportContAltEmail=" & varExportContAltEmail.ToString
        settingstr &= ":-SvarExportContAge=" & varExportContAge.ToString
        settingstr &= ":-SvarExportContGender=" & varExportContGender.ToString
        settingstr &= ":-SvarExportContJobPosition=" & varExportContJobPosition.ToString
        settingstr &= ":-SvarExportContJobField=" & varExportContJobField.ToString
        settingstr &= ":-SvarExportContJobCompany=" & varExportContJobCompany.ToString
        settingstr &= ":-SvarExportContInsertedOn=" & varExportContInsertedOn.ToString
        settingstr &= ":-SvarExportContPrepaid=" & varExportContPrepaid.ToString
        settingstr &= ":-SvarExportContRedeem=" & varExportContRedeem.ToString
        settingstr &= ":-SvarExportContLedgerAcc=" & varExportContLedgerAcc.ToString
        settingstr &= ":-SvarExportContSalutaion=" & varExportContSalutaion.ToString
        settingstr &= ":-SvarExportContCountry=" & varExportContCountry.ToString
        settingstr &= ":-SvarExportContWebAdd=" & varExportContWebAdd.ToString
        settingstr &= ":-SvarExportContPos=" & varExportContPos.ToString
        settingstr &= ":-SvarExportContTerm=" & varExportContTerm.ToString
        settingstr &= ":-SvarExportContStatus=" & varExportContStatus.ToString
        settingstr &= ":-SvarExportContContactGroup=" & varExportContContactGroup.ToString
        settingstr &= ":-SvarExportContMemberCat=" & varExportContMemberCat.ToString
        settingstr &= ":-SvarExportContMemberNo=" & varExportContMemberNo.ToString
        settingstr &= ":-SvarExportContMemberJoinDate=" & varExportContMemberJoinDate.ToString
        settingstr &= ":-SvarExportContMemberStatus=" & varExportContMemberStatus.ToString
        settingstr &= ":-SvarExportContEmployeeUsercode=" & varExportContEmployeeUsercode.ToString
        settingstr &= ":-SvarExportContCustType=" & varExportContCustType.ToString
        settingstr &= ":-SvarDtlNettTitle=" & varDtlNettTitle.ToString
        settingstr &= ":-SvarHideCustomerBirthday=" & varHideCustomerBirthday.ToString
        settingstr &= ":-SvarPercentCostOriPrice=" & varPercentCostOriPrice.ToString
        settingstr &= ":-SvarPercentCostSalePriceBefDisc=" & varPercentCostSalePriceBefDisc.ToString
        settingstr &= ":-SvarPercentCostSalePriceAfterDisc=" & varPercentCostSalePriceAfterDisc.ToString
        settingstr &= ":-SvarCloseShiftReportCategory=" & varCloseShiftReportCategory.ToString
        settingstr &= ":-SvarShowSalesAlert=" & varShowSalesAlert.ToString
        settingstr &= ":-SvarPrintSalesAlert=" & varPrintSalesAlert.ToString
        settingstr &= ":-SvarSalesAlertThreshold=" & varSalesAlertThreshold.ToString
        settingstr &= ":-SvarExportOrder=" & varExportOrder.ToString
        settingstr &= ":-SvarExportRemark=" & varExportRemark.ToString
        settingstr &= ":-SvarExportFirstLvlComm=" & varExportFirstLvlComm.ToString
        settingstr &= ":-SvarExportMaxCommission=" & varExportMaxCommission.ToString
        settingstr &= ":-SvarExportRedeemable=" & varExportRedeemable.ToString
        settingstr &= ":-SvarExportAffiliateModel=" & varExportAffiliateModel.ToString
        settingstr &= ":-SvarExportMustChangePrice=" & varExportMustChangePrice.ToString
        settingstr &= ":-SvarExportMushChangeQty=" & varExportMushChangeQty.ToString
        settingstr &= ":-SvarExportMfgExpCtrl=" & varExportMfgExpCtrl.ToString
        settingstr &= ":-SvarExportCustomExtCtrl=" & varExportCustomExtCtrl.ToString
        settingstr &= ":-SvarExportAutoAddLocker=" & varExportAutoAddLocker.ToString
        settingstr &= ":-SvarExportAutoPetthCashOut=" & varExportAutoPetthCashOut.ToString
        settingstr &= ":-SvarExportQtyLimitForDisc=" & varExportQtyLimitForDisc.ToString
        settingstr &= ":-SvarExportQtyLimitForTrans=" & varExportQtyLimitForTrans.ToString
        settingstr &= ":-SvarExportNonProfit=" & varExportNonProfit.ToString
        settingstr &= ":-SvarExportSerialCtrlOnline=" & varExportSerialCtrlOnline.ToString
        settingstr &= ":-SvarExportReloadCredit=" & varExportReloadCredit.ToString
        settingstr &= ":-SvarExportQtyByReceiptTime=" & varExportQtyByReceiptTime.ToString
        settingstr &= ":-SvarExportStatus=" & varExportStatus.ToString
        settingstr &= ":-SvarExportCustomerCheck=" & varExportCustomerCheck.ToString
        settingstr &= ":-SvarExportMinimumPrice=" & varExportMinimumPrice.ToString
        settingstr &= ":-SvarExportProperties=" & varExportProperties.ToString
        settingstr &= ":-SvarExportItemBtnColour=" & varExportItemBtnColour.ToString
        settingstr &= ":-SvarOrderStickerShowContactName=" & varOrderStickerShowContactName.ToString
        settingstr &= ":-SvarOrderStickerShowTotalPrice=" & varOrderStickerShowTotalPrice.ToString
        settingstr &= ":-SvarTinyScreen=" & varTinyScreen.ToString
        settingstr &= ":-SvarItemTextColor=" & varItemTextColor.ToString
        settingstr &= ":-SvarItemPrinterKitchenLayout=" & varItemPrinterKitchenLayout.ToString
        settingstr &= ":-SvarOrderText=" & varOrderText.ToString
        settingstr &= ":-SvarContactCompulMobilePhone=" & varContactCompulMobilePhone.ToString
        settingstr &= ":-SvarContactCompulIC=" & varContactCompulIC.ToString
        settingstr &= ":-SvarContactCompulAddress=" & varContactCompulAddress.ToString
        settingstr &= ":-SvarExportAutoHide=" & varExportAutoHide.ToString
        settingstr &= ":-SvarReceiptRunningNoByTerminal=" & varReceiptRunningNoByTerminal.ToString
        settingstr &= ":-SvarDualScreenRemoveBorders=" & varDualScreenRemoveBorders.ToString
        settingstr &= ":-SvarPettyCashInAuto=" & varPettyCashInAuto.ToString
        settingstr &= ":-SvarPettyCashInAutoValue=" & varPettyCashInAutoValue.ToString
        settingstr &= ":-SvarItemStickerTableNo=" & varItemStickerTableNo.ToString
        settingstr &= ":-SvarItemListColSqc=" & varItemListColSqc.ToString
        settingstr &= ":-SvarPosDisplayMarkPreviousOrder=" & varPosDisplayMarkPreviousOrder.ToString
        settingstr &= ":-SvarShowCustomerAging=" & varShowCustomerAging.ToString
        settingstr &= ":-SvarPosDisplayServiceByAutoConfirm=" & varPosDisplayServiceByAutoConfirm.ToString
        settingstr &= ":-SvarAutoDisableExtraDiscCalc=" & varAutoDisableExtraDiscCalc.ToString
        ' Prefix, next number, length and the use-receipt-number flag go through ToString. A next
        ' number of 1001 with a length of 6 is saved as '1001' and '6'; no padding is applied
        ' here.
        settingstr &= ":-SvarSQLAccInvPrefix=" & varSQLAccInvPrefix.ToString
        settingstr &= ":-SvarSQLAccNextInvNo=" & varSQLAccNextInvNo.ToString
        settingstr &= ":-SvarSQLAccInvNoLen=" & varSQLAccInvNoLen.ToString
        settingstr &= ":-SvarSQLAccUseReceiptNo=" & varSQLAccUseReceiptNo.ToString
        settingstr &= ":-SvarRedeemNotEarnedWithRedeemPay=" & varRedeemNotEarnedWithRedeemPay.ToString
        settingstr &= ":-SvarItemOptionsManual=" & varItemOptionsManual.ToString
        settingstr &= ":-SvarPosCompulPax=" & varPosCompulPax.ToString
        settingstr &= ":-SvarPosCompulPaxPopUp=" & varPosCompulPaxPopUp.ToString
        settingstr &= ":-SvarEnableCustomerNoTransAlert1=" & varEnableCustomerNoTransAlert1.ToString
        settingstr &= ":-SvarCustomerNoTransAlert1=" & varCustomerNoTransAlert1.ToString
        settingstr &= ":-SvarEnableCustomerNoTransAlert2=" & varEnableCustomerNoTransAlert2.ToString
        settingstr &= ":-SvarCustomerNoTransAlert2=" & varCustomerNoTransAlert2.ToString
        settingstr &= ":-SvarEnableCustomerNoTransAlert3=" & varEnableCustomerNoTransAlert3.ToString
        settingstr &= ":-SvarCustomerNoTransAlert3=" & varCustomerNoTransAlert3.ToString
        settingstr &= ":-SvarExportOptionsLimit=" & varExportOptionsLimit.ToString
        settingstr &= ":-SvarExportMustServiceBy=" & varExportMustServiceBy.ToString
        settingstr &= ":-SvarTitleForPO=" & varTitleForPO.ToString
        settingstr &= ":-SvarTitleForPOFont=" & varTitleForPOFont.ToString
        ' Seven tourism tax settings follow, ending with the header flag. The three export
        ' counterparts come right after, and the description closes the group.
        settingstr &= ":-SvarTourismTaxEnabled=" & varTourismTaxEnabled.ToString
        settingstr &= ":-SvarTourismTaxType=" & varTourismTaxType.ToString
        settingstr &= ":-SvarTourismTaxAmount=" & varTourismTaxAmount.ToString
        settingstr &= ":-SvarTourismTaxLabel=" & varTourismTaxLabel.ToString
        settingstr &= ":-SvarTourismTaxLabelLong=" & varTourismTaxLabelLong.ToString
        settingstr &= ":-SvarTourismTaxNo=" & varTourismTaxNo.ToString
        settingstr &= ":-SvarHeaderTourismTaxNo=" & varHeaderTourismTaxNo.ToString
        settingstr &= ":-SvarExportTourismTaxEnabled=" & varExportTourismTaxEnabled.ToString
        settingstr &= ":-SvarExportTourismTaxType=" & varExportTourismTaxType.ToString
        settingstr &= ":-SvarExportTourismTaxAmount=" & varExportTourismTaxAmount.ToString
        settingstr &= ":-SvarTourismTaxDesc=" & varTourismTaxDesc.ToString
        settingstr &= ":-SvarForceDeleteContact=" & varForceDeleteContact.ToString
        settingstr &= ":-SvarOptoJobSheetPrefix=" & varOptoJobSheetPrefix.ToString
        settingstr &= ":-SvarEnableMFGExpiryReminder1=" & varEnableMFGExpiryReminder1.ToString
        settingstr &= ":-SvarMFGExpiryReminderDay1=" & varMFGExpiryReminderDay1.ToString
        settingstr &= ":-SvarEnableMFGExpiryReminder2=" & varEnableMFGExpiryReminder2.ToString
        settingstr &= ":-SvarMFGExpiryReminderDay2=" & varMFGExpiryReminderDay2.ToString
        settingstr &= ":-SvarEnableMFGExpiryReminder3=" & varEnableMFGExpiryReminder3.ToString
        settingstr &= ":-SvarMFGExpiryReminderDay3=" & varMFGExpiryReminderDay3.ToString
        settingstr &= ":-SvarEnableCustomExpiryReminder1=" & varEnableCustomExpiryReminder1.ToString
        settingstr &= ":-SvarCustomExpiryReminderDay1=" & varCustomExpiryReminderDay1.ToString
        settingstr &= ":-SvarEnableCustomExpiryReminder2=" & varEnableCustomExpiryReminder2.ToString
        settingstr &= ":-SvarCustomExpiryReminderDay2=" & varCustomExpiryReminderDay2.ToString
        settingstr &= ":-SvarEnableCustomExpiryReminder3=" & varEnableCustomExpiryReminder3.ToString
        settingstr &= ":-SvarCustomExpiryReminderDay3=" & varCustomExpiryReminderDay3.ToString
        settingstr &= ":-SvarForceSelectedPriceForNewPriceScheme=" & varForceSelectedPriceForNewPriceScheme.ToString

        ' Nine merchant and gateway pairs follow, all through ToString. Each of these fields has
        ' to hold a value, since a Nothing string raises NullReferenceException before the Try
        ' block is reached.
        settingstr &= ":-SvarAlipayMerchantName=" & varAlipayMerchantName.ToString
        settingstr &= ":-SvarAlipayMerchantID=" & varAlipayMerchantID.ToString
        settingstr &= ":-SvarAlipayMerchantIndustry=" & varAlipayMerchantIndustry.ToString
        settingstr &= ":-SvarAlipayStoreID=" & varAlipayStoreID.ToString
        settingstr &= ":-SvarAlipayStoreName=" & varAlipayStoreName.ToString
        settingstr &= ":-SvarAlipayPartnerID=" & varAlipayPartnerID.ToString
        settingstr &= ":-SvarAlipayRequestGateway=" & varAlipayRequestGateway.ToString
        settingstr &= ":-SvarAlipayMD5Key=" & varAlipayMD5Key.ToString
        settingstr &= ":-SvarAlipaySubject=" & varAlipaySubject.ToString
        settingstr &= ":-SvarReceiptStatusTextDelivery=" & varReceiptStatusTextDelivery.ToString
        settingstr &= ":-SvarReceiptStatusSrvcDelivery=" & varReceiptStatusSrvcDelivery.ToString
        settingstr &= ":-SvarFooterDeliveryCharge=" & varFooterDeliveryCharge.ToString
        settingstr &= ":-SvarLimitPrepaidEachTrans=" & varLimitPrepaidEachTrans.ToString
        settingstr &= ":-SvarMaxPrepaidEachTrans=" & varMaxPrepaidEachTrans.ToString
        settingstr &= ":-SvarMaxPrepaidEachTransType=" & varMaxPrepaidEachTransType.ToString
        settingstr &= ":-SvarItemPrinterItemlistFontSize=" & varItemPrinterItemlistFontSize.ToString
        settingstr &= ":-SvarPosChkColWidth=" & varPosChkColWidth.ToString
        settingstr &= ":-SvarPosGeneralRowHeight=" & varPosGeneralRowHeight.ToString
        settingstr &= ":-SvarPrintCashBulk=" & varPrintCashBulk.ToString

        settingstr &= ":-SvarItemOptionPrice=" & varItemOptionPrice.ToString
        settingstr &= ":-SvarRFIDReadFixChars=" & varRFIDReadFixChars.ToString
        settingstr &= ":-SvarReportCustomerIC=" & varReportCustomerIC.ToString
        settingstr &= ":-SvarReportCustomerCustomMemberNo=" & varReportCustomerCustomMemberNo.ToString
        settingstr &= ":-SvarSearchCustomerColSqc=" & varSearchCustomerColSqc.ToString
        settingstr &= ":-SvarClearBtn=" & varClearBtn.ToString
        settingstr &= ":-SvarLimitPrepaidEachDay=" & varLimitPrepaidEachDay.ToString
        settingstr &= ":-SvarMaxPrepaidEachDay=" & varMaxPrepaidEachDay.ToString
        settingstr &= ":-SvarKitchenPrintReceiptDate=" & varKitchenPrintReceiptDate.ToString
        settingstr &= ":-SvarKitchenPrintLastUpdate=" & varKitchenPrintLastUpdate.ToString
        settingstr &= ":-SvarCSBackup=" & varCSBackup.ToString
        settingstr &= ":-SvarSavePdfReportCloseShift=" & varSavePdfReportCloseShift.ToString
        settingstr &= ":-SvarSavePDFAt=" & varSavePDFAt.ToString
        settingstr &= ":-SvarNotifyKitchenChangeTable=" & varNotifyKitchenChangeTable.ToString
        settingstr &= ":-SvarProvideCreditAttend=" & varProvideCreditAttend.ToString
        settingstr &= ":-SvarProvideSubsidize=" & varProvideSubsidize.ToString
        settingstr &= ":-SvarSetRFIDAllowedTime=" & varSetRFIDAllowedTime.ToString
        settingstr &= ":-SvarRFIDAllowedTimeList=" & varRFIDAllowedTimeList.ToString
        settingstr &= ":-SvarExportAutoAddLockerDays=" & varExportAutoAddLockerDays.ToString
        settingstr &= ":-SvarEnableCustomerAgingAlert1=" & varEnableCustomerAgingAlert1.ToString
        settingstr &= ":-SvarCustomerAgingAlert1=" & varCustomerAgingAlert1.ToString
        settingstr &= ":-SvarEnableCustomerAgingAlert2=" & varEnableCustomerAgingAlert2.ToString
        settingstr &= ":-SvarCustomerAgingAlert2=" & varCustomerAgingAlert2.ToString
        settingstr &= ":-SvarEnableCustomerAgingAlert3=" & varEnableCustomerAgingAlert3.ToString
        settingstr &= ":-SvarCustomerAgingAlert3=" & varCustomerAgingAlert3.ToString
        settingstr &= ":-SvarShowMatchUnpaidOnly=" & varShowMatchUnpaidOnly.ToString
        settingstr &= ":-SvarLoginChoicePrepaidBalanceKiosk=" & varLoginChoicePrepaidBalanceKiosk.ToString
        settingstr &= ":-SvarAuthPriceLessThanCost=" & varAuthPriceLessThanCost.ToString
        settingstr &= ":-SvarAuthPriceLessMinPrice=" & varAuthPriceLessMinPrice.ToString
        settingstr &= ":-SvarExportContNationality=" & varExportContNationality.ToString
        settingstr &= ":-SvarExportContRace=" & varExportContRace.ToString
        settingstr &= ":-SvarExportContCreditBalResetFre=" & varExportContCreditBalResetFre.ToString
        settingstr &= ":-SvarExportContCreditBalResetVal=" & varExportContCreditBalResetVal.ToString
        settingstr &= ":-SvarDCCharges=" & varDCCharges.ToString
        settingstr &= ":-SvarItemStickerReceiptNo=" & varItemStickerReceiptNo.ToString
        settingstr &= ":-SvarItemStickerReceiptDate=" & varItemStickerReceiptDate.ToString
        settingstr &= ":-SvarLEDDisplay=" & varLEDDisplay.ToString
        settingstr &= ":-SvarDisableTimer=" & varDisableTimer.ToString
        settingstr &= ":-SvarQueueLedPort=" & varQueueLedPort.ToString
        settingstr &= ":-SvarItemBtnShowOnhand=" & varItemBtnShowOnhand.ToString
        settingstr &= ":-SvarExportContMembershipFrom=" & varExportContMembershipFrom.ToString
        settingstr &= ":-SvarExportContMembershipTo=" & varExportContMembershipTo.ToString
        settingstr &= ":-SvarFTPTable=" & varFTPTable.ToString
        settingstr &= ":-SvarExportPriceCode=" & varExportPriceCode.ToString
        settingstr &= ":-SvarDisableMembershipExpiryChecks=" & varDisableMembershipExpiryChecks.ToString
        settingstr &= ":-SvarDisableComboboxContactUpdate=" & varDisableComboboxContactUpdate.ToString
        settingstr &= ":-SvarDisableEventReminder=" & varDisableEventReminder.ToString
        settingstr &= ":-SvarDisableInstallmentAlert=" & varDisableInstallmentAlert.ToString
        settingstr &= ":-SvarDisableFTPUpload=" & varDisableFTPUpload.ToString
        settingstr &= ":-SvarDisableReceiptAlert=" & varDisableReceiptAlert.ToString
        settingstr &= ":-SvarDisableOnlineContactChecks=" & varDisableOnlineContactChecks.ToString
        settingstr &= ":-SvarRecordPasswordAuth=" & varRecordPasswordAuth.ToString
        settingstr &= ":-SvarPosCompulTableNoReceiptStatus=" & varPosCompulTableNoReceiptStatus.ToString
        settingstr &= ":-SvarAuto_loginUse=" & varAuto_loginUse.ToString
        settingstr &= ":-SvarAuto_loginUsername=" & varAuto_loginUsername.ToString
        settingstr &= ":-SvarAuto_loginPassword=" & varAuto_loginPassword.ToString
        settingstr &= ":-SvarItemNameWithNick=" & varItemNameWithNick.ToString
        settingstr &= ":-SvarItemType=" & varItemType.ToString
        settingstr &= ":-SvarLimitRedeemEachDay=" & varLimitRedeemEachDay.ToString
        settingstr &= ":-SvarMaxRedeemEachDay=" & varMaxRedeemEachDay.ToString
        settingstr &= ":-SvarSplitOptionList=" & varSplitOptionList.ToString
        settingstr &= ":-SvarAlertWhenSelectExpiredCustomer=" & varAlertWhenSelectExpiredCustomer.ToString
        settingstr &= ":-SvarDisableMembershipPriceExpiredCust=" & varDisableMembershipPriceExpiredCust.ToString
        settingstr &= ":-SvarIncItemOnHandSearch=" & varIncItemOnHandSearch.ToString
        settingstr &= ":-SvarAffiliateRoundUp=" & varAffiliateRoundUp.ToString
        settingstr &= ":-SvarAffiliateRoundUpMethod=" & varAffiliateRoundUpMethod.ToString
        settingstr &= ":-SvarTitleForDeliveryOrder=" & varTitleForDeliveryOrder.ToString
        settingstr &= ":-SvarTitleForDeliveryOrderFontSize=" & varTitleForDeliveryOrderFontSize.ToString
        settingstr &= ":-SvarQuickReceiveManualClear=" & varQuickReceiveManualClear.ToString
        ' These A4 font sizes mirror the general font size keys saved earlier, each with an 'A4'
        ' suffix. Both sets are written, so the two paper sizes keep independent values.
        settingstr &= ":-SvarReceiptFontFamilyA4=" & varReceiptFontFamilyA4.ToString
        settingstr &= ":-SvarPrinterFontSizeA4=" & varPrinterFontSizeA4.ToString
        settingstr &= ":-SvarRoundFontSizeA4=" & varRoundFontSizeA4.ToString
        settingstr &= ":-SvarChangeFontSizeA4=" & varChangeFontSizeA4.ToString
        settingstr &= ":-SvarContactFontSizeA4=" & varContactFontSizeA4.ToString
        settingstr &= ":-SvarNettFontSizeA4=" & varNettFontSizeA4.ToString
        settingstr &= ":-SvarTenderedFontSizeA4=" & varTenderedFontSizeA4.ToString
        settingstr &= ":-SvarItemFontSizeA4=" & varItemFontSizeA4.ToString
        settingstr &= ":-SvarTablePaxFontSizeA4=" & varTablePaxFontSizeA4.ToString
        settingstr &= ":-SvarDiscountFontSizeA4=" & varDiscountFontSizeA4.ToString
        settingstr &= ":-SvarCloseAfterReceive=" & varCloseAfterReceive.ToString

        ' The three import flags are saved through ToString as separate pairs. Their values are
        ' written as the fields hold them.
        settingstr &= ":-SvarImportGeneralLedger=" & varImportGeneralLedger.ToString
        settingstr &= ":-SvarImportInventoryItemBalance=" & varImportInventoryItemBalance.ToString
        settingstr &= ":-SvarImportReceiptList=" & varImportReceiptList.ToString
        settingstr &= ":-SvarFooterSrvcDesc=" & varFooterSrvcDesc.ToString
        settingstr &= ":-SvarSrvcChargeLabel=" & varSrvcChargeLabel.ToString
        settingstr &= ":-SvarPrepaidKeypadButtons=" & varPrepaidKeypadButtons.ToString
        settingstr &= ":-SvarFooterServiceCharge=" & varFooterServiceCharge.ToString
        settingstr &= ":-SvarReceiptContactPIC=" & varReceiptContactPIC.ToString
        settingstr &= ":-SvarReceiptContactCustomMemNo=" & varReceiptContactCustomMemNo.ToString
        settingstr &= ":-SvarWebcamSnapEnabled=" & varWebcamSnapEnabled.ToString
        settingstr &= ":-SvarWebcamSnapDays=" & varWebcamSnapDays.ToString
        settingstr &= ":-SvarExportPriceType=" & varExportPriceType.ToString
        settingstr &= ":-SvarExportPriceTypeAmount=" & varExportPriceTypeAmount.ToString
        settingstr &= ":-SvarExportWeight=" & varExportWeight.ToString
        settingstr &= ":-SvarExportLength=" & varExportLength.ToString
        settingstr &= ":-SvarExportHeight=" & varExportHeight.ToString
        settingstr &= ":-SvarExportWidth=" & varExportWidth.ToString
        settingstr &= ":-SvarReceiptWithBarcodeFooter=" & varReceiptWithBarcodeFooter.ToString
        settingstr &= ":-SvarExportItemOptions=" & varExportItemOptions.ToString
        settingstr &= ":-SvarReceiptCustomLayout80=" & varReceiptCustomLayout80.ToString
        settingstr &= ":-SvarReceiptCustomLayoutA4=" & varReceiptCustomLayoutA4.ToString
        settingstr &= ":-SvarCustomLayoutItemSticker=" & varCustomLayoutItemSticker.ToString
        settingstr &= ":-SvarCustomLayoutItemStickerEnabled=" & varCustomLayoutItemStickerEnabled.ToString
        settingstr &= ":-SvarAttnTypeDefaultTimer=" & varAttnTypeDefaultTimer.ToString
        settingstr &= ":-SvarAuthByMemberStatus=" & varAuthByMemberStatus.ToString
        settingstr &= ":-SvarAuthByContactStatus=" & varAuthByContactStatus.ToString
        settingstr &= ":-SvarAttnAuthByMemberStatus=" & varAttnAuthByMemberStatus.ToString
        settingstr &= ":-SvarAttnAuthByContactStatus=" & varAttnAuthByContactStatus.ToString
        settingstr &= ":-SvarAttnAuthByWorkPattern=" & varAttnAuthByWorkPattern.ToString
        settingstr &= ":-SvarContactUniqueMobilePhone=" & varContactUniqueMobilePhone.ToString
        settingstr &= ":-SvarContactUniqueIC=" & varContactUniqueIC.ToString
        settingstr &= ":-SvarAppTableTimeOverlap=" & varAppTableTimeOverlap.ToString
        settingstr &= ":-SvarAppAssignTimeOverlap=" & varAppAssignTimeOverlap.ToString
        settingstr &= ":-SvarServiceByRecommend=" & varServiceByRecommend.ToString
        settingstr &= ":-SvarApptNew=" & varApptNew.ToString
        settingstr &= ":-SvarApptExpired=" & varApptExpired.ToString
        settingstr &= ":-SvarApptCompleted=" & varApptCompleted.ToString
        settingstr &= ":-SvarApptNewHours=" & varApptNewHours.ToString
        settingstr &= ":-SvariSMSUserAgreement=" & variSMSUserAgreement.ToString
        settingstr &= ":-SvarMFGSequencial=" & varMFGSequencial.ToString
        settingstr &= ":-SvarPagerEnable=" & varPagerEnable.ToString
        settingstr &= ":-SvarPagerQty=" & varPagerQty.ToString
        settingstr &= ":-SvarPagerCompul=" & varPagerCompul.ToString
        settingstr &= ":-SvarPagerPopupCompul=" & varPagerPopupCompul.ToString
        settingstr &= ":-SvarExportShelfLife=" & varExportShelfLife.ToString
        settingstr &= ":-Svar7SegLEDDisplay=" & var7SegLEDDisplay.ToString

        settingstr &= ":-SvarDisplayCurrentBranchCust=" & varDisplayCurrentBranchCust.ToString
        settingstr &= ":-SvarExportContGSTNo=" & varExportContGSTNo.ToString
        settingstr &= ":-SvarExportContBranch=" & varExportContBranch.ToString

        ' These default ledger accounts and the prefix go through '&', so an account left as
        ' Nothing is saved as an empty value.
        settingstr &= ":-SvarDefItemSalesGL=" & varDefItemSalesGL
        settingstr &= ":-SvarDefItemPurchaseGL=" & varDefItemPurchaseGL
        settingstr &= ":-SvarDefItemCOGGL=" & varDefItemCOGGL
        settingstr &= ":-SvarDefReceiptCustGL=" & varDefReceiptCustGL
        settingstr &= ":-SvarDefReceiptDiscGL=" & varDefReceiptDiscGL
        settingstr &= ":-SvarPetJobSheetPrefix=" & varPetJobSheetPrefix

        settingstr &= ":-SvarZReportCollectedInsertDate=" & varZReportCollectedInsertDate.ToString
        settingstr &= ":-SvarZReportCollectedReceiptDate=" & varZReportCollectedReceiptDate.ToString
        settingstr &= ":-SvarPrepaidExactButton=" & varPrepaidExactButton.ToString
        settingstr &= ":-SvarPrepaidAllButton=" & varPrepaidAllButton.ToString
        settingstr &= ":-SvarPrepaidAcceptButton=" & varPrepaidAcceptButton.ToString
        settingstr &= ":-SvarLimitPrepaidEachMonth=" & varLimitPrepaidEachMonth.ToString
        settingstr &= ":-SvarMaxPrepaidEachMonth=" & varMaxPrepaidEachMonth.ToString

        settingstr &= ":-SvarExportAutoAddServBy=" & varExportAutoAddServBy.ToString
        settingstr &= ":-SvarSaveTransContactIfNotExists=" & varSaveTransContactIfNotExists.ToString
        settingstr &= ":-SvarFTPPOSOffBetween=" & varFTPPOSOffBetween.ToString
        settingstr &= ":-SvarFTPPOSOffBetweenTime=" & varFTPPOSOffBetweenTime.ToString
        settingstr &= ":-SvarFTPPOSOffBetweenAMPM=" & varFTPPOSOffBetweenAMPM.ToString
        settingstr &= ":-SvarFTPPOSOffBetweenHours=" & varFTPPOSOffBetweenHours.ToString
        settingstr &= ":-SvarQueueCustomAlertSound=" & varQueueCustomAlertSound.ToString

        settingstr &= ":-SvarNeverShowReminderAverageCostNewItem=" & varNeverShowReminderAverageCostNewItem.ToString
        settingstr &= ":-SvarNeverShowReminderAverageCostEditItem=" & varNeverShowReminderAverageCostEditItem.ToString
        settingstr &= ":-SvarFooterDiscText=" & varFooterDiscText.ToString
        settingstr &= ":-Svar2ndHideRowCheckedRow=" & var2ndHideRowCheckedRow.ToString
        settingstr &= ":-SvarKitchenSplitEachCategory=" & varKitchenSplitEachCategory.ToString
        settingstr &= ":-SvarKitchenSplitEachCategoryWindowState=" & varKitchenSplitEachCategoryWindowState.ToString
        settingstr &= ":-SvarZReportFloat=" & varZReportFloat.ToString
        settingstr &= ":-SvarFTPPath=" & varFTPPath.ToString
        ' Merchant key and code are saved through ToString inside the plain text before
        ' encryption, as separate pairs.
        settingstr &= ":-SvarIpay88MerchantKey=" & varIpay88MerchantKey.ToString
        settingstr &= ":-SvarIpay88MerchantCode=" & varIpay88MerchantCode.ToString
        settingstr &= ":-SvarPrepaidBlockPartialPay=" & varPrepaidBlockPartialPay.ToString
        settingstr &= ":-SvarLockerPrintOutSlip=" & varLockerPrintOutSlip.ToString

        settingstr &= ":-SvarWeightAutoGetWeight=" & varWeightAutoGetWeight.ToString
        settingstr &= ":-SvarRunnerEnableUploadReceipts=" & varRunnerEnableUploadReceipts.ToString
        settingstr &= ":-SvarRunnerUploadReceiptsOld=" & varRunnerUploadReceiptsOld.ToString
        settingstr &= ":-SvarRedeemDisabledExpiredMembership=" & varRedeemDisabledExpiredMembership.ToString
        settingstr &= ":-SvarSQLAccExportLoc=" & varSQLAccExportLoc.ToString
        settingstr &= ":-SvarSQLACCExportCat=" & varSQLACCExportCat.ToString
        settingstr &= ":-SvarSQLACCExportRecp=" & varSQLACCExportRecp.ToString
        settingstr &= ":-SvarSQLACCExportCatItem=" & varSQLACCExportCatItem.ToString
        settingstr &= ":-SvarSQLACCExportCust=" & varSQLACCExportCust.ToString
        settingstr &= ":-SvarQtyByTimeFree10Min=" & varQtyByTimeFree10Min.ToString
        settingstr &= ":-SvarLoginChoiceQueueNumber=" & varLoginChoiceQueueNumber.ToString
        settingstr &= ":-SvarLoginChoiceQueueKitchen=" & varLoginChoiceQueueKitchen.ToString
        settingstr &= ":-SvarShowIntroducerTree=" & varShowIntroducerTree.ToString
        settingstr &= ":-SvarPosCompulServiceByUsingOpenedBy=" & varPosCompulServiceByUsingOpenedBy.ToString
        settingstr &= ":-SvarAttnClockAllowUsernameAuth=" & varAttnClockAllowUsernameAuth.ToString

        settingstr &= ":-SvarImportAdjustments=" & varImportAdjustments.ToString
        settingstr &= ":-SvarImportInventoryReceive=" & varImportInventoryReceive.ToString
        settingstr &= ":-SvarBackupDeleteConfirm=" & varBackupDeleteConfirm.ToString

        settingstr &= ":-SvarContactListMemberExpiryHighlightDays=" & varContactListMemberExpiryHighlightDays.ToString
        ' These keys keep the fields' own casing and underscores exactly, 'dob_highlight_days' for
        ' example. The key text is written character for character.
        settingstr &= ":-Svardob_highlight_days=" & vardob_highlight_days.ToString
        settingstr &= ":-Svargroup_Expiry_highlight_days=" & vargroup_Expiry_highlight_days.ToString
        settingstr &= ":-SvaruseISMS=" & varuseISMS.ToString
        settingstr &= ":-SvaruseXpressWaiterApp=" & varuseXpressWaiterApp.ToString

        settingstr &= ":-SvarExportContUpline=" & varExportContUpline.ToString
        settingstr &= ":-SvarExportContReferrer=" & varExportContReferrer.ToString
        settingstr &= ":-SvarExportContRecommender=" & varExportContRecommender.ToString
        settingstr &= ":-SvarExportContSponsor=" & varExportContSponsor.ToString
        settingstr &= ":-SvarExportContIbo=" & varExportContIbo.ToString
        settingstr &= ":-SvarEmailReportAttachCSV=" & varEmailReportAttachCSV.ToString
        settingstr &= ":-SvarAutoEmailReportCloseShiftAttachCSV=" & varAutoEmailReportCloseShiftAttachCSV.ToString

        settingstr &= ":-SvarExportAutoGetWeight=" & varExportAutoGetWeight.ToString
        settingstr &= ":-SvarExportWebsite=" & varExportWebsite.ToString
        settingstr &= ":-SvarExportUseLater=" & varExportUseLater.ToString
        settingstr &= ":-SvarQnumBgImg=" & varQnumBgImg.ToString
        settingstr &= ":-SvarScanMethod2=" & varScanMethod2.ToString
        settingstr &= ":-SvarQmanagerLayout=" & varQmanagerLayout.ToString
        settingstr &= ":-SvarExportLifeTimeQty=" & varExportLifeTimeQty.ToString
        settingstr &= ":-SvarReceiptless=" & varReceiptless.ToString
        settingstr &= ":-SvarItemBtnShowPrice=" & varItemBtnShowPrice.ToString
        settingstr &= ":-SvarReceiptlessReqPhone=" & varReceiptlessReqPhone.ToString
        settingstr &= ":-SvarScreenImageWidth=" & varScreenImageWidth.ToString
        settingstr &= ":-SvarScreenImageBottomHeight=" & varScreenImageBottomHeight.ToString
        settingstr &= ":-Svar2ndScreenFontSize=" & var2ndScreenFontSize.ToString
        settingstr &= ":-SvarDualScreenWordWrap=" & varDualScreenWordWrap.ToString
        settingstr &= ":-SvarRedeemRatio=" & varRedeemRatio.ToString
        settingstr &= ":-SvarThemeBackColor=" & varThemeBackColor.ToString
        settingstr &= ":-SvarThemeForeColor=" & varThemeForeColor.ToString
        settingstr &= ":-SvarThemeItemPanelBackColor=" & varThemeItemPanelBackColor.ToString

        ' These two keys carry no 'var' in their names: after the separator's 'S', the keys are
        ' 'backgroundSync' and 'runnerwindow'. They still follow their field names literally.
        settingstr &= ":-SbackgroundSync=" & backgroundSync.ToString
        settingstr &= ":-Srunnerwindow=" & runnerwindow.ToString
        settingstr &= ":-SvarPosBorder=" & varPosBorder.ToString
        settingstr &= ":-SvarContactMobilePhoneEnforceE164=" & varContactMobilePhoneEnforceE164.ToString
        settingstr &= ":-SvarBlockVoidReceiptAfterDays=" & varBlockVoidReceiptAfterDays.ToString
        settingstr &= ":-SvarAttnClockAllowCalvavelAppAuth=" & varAttnClockAllowCalvavelAppAuth.ToString
        settingstr &= ":-SvarBackgroundSyncAttn=" & varBackgroundSyncAttn.ToString
        settingstr &= ":-SvarAlertEmailToAdmin=" & varAlertEmailToAdmin.ToString
        settingstr &= ":-SvarAutoClearOrderChangeTable=" & varAutoClearOrderChangeTable.ToString
        settingstr &= ":-SvarNeverShowMsgCreditCardSwiped=" & varNeverShowMsgCreditCardSwiped.ToString
        settingstr &= ":-SvarWeightTMAA=" & varWeightTMAA.ToString
        settingstr &= ":-SvarWeightPS1X=" & varWeightPS1X.ToString
        settingstr &= ":-SvarAllowPrepaidCreditOnReload=" & varAllowPrepaidCreditOnReload.ToString
        settingstr &= ":-SvarDualScreenPrepaid=" & varDualScreenPrepaid.ToString
        settingstr &= ":-SvarDualScreenInternal=" & varDualScreenInternal.ToString
        settingstr &= ":-SvarKitchenCustomLayoutCustomer=" & varKitchenCustomLayoutCustomer.ToString
        settingstr &= ":-SvarKitchenCustomLayoutKitchen=" & varKitchenCustomLayoutKitchen.ToString
        settingstr &= ":-SvarPermissiblePriceDeviation=" & varPermissiblePriceDeviation.ToString
        settingstr &= ":-SvarDisableUsePriceCodeInRemark=" & varDisableUsePriceCodeInRemark.ToString
        settingstr &= ":-SvarMainCustomerFP=" & varMainCustomerFP.ToString
        settingstr &= ":-SvarMainCustomerFPDesign=" & varMainCustomerFPDesign.ToString
        settingstr &= ":-SvarMainCustomerFPInfoTimer=" & varMainCustomerFPInfoTimer.ToString
        settingstr &= ":-SvarEnableCashDrawerKickCommand=" & varEnableCashDrawerKickCommand.ToString
        settingstr &= ":-SvarCashDrawerKickCommandPrinter=" & varCashDrawerKickCommandPrinter.ToString
        settingstr &= ":-SvarCashDrawerKickCommand=" & varCashDrawerKickCommand.ToString
        settingstr &= ":-SvarPrepaidResetMonthlyOn=" & varPrepaidResetMonthlyOn.ToString
        settingstr &= ":-SvarBackgroundSyncFullChance=" & varBackgroundSyncFullChance.ToString
        settingstr &= ":-SvarOfflineModeAllowDuplicateContact=" & varOfflineModeAllowDuplicateContact.ToString
        settingstr &= ":-SvarAutoCloseMsgBoxOutOfStock=" & varAutoCloseMsgBoxOutOfStock.ToString
        settingstr &= ":-SvarExportDailyQty=" & varExportDailyQty.ToString
        settingstr &= ":-SvarCashWELSALIXPushNotification=" & varCashWELSALIXPushNotification.ToString
        settingstr &= ":-SvarExportMustChangeRemark=" & varExportMustChangeRemark.ToString
        settingstr &= ":-SvarExportWorkmanship=" & varExportWorkmanship.ToString
        settingstr &= ":-SvarNeverShowMsgOverwriteRemark=" & varNeverShowMsgOverwriteRemark.ToString
        settingstr &= ":-SvarInvoiceCustomLayout=" & varInvoiceCustomLayout.ToString
        settingstr &= ":-SvarORCustomLayout=" & varORCustomLayout.ToString
        settingstr &= ":-SvarExportSalesGL=" & varExportSalesGL.ToString
        settingstr &= ":-SvarExportPurchaseGL=" & varExportPurchaseGL.ToString
        settingstr &= ":-SvarExportCOGSGL=" & varExportCOGSGL.ToString
        settingstr &= ":-SvarCCChargesMinPayAmount=" & varCCChargesMinPayAmount.ToString
        settingstr &= ":-SvarDefSalesGL=" & varDefSalesGL.ToString
        settingstr &= ":-SvarItemAutoGenerateGL=" & varItemAutoGenerateGL.ToString
        settingstr &= ":-SvarAlertPushNotification=" & varAlertPushNotification.ToString
        settingstr &= ":-SvarEnableVehicleNextServiceReminder1=" & varEnableVehicleNextServiceReminder1.ToString
        settingstr &= ":-SvarVehicleNextServiceReminderDay1=" & varVehicleNextServiceReminderDay1.ToString
        settingstr &= ":-SvarEnableVehicleNextServiceReminder2=" & varEnableVehicleNextServiceReminder2.ToString
        settingstr &= ":-SvarVehicleNextServiceReminderDay2=" & varVehicleNextServiceReminderDay2.ToString
        settingstr &= ":-SvarEnableVehicleNextServiceReminder3=" & varEnableVehicleNextServiceReminder3.ToString
        settingstr &= ":-SvarVehicleNextServiceReminderDay3=" & varVehicleNextServiceReminderDay3.ToString
        settingstr &= ":-SvarExportVideoLink=" & varExportVideoLink.ToString
        settingstr &= ":-SvarExportVideoDuration=" & varExportVideoDuration.ToString
        settingstr &= ":-SvarExportMaxCommissionType=" & varExportMaxCommissionType.ToString
        settingstr &= ":-SvarCloseShiftNoUnpaid=" & varCloseShiftNoUnpaid.ToString
        settingstr &= ":-SvarInsertGLWhenRecPO=" & varInsertGLWhenRecPO.ToString
        settingstr &= ":-SvarStockRcvUpdateFixCost=" & varStockRcvUpdateFixCost.ToString
        settingstr &= ":-SvarDDNS=" & varDDNS.ToString
        ' The payment terminal keys also have no 'var' in them: terminal, IP and port go through
        ' ToString as three pairs.
        settingstr &= ":-SdefaultPaymentTerminal=" & defaultPaymentTerminal.ToString
        settingstr &= ":-SdefaultPaymentTerminalIP=" & defaultPaymentTerminalIP.ToString
        settingstr &= ":-SdefaultPaymentTerminalPort=" & defaultPaymentTerminalPort.ToString
        settingstr &= ":-SvarAutoCheckPhysicalCheck=" & varAutoCheckPhysicalCheck.ToString

        settingstr &= ":-SvarLimitRedeemEachTrans=" & varLimitRedeemEachTrans.ToString
        settingstr &= ":-SvarMaxRedeemEachTrans=" & varMaxRedeemEachTrans.ToString
        settingstr &= ":-SvarMaxRedeemEachTransType=" & varMaxRedeemEachTransType.ToString
        settingstr &= ":-SvarExportCannotPayWithPrepaid=" & varExportCannotPayWithPrepaid.ToString
        settingstr &= ":-SvarAutoCheckRedeemable=" & varAutoCheckRedeemable.ToString
        settingstr &= ":-SvarExportTaxGLAcc=" & varExportTaxGLAcc.ToString
        settingstr &= ":-SvarExportInputTaxEnabled=" & varExportInputTaxEnabled.ToString
        settingstr &= ":-SvarExportInputTaxType=" & varExportInputTaxType.ToString
        settingstr &= ":-SvarExportInputTaxAmount=" & varExportInputTaxAmount.ToString
        settingstr &= ":-SvarExportInputTaxCode=" & varExportInputTaxCode.ToString
        settingstr &= ":-SvarExportInputTaxGLAcc=" & varExportInputTaxGLAcc.ToString
        settingstr &= ":-SvarLockerPrintInSlip=" & varLockerPrintInSlip.ToString
        settingstr &= ":-SvarPrepaidMinReceiptTotal=" & varPrepaidMinReceiptTotal.ToString
        settingstr &= ":-SvarPrepaidMinReceiptTotalValue=" & varPrepaidMinReceiptTotalValue.ToString
        settingstr &= ":-SvarRedeemMinReceiptTotal=" & varRedeemMinReceiptTotal.ToString
        settingstr &= ":-SvarRedeemMinReceiptTotalValue=" & varRedeemMinReceiptTotalValue.ToString
        settingstr &= ":-SvarPrepaidBlockInsertAmt=" & varPrepaidBlockInsertAmt.ToString
        settingstr &= ":-SvarZReportTaxInSales=" & varZReportTaxInSales.ToString
        settingstr &= ":-SvarZReportVirtualInCollected=" & varZReportVirtualInCollected.ToString
        settingstr &= ":-SvarAutoInsertOnHandQty=" & varAutoInsertOnHandQty.ToString
        settingstr &= ":-SvarAutoInsertLastRecvQty=" & varAutoInsertLastRecvQty.ToString
        settingstr &= ":-SvarDefReceiptOtherGL=" & varDefReceiptOtherGL.ToString
        settingstr &= ":-SvarPosCompulCashInEveryday=" & varPosCompulCashInEveryday.ToString
        settingstr &= ":-SvarQuickReceiveUpdateFixCost=" & varQuickReceiveUpdateFixCost.ToString
        settingstr &= ":-SvarRecordPosDelete=" & varRecordPosDelete.ToString
        settingstr &= ":-SvarPrepaidInsufficientEnabled=" & varPrepaidInsufficientEnabled.ToString
        settingstr &= ":-SvarPrepaidInsufficient=" & varPrepaidInsufficient.ToString
        settingstr &= ":-SvarQnumL2PrepareLimit=" & varQnumL2PrepareLimit.ToString
        settingstr &= ":-SvarQnumL2CollectLimit=" & varQnumL2CollectLimit.ToString
        settingstr &= ":-SvarEmailVendorReport=" & varEmailVendorReport.ToString
        settingstr &= ":-SvarEmailVendorReportAll=" & varEmailVendorReportAll.ToString
        settingstr &= ":-SvarDualScreenRedeem=" & varDualScreenRedeem.ToString
        ' This is the last pair, so the text ends with its value and has no trailing separator. A
        ' new setting appended below this line keeps every earlier pair in the same place.
        settingstr &= ":-SvarRFIDByPassAllowedTime=" & varRFIDByPassAllowedTime.ToString

        ' The temporary path is the settings path with '.tmp' appended. For example, a settings
        ' file at 'setting.dat' gets 'setting.dat.tmp' in the same folder.
        Dim newGeneralSettingFile As String = generalSettingFileloc & ".tmp"
        Dim generalSetting As String
        ' The Try covers only encryption and the file swap. Everything above, including every
        ' ToString call, runs outside it, so errors there bypass the message box.
        Try
            ' Encrypt runs on the finished string before SaveToFile, so the temporary file only
            ' ever receives the complete encrypted text. If either call throws, the original
            ' settings file has not been deleted and stays as it was.
            oTripleDes.SaveToFile(oTripleDes.Encrypt(settingstr), newGeneralSettingFile)
            ' Deletion waits until the temporary file has been written. FileInfo.Delete does not
            ' throw when the file is absent, so a first save with no existing settings file passes
            ' through.
            oFileInfo.Delete()

            ' A second FileInfo is needed for the temporary file because oFileInfo points at the
            ' settings path.
            Dim oFileinfo2 As New System.IO.FileInfo(newGeneralSettingFile)
            ' CopyTo without an overwrite flag throws IOException if the target exists, so the
            ' Delete just before is needed. Between those two calls no settings file exists at the
            ' original path. If CopyTo fails, the new content survives only in the '.tmp' file.
            oFileinfo2.CopyTo(generalSettingFileloc)
            ' The temporary file is removed only after the copy succeeds. If the copy fails, it
            ' stays on disk next to the settings path.
            oFileinfo2.Delete()

        Catch ex As Exception
            ' Any failure in encryption or the file swap lands here, even when barcodePrinter is
            ' True, because that flag gates only the missing-key notice. The message carries the
            ' exception text.
            WelsalixOnline.clsTopMostMessageBox.Show("", "Save setting failed: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Leaving here skips the read-back and the reload. The loading routine is never handed
            ' content from a swap that did not complete.
            Exit Sub
        End Try
        ' The reload reads what was actually written instead of reusing settingstr, so it works
        ' from the file's content after the full encrypt-and-save round trip. The read and the
        ' reload sit outside the Try block, so an exception from either reaches the caller without
        ' the message box.
        generalSetting = oTripleDes.ReadFile(generalSettingFileloc, "")
        ' loaddicWELSALIXSetting receives the same key=value text built above. A key renamed in
        ' this method therefore reaches it only under the new name, and a pair removed here is
        ' simply absent from what it is handed.
        loaddicWELSALIXSetting(generalSetting)
    End Sub

End Class
