Imports ixlavel

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the settings screen. It checks the login choices, the receipt number and the API key,
    ''' then builds the full setting string, writes it encrypted, and reloads it. In client-server
    ''' mode it then checks the server tables. It sets the next receipt number and, when online,
    ''' syncs with the online service. The order matters: each later step reads the values reloaded
    ''' from the file, not the controls.
    ''' </summary>
    Private Sub tsBtnSaveSetting_Click(sender As Object, e As EventArgs)
        ' One message form is reused for every outcome of this save. Its auto-off timer is
        ' disabled, so each message stays until Ok is pressed.
        Dim frm As New frmTopMsgBox
        frm.Label1.Visible = True
        frm.Timer_autooff.Interval = 1500
        frm.Timer_autooff.Enabled = False
        frm.Button1.Text = "Ok"
        frm.Button1.Visible = True

        ' At least one of fingerprint, username or magnetic card login must be ticked. Otherwise
        ' the save stops before the settings file is written.
        If chkLoginFingerPrint.Checked = False And chkLoginUserName.Checked = False And chkMagnetCard4Login.Checked = False Then
            frm.Label1.Text = "Please select at least one of the login alternative."
            frm.Show()
            Exit Sub
        End If

        save_setting()

        ' IsNumeric also accepts values such as "1.5" or "-3", so this only rejects text that is
        ' not a number at all.
        If Not IsNumeric(txtReceiptNo.Text) Then
            frm.Label1.Text = "Next Receipt No must be numeric."
            frm.Show()
            Exit Sub
        End If

        ' Only an empty box is rejected; a key of spaces passes.
        If txtAPIKey.Text = "" Then
            frm.Label1.Text = "Please get API key from online menu, company info."
            frm.Show()
            Exit Sub
        End If
        ' The FileInfo is taken before writing, and is used later to delete the old file.
        Dim generalFile As New System.IO.FileInfo(generalSettingFileloc)

        Dim bmoDes As New ixlavel.BmoTripleDes
        Dim str As String = ""
        Dim fileloc_tmp As String
        Dim fileloc As String = ""
        Dim encrypte_string As String
        Dim decrypte_string As String
        Dim tmpLogoutTimer As clsAdmin3x_local.logout
        Dim tmpReceiptCustomize As Boolean
        Dim tmp_interface As String
        Dim str_resX As String
        Dim str_dispStandMethod As String
        Dim tmpPrepaidCredit_refund As clsAdmin3x_local.PrepaidCredit_refund
        Dim tmp_posScanColumn As Integer = 0

        tmp_interface = "List"
        encrypte_string = "24hour"

        tmp_interface = "Button"

        ' A blank currency is saved as "MYR". The box itself is updated too, so the screen shows
        ' what was stored.
        If txtCurrency.Text = "" Then
            txtCurrency.Text = "MYR"
        End If
        ' The logout choice is saved by its enum member name, through Enum.GetName. Renaming a
        ' member of clsAdmin3x_local.logout changes the text written to the file.
        If rdoLogout15min.Checked Then
            tmpLogoutTimer = clsAdmin3x_local.logout.min15
        End If
        If rdoLogout1hour.Checked Then
            tmpLogoutTimer = clsAdmin3x_local.logout.hour1
        End If
        If rdoLogout30min.Checked Then
            tmpLogoutTimer = clsAdmin3x_local.logout.min30
        End If
        If rdoLogout5min.Checked Then
            tmpLogoutTimer = clsAdmin3x_local.logout.min5
        End If
        If rdoLogoutManually.Checked Then
            tmpLogoutTimer = clsAdmin3x_local.logout.manually
        End If
        If rdoLogoutTrans.Checked Then
            tmpLogoutTimer = clsAdmin3x_local.logout.everytrans
        End If
        If rdologoutEveryPayment.Checked Then
            tmpLogoutTimer = clsAdmin3x_local.logout.everypayment
        End If
        ' encrypte_string carries only the clock format: "24hour" or "ampm". It is written under
        ' varDigitalClockF.
        If rdoClock24hour.Checked Then
            encrypte_string = "24hour"
        Else
            encrypte_string = "ampm"
        End If

        ' The surveillance flag is stored as the text "True" or "False".
        Dim str_startsurveillance As String
        str_startsurveillance = "False"
        If chkStreamSurveillance.Checked Then str_startsurveillance = "True"

        Dim tmpfooter As String
        tmpfooter = rtfFooter.Text

        ' tmpReceiptCustomize is True only when rdoAllItemsFollow is checked, and False for any
        ' other choice. It is written under the key varMinimumQtyCond, not under a receipt key.
        tmpReceiptCustomize = True
        If rdoAllItemsFollow.Checked = True Then
            tmpReceiptCustomize = True 'follow
        ElseIf rdoOnlyOneItem.Checked = True Then
            tmpReceiptCustomize = False
        Else
            tmpReceiptCustomize = False
        End If

        'handle scrollbar width
        If BMOAdmin3x.varDefaultScrollWidth <> "" Then
            ' The width is the saved default scaled by 1, 1.5 or 2. A default of "17" gives 17,
            ' 25.5 or 34, stored as text in str_resX.
            If cboScrollBarWidth.Text = "Width (Normal)" Then
                str_resX = Val(BMOAdmin3x.varDefaultScrollWidth)
            ElseIf cboScrollBarWidth.Text = "Width (1.5x)" Then
                str_resX = Val(BMOAdmin3x.varDefaultScrollWidth) * 1.5
            Else
                str_resX = Val(BMOAdmin3x.varDefaultScrollWidth) * 2
            End If
        Else
            ' -255 is passed on when no default scroll width has been recorded.
            str_resX = "-255"
        End If

        ' Windows is changed only when the computed width differs from the current one. The notice
        ' is shown without stopping the save, and later messages replace its text on the same
        ' form.
        If ScrollWidth <> str_resX Then
            SetScrollWidth(str_resX)
            frm.Label1.Text = "Windows Scroll bar width was changed, you need to logout Windows for it to take effects."
            frm.Show()
        End If

        str_dispStandMethod = "One Screen"

        ' The serial is fetched when empty because it is written under "sn", checked against
        ' varSN_arr, and sent to the terminal upload below.
        If BMOAdmin3x.varSN = "" Then
            BMOAdmin3x.varSN = SN3x.getSerial
        End If

        'New - Language setting 20201209
        Dim tmp_cultureInfo_en_US As String = ""
        ' Only Malay and 中文 map to a culture code. Any other choice saves varCultureInfo as an
        ' empty value.
        If cboLanguage.Text = "Malay" Then
            tmp_cultureInfo_en_US = "ms"
        ElseIf cboLanguage.Text = "中文" Then
            tmp_cultureInfo_en_US = "zh"
        End If

        'New - Discount at category or items 20210320
        BMOAdmin3x.varDiscCategoryItem = ""
        ' varDiscCategoryItem is reset to empty first. It becomes "desc" only when rdo1stLvlItem
        ' is checked, and it is written to the file further down.
        If rdo1stLvlItem.Checked Then
            BMOAdmin3x.varDiscCategoryItem = "desc"
        End If

        ' The whole file is one string of "key=value" entries joined by the ":-S" marker, and the
        ' reader in loaddicBMOSetting gets it back at the reload step. Key spellings must stay
        ' exactly as written here. Renaming a key, or changing the marker on one side only, loses
        ' that setting on reload. Values are appended as they are, without escaping. Most values
        ' come from BMOAdmin3x fields set elsewhere; only entries taken from controls on this form
        ' reflect edits made on this screen.
        str = "company id=" + txtCompanyID.Text
        str += ":-Ssn=" + BMOAdmin3x.varSN
        str += ":-Sadmin id=" + txtAdminID.Text
        ' The admin password, and later the server, FTP, SMTP, CCTV and payment credentials, are
        ' stored as plain text inside this string. Only the finished string is encrypted, in one
        ' call, before it is written.
        str += ":-Spassword id=" + txtAdminPassword.Text
        str += ":-Sbranch id=" + txtBranchID.Text
        str += ":-Scompany code=" + txtCompanyCode.Text
        str += ":-Sreceipt copy=" + BMOAdmin3x.varReceiptCopy.ToString
        str += ":-Svar2ndItemCopy=" + BMOAdmin3x.var2ndItemCopy.ToString
        str += ":-SitemCopy=" + BMOAdmin3x.varItemCopy.ToString
        str += ":-Sdual screen=" + BMOAdmin3x.varDualScreen.ToString
        str += ":-Sdual screen layout=" + BMOAdmin3x.varDualScreenLayout.ToString
        str += ":-SvarItemBgColor=" + BMOAdmin3x.varItemBgColor
        ' The footer text goes in as typed, line breaks included.
        str += ":-Sfooter=" + tmpfooter

        str += ":-Senable stand display=" + BMOAdmin3x.varEnableStandDisplay.ToString

        str += ":-Sstand display comm=" + BMOAdmin3x.varCommPort
        str += ":-Sstand display baud=" + BMOAdmin3x.varBaudRate
        str += ":-Scharperline=" + BMOAdmin3x.varCharPerLine

        str += ":-Senable stand display2=" + BMOAdmin3x.varEnableStandDisplay2.ToString

        str += ":-Sstand display comm2=" + BMOAdmin3x.varCommPort2
        str += ":-Sstand display baud2=" + BMOAdmin3x.varBaudRate2
        str += ":-Scharperline2=" + BMOAdmin3x.varCharPerLine2

        str += ":-Sprintreceipttype=" + BMOAdmin3x.varPrintReceiptType

        str += ":-SLogin input type=" + fileloc
        str += ":-Sreceipt barcode=" + BMOAdmin3x.varEnableReceiptBarcode.ToString
        str += ":-SPrefix=" + txtprefix.Text
        str += ":-Sapikey=" + txtAPIKey.Text
        str += ":-Sdisplayline1=" + BMOAdmin3x.varDisplayLine1
        str += ":-Sdisplayline2=" + BMOAdmin3x.varDisplayLine2

        str += ":-SprintItemSeparately=" + BMOAdmin3x.varPrintItemSeparately.ToString
        str += ":-SscreenImage=" + BMOAdmin3x.varScreenImage
        str += ":-Skioskmode=" + BMOAdmin3x.varKioskMode
        str += ":-SbtnCash=" + BMOAdmin3x.varButtonCash
        str += ":-SbtnOrder=" + BMOAdmin3x.varButtonOrder
        str += ":-SbtnOther=" + BMOAdmin3x.varButtonOther

        str += ":-SMustTableNo=" + BMOAdmin3x.varMustEnterTableNo.ToString
        str += ":-Scurrency=" + txtCurrency.Text

        str += ":-Sinterface=" + tmp_interface

        str += ":-SvarCashDrawer=" + BMOAdmin3x.varCashDrawer.ToString
        str += ":-SvarCashDrawerPort=" + BMOAdmin3x.varCashDrawerPort
        str += ":-SvarCashDrawerBaud=" + BMOAdmin3x.varCashDrawerBaud
        str += ":-SvarAutoOpenCashDrawer=" + BMOAdmin3x.varAutoOpenCashDrawer.ToString
        ' If none of the logout radios is checked, the value tmpLogoutTimer was declared with is
        ' written.
        str += ":-SvarLogoutTimer=" + [Enum].GetName(GetType(clsAdmin3x_local.logout), tmpLogoutTimer)
        str += ":-SvarDtlGroup=" + BMOAdmin3x.varDtlGroup.ToString
        str += ":-SvarPrintOrder=" + BMOAdmin3x.varPrintOrder.ToString

        str += ":-SvarMagnetic_header2skip=" + txtHeadertoSkip.Text
        str += ":-SvarMagnetic_footer2skip=" + txtFootertoSkip.Text
        str += ":-SvarMagnetic_spliter=" + txtSpliter.Text

        str += ":-SvarMagnetic_H2skip_uname=" + txtHSkipUsername.Text
        str += ":-SvarMagnetic_H2skip_pass=" + txtHSkipPassword.Text
        str += ":-SvarMagnetic_H2skip_name=" + txtHSkipName.Text
        str += ":-SvarMagnetic_H2skip_memno=" + txtHSkipMemNo.Text

        str += ":-SvarMagnetic_F2skip_uname=" + txtFskipUsername.Text
        str += ":-SvarMagnetic_F2skip_pass=" + txtFskipPassword.Text
        str += ":-SvarMagnetic_F2skip_name=" + txtFskipName.Text
        str += ":-SvarMagnetic_F2skip_memno=" + txtFskipMemNo.Text

        ' NumericUpDown values are written through ToString, for example "3".
        str += ":-SvarMagnetic_usernamecol=" + nuUsername.Value.ToString
        str += ":-SvarMagnetic_passwordcol=" + nuPassword.Value.ToString
        str += ":-SvarMagnetic_namecol=" + nuName.Value.ToString
        str += ":-SvarMagnetic_memnocol=" + nuMemNo.Value.ToString

        str += ":-SvarMagnetic_testStr=" + txtTestString.Text

        str += ":-SvarMagnetic_loginUse=" + chkMagnetCard4Login.Checked.ToString
        str += ":-SvarFingerPrint_loginUse=" + chkLoginFingerPrint.Checked.ToString
        str += ":-SvarUserName_loginUse=" + chkLoginUserName.Checked.ToString

        str += ":-SvarFingerPrint_loginUse=" + chkLoginFingerPrint.Checked.ToString
        str += ":-SvarUserName_loginUse=" + chkLoginUserName.Checked.ToString

        str += ":-SvarMagnetic_memSwipeUse=" + chkMagnetCard4Mem.Checked.ToString

        str += ":-SvarAutoBackup=" + chkAutoBackup.Checked.ToString

        str += ":-SvarReceiptHeaderCustom=" + BMOAdmin3x.varReceiptHeaderCustom.ToString
        str += ":-SvarReceiptHeader1=" + BMOAdmin3x.varReceiptHeader1
        str += ":-SvarReceiptHeader2=" + BMOAdmin3x.varReceiptHeader2
        str += ":-SvarReceiptHeaderImage=" + BMOAdmin3x.varReceiptHeaderImage
        str += ":-SvarReceiptImageCustom=" + BMOAdmin3x.varReceiptImageCustom.ToString
        str += ":-SvarFooterTotal=" + chkFooterTotal.Checked.ToString
        str += ":-SvarFooterDisc=" + chkFooterDisc.Checked.ToString
        str += ":-SvarFooterGrand=" + chkFooterGrandTotal.Checked.ToString
        str += ":-SvarFooterExtraDisc=" + chkFooterExtraDisc.Checked.ToString
        str += ":-SvarFooterRoundUp=" + chkFooterRoundUp.Checked.ToString
        str += ":-SvarFooterNett=" + chkFooterNett.Checked.ToString
        str += ":-SvarFooterTendered=" + chkFooterTendered.Checked.ToString
        str += ":-SvarFooterChange=" + chkFooterChange.Checked.ToString
        str += ":-SvarFooterTax=" + chkFooterTax.Checked.ToString
        str += ":-SvarFooterTaxDesc=" + chkFooterTaxDesc.Checked.ToString
        str += ":-SvarFooterSrvc=" + chkFooterSrvc.Checked.ToString

        str += ":-SvarDtlUnit=" + BMOAdmin3x.varDtlUnit.ToString
        str += ":-SvarButtonImage=" + BMOAdmin3x.varButtonImage.ToString

        str += ":-SvarTaxOnline=" + chkTaxOnline.Checked.ToString
        str += ":-SvarTaxEnabled=" + chkTaxEnable.Checked.ToString
        str += ":-SvarTaxType=" + cboTaxType.Text
        str += ":-SvarTaxAmount=" + txtTaxAmount.Text
        str += ":-SvarSrvcOnline=" + chkSrvcOnline.Checked.ToString
        str += ":-SvarSrvcEnabled=" + chkSrvcEnabled.Checked.ToString
        str += ":-SvarSrvcType=" + cboChargeType.Text
        str += ":-SvarSrvcAmount=" + txtChargeAmt.Text

        str += ":-SvarPrinterFontSize=" + BMOAdmin3x.varPrinterFontSize.ToString ' at print object to set font size for all receipt printing

        str += ":-SvarHeaderCompanyName=" + BMOAdmin3x.varHeaderCompanyName.ToString
        str += ":-SvarHeaderAddress=" + BMOAdmin3x.varHeaderAddress.ToString
        str += ":-SvarHeaderCity=" + BMOAdmin3x.varHeaderCity.ToString
        str += ":-SvarHeaderState=" + BMOAdmin3x.varHeaderState.ToString
        str += ":-SvarHeaderPostcode=" + BMOAdmin3x.varHeaderPostcode.ToString
        str += ":-SvarHeaderCountry=" + BMOAdmin3x.varHeaderCountry.ToString
        str += ":-SvarHeaderTel=" + BMOAdmin3x.varHeaderTel.ToString
        str += ":-SvarHeaderFax=" + BMOAdmin3x.varHeaderFax.ToString
        str += ":-SvarHeaderTableNo=" + BMOAdmin3x.varHeaderTableNo.ToString
        str += ":-SvarHeaderEmail=" + BMOAdmin3x.varHeaderEmail.ToString
        str += ":-SvarHeaderPax=" + BMOAdmin3x.varHeaderPax.ToString
        str += ":-SvarHeaderOpenedBy=" + BMOAdmin3x.varHeaderOpenedBy.ToString
        str += ":-SvarReceiptContactName=" + BMOAdmin3x.varReceiptContactName.ToString
        str += ":-SvarReceiptContactPhoneNo=" + BMOAdmin3x.varReceiptContactPhoneNo.ToString
        str += ":-SvarReceiptContactEmail=" + BMOAdmin3x.varReceiptContactAddress.ToString
        str += ":-SvarReceiptContactAddress=" + BMOAdmin3x.varReceiptContactAddress.ToString
        str += ":-SvarReceiptContactMemberCategory=" + BMOAdmin3x.varReceiptContactMemberCategory.ToString
        str += ":-SvarReceiptContactMemberDate=" + BMOAdmin3x.varReceiptContactMemberDate.ToString
        str += ":-SvarReceiptContactMemberNumber=" + BMOAdmin3x.varReceiptContactMemberNumber.ToString

        str += ":-SvarReceiptDtlPriceBeforeDisc=" + BMOAdmin3x.varReceiptDtlPriceBeforeDisc.ToString
        str += ":-SvarReceiptDtlPriceAfterDisc=" + BMOAdmin3x.varReceiptDtlPriceAfterDisc.ToString

        str += ":-SvarDiscBtn5=" + BMOAdmin3x.varDiscBtn5.ToString
        str += ":-SvarDiscBtn10=" + BMOAdmin3x.varDiscBtn10.ToString
        str += ":-SvarDiscBtn20=" + BMOAdmin3x.varDiscBtn20.ToString
        str += ":-SvarDiscBtn25=" + BMOAdmin3x.varDiscBtn25.ToString
        str += ":-SvarDiscBtn50=" + BMOAdmin3x.varDiscBtn50.ToString

        str += ":-SvarDollarBtn1=" + BMOAdmin3x.varDollarBtn1.ToString
        str += ":-SvarDollarBtn5=" + BMOAdmin3x.varDollarBtn5.ToString
        str += ":-SvarDollarBtn10=" + BMOAdmin3x.varDollarBtn10.ToString
        str += ":-SvarDollarBtn20=" + BMOAdmin3x.varDollarBtn20.ToString
        str += ":-SvarDollarBtn50=" + BMOAdmin3x.varDollarBtn50.ToString

        ' The module is stored by enum name, so renaming a member of clsAdmin3x_local.bmoModule
        ' changes the saved text.
        str += ":-SvarBMOModule=" + [Enum].GetName(GetType(clsAdmin3x_local.bmoModule), BMOAdmin3x.varBMOModule)

        str += ":-SvarCategorizeItem=" + BMOAdmin3x.varCategorizeItem.ToString

        str += ":-SvarReceipt80mm=" + BMOAdmin3x.varReceipt80mm.ToString
        str += ":-SvarReceiptA4=" + BMOAdmin3x.varReceiptA4.ToString

        str += ":-SvarWeightEnable=" + BMOAdmin3x.varWeightEnable.ToString
        str += ":-SvarWeightPort=" + BMOAdmin3x.varWeightPort
        str += ":-SvarWeightBaud=" + BMOAdmin3x.varWeightBaud.ToString
        str += ":-SvarWeightDataBits=" + BMOAdmin3x.varWeightDataBits.ToString
        str += ":-SvarWeightStopBits=" + BMOAdmin3x.varWeightStopBits.ToString
        str += ":-SvarWeightParity=" + BMOAdmin3x.varWeightParity
        str += ":-SvarWeightFlowControl=" + BMOAdmin3x.varWeightFlowControl
        str += ":-SvarWeightHskip=" + BMOAdmin3x.varWeightHskip

        str += ":-SvarDefLoc=" + cboDefLocation.Text

        str = str + ":-S" + "varDefLocUUID=" + cboDefLocation.SelectedValue

        str += ":-SvarAlertPriceLessThanCost=" + BMOAdmin3x.varAlertPriceLessThanCost.ToString

        str += ":-SvarDtlMfgCode=" + BMOAdmin3x.varDtlMfgCode.ToString

        str += ":-SvarSrvcBy=" + BMOAdmin3x.varSrvcBy.ToString

        str += ":-SvarShowTransForm=" + chkShowTransationForm.Checked.ToString
        str += ":-SvarPrintAfterSplit=" + BMOAdmin3x.varPrintAfterSplit.ToString

        str += ":-SvarAttendanceCapture=" + BMOAdmin3x.varAttendanceCapture.ToString

        str += ":-SvarCutItemCategory=" + BMOAdmin3x.varCutItemCategory.ToString

        str += ":-SvarItemFontSize=" + BMOAdmin3x.varItemFontSize.ToString

        str += ":-SvarDtlInvRemark=" + BMOAdmin3x.varDtlInvRemark.ToString

        ' tmp_posScanColumn is never changed after it is declared, so varScreenRes is always saved
        ' as "0".
        str += ":-SvarScreenRes=" + tmp_posScanColumn.ToString

        str += ":-SvarFooterAtPrintItem=" + chkFooterPrintItem.Checked.ToString
        str += ":-SvarFooterAtOrderReceipt=" + ckhFooterOrderReceipt.Checked.ToString
        str += ":-SvarFooterAtReceipt=" + chkFooterRecepit.Checked.ToString

        str += ":-SvarPrintSplitPayInfo=" + BMOAdmin3x.varPrintSplitPayInfo.ToString

        ' Each camera has its own Try block. A camera whose Tag is Nothing throws on ToString, and
        ' the remaining cameras are still saved. By then its varCamN entry has already been added,
        ' so only the matching tag entry is missing.
        Try
            str += ":-SvarCam1=" + txtCam1.Text
            str += ":-SvarCam1tag=" + txtCam1.Tag.ToString
        Catch ex As Exception

        End Try

        Try
            str += ":-SvarCam2=" + txtCam2.Text
            str += ":-SvarCam2tag=" + txtCam2.Tag.ToString
        Catch ex As Exception

        End Try

        Try
            str += ":-SvarCam3=" + txtCam3.Text
            str += ":-SvarCam3tag=" + txtCam3.Tag.ToString
        Catch ex As Exception

        End Try

        Try
            str += ":-SvarCam4=" + txtCam4.Text
            str += ":-SvarCam4tag=" + txtCam4.Tag.ToString
        Catch ex As Exception

        End Try

        Try
            str += ":-SvarCam5=" + txtCam5.Text
            str += ":-SvarCam5tag=" + txtCam5.Tag.ToString
        Catch ex As Exception

        End Try

        Try
            str += ":-SvarCam6=" + txtCam6.Text
            str += ":-SvarCam6tag=" + txtCam6.Tag.ToString
        Catch ex As Exception

        End Try

        Try
            str += ":-SvarCam7=" + txtCam7.Text
            str += ":-SvarCam7tag=" + txtCam7.Tag.ToString
        Catch ex As Exception

        End Try

        Try
            str += ":-SvarCam8=" + txtCam8.Text
            str += ":-SvarCam8tag=" + txtCam8.Tag.ToString
        Catch ex As Exception

        End Try

        str += ":-SvarAutoOnCamera=" + chkOnSurveillance.Checked.ToString

        str += ":-Svar2ndWindowsState=" + BMOAdmin3x.var2ndWindowsState.ToString

        str += ":-SvarAutoAlertPopLogin=" + chkAutoPop.Checked.ToString

        str += ":-SvarRoundUp=" + BMOAdmin3x.varRoundUp.ToString

        ' cboFooterAlign is saved by its displayed text, not its index.
        str += ":-SvarFooterAlignment=" + cboFooterAlign.Text.ToString

        str += ":-SvarDigitalClockF=" + encrypte_string

        ' The upload frequency and the surveillance days are read from the controls' Text, not
        ' from Value.
        str += ":-SvarCamUploadFreq=" + nuCamUploadFreq.Text.ToString

        str += ":-SvarHeaderAlignment=" + BMOAdmin3x.varHeaderAlignment

        str += ":-SvarSurveillanceDays=" + nuSurveillanceDays.Text.ToString

        str += ":-SvarCheckInFromPOS=" + BMOAdmin3x.varCheckInFromPOS.ToString

        str += ":-SvarReceiptHeader3=" + BMOAdmin3x.varReceiptHeader3
        str += ":-SvarReceiptHeader4=" + BMOAdmin3x.varReceiptHeader4
        str += ":-SvarItemNameControl=" + BMOAdmin3x.varItemNameControl

        str += ":-SvarEmailDay=" + BMOAdmin3x.varEmailDay.ToString
        str += ":-SvarEmailHour=" + BMOAdmin3x.varEmailHour.ToString
        str += ":-SvarEmailMinute=" + BMOAdmin3x.varEmailMinute.ToString
        str += ":-SvarEmailAMPM=" + BMOAdmin3x.varEmailAMPM.ToString

        str += ":-SvarEmailReport=" + BMOAdmin3x.varEmailReport
        str += ":-SvarPartialRedemption=" + chkPartialRedemption.Checked.ToString

        str += ":-SvarCategoryToReceiptPrinter=" + BMOAdmin3x.varCategoryToReceiptPrinter
        str += ":-SvarCategoryToReceiptPrinterA4=" + BMOAdmin3x.varCategoryToReceiptPrinterA4
        str += ":-SvarCategoryToItemPrinter=" + BMOAdmin3x.varCategoryToItemPrinter
        str += ":-SvarCategoryTo2ndItemPrinter=" + BMOAdmin3x.varCategoryTo2ndItemPrinter
        str += ":-SvarCategoryToBarcodePrinter=" + BMOAdmin3x.varCategoryToBarcodePrinter
        str += ":-SvarCategoryToReportPrinter=" + BMOAdmin3x.varCategoryToReportPrinter
        str += ":-SvarCategoryTo3rdItemPrinter=" + BMOAdmin3x.varCategoryTo3rdItemPrinter
        str += ":-SvarCategoryTo4thItemPrinter=" + BMOAdmin3x.varCategoryTo4thItemPrinter
        str += ":-SvarCategoryTo5thItemPrinter=" + BMOAdmin3x.varCategoryTo5thItemPrinter
        str += ":-SvarCategoryTo6thItemPrinter=" + BMOAdmin3x.varCategoryTo6thItemPrinter

        str += ":-SvarStatFontSize=" + BMOAdmin3x.varStatFontSize.ToString
        str += ":-SvarLayoutTheme=" + BMOAdmin3x.varLayoutTheme
        str += ":-SvarThemePreferredName=" + BMOAdmin3x.varThemePreferredName
        str += ":-SvarRoundFontSize=" + BMOAdmin3x.varRoundFontSize.ToString
        str += ":-SvarChangeFontSize=" + BMOAdmin3x.varChangeFontSize.ToString
        str += ":-SvarStreamSurveillance=" + str_startsurveillance
        str += ":-SvarPrintRecent=" + BMOAdmin3x.varPrintRecent.ToString

        str += ":-SvarSetRedeemExpiry=" + chkSetRedeemExpiry.Checked.ToString
        str += ":-SvarPointResetFre=" + nuPointResetFre.Value.ToString
        str += ":-SvarPointResetAge=" + cboPointResetAge.Text.ToString
        str += ":-SvarPointResetWeek=" + cboPointResetWeek.Text.ToString
        str += ":-SvarPointResetDay=" + cboPointResetDay.Text.ToString
        str += ":-SvarPointResetMonth=" + cboPointResetMonth.Text.ToString

        str += ":-SvarPosAttach=" + BMOAdmin3x.varPosAttach.ToString
        str += ":-SvarBarcodeFormat=" + BMOAdmin3x.varBarcodeFormat.ToString
        str += ":-SvarItemBarcode=" + BMOAdmin3x.varItemBarcode.ToString

        str += ":-SvarCategoryPrintCopy=" + BMOAdmin3x.varCategoryPrintCopy.ToString

        str += ":-SvarCounterNumber=" + BMOAdmin3x.varCounterNumber.ToString

        str += ":-SvarUpdateFre=" + BMOAdmin3x.varUpdateFre.ToString

        str += ":-SvarNettFontSize=" + BMOAdmin3x.varNettFontSize.ToString
        str += ":-SvarTenderedFontSize=" + BMOAdmin3x.varTenderedFontSize.ToString

        str += ":-SvarAttachPaid=" + BMOAdmin3x.varAttachPaid.ToString

        str += ":-SvarForceDayStart=" + BMOAdmin3x.varForceDayStart.ToString
        str += ":-SvarDayStartHour=" + BMOAdmin3x.varDayStartHour.ToString
        str += ":-SvarDayStartMin=" + BMOAdmin3x.varDayStartMin.ToString
        str += ":-SvarDayStartAMPM=" + BMOAdmin3x.varDayStartAMPM.ToString
        str += ":-SvarDayStartDuration=" + BMOAdmin3x.varDayStartDuration.ToString

        str += ":-SvarAutoDiscountMember=" + chkAutoDiscountMember.Checked.ToString
        str += ":-SvarAutoDiscountNonMember=" + chkAutoDiscountNonMember.Checked.ToString

        str += ":-SvarAutoDiscountMin=" + txtAutoDiscountMin.Text.ToString
        str += ":-SvarAutoDiscountRange=" + cboAutoDiscountRange.Text.ToString
        str += ":-SvarAutoDiscountIncludeCurrent=" + chkAutoDiscountIncludeCurrent.Checked.ToString
        str += ":-SvarAutoDiscountType=" + cboAutoDiscountType.Text.ToString
        str += ":-SvarAutoDiscountValue=" + txtAutoDiscountValue.Text.ToString


        str += ":-SvarStartOfWeek=" + BMOAdmin3x.varStartOfWeek.ToString


        ' This entry carries the tmpReceiptCustomize choice worked out above.
        str += ":-SvarMinimumQtyCond=" + tmpReceiptCustomize.ToString

        str += ":-SvarReceiptNoSize=" + BMOAdmin3x.varReceiptNoSize.ToString
        str += ":-SvarEmailWeek=" + BMOAdmin3x.varEmailWeek.ToString
        str += ":-SvarEmailDate=" + BMOAdmin3x.varEmailDate.ToString

        str += ":-SvarHeaderInsertBy=" + BMOAdmin3x.varHeaderInsertBy.ToString

        str += ":-SvarXpressWaiterPort=" + BMOAdmin3x.varXpressWaiterPort.ToString
        str += ":-SvarXpressWaiterGatewayIP=" + BMOAdmin3x.varXpressWaiterGatewayIP
        str += ":-SvarXpressWaiterGatewayPort=" + BMOAdmin3x.varXpressWaiterGatewayPort

        str += ":-SvarDiscountInPercent=" + BMOAdmin3x.varDiscountInPercent.ToString

        str += ":-SvarAutoOpenDrawerOrder=" + BMOAdmin3x.varAutoOpenDrawerOrder.ToString

        str += ":-SvarHeaderRedeemPoint=" + BMOAdmin3x.varHeaderRedeemPoint.ToString

        str += ":-SvarPrintItemSeparatelyOrder=" + BMOAdmin3x.varPrintItemSeparatelyOrder.ToString

        str += ":-SvarCustomerLocker=" + BMOAdmin3x.varCustomerLocker.ToString

        str += ":-SvarReportNoSubCat=" + BMOAdmin3x.varReportNoSubCat.ToString

        str += ":-SvarKeyBindings=" + BMOAdmin3x.varKeyBindings

        str += ":-SvarItemKeyBindings=" + BMOAdmin3x.varItemKeyBindings

        str += ":-SvarSeparateEachItem=" + BMOAdmin3x.varSeparateEachItem.ToString

        str += ":-SvarStandDisplay1Display=" + BMOAdmin3x.varStandDisplay1Display
        str += ":-SvarStandDisplay2Display=" + BMOAdmin3x.varStandDisplay2Display

        str += ":-Svar3rdItemCopy=" + BMOAdmin3x.var3rdItemCopy.ToString
        str += ":-Svar4thItemCopy=" + BMOAdmin3x.var4thItemCopy.ToString
        str += ":-Svar5thItemCopy=" + BMOAdmin3x.var5thItemCopy.ToString
        str += ":-Svar6thItemCopy=" + BMOAdmin3x.var6thItemCopy.ToString

        str += ":-SvarSystemDatabaseType=" + BMOAdmin3x.varSystemDatabaseType

        str += ":-SvarDisplayQNo=" + BMOAdmin3x.varDisplayQNo.ToString
        str += ":-SvarResetQNo=" + BMOAdmin3x.varResetQNo.ToString
        str += ":-SvarStartQNoFrom=" + BMOAdmin3x.varStartQNoFrom.ToString

        str += ":-SvarEnableMobileScan=" + BMOAdmin3x.varEnableMobileScan.ToString
        str += ":-SvarServerIP=" + BMOAdmin3x.varServerIP
        str += ":-SvarServerPort=" + BMOAdmin3x.varServerPort
        str += ":-SvarServerUser=" + BMOAdmin3x.varServerUser
        str += ":-SvarServerPwd=" + BMOAdmin3x.varServerPwd

        ' The stand display method is always saved as "One Screen".
        str += ":-SvarPOSinterface=" + str_dispStandMethod
        str += ":-SvarDtlHideSetDetails=" + BMOAdmin3x.varDtlHideSetDetails.ToString

        str += ":-SvarRejectPriceLessThanCost=" + BMOAdmin3x.varRejectPriceLessThanCost.ToString

        str += ":-SvarCTImysqlIP=" + txtCTIMySQLIP.Text
        str += ":-SvarCTImysqlUserName=" + txtCTIMySQLUsername.Text
        str += ":-SvarCTImysqlPassword=" + txtCTIMySQLPassword.Text
        str += ":-SvarCTImysqlPort=" + txtCTIMySQLPort.Text

        str += ":-SvarSetKeyBindings=" + BMOAdmin3x.varSetKeyBindings

        str += ":-SvarGSTNo=" + txtGSTNo.Text
        str += ":-SvarHeaderGSTNo=" + chkHeaderGSTNo.Checked.ToString

        str += ":-SvarTaxLabel=" + txtTaxLabel.Text

        str += ":-SvarTitleForA4=" + BMOAdmin3x.varTitleForA4.ToString
        str += ":-SvarTitleForA4Font=" + BMOAdmin3x.varTitleForA4Font.ToString

        str += ":-SvarCTISSHIP=" + txtCTISSHIP.Text
        str += ":-SvarCTISSHUsername=" + txtCTISSHUsername.Text
        str += ":-SvarCTISSHPassword=" + txtCTISSHPassword.Text
        str += ":-SvarCTISSHPort=" + txtCTISSHPort.Text

        str += ":-SvarPosCompulServiceBy=" + BMOAdmin3x.varPosCompulServiceBy.ToString
        str += ":-SvarPosCompulOption=" + BMOAdmin3x.varPosCompulOption.ToString
        str += ":-SvarPosCompulRemark=" + BMOAdmin3x.varPosCompulRemark.ToString
        str += ":-SvarPosCompulSerial=" + BMOAdmin3x.varPosCompulSerial.ToString
        str += ":-SvarPosCompulSelectContact=" + BMOAdmin3x.varPosCompulSelectContact.ToString
        str += ":-SvarPosCompulTableNo=" + BMOAdmin3x.varPosCompulTableNo.ToString
        str += ":-SvarPosCompulAppointment=" + BMOAdmin3x.varPosCompulAppointment.ToString
        str += ":-SvarPosCompulJobSheet=" + BMOAdmin3x.varPosCompulJobSheet.ToString

        str += ":-SvarAllowVoidReceiptPaidWithPrepaidCredit=" + chkAllowVoidPrepaidReceipt.Checked.ToString
        str += ":-SvarActionAfterVoidPrepaidReceipt=" + cboActionAfterVoidPrepaidReceipt.Text.ToString

        str += ":-SvarPrintJobSumm=" + BMOAdmin3x.varPrintJobSumm.ToString
        str += ":-SvarPrintJobDtl=" + BMOAdmin3x.varPrintJobDtl.ToString
        str += ":-SvarPrintAppSumm=" + BMOAdmin3x.varPrintAppSumm.ToString
        str += ":-SvarPrintAppDtl=" + BMOAdmin3x.varPrintAppDtl.ToString

        str += ":-SvarHeaderPrepaidCredit=" + BMOAdmin3x.varHeaderPrepaidCredit.ToString
        str += ":-SvarReceiptCopyA4=" + BMOAdmin3x.varReceiptCopyA4.ToString
        str += ":-SvarPosDisplayNo=" + BMOAdmin3x.varPosDisplayNo.ToString

        str += ":-SvarPosDisplayItemName=" + BMOAdmin3x.varPosDisplayItemName.ToString
        str += ":-SvarPosDisplayPrice=" + BMOAdmin3x.varPosDisplayPrice.ToString
        str += ":-SvarPosDisplayQty=" + BMOAdmin3x.varPosDisplayQty.ToString
        str += ":-SvarPosDisplayAmount=" + BMOAdmin3x.varPosDisplayAmount.ToString
        str += ":-SvarPosDisplayDisc=" + BMOAdmin3x.varPosDisplayDisc.ToString
        str += ":-SvarPosDisplayDiscPercent=" + BMOAdmin3x.varPosDisplayDiscPercent.ToString
        str += ":-SvarPosDisplayRemark=" + BMOAdmin3x.varPosDisplayRemark.ToString
        str += ":-SvarPosDisplayOption=" + BMOAdmin3x.varPosDisplayOption.ToString
        str += ":-SvarPosDisplaySerial=" + BMOAdmin3x.varPosDisplaySerial.ToString
        str += ":-SvarPosDisplayTax=" + BMOAdmin3x.varPosDisplayTax.ToString
        str += ":-SvarPosDisplayServiceBy=" + BMOAdmin3x.varPosDisplayServiceBy.ToString
        str += ":-SvarPosDisplayUnit=" + BMOAdmin3x.varPosDisplayUnit.ToString
        str += ":-SvarPosDisplayCost=" + BMOAdmin3x.varPosDisplayCost.ToString

        str += ":-SvarReceiptHeader5=" + BMOAdmin3x.varReceiptHeader5
        str += ":-SvarReceiptHeader6=" + BMOAdmin3x.varReceiptHeader6

        str += ":-SvarReceiptLayoutA4=" + BMOAdmin3x.varReceiptLayoutA4.ToString
        str += ":-SvarReceiptLayout80=" + BMOAdmin3x.varReceiptLayout80.ToString

        str += ":-SvarCustomerPriceHistory=" + BMOAdmin3x.varCustomerPriceHistory.ToString

        str += ":-SvarDtlItemDesc=" + BMOAdmin3x.varDtlItemDesc.ToString

        str += ":-SvarDisableNewOrder=" + BMOAdmin3x.varDisableNewOrder.ToString
        str += ":-SvarCustomBtnReceiptLabel=" + BMOAdmin3x.varCustomBtnReceiptLabel.ToString
        str += ":-SvarCustomBtnPTCashLabel=" + BMOAdmin3x.varCustomBtnPTCashLabel.ToString
        str += ":-SvarCustomBtnContactLabel=" + BMOAdmin3x.varCustomBtnContactLabel.ToString
        str += ":-SvarCustomBtnStockLabel=" + BMOAdmin3x.varCustomBtnStockLabel.ToString
        str += ":-SvarCustomBtnDrawerLabel=" + BMOAdmin3x.varCustomBtnDrawerLabel.ToString
        str += ":-SvarCustomBtnCameraLabel=" + BMOAdmin3x.varCustomBtnCameraLabel.ToString
        str += ":-SvarCustomBtnApptLabel=" + BMOAdmin3x.varCustomBtnApptLabel.ToString
        str += ":-SvarCustomBtnLayoutLabel=" + BMOAdmin3x.varCustomBtnLayoutLabel.ToString
        str += ":-SvarCustomBtniSMSEmailLabel=" + BMOAdmin3x.varCustomBtniSMSEmailLabel.ToString
        str += ":-SvarCustomBtnInfoLabel=" + BMOAdmin3x.varCustomBtnInfoLabel.ToString
        str += ":-SvarCustomBtnAttnLabel=" + BMOAdmin3x.varCustomBtnAttnLabel.ToString
        str += ":-SvarCustomBtnAlertLabel=" + BMOAdmin3x.varCustomBtnAlertLabel.ToString
        str += ":-SvarCustomBtnNewLabel=" + BMOAdmin3x.varCustomBtnNewLabel.ToString
        str += ":-SvarCustomBtnDeleteLabel=" + BMOAdmin3x.varCustomBtnDeleteLabel.ToString

        str += ":-SvarOpenDrawerWhenCashOut=" + BMOAdmin3x.varOpenDrawerWhenCashOut.ToString
        str += ":-SvarMachineID=" + BMOAdmin3x.varMachineID
        str += ":-SvarCSVSeparator=" + BMOAdmin3x.varCSVSeparator
        str += ":-SvarTextDelimiter=" + BMOAdmin3x.varTextDelimiter

        str += ":-SvarReceiptLogo=" + txtReceiptLogo.Text
        str += ":-SvarUseLogo=" + chkUseLogo.Checked.ToString

        str += ":-SvarCurrencyString=" + BMOAdmin3x.varCurrencyString.ToString

        str += ":-SvarReceiptNoLabel=" + BMOAdmin3x.varReceiptNoLabel.ToString

        str += ":-SvarPrinter80mmLeftMargin=" + BMOAdmin3x.varPrinter80mmLeftMargin.ToString
        str += ":-SvarPrinter80mmRightMargin=" + BMOAdmin3x.varPrinter80mmRightMargin.ToString
        str += ":-SvarPrinterA4LeftMargin=" + BMOAdmin3x.varPrinterA4LeftMargin.ToString
        str += ":-SvarPrinterA4RightMargin=" + BMOAdmin3x.varPrinterA4RightMargin.ToString

        str += ":-SvarUseLogoOrder=" + BMOAdmin3x.varUseLogoOrder.ToString

        str += ":-Svar80mmLogoSize=" + BMOAdmin3x.var80mmLogoSize.ToString
        str += ":-SvarA4LogoSize=" + BMOAdmin3x.varA4LogoSize.ToString

        str += ":-SvarFullItemPrint=" + BMOAdmin3x.varFullItemPrint.ToString

        str += ":-SvarFTPEnable=" + BMOAdmin3x.varFTPEnable.ToString
        str += ":-SvarFTPAddress=" + BMOAdmin3x.varFTPAddress
        str += ":-SvarFTPPort=" + BMOAdmin3x.varFTPPort.ToString
        str += ":-SvarFTPUsername=" + BMOAdmin3x.varFTPUsername
        str += ":-SvarFTPPassword=" + BMOAdmin3x.varFTPPassword
        str += ":-SvarFTPReport=" + BMOAdmin3x.varFTPReport
        str += ":-SvarFTPReportDay=" + BMOAdmin3x.varFTPReportDay
        str += ":-SvarFTPHour=" + BMOAdmin3x.varFTPHour.ToString
        str += ":-SvarFTPMinute=" + BMOAdmin3x.varFTPMinute.ToString
        str += ":-SvarFTPAMPM=" + BMOAdmin3x.varFTPAMPM
        str += ":-SvarExportLF=" + BMOAdmin3x.varExportLF.ToString
        str += ":-SvarExportCR=" + BMOAdmin3x.varExportCR.ToString

        str += ":-SvarReportPrefix=" + BMOAdmin3x.varReportPrefix
        str += ":-SvarPOSID=" + BMOAdmin3x.varPOSID

        str += ":-SvarItemPrinterTitle=" + BMOAdmin3x.varItemPrinterTitle.ToString
        str += ":-SvarItemPrinterLayout=" + BMOAdmin3x.varItemPrinterLayout.ToString
        str += ":-SvarItemPrinterFooter=" + BMOAdmin3x.varItemPrinterFooter.ToString
        str += ":-SvarItemPrinterFontSize=" + BMOAdmin3x.varItemPrinterFontSize.ToString
        str += ":-SvarItemPrinterOrderLbl=" + BMOAdmin3x.varItemPrinterOrderLbl.ToString

        str += ":-SvarAutoNextQueue=" + BMOAdmin3x.varAutoNextQueue.ToString

        str += ":-SvarQueueDisplayLayout=" + BMOAdmin3x.varQueueDisplayLayout

        str += ":-SvarSt1ShowDiscPrice=" + BMOAdmin3x.varSt1ShowDiscPrice.ToString
        str += ":-SvarSt2ShowDiscPrice=" + BMOAdmin3x.varSt2ShowDiscPrice.ToString

        str += ":-SvarUniqueManufacturerCode=" + BMOAdmin3x.varUniqueManufacturerCode.ToString


        str += ":-SvarAutoHideEmptyCategory=" + BMOAdmin3x.varAutoHideEmptyCategory.ToString


        str += ":-SvarWeightACSSeries=" + BMOAdmin3x.varWeightACSSeries.ToString
        str += ":-SvarWeightJWLSeries=" + BMOAdmin3x.varWeightJWLSeries.ToString
        str += ":-SvarWeightEqualSeparator=" + BMOAdmin3x.varWeightEqualSeparator.ToString
        str += ":-SvarWeightHXZ1=" + BMOAdmin3x.varWeightHXZ1.ToString

        str += ":-SvarDefaultScrollWidth=" + BMOAdmin3x.varDefaultScrollWidth.ToString


        ' If none of the four refund radios is checked, the value tmpPrepaidCredit_refund was
        ' declared with is written. ToString writes the member name.
        If rdoRefundPrepaidCredit_allow.Checked Then
            tmpPrepaidCredit_refund = clsAdmin3x_local.PrepaidCredit_refund.allow
        ElseIf rdoRefundPrepaidCredit_NotAllow.Checked Then
            tmpPrepaidCredit_refund = clsAdmin3x_local.PrepaidCredit_refund.not_allow
        ElseIf rdoRefundPrepaidCredit_NoRefund.Checked Then
            tmpPrepaidCredit_refund = clsAdmin3x_local.PrepaidCredit_refund.refund_0
        ElseIf rdoRefundPrepaidCredit_prompt.Checked Then
            tmpPrepaidCredit_refund = clsAdmin3x_local.PrepaidCredit_refund.prompt
        End If
        str += ":-SvarPrepaidCreditRefund=" + tmpPrepaidCredit_refund.ToString

        str += ":-SvarServerDBName=" + BMOAdmin3x.varServerDBName

        str += ":-SvarPrintQueueSlip=" + BMOAdmin3x.varPrintQueueSlip.ToString

        str += ":-SvarPrintKitchenAfterVoid=" + BMOAdmin3x.varPrintKitchenAfterVoid.ToString

        str += ":-SvarDtlRemark=" + BMOAdmin3x.varDtlRemark.ToString

        str += ":-SvarAttTimeOnline=" + BMOAdmin3x.varAttTimeOnline.ToString

        str += ":-SvarItemPrinterHideSetName=" + BMOAdmin3x.varItemPrinterHideSetName.ToString

        ' If reading the default payment type throws, "1" is written instead.
        Try
            str += ":-SvarDefaultPaymentType=" + BMOAdmin3x.varDefaultPaymentType.ToString
        Catch ex As Exception
            str += ":-SvarDefaultPaymentType=1"
        End Try

        str += ":-SvarKitchenQueueCategory=" + BMOAdmin3x.varKitchenQueueCategory.ToString

        str += ":-SvarUseHeaderCustom=" + BMOAdmin3x.varUseHeaderCustom.ToString

        str += ":-SvarPrepaidCtrlOnline=" + chkPrepaidCtrlOnline.Checked.ToString

        str += ":-SvarDtlItemDesc80mm=" + BMOAdmin3x.varDtlItemDesc80mm.ToString

        str += ":-SvarFTPSaveCopyAt=" + BMOAdmin3x.varFTPSaveCopyAt

        str += ":-SvarPrintCarSumm=" + BMOAdmin3x.varPrintCarSumm.ToString
        str += ":-SvarPrintCarDtl=" + BMOAdmin3x.varPrintCarDtl.ToString

        str += ":-SvarPrintTaxCode=" + BMOAdmin3x.varPrintTaxCode.ToString

        str += ":-SvarPrintPaymentHist=" + BMOAdmin3x.varPrintPaymentHist.ToString
        str += ":-SvarIndividualItemtaxvalue=" + BMOAdmin3x.varIndividualItemtaxvalue.ToString
        str += ":-SvarPriceSet=" + BMOAdmin3x.varPriceSet.ToString
        str += ":-SvarHideRestaurantSetting=" + BMOAdmin3x.varHideRestaurantSetting.ToString

        str += ":-SvarAutoSync=" + BMOAdmin3x.varAutoSync.ToString
        str += ":-SvarAutoSyncHour=" + BMOAdmin3x.varAutoSyncHour.ToString
        str += ":-SvarAutoSyncMin=" + BMOAdmin3x.varAutoSyncMin.ToString
        str += ":-SvarAutoSyncAMPM=" + BMOAdmin3x.varAutoSyncAMPM.ToString

        str += ":-SvarOrderStickerCopy=" + BMOAdmin3x.varOrderStickerCopy.ToString
        str += ":-SvarPrintOrderSticker=" + BMOAdmin3x.varPrintOrderSticker.ToString
        str += ":-SvarPrintLockerSeparately=" + BMOAdmin3x.varPrintLockerSeparately.ToString

        str += ":-SvarItemPrinterListFontSize=" + BMOAdmin3x.varItemPrinterListFontSize.ToString

        str += ":-SvarPosDisplayImage=" + BMOAdmin3x.varPosDisplayImage.ToString
        str += ":-SvarScanMethod=" + BMOAdmin3x.varScanMethod.ToString

        str += ":-SvarPosDisplayTaxCode=" + BMOAdmin3x.varPosDisplayTaxCode.ToString
        str += ":-SvarPosDisplayCompleteDate=" + BMOAdmin3x.varPosDisplayCompleteDate.ToString

        str += ":-SvarPettyCashLimitEnable=" + BMOAdmin3x.varPettyCashLimitEnable.ToString
        str += ":-SvarPettyCashLimit=" + BMOAdmin3x.varPettyCashLimit.ToString
        str += ":-SvarPettyCashBlockLimitReach=" + BMOAdmin3x.varPettyCashBlockLimitReach.ToString

        str += ":-SvarDtlTransRemark=" + BMOAdmin3x.varDtlTransRemark.ToString

        str += ":-SvarMorePrintersSettingList=" + BMOAdmin3x.varMorePrintersSettingList

        str += ":-SvarReceiptStatusTextNone=" + BMOAdmin3x.varReceiptStatusTextNone.ToString
        str += ":-SvarReceiptStatusTextTakeAway=" + BMOAdmin3x.varReceiptStatusTextTakeAway.ToString
        str += ":-SvarReceiptStatusTextDineIn=" + BMOAdmin3x.varReceiptStatusTextDineIn.ToString
        str += ":-SvarReceiptStatusTextClose=" + BMOAdmin3x.varReceiptStatusTextClose.ToString

        str += ":-SvarPosFontSizeItemName=" + BMOAdmin3x.varPosFontSizeItemName.ToString
        str += ":-SvarPosDisplayItemDesc=" + BMOAdmin3x.varPosDisplayItemDesc.ToString
        str += ":-SvarPosFontSizeItemDesc=" + BMOAdmin3x.varPosFontSizeItemDesc.ToString

        str += ":-SvarDefaultAllowanceOCDisc=" + BMOAdmin3x.varDefaultAllowanceOCDisc.ToString
        str += ":-SvarDefaultAllowanceEnterDisc=" + BMOAdmin3x.varDefaultAllowanceEnterDisc.ToString

        str += ":-SvarHideAllCategories=" + BMOAdmin3x.varHideAllCategories.ToString
        str += ":-SvarItemOnTheFlyPrice=" + BMOAdmin3x.varItemOnTheFlyPrice.ToString
        str += ":-SvarReceiptStatusSrvcTakeAway=" + BMOAdmin3x.varReceiptStatusSrvcTakeAway.ToString
        str += ":-SvarReceiptStatusSrvcDineIn=" + BMOAdmin3x.varReceiptStatusSrvcDineIn.ToString

        str += ":-SvarTaxLabelLong=" + txtTaxLabelLong.Text
        str += ":-SvarItemBtnShowDesc=" + BMOAdmin3x.varItemBtnShowDesc.ToString
        str += ":-SvarItemBtnFontSize=" + BMOAdmin3x.varItemBtnFontSize.ToString
        str += ":-SvarReceiptContactGST=" + BMOAdmin3x.varReceiptContactGST.ToString
        str += ":-SvarAllowNegativeQty=" + BMOAdmin3x.varAllowNegativeQty.ToString

        str += ":-SvarFTPPOSOff=" + BMOAdmin3x.varFTPPOSOff.ToString
        str += ":-SvarPrintCash=" + BMOAdmin3x.varPrintCash.ToString

        str += ":-SvarHeaderLocation=" + BMOAdmin3x.varHeaderLocation.ToString
        str += ":-SvarHeaderStorage=" + BMOAdmin3x.varHeaderStorage.ToString
        str += ":-SvarHeaderStorageText=" + BMOAdmin3x.varHeaderStorageText

        str += ":-SvarOpenDrawerOnlyCash=" + BMOAdmin3x.varOpenDrawerOnlyCash.ToString

        str += ":-SvarTitleFor80=" + BMOAdmin3x.varTitleFor80.ToString
        str += ":-SvarTitleFor80Font=" + BMOAdmin3x.varTitleFor80Font.ToString
        str += ":-SvarReceiptNoLabel80=" + BMOAdmin3x.varReceiptNoLabel80.ToString

        str += ":-SvarTenderedLimit=" + BMOAdmin3x.varTenderedLimit.ToString
        str += ":-SvarTenderedLimitAction=" + BMOAdmin3x.varTenderedLimitAction
        str += ":-SvarAutoSyncAllowDelay=" + BMOAdmin3x.varAutoSyncAllowDelay.ToString

        str += ":-SvarMoreReceiptPrintersSettingList=" + BMOAdmin3x.varMoreReceiptPrintersSettingList

        str += ":-SvarCutItemCategoryNoMerge=" + BMOAdmin3x.varCutItemCategoryNoMerge.ToString

        str += ":-SvarTopMost=" + BMOAdmin3x.varTopMost.ToString

        str += ":-SvarFTPDatabase=" + BMOAdmin3x.varFTPDatabase
        str += ":-SvarRoundUpMethod=" + BMOAdmin3x.varRoundUpMethod.ToString

        str += ":-SvarCouponAttachOnly=" + chkCouponAttachOnly.Checked.ToString

        str += ":-SvarFooterBeforeRounding=" + chkFooterBeforeRounding.Checked.ToString
        str += ":-SvarTextBeforeRounding=" + txtTextBeforeRounding.Text

        str += ":-SvarPrinter50mmLeftMargin=" + BMOAdmin3x.varPrinter50mmLeftMargin.ToString
        str += ":-SvarPrinter50mmRightMargin=" + BMOAdmin3x.varPrinter50mmRightMargin.ToString

        str += ":-SvarCCCharges=" + BMOAdmin3x.varCCCharges.ToString

        str += ":-SvarHistSumPaid=" + BMOAdmin3x.varHistSumPaid.ToString

        str += ":-SvarExtraBackup=" + txtExtraBackup.Text

        str += ":-SvarHeaderTerm=" + BMOAdmin3x.varHeaderTerm.ToString

        str += ":-SvarSyncBtn=" + BMOAdmin3x.varSyncBtn.ToString

        str += ":-SvarOfflineMode=" + BMOAdmin3x.varOfflineMode.ToString

        str += ":-SvarReceiptStatusTextNotPaid=" + BMOAdmin3x.varReceiptStatusTextNotPaid.ToString

        str += ":-SvarHeaderPickupDate=" + BMOAdmin3x.varHeaderPickupDate.ToString
        str += ":-SvarHeaderWarrantyDate=" + BMOAdmin3x.varHeaderWarrantyDate.ToString
        str += ":-SvarHeaderServiceDate=" + BMOAdmin3x.varHeaderServiceDate.ToString
        str += ":-SvarHeaderDeliveryDate=" + BMOAdmin3x.varHeaderDeliveryDate.ToString

        str += ":-SvarShiftPeriod=" + BMOAdmin3x.varShiftPeriod.ToString
        str += ":-SvarPosDisplayHideFromReceipt=" + BMOAdmin3x.varPosDisplayHideFromReceipt.ToString

        str += ":-SvarTerminalNo=" + BMOAdmin3x.varTerminalNo.ToString
        str += ":-SvarTerminalName=" + BMOAdmin3x.varTerminalName.ToString
        str += ":-SvarHeaderTerminalName=" + BMOAdmin3x.varHeaderTerminalName.ToString
        str += ":-SvarHeaderFirstRowFontSize=" + BMOAdmin3x.varHeaderFirstRowFontSize

        str += ":-SvarTerminalClientServer=" + BMOAdmin3x.varTerminalClientServer.ToString
        str += ":-SvarReceiptFontFamily=" + BMOAdmin3x.varReceiptFontFamily

        str += ":-SvarRunnerUserName=" + txtRunnerUserName.Text
        str += ":-SvarRunnerPassword=" + txtRunnerPassword.Text
        str += ":-SvarRunnerInvLoc=" + cboRunnerLoc.Text

        str += ":-SvarSQLAccDBPath=" + BMOAdmin3x.varSQLAccDBPath
        str += ":-SvarSQLAccDBName=" + BMOAdmin3x.varSQLAccDBName
        str += ":-SvarSQLAccUsername=" + BMOAdmin3x.varSQLAccUsername
        str += ":-SvarSQLAccPassword=" + BMOAdmin3x.varSQLAccPassword

        str += ":-SvarSQLAccDefaultGLDebit=" + BMOAdmin3x.varSQLAccDefaultGLDebit
        str += ":-SvarSQLAccDefaultCompany=" + BMOAdmin3x.varSQLAccDefaultCompany
        str += ":-SvarSQLAccDefaultGLCredit=" + BMOAdmin3x.varSQLAccDefaultGLCredit

        str += ":-SvarPrintPettyCashInOut=" + BMOAdmin3x.varPrintPettyCashInOut.ToString

        str += ":-SvarPrepaidCreditsResetEnable=" + chkPrepaidCreditsResetEnable.Checked.ToString
        str += ":-SvarPrepaidResetFrequency=" + cboPrepaidResetFrequency.Text.ToString
        str += ":-SvarPrepaidResetValue=" + txtPrepaidResetValue.Text.ToString

        str += ":-SvarEnableTask=" + chkEnableTask.Checked.ToString

        str += ":-SvarForceUsePettyCashNotes=" + BMOAdmin3x.varForceUsePettyCashNotes.ToString

        str += ":-SvarPaymentInfoAlign=" + BMOAdmin3x.varPaymentInfoAlign.ToString

        str += ":-SvarSharedFolder=" + BMOAdmin3x.varSharedFolder.ToString

        str += ":-SvarItemBtnShowItemName=" + BMOAdmin3x.varItemBtnShowItemName.ToString
        str += ":-SvarTextNett=" + txtTextNett.Text

        str += ":-SvarPrintQueueNoInReceipt=" + BMOAdmin3x.varPrintQueueNoInReceipt.ToString
        str += ":-SvarPrintQueueNoInItemSticker=" + BMOAdmin3x.varPrintQueueNoInItemSticker.ToString

        str += ":-SvarPrintItemSticker=" + BMOAdmin3x.varPrintItemSticker.ToString
        str += ":-SvarItemStickerCategory=" + BMOAdmin3x.varItemStickerCategory.ToString

        str += ":-SvarTablePaxFontSize=" + BMOAdmin3x.varTablePaxFontSize.ToString
        str += ":-SvarAutoSelDiscItem=" + BMOAdmin3x.varAutoSelDiscItem.ToString

        str += ":-SvarAutoBackUpRunnerEnable=" + chkAutoBackUpRunnerEnable.Checked.ToString
        str += ":-SvarAutoBackupRunnerInterval=" + nuAutoBackupRunnerInterval.Value.ToString


        str += ":-SvarPosDisplayNickname=" + BMOAdmin3x.varPosDisplayNickname.ToString
        str += ":-SvarPosFontSizeNickname=" + BMOAdmin3x.varPosFontSizeNickname.ToString

        str += ":-SvarDtlNameWithNick=" + BMOAdmin3x.varDtlNameWithNick.ToString

        str += ":-SvarKitchenShowAllReceiptItems=" + BMOAdmin3x.varKitchenShowAllReceiptItems.ToString
        str += ":-SvarKitchenHideCompleted=" + BMOAdmin3x.varKitchenHideCompleted.ToString

        str += ":-SvarSMSheader=" + BMOAdmin3x.varSMSheader.ToString
        str += ":-SvariSMSusername=" + BMOAdmin3x.variSMSusername.ToString
        str += ":-SvariSMSpassword=" + BMOAdmin3x.variSMSpassword.ToString
        str += ":-SvarVTusername=" + BMOAdmin3x.varVTusername.ToString
        str += ":-SvarVTpassword=" + BMOAdmin3x.varVTpassword.ToString
        str += ":-SvarVTdest=" + BMOAdmin3x.varVTdest.ToString
        str += ":-SvarARKey=" + BMOAdmin3x.varARKey.ToString
        str += ":-SvarAREnable=" + BMOAdmin3x.varAREnable.ToString

        str += ":-SvarSMSDefaultCountryCode=" + BMOAdmin3x.varSMSDefaultCountryCode.ToString
        str += ":-SvarSMTPSSL=" + BMOAdmin3x.varSMTPSSL.ToString
        str += ":-SvarSMTPHost=" + BMOAdmin3x.varSMTPHost.ToString
        str += ":-SvarSMTPPort=" + BMOAdmin3x.varSMTPPort.ToString
        str += ":-SvarSMTPUsername=" + BMOAdmin3x.varSMTPUsername.ToString
        str += ":-SvarSMTPPassword=" + BMOAdmin3x.varSMTPPassword.ToString
        str += ":-SvarEmailReportSendTo=" + BMOAdmin3x.varEmailReportSendTo.ToString
        str += ":-SvarEmailCc=" + BMOAdmin3x.varEmailCc.ToString
        str += ":-SvarEmailBcc=" + BMOAdmin3x.varEmailBcc.ToString
        str += ":-SvarGeneratePDFReport=" + BMOAdmin3x.varGeneratePDFReport.ToString

        str += ":-SvarPrintQueueNoInKitchenList=" + BMOAdmin3x.varPrintQueueNoInKitchenList.ToString

        str += ":-SvarUseLogoCashFooter=" + chkUseLogoCashFooter.Checked.ToString
        str += ":-SvarUseLogoOrderFooter=" + chkUseLogoOrderFooter.Checked.ToString

        str += ":-SvarHeaderTimeIn=" + BMOAdmin3x.varHeaderTimeIn.ToString
        str += ":-SvarHeaderTimeOut=" + BMOAdmin3x.varHeaderTimeOut.ToString

        str += ":-SvarUseLogoKitchen=" + BMOAdmin3x.varUseLogoKitchen.ToString
        str += ":-SvarUseLogoKitchenFooter=" + BMOAdmin3x.varUseLogoKitchenFooter.ToString

        str += ":-SvarKitchenTimeIn=" + BMOAdmin3x.varKitchenTimeIn.ToString
        str += ":-SvarKitchenTimeOut=" + BMOAdmin3x.varKitchenTimeOut.ToString

        str += ":-SvarCultureInfo=" + tmp_cultureInfo_en_US


        str += ":-SvarKitchenServiceDate=" + BMOAdmin3x.varKitchenServiceDate.ToString
        str += ":-SvarKitchenServiceDateLabel=" + BMOAdmin3x.varKitchenServiceDateLabel.ToString
        str += ":-SvarKitchenServiceDoneDate=" + BMOAdmin3x.varKitchenServiceDoneDate.ToString
        str += ":-SvarKitchenServiceDoneDateLabel=" + BMOAdmin3x.varKitchenServiceDoneDateLabel.ToString

        str += ":-SvarOrderConfirm=" + BMOAdmin3x.varOrderConfirm.ToString

        str += ":-SvarPosCompulPriceNotZero=" + BMOAdmin3x.varPosCompulPriceNotZero.ToString

        str += ":-SvarRounding=" + BMOAdmin3x.varRounding.ToString

        ' When no tax code is selected, SelectedValue is Nothing and ToString throws. An empty tax
        ' code is then written.
        Try
            str += ":-SvarTaxCode=" + cboTaxCode.SelectedValue.ToString
        Catch ex As Exception
            str += ":-SvarTaxCode="
        End Try

        str += ":-SvarDefaultCostType=" + BMOAdmin3x.varDefaultCostType.ToString
        str += ":-SvarRewardPointAfterItemDiscount=" + chkRewardPointAfterItemDiscount.Checked.ToString

        str += ":-SvarItemStickerMFGCode=" + BMOAdmin3x.varItemStickerMFGCode.ToString
        str += ":-SvarItemStickerCompanyLogo=" + BMOAdmin3x.varItemStickerCompanyLogo.ToString
        str += ":-SvarItemStickerLogo=" + BMOAdmin3x.varItemStickerLogo.ToString
        str += ":-SvarItemStickerItemName=" + BMOAdmin3x.varItemStickerItemName.ToString
        str += ":-SvarItemStickerItemOptions=" + BMOAdmin3x.varItemStickerItemOptions.ToString
        str += ":-SvarItemStickerCustName=" + BMOAdmin3x.varItemStickerCustName.ToString

        str += ":-SvarContactLabel=" + BMOAdmin3x.varContactLabel.ToString

        str += ":-SvarPosCompulOpenedBy=" + BMOAdmin3x.varPosCompulOpenedBy.ToString

        ' The current serial is added to the comma-separated varSN_arr only when the list text
        ' does not already contain it and SN3x.getPaid is True. An empty list gets the serial
        ' alone, so the list never starts with a comma. Example: "A1" becomes "A1,B2" when the
        ' serial is "B2".
        If Not BMOAdmin3x.varSN_arr.Contains(BMOAdmin3x.varSN) And SN3x.getPaid = True Then
            If BMOAdmin3x.varSN_arr = "" Then
                BMOAdmin3x.varSN_arr = BMOAdmin3x.varSN
            Else
                BMOAdmin3x.varSN_arr = BMOAdmin3x.varSN_arr & "," & BMOAdmin3x.varSN
            End If
        End If
        str += ":-SvarSN_arr=" + BMOAdmin3x.varSN_arr.ToString

        str += ":-SvarMvRecpStatFooter=" + BMOAdmin3x.varMvRecpStatFooter.ToString

        str += ":-SvarRecpStatFontSizeFooter=" + BMOAdmin3x.varRecpStatFontSizeFooter.ToString

        str += ":-SvarEnableMFGAutoGen=" + BMOAdmin3x.varEnableMFGAutoGen.ToString

        str += ":-SvarMFGPrefix=" + BMOAdmin3x.varMFGPrefix.ToString

        str += ":-SvarMFGLength=" + BMOAdmin3x.varMFGLength.ToString

        str += ":-SvarItemPrinterTablePaxFontSize=" + BMOAdmin3x.varItemPrinterTablePaxFontSize.ToString

        str += ":-SvarItemPrinterHideCatName=" + BMOAdmin3x.varItemPrinterHideCatName.ToString

        str += ":-SvarLimitReceiptReprint=" + BMOAdmin3x.varLimitReceiptReprint.ToString
        str += ":-SvarLimitReceiptReprintCopy=" + BMOAdmin3x.varLimitReceiptReprintCopy.ToString

        str += ":-SvarDefaultPaymentTypeBtn=" + BMOAdmin3x.varDefaultPaymentTypeBtn.ToString
        str += ":-SvarDefaultPaymentType2=" + BMOAdmin3x.varDefaultPaymentType2.ToString
        str += ":-SvarDefaultPaymentTypeBtn2=" + BMOAdmin3x.varDefaultPaymentTypeBtn2.ToString

        str += ":-SvarReceiptContactNRIC=" + BMOAdmin3x.varReceiptContactNRIC.ToString

        str += ":-SvarHeaderRedeemPointText=" + BMOAdmin3x.varHeaderRedeemPointText.ToString

        str += ":-SvarPrepaidResetWhenMemberExpire=" + chkPrepaidResetWhenMemberExpire.Checked.ToString

        'library
        str += ":-SvarEnableBirthdayReminder1=" + BMOAdmin3x.varEnableBirthdayReminder1.ToString
        str += ":-SvarBirthdayReminderDay1=" + BMOAdmin3x.varBirthdayReminderDay1.ToString
        str += ":-SvarEnableBirthdayReminder2=" + BMOAdmin3x.varEnableBirthdayReminder2.ToString
        str += ":-SvarBirthdayReminderDay2=" + BMOAdmin3x.varBirthdayReminderDay2.ToString
        str += ":-SvarEnableBirthdayReminder3=" + BMOAdmin3x.varEnableBirthdayReminder3.ToString
        str += ":-SvarBirthdayReminderDay3=" + BMOAdmin3x.varBirthdayReminderDay3.ToString

        str += ":-SvarEnableStockSummaryEmail=" + BMOAdmin3x.varEnableStockSummaryEmail.ToString

        str += ":-SvarRedeemResetWhenMemberExpire=" + chkRedeemResetWhenMemberExpire.Checked.ToString

        str += ":-SvarHeaderPrepaidCreditText=" + BMOAdmin3x.varHeaderPrepaidCreditText.ToString

        str += ":-SvarDecimalAllowed=" + BMOAdmin3x.varDecimalAllowed.ToString

        str += ":-SvarDoorAccess=" + BMOAdmin3x.varDoorAccess.ToString
        str += ":-SvarDoorBaudRate=" + BMOAdmin3x.varDoorBaudRate
        str += ":-SvarDoorComPort=" + BMOAdmin3x.varDoorComPort

        str += ":-SvarSelectSalesGL=" + BMOAdmin3x.varSelectSalesGL.ToString
        str += ":-SvarSelectPurchaseGL=" + BMOAdmin3x.varSelectPurchaseGL.ToString
        str += ":-SvarSelectCOGGL=" + BMOAdmin3x.varSelectCOGGL.ToString

        str += ":-SvarScanPopNewItemNotExist=" + BMOAdmin3x.varScanPopNewItemNotExist.ToString
        str += ":-SvarExactConfirm=" + BMOAdmin3x.varExactConfirm.ToString

        str += ":-SvarEnableBtnCloseShift=" + BMOAdmin3x.varEnableBtnCloseShift.ToString
        str += ":-SvarPettyCashOutAuto=" + BMOAdmin3x.varPettyCashOutAuto.ToString
        str += ":-SvarLogOutAndCloseAuto=" + BMOAdmin3x.varLogOutAndCloseAuto.ToString

        str += ":-SvarReceiptContactNRICText=" + BMOAdmin3x.varReceiptContactNRICText

        str += ":-SvarItemBtnHeight=" + BMOAdmin3x.varItemBtnHeight.ToString
        str += ":-SvarItemBtnWidth=" + BMOAdmin3x.varItemBtnWidth.ToString

        str += ":-SvarShowFirstPaymentType=" + BMOAdmin3x.varShowFirstPaymentType.ToString

        str += ":-SvarAutoPrintReportCloseShift=" + BMOAdmin3x.varAutoPrintReportCloseShift.ToString
        str += ":-SvarPrintableReportCloseShift=" + BMOAdmin3x.varPrintableReportCloseShift.ToString

        str += ":-SvarReceiptContactRemark=" + BMOAdmin3x.varReceiptContactRemark.ToString

        str += ":-SvarPosCompulVehicleRegNo=" + BMOAdmin3x.varPosCompulVehicleRegNo.ToString

        str += ":-SvarLimitReceiptReprintText=" + BMOAdmin3x.varLimitReceiptReprintText.ToString
        str += ":-SvarLimitReceiptReprintTxtLoc=" + BMOAdmin3x.varLimitReceiptReprintTxtLoc.ToString
        str += ":-SvarLimitReceiptReprintFontSize=" + BMOAdmin3x.varLimitReceiptReprintFontSize.ToString

        str += ":-SvarAuthLogout=" + chkAuthLogout.Checked.ToString

        str += ":-SvarAuthByWorkPatternTime=" + chkAuthByWorkPatternTime.Checked.ToString

        str += ":-SvarReportHeaderCustom=" + BMOAdmin3x.varReportHeaderCustom.ToString
        str += ":-SvarReportHeader1=" + BMOAdmin3x.varReportHeader1
        str += ":-SvarReportHeader2=" + BMOAdmin3x.varReportHeader2
        str += ":-SvarReportHeader3=" + BMOAdmin3x.varReportHeader3
        str += ":-SvarReportHeader4=" + BMOAdmin3x.varReportHeader4
        str += ":-SvarReportHeader5=" + BMOAdmin3x.varReportHeader5
        str += ":-SvarReportHeader6=" + BMOAdmin3x.varReportHeader6
        str += ":-SvarReportHeaderImage=" + BMOAdmin3x.varReportHeaderImage
        str += ":-SvarReportImageCustom=" + BMOAdmin3x.varReportImageCustom.ToString
        str += ":-SvarReportLogo=" + BMOAdmin3x.varReportLogo.ToString

        str += ":-SvarUseReportLogo=" + BMOAdmin3x.varUseReportLogo.ToString
        str += ":-SvarUseLogoReportFooter=" + BMOAdmin3x.varUseLogoReportFooter.ToString
        str += ":-SvarReportLeftSignature=" + BMOAdmin3x.varReportLeftSignature.ToString
        str += ":-SvarReportCenterSignature=" + BMOAdmin3x.varReportCenterSignature.ToString
        str += ":-SvarReportRightSignature=" + BMOAdmin3x.varReportRightSignature.ToString

        str += ":-SvarReportLeftSignatureRole=" + BMOAdmin3x.varReportLeftSignatureRole.ToString
        str += ":-SvarReportCenterSignatureRole=" + BMOAdmin3x.varReportCenterSignatureRole.ToString
        str += ":-SvarReportRightSignatureRole=" + BMOAdmin3x.varReportRightSignatureRole.ToString
        ' Meal times use a fixed pattern, so a time of 7:30 am is written as "... 07:30:00". The
        ' ":" in the pattern is the culture's time separator. These colons do not clash with the
        ' ":-S" marker between entries.
        str += ":-SvarBreakfastFrom=" + BMOAdmin3x.varBreakfastFrom.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarBreakfastTo=" + BMOAdmin3x.varBreakfastTo.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarLunchFrom=" + BMOAdmin3x.varLunchFrom.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarLunchTo=" + BMOAdmin3x.varLunchTo.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarDinnerFrom=" + BMOAdmin3x.varDinnerFrom.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarDinnerTo=" + BMOAdmin3x.varDinnerTo.ToString("yyyy-MM-dd HH:mm:ss")

        str += ":-SvarVoidReceiptAuthLevel=" + BMOAdmin3x.varVoidReceiptAuthLevel.ToString

        str += ":-SvarCNHeaderCustom=" + BMOAdmin3x.varCNHeaderCustom.ToString
        str += ":-SvarCNHeader1=" + BMOAdmin3x.varCNHeader1
        str += ":-SvarCNHeader2=" + BMOAdmin3x.varCNHeader2
        str += ":-SvarCNHeader3=" + BMOAdmin3x.varCNHeader3
        str += ":-SvarCNHeader4=" + BMOAdmin3x.varCNHeader4
        str += ":-SvarCNHeader5=" + BMOAdmin3x.varCNHeader5
        str += ":-SvarCNHeader6=" + BMOAdmin3x.varCNHeader6
        str += ":-SvarTitleForCN=" + BMOAdmin3x.varTitleForCN
        str += ":-SvarTitleForCNFont=" + BMOAdmin3x.varTitleForCNFont.ToString

        str = str + ":-S" + "varWeightDefaultUnit=" + BMOAdmin3x.varWeightDefaultUnit

        str += ":-SvarStandDisplayLineBreak=" + BMOAdmin3x.varStandDisplayLineBreak

        str += ":-SvarShutDownAfterSync=" + BMOAdmin3x.varShutDownAfterSync.ToString

        str += ":-SvarScreenImageBottom=" + BMOAdmin3x.varScreenImageBottom

        str += ":-SvarIncItemDescSearch=" + BMOAdmin3x.varIncItemDescSearch.ToString

        str += ":-SvarNeverShowMsgNoPriceAnonymous=" + BMOAdmin3x.varNeverShowMsgNoPriceAnonymous.ToString
        str += ":-SvarNeverShowMsgNoPriceContact=" + BMOAdmin3x.varNeverShowMsgNoPriceContact.ToString

        str += ":-SvarManualClearTable=" + BMOAdmin3x.varManualClearTable.ToString

        str += ":-SvarLayoutReminder=" + BMOAdmin3x.varLayoutReminder.ToString
        str += ":-SvarReminderMinu=" + BMOAdmin3x.varReminderMinu.ToString

        str += ":-SvarOrderStationPort=" + BMOAdmin3x.varOrderStationPort.ToString

        str += ":-SvarPosDisplayGoodsExchange=" + BMOAdmin3x.varPosDisplayGoodsExchange.ToString

        str += ":-SvarCNLayout=" + BMOAdmin3x.varCNLayout.ToString

        str += ":-SvarDtlTaxAmt=" + BMOAdmin3x.varDtlTaxAmt.ToString

        str += ":-SvarA4FooterPriceSumm=" + BMOAdmin3x.varA4FooterPriceSumm.ToString

        str += ":-SvarPosDisplaySetDtl=" + BMOAdmin3x.varPosDisplaySetDtl.ToString

        str += ":-SvarAutoSyncFrequency=" + BMOAdmin3x.varAutoSyncFrequency.ToString

        str += ":-SvarNeverShowMsgRestartToLoadNewData=" + BMOAdmin3x.varNeverShowMsgRestartToLoadNewData.ToString

        str += ":-SvarIncItemPriceSearch=" + BMOAdmin3x.varIncItemPriceSearch.ToString

        str += ":-SvarNeverShowMsgSymbolsAndSpacesRemove=" + BMOAdmin3x.varNeverShowMsgSymbolsAndSpacesRemove.ToString

        str += ":-SvarSrvcByText=" + BMOAdmin3x.varSrvcByText.ToString

        str += ":-SvarFullCategoryPrint=" + BMOAdmin3x.varFullCategoryPrint.ToString

        str += ":-SvarContactFontSize=" + BMOAdmin3x.varContactFontSize.ToString

        str += ":-SvarContactLabel80=" + BMOAdmin3x.varContactLabel80.ToString

        str += ":-SvarHeaderSecondRowFontSize=" + BMOAdmin3x.varHeaderSecondRowFontSize.ToString

        str += ":-SvarShutDownAfterAutoSync=" + BMOAdmin3x.varShutDownAfterAutoSync.ToString

        str += ":-SvarFooterCustDltandSign=" + BMOAdmin3x.varFooterCustDltandSign.ToString
        str += ":-SvarFooterCustDltandSignTitle=" + BMOAdmin3x.varFooterCustDltandSignTitle.ToString
        str += ":-SvarFooterCustDltandSignFontSize=" + BMOAdmin3x.varFooterCustDltandSignFontSize.ToString

        str += ":-SvarStockRcvCashOutPos=" + BMOAdmin3x.varStockRcvCashOutPos.ToString

        str += ":-SvarRFIDRemoveLead=" + nuRFIDRemoveLead.Value.ToString
        str += ":-SvarRFIDRemoveTrail=" + nuRFIDRemoveTrail.Value.ToString

        str += ":-SvarCloseShiftPettyCashNote=" + BMOAdmin3x.varCloseShiftPettyCashNote.ToString

        str += ":-SvarItemOptionAtNewLine=" + BMOAdmin3x.varItemOptionAtNewLine.ToString

        str += ":-SvarAutoSelectContact=" + BMOAdmin3x.varAutoSelectContact.ToString

        str += ":-SvarReportDashlineColor=" + BMOAdmin3x.varReportDashlineColor.ToString

        str += ":-SvarDiscountFontSize=" + BMOAdmin3x.varDiscountFontSize.ToString

        str += ":-SvarEnableVendorReorderStockEmail=" + BMOAdmin3x.varEnableVendorReorderStockEmail.ToString
        str += ":-SvarEnableItemUnderSalesEmail=" + BMOAdmin3x.varEnableItemUnderSalesEmail.ToString

        str += ":-SvarPettyCashLimitEnableEmail=" + BMOAdmin3x.varPettyCashLimitEnableEmail.ToString

        str += ":-SvarGoodsExchangeBlockLesserValue=" + BMOAdmin3x.varGoodsExchangeBlockLesserValue.ToString
        str += ":-SvarGoodsExchangeSetToZeroLesser=" + BMOAdmin3x.varGoodsExchangeSetToZeroLesser.ToString

        str += ":-SvarExportNo=" + BMOAdmin3x.varExportNo.ToString
        str += ":-SvarExportItemCode=" + BMOAdmin3x.varExportItemCode.ToString
        str += ":-SvarExportOnHand=" + BMOAdmin3x.varExportOnHand.ToString
        str += ":-SvarExportBlank=" + BMOAdmin3x.varExportBlank.ToString
        str += ":-SvarExportPhysicalCheck=" + BMOAdmin3x.varExportPhysicalCheck.ToString
        str += ":-SvarExportPriceChangeble=" + BMOAdmin3x.varExportPriceChangeble.ToString
        str += ":-SvarExportPrice=" + BMOAdmin3x.varExportPrice.ToString
        str += ":-SvarExportMfgCode=" + BMOAdmin3x.varExportMfgCode.ToString
        str += ":-SvarExportDesc=" + BMOAdmin3x.varExportDesc.ToString
        str += ":-SvarExportCategory=" + BMOAdmin3x.varExportCategory.ToString
        str += ":-SvarExportCostType=" + BMOAdmin3x.varExportCostType.ToString
        str += ":-SvarExportAllCategories=" + BMOAdmin3x.varExportAllCategories.ToString
        str += ":-SvarExportType=" + BMOAdmin3x.varExportType.ToString
        str += ":-SvarExportCost=" + BMOAdmin3x.varExportCost.ToString
        str += ":-SvarExportUnit=" + BMOAdmin3x.varExportUnit.ToString
        str += ":-SvarExportSerialControl=" + BMOAdmin3x.varExportSerialControl.ToString
        str += ":-SvarExportConsignment=" + BMOAdmin3x.varExportConsignment.ToString
        str += ":-SvarExportReorderLevel=" + BMOAdmin3x.varExportReorderLevel.ToString
        str += ":-SvarExportMaxLevel=" + BMOAdmin3x.varExportMaxLevel.ToString
        str += ":-SvarExportTaxEnable=" + BMOAdmin3x.varExportTaxEnable.ToString
        str += ":-SvarExportTaxType=" + BMOAdmin3x.varExportTaxType.ToString
        str += ":-SvarExportTaxValue=" + BMOAdmin3x.varExportTaxValue.ToString
        str += ":-SvarExportTaxCode=" + BMOAdmin3x.varExportTaxCode.ToString
        str += ":-SvarExportAllBranches=" + BMOAdmin3x.varExportAllBranches.ToString
        str += ":-SvarExportBarcodeSet=" + BMOAdmin3x.varExportBarcodeSet.ToString
        str += ":-SvarExportPath=" + BMOAdmin3x.varExportPath.ToString

        str += ":-SvarAlertPriceLessThanMinPrice=" + BMOAdmin3x.varAlertPriceLessThanMinPrice.ToString
        str += ":-SvarRejectPriceLessMinPrice=" + BMOAdmin3x.varRejectPriceLessMinPrice.ToString

        str += ":-SvarUseBothImage=" + BMOAdmin3x.varUseBothImage.ToString

        str += ":-SvarPrepaidCreditResetAutoPrint=" + BMOAdmin3x.varPrepaidCreditResetAutoPrint.ToString

        str += ":-SvarHideSetSidebar=" + BMOAdmin3x.varHideSetSidebar.ToString

        str += ":-SvarDongleSN=" + BMOAdmin3x.varDongleSN.ToString
        str += ":-SvarDontFilterItemByVendor=" + BMOAdmin3x.varDontFilterItemByVendor.ToString

        str += ":-SvarAutoPosStatusOrder=" + BMOAdmin3x.varAutoPosStatusOrder.ToString
        str += ":-SvarAutoPosStatusCash=" + BMOAdmin3x.varAutoPosStatusCash.ToString

        str += ":-SvarQueueNoFontSize=" + BMOAdmin3x.varQueueNoFontSize.ToString

        str += ":-SvarHeaderTableNoText=" + BMOAdmin3x.varHeaderTableNoText.ToString

        str += ":-SvarDualScreenLayoutCentralizeMonitor=" + BMOAdmin3x.varDualScreenLayoutCentralizeMonitor.ToString
        str += ":-SvarDualScreenLayoutCentralizeMonitorSeconds=" + BMOAdmin3x.varDualScreenLayoutCentralizeMonitorSeconds.ToString

        str += ":-SvarQRCodeLink=" + BMOAdmin3x.varQRCodeLink.ToString
        str += ":-SvarQRCodeImg=" + BMOAdmin3x.varQRCodeImg.ToString
        str += ":-SvarFooterQRCode=" + BMOAdmin3x.varFooterQRCode.ToString
        str += ":-SvarQRCodeWidth=" + BMOAdmin3x.varQRCodeWidth.ToString

        str += ":-SvarHeaderDateFormat=" + BMOAdmin3x.varHeaderDateFormat.ToString

        str += ":-SvarEmailableReportCloseShift=" + BMOAdmin3x.varEmailableReportCloseShift.ToString
        str += ":-SvarAutoEmailReportCloseShift=" + BMOAdmin3x.varAutoEmailReportCloseShift.ToString
        str += ":-SvarOpenCashDrawerCloseShift=" + BMOAdmin3x.varOpenCashDrawerCloseShift.ToString
        str += ":-SvarLocalReport=" + BMOAdmin3x.varLocalReport.ToString
        str += ":-SvarItemPanelHeight=" + BMOAdmin3x.varItemPanelHeight.ToString

        str += ":-SvarOrderKioskCustomer=" + BMOAdmin3x.varOrderKioskCustomer.ToString
        str += ":-SvarOrderKioskLocation=" + BMOAdmin3x.varOrderKioskLocation.ToString
        str += ":-SvarOrderKioskTime=" + BMOAdmin3x.varOrderKioskTime.ToString

        str += ":-SvarPosFontSizeOption=" + BMOAdmin3x.varPosFontSizeOption.ToString
        str += ":-SvarPosFontSizeTax=" + BMOAdmin3x.varPosFontSizeTax.ToString
        str += ":-SvarOrderKioskTendered=" + BMOAdmin3x.varOrderKioskTendered.ToString
        str += ":-SvarOrderKioskCheckOrder=" + BMOAdmin3x.varOrderKioskCheckOrder.ToString

        str += ":-SvarDualScreenTranInfo=" + BMOAdmin3x.varDualScreenTranInfo.ToString
        str += ":-SvarDualScreenTransInfoClose=" + BMOAdmin3x.varDualScreenTransInfoClose.ToString

        str += ":-SvarRunnerPopUpAlert=" + chkRunnerPopUpAlert.Checked.ToString

        str += ":-SvarCCDuplicateCopyReceipt=" + BMOAdmin3x.varCCDuplicateCopyReceipt.ToString

        str += ":-SvarORAllowOverPayment=" + BMOAdmin3x.varORAllowOverPayment.ToString
        str += ":-SvarReceiptStatusEnableOCC=" + BMOAdmin3x.varReceiptStatusEnableOCC.ToString
        str += ":-SvarReceiptStatusOCC=" + BMOAdmin3x.varReceiptStatusOCC.ToString

        str += ":-SvarDtlItemCode=" + BMOAdmin3x.varDtlItemCode.ToString
        str += ":-SvarOrderKioskOrder=" + BMOAdmin3x.varOrderKioskOrder.ToString

        str += ":-SvarOrderKioskExact=" + BMOAdmin3x.varOrderKioskExact.ToString
        str += ":-SvarOrderKioskCash=" + BMOAdmin3x.varOrderKioskCash.ToString

        str += ":-SvarScanMethodList=" + BMOAdmin3x.varScanMethodList.ToString

        str += ":-SvarAutoCheckInType=" + BMOAdmin3x.varAutoCheckInType.ToString
        str += ":-SvarAutoCheckOutType=" + BMOAdmin3x.varAutoCheckOutType.ToString

        str += ":-SvarLateCloseShiftDiffMinutes=" + BMOAdmin3x.varLateCloseShiftDiffMinutes.ToString

        str += ":-SvarLayoutEnableCountDown=" + BMOAdmin3x.varLayoutEnableCountDown.ToString
        str += ":-SvarLayoutCountDownHourUnituuid=" + BMOAdmin3x.varLayoutCountDownHourUnituuid.ToString
        str += ":-SvarLayoutCountDownMinuteUnituuid=" + BMOAdmin3x.varLayoutCountDownMinuteUnituuid.ToString
        str += ":-SvarLayoutCountDownSecondsUnituuid=" + BMOAdmin3x.varLayoutCountDownSecondsUnituuid.ToString

        str += ":-SvarFooterItemCount=" + BMOAdmin3x.varFooterItemCount.ToString

        str += ":-SvarGlobalReceiptHeader=" + BMOAdmin3x.varGlobalReceiptHeader.ToString

        str += ":-Svar80UseHeader=" + BMOAdmin3x.var80UseHeader.ToString
        str += ":-Svar80ReceiptHeader1=" + BMOAdmin3x.var80ReceiptHeader1.ToString
        str += ":-Svar80HeaderFirstRowFontSize=" + BMOAdmin3x.var80HeaderFirstRowFontSize.ToString
        str += ":-Svar80HeaderSecondRowFontSize=" + BMOAdmin3x.var80HeaderSecondRowFontSize.ToString
        str += ":-Svar80ReceiptHeader2=" + BMOAdmin3x.var80ReceiptHeader2.ToString
        str += ":-Svar80ReceiptHeader3=" + BMOAdmin3x.var80ReceiptHeader3.ToString
        str += ":-Svar80ReceiptHeader4=" + BMOAdmin3x.var80ReceiptHeader4.ToString
        str += ":-Svar80ReceiptHeader5=" + BMOAdmin3x.var80ReceiptHeader5.ToString
        str += ":-Svar80ReceiptHeader6=" + BMOAdmin3x.var80ReceiptHeader6.ToString

        str += ":-SvarA4UseHeader=" + BMOAdmin3x.varA4UseHeader.ToString
        str += ":-SvarA4ReceiptHeader1=" + BMOAdmin3x.varA4ReceiptHeader1.ToString
        str += ":-SvarA4HeaderFirstRowFontSize=" + BMOAdmin3x.varA4HeaderFirstRowFontSize.ToString
        str += ":-SvarA4HeaderSecondRowFontSize=" + BMOAdmin3x.varA4HeaderSecondRowFontSize.ToString
        str += ":-SvarA4ReceiptHeader2=" + BMOAdmin3x.varA4ReceiptHeader2.ToString
        str += ":-SvarA4ReceiptHeader3=" + BMOAdmin3x.varA4ReceiptHeader3.ToString
        str += ":-SvarA4ReceiptHeader4=" + BMOAdmin3x.varA4ReceiptHeader4.ToString
        str += ":-SvarA4ReceiptHeader5=" + BMOAdmin3x.varA4ReceiptHeader5.ToString
        str += ":-SvarA4ReceiptHeader6=" + BMOAdmin3x.varA4ReceiptHeader6.ToString

        str += ":-SvarPrintVoidedReceipt=" + BMOAdmin3x.varPrintVoidedReceipt.ToString

        str += ":-SvarPrintEditedReceipt=" + BMOAdmin3x.varPrintEditedReceipt.ToString

        str += ":-SvarCategoryItemLimit=" + BMOAdmin3x.varCategoryItemLimit.ToString

        str += ":-SvarUseSecureHttps=" + BMOAdmin3x.varUseSecureHttps.ToString
        str += ":-SvarUseBckupSecureHttps=" + BMOAdmin3x.varUseBckupSecureHttps.ToString
        str += ":-SvarUseNonSecureHttp=" + BMOAdmin3x.varUseNonSecureHttp.ToString

        str += ":-SvarFTPServerType=" + BMOAdmin3x.varFTPServerType.ToString
        str += ":-SvarFTPSshHostKeyFingerprint=" + BMOAdmin3x.varFTPSshHostKeyFingerprint.ToString

        str += ":-SvarBackupImages=" + chkBackupImages.Checked.ToString
        str += ":-SvarBackupShared=" + chkBackupShared.Checked.ToString

        str += ":-SvarKitchenRefreshFrequency=" + BMOAdmin3x.varKitchenRefreshFrequency.ToString

        str += ":-SvarEnableMembershipReminder1=" + BMOAdmin3x.varEnableMembershipReminder1.ToString
        str += ":-SvarMembershipReminderDay1=" + BMOAdmin3x.varMembershipReminderDay1.ToString
        str += ":-SvarEnableMembershipReminder2=" + BMOAdmin3x.varEnableMembershipReminder2.ToString
        str += ":-SvarMembershipReminderDay2=" + BMOAdmin3x.varMembershipReminderDay2.ToString
        str += ":-SvarEnableMembershipReminder3=" + BMOAdmin3x.varEnableMembershipReminder3.ToString
        str += ":-SvarMembershipReminderDay3=" + BMOAdmin3x.varMembershipReminderDay3.ToString

        str += ":-SvarEnableServiceHistoryAlert=" + BMOAdmin3x.varEnableServiceHistoryAlert.ToString

        str += ":-SvarDisableLayoutBtn=" + BMOAdmin3x.varDisableLayoutBtn.ToString

        str += ":-SvarLayoutShowTimer=" + BMOAdmin3x.varLayoutShowTimer.ToString
        str += ":-SvarLayoutShowPending=" + BMOAdmin3x.varLayoutShowPending.ToString
        str += ":-SvarLayoutShowServBy=" + BMOAdmin3x.varLayoutShowServBy.ToString
        str += ":-SvarLayoutLimitServeOneTable=" + BMOAdmin3x.varLayoutLimitServeOneTable.ToString

        str += ":-SvarAutoCalcRptTtl=" + BMOAdmin3x.varAutoCalcRptTtl.ToString

        str += ":-SvarDiscCategoryItem=" + BMOAdmin3x.varDiscCategoryItem.ToString

        str += ":-SvarEnableCallXCounter=" + BMOAdmin3x.varEnableCallXCounter.ToString

        str += ":-SvarLimitDisplayMyQueue=" + BMOAdmin3x.varLimitDisplayMyQueue.ToString

        str += ":-SvarContactListShowGroup=" + BMOAdmin3x.varContactListShowGroup.ToString
        str += ":-SvarContactListShowAssign=" + BMOAdmin3x.varContactListShowAssign.ToString

        str += ":-SvarSharedImages=" + BMOAdmin3x.varSharedImages.ToString
        str += ":-SvarSharedAdmin=" + BMOAdmin3x.varSharedAdmin.ToString

        str += ":-SvarDefaultBulkPaymentType=" + BMOAdmin3x.varDefaultBulkPaymentType.ToString

        str += ":-SvarEnableQmngAutoRefresh=" + BMOAdmin3x.varEnableQmngAutoRefresh.ToString
        str += ":-SvarQmngRefreshT=" + BMOAdmin3x.varQmngRefreshT.ToString

        str += ":-SvarLocalReportPath=" + BMOAdmin3x.varLocalReportPath.ToString

        str += ":-SvarKitchenCustomerAddress=" + BMOAdmin3x.varKitchenCustomerAddress.ToString

        str += ":-SvarDtlNickname=" + BMOAdmin3x.varDtlNickname.ToString

        str += ":-SvarLoadInvShowAllPrice=" + BMOAdmin3x.varLoadInvShowAllPrice.ToString
        str += ":-SvarLoadInvShowSetOnly=" + BMOAdmin3x.varLoadInvShowSetOnly.ToString

        str += ":-SvarForceBarcodePrice=" + BMOAdmin3x.varForceBarcodePrice.ToString
        str += ":-SvarCustomerType=" + cboCustomerType.Text.ToString

        str += ":-SvarPrepaidResetCollectively=" + rdoPrepaidResetCollectively.Checked.ToString
        str += ":-SvarPrepaidResetIndividually=" + rdoPrepaidResetIndividually.Checked.ToString

        str += ":-SvarDtlDiscount80mm=" + BMOAdmin3x.varDtlDiscount80mm.ToString

        str += ":-SvarInvListColSqc=" + BMOAdmin3x.varInvListColSqc.ToString
        str += ":-SvarItemOption=" + BMOAdmin3x.varItemOption.ToString

        str += ":-SvarContactListColSqc=" + BMOAdmin3x.varContactListColSqc.ToString

        str += ":-SvarShowInvDono=" + BMOAdmin3x.varShowInvDono.ToString

        str += ":-SvarPrepaidChargeTax=" + chkPrepaidChargeTax.Checked.ToString
        str += ":-SvarRedeemChargeTax=" + chkRedeemChargeTax.Checked.ToString

        str += ":-SvarActionAfterVoidRedeemReceipt=" + cboActionAfterVoidRedeemReceipt.Text
        str += ":-SvarAllowVoidReceiptPaidWithRedeemPoint=" + chkAllowVoidRedeemReceipt.Checked.ToString

        str += ":-SvarExtraDiscPercentDecimal=" + BMOAdmin3x.varExtraDiscPercentDecimal.ToString

        str += ":-SvarDualScreenStockItemList=" + BMOAdmin3x.varDualScreenStockItemList
        str += ":-SvarDualScreenStock=" + BMOAdmin3x.varDualScreenStock.ToString
        str += ":-SvarDualScreenStockFontSize=" + BMOAdmin3x.varDualScreenStockFontSize.ToString

        str += ":-SvarAbleShareTable=" + BMOAdmin3x.varAbleShareTable.ToString

        str += ":-SvarEmailWithCAEmail=" + BMOAdmin3x.varEmailWithCAEmail.ToString
        str += ":-SvarContactListShowAltEmail=" + BMOAdmin3x.varContactListShowAltEmail.ToString

        str += ":-SvarDummyPrint=" + BMOAdmin3x.varDummyPrint.ToString

        str += ":-SvarItemDefaultRemark=" + BMOAdmin3x.varItemDefaultRemark.ToString

        str += ":-SvarQuotationLayout=" + BMOAdmin3x.varQuotationLayout.ToString

        str += ":-SvarExtraBackupImg=" + chkExtraBackupImg.Checked.ToString

        str += ":-SvarExportNickname=" + BMOAdmin3x.varExportNickname.ToString
        str += ":-SvarExportPriceID=" + BMOAdmin3x.varExportPriceID.ToString

        str += ":-SvarDuplicateOriToDummy=" + BMOAdmin3x.varDuplicateOriToDummy.ToString

        str += ":-SvarNeverShowMsgZeroOutPettyCashCloseAccount=" + BMOAdmin3x.varNeverShowMsgZeroOutPettyCashCloseAccount.ToString
        str += ":-SvarNeverShowMsgZeroOutPettyCashCloseShift=" + BMOAdmin3x.varNeverShowMsgZeroOutPettyCashCloseShift.ToString

        str += ":-SvarExportMemberCategory=" + BMOAdmin3x.varExportMemberCategory.ToString

        str += ":-SvarExportDiscount=" + BMOAdmin3x.varExportDiscount.ToString
        str += ":-SvarExportDiscountType=" + BMOAdmin3x.varExportDiscountType.ToString
        str += ":-SvarExportPrmoDateFrom=" + BMOAdmin3x.varExportPrmoDateFrom.ToString
        str += ":-SvarExportPromoDateTo=" + BMOAdmin3x.varExportPromoDateTo.ToString
        str += ":-SvarExportPromoTimeFrom=" + BMOAdmin3x.varExportPromoTimeFrom.ToString
        str += ":-SvarExportPromoTimeTo=" + BMOAdmin3x.varExportPromoTimeTo.ToString
        str += ":-SvarExportWeekdayPromo=" + BMOAdmin3x.varExportWeekdayPromo.ToString
        str += ":-SvarExportPromoType=" + BMOAdmin3x.varExportPromoType.ToString

        str += ":-SvarExportForceDisplayPrice=" + BMOAdmin3x.varExportForceDisplayPrice.ToString
        str += ":-SvarExportDisplayPriceValue=" + BMOAdmin3x.varExportDisplayPriceValue.ToString
        str += ":-SvarExportPriceTitle=" + BMOAdmin3x.varExportPriceTitle.ToString
        str += ":-SvarExportQty=" + BMOAdmin3x.varExportQty.ToString
        str += ":-SvarExportQtyTo=" + BMOAdmin3x.varExportQtyTo.ToString
        str += ":-SvarExportMinQty=" + BMOAdmin3x.varExportMinQty.ToString
        str += ":-SvarExportQtyChangable=" + BMOAdmin3x.varExportQtyChangable.ToString

        str += ":-SvarPOListColSqc=" + BMOAdmin3x.varPOListColSqc.ToString

        str += ":-SvarPosDiscountCentralize=" + BMOAdmin3x.varPosDiscountCentralize.ToString

        str += ":-SvarTransInfoCloseTimer=" + BMOAdmin3x.varTransInfoCloseTimer.ToString

        str += ":-SvarReceiptStatusShowItem=" + BMOAdmin3x.varReceiptStatusShowItem.ToString
        str += ":-SvarReceiptStatusShowQty=" + BMOAdmin3x.varReceiptStatusShowQty.ToString
        str += ":-SvarReceiptStatusShowRemark=" + BMOAdmin3x.varReceiptStatusShowRemark.ToString
        str += ":-SvarReceiptStatusShowProgress=" + BMOAdmin3x.varReceiptStatusShowProgress.ToString
        str += ":-SvarReceiptStatusShowStatus=" + BMOAdmin3x.varReceiptStatusShowStatus.ToString
        str += ":-SvarReceiptStatusShowTable=" + BMOAdmin3x.varReceiptStatusShowTable.ToString
        str += ":-SvarReceiptStatusShowChef=" + BMOAdmin3x.varReceiptStatusShowChef.ToString
        str += ":-SvarReceiptStatusShowTransNo=" + BMOAdmin3x.varReceiptStatusShowTransNo.ToString

        str += ":-SvarReceiptStatusListColSqc=" + BMOAdmin3x.varReceiptStatusListColSqc.ToString

        str += ":-SvarLoginChoiceHRM=" + BMOAdmin3x.varLoginChoiceHRM.ToString
        str += ":-SvarLoginChoiceCTI=" + BMOAdmin3x.varLoginChoiceCTI.ToString
        str += ":-SvarLoginChoiceInventoryMng=" + BMOAdmin3x.varLoginChoiceInventoryMng.ToString
        str += ":-SvarLoginChoiceCrm=" + BMOAdmin3x.varLoginChoiceCrm.ToString
        str += ":-SvarLoginChoiceAccounting=" + BMOAdmin3x.varLoginChoiceAccounting.ToString
        str += ":-SvarLoginChoiceBarcodePrinting=" + BMOAdmin3x.varLoginChoiceBarcodePrinting.ToString
        str += ":-SvarLoginChoicePOSClient=" + BMOAdmin3x.varLoginChoicePOSClient.ToString
        str += ":-SvarLoginChoiceItemScanner=" + BMOAdmin3x.varLoginChoiceItemScanner.ToString
        str += ":-SvarLoginChoiceAttendance=" + BMOAdmin3x.varLoginChoiceAttendance.ToString
        str += ":-SvarLoginChoiceQueueMng=" + BMOAdmin3x.varLoginChoiceQueueMng.ToString
        str += ":-SvarLoginChoiceQueueDisplay=" + BMOAdmin3x.varLoginChoiceQueueDisplay.ToString
        str += ":-SvarLoginChoiceWorkshop=" + BMOAdmin3x.varLoginChoiceWorkshop.ToString
        str += ":-SvarLoginChoiceKitchenQueue=" + BMOAdmin3x.varLoginChoiceKitchenQueue.ToString
        str += ":-SvarLoginChoiceOrderKiosk=" + BMOAdmin3x.varLoginChoiceOrderKiosk.ToString

        str += ":-SvarTitleFor80Enabled=" + BMOAdmin3x.varTitleFor80Enabled.ToString

        str += ":-SvarEmailCash=" + BMOAdmin3x.varEmailCash.ToString

        str += ":-SvarAttendanceBtnFontSize=" + BMOAdmin3x.varAttendanceBtnFontSize.ToString
        str += ":-SvarAttendanceBtnHeight=" + BMOAdmin3x.varAttendanceBtnHeight.ToString
        str += ":-SvarAttendanceBtnWidth=" + BMOAdmin3x.varAttendanceBtnWidth.ToString

        str += ":-SvarRFIDPayKeepOpen=" + BMOAdmin3x.varRFIDPayKeepOpen.ToString

        str += ":-SvarZReportGrossIncNet=" + BMOAdmin3x.varZReportGrossIncNet.ToString
        str += ":-SvarZReportGrossIncTax=" + BMOAdmin3x.varZReportGrossIncTax.ToString
        str += ":-SvarZReportGrossIncService=" + BMOAdmin3x.varZReportGrossIncService.ToString
        str += ":-SvarZReportGrossIncDiscount=" + BMOAdmin3x.varZReportGrossIncDiscount.ToString

        str += ":-SvarExportBatch=" + BMOAdmin3x.varExportBatch.ToString

        str += ":-SvarORA4Layout=" + BMOAdmin3x.varORA4Layout.ToString

        str += ":-SvarPosCompulQtyNotZero=" + BMOAdmin3x.varPosCompulQtyNotZero.ToString

        str += ":-SvarSendLastWeekReport=" + BMOAdmin3x.varSendLastWeekReport.ToString
        str += ":-SvarSendLastMonthReport=" + BMOAdmin3x.varSendLastMonthReport.ToString

        str += ":-SvarRedeemNoDiscountsAllowed=" + BMOAdmin3x.varRedeemNoDiscountsAllowed.ToString

        str += ":-SvarNeverAskConfirmationRemoveDiscForRedeem=" + BMOAdmin3x.varNeverAskConfirmationRemoveDiscForRedeem.ToString

        str += ":-SvarOrderAllowZeroTrans=" + BMOAdmin3x.varOrderAllowZeroTrans.ToString

        str += ":-SvarEnableNotificationSoundForAlert=" + BMOAdmin3x.varEnableNotificationSoundForAlert.ToString

        str += ":-SvarDtlGoodsExchange=" + BMOAdmin3x.varDtlGoodsExchange.ToString

        str += ":-SvarTblNoPositionTop=" + BMOAdmin3x.varTblNoPositionTop.ToString
        str += ":-SvarTblNoPositionBtm=" + BMOAdmin3x.varTblNoPositionBtm.ToString

        str += ":-SvarJobSheetNPDText=" + BMOAdmin3x.varJobSheetNPDText.ToString

        str += ":-SvarAutoReceiveQuickReceive=" + BMOAdmin3x.varAutoReceiveQuickReceive.ToString

        str += ":-SvarExportContName=" + BMOAdmin3x.varExportContName.ToString
        str += ":-SvarExportContPIC=" + BMOAdmin3x.varExportContPIC.ToString
        str += ":-SvarExportContNRIC=" + BMOAdmin3x.varExportContNRIC.ToString
        str += ":-SvarExportContAddress=" + BMOAdmin3x.varExportContAddress.ToString
        str += ":-SvarExportContPostCode=" + BMOAdmin3x.varExportContPostCode.ToString
        str += ":-SvarExportContCity=" + BMOAdmin3x.varExportContCity.ToString
        str += ":-SvarExportContState=" + BMOAdmin3x.varExportContState.ToString
        str += ":-SvarExportContEmail=" + BMOAdmin3x.varExportContEmail.ToString
        str += ":-SvarExportContMobile=" + BMOAdmin3x.varExportContMobile.ToString
        str += ":-SvarExportContPhone=" + BMOAdmin3x.varExportContPhone.ToString
        str += ":-SvarExportContHome=" + BMOAdmin3x.varExportContHome.ToString
        str += ":-SvarExportContFax=" + BMOAdmin3x.varExportContFax.ToString
        str += ":-SvarExportContRemark=" + BMOAdmin3x.varExportContRemark.ToString
        str += ":-SvarExportContCustomMemberNo=" + BMOAdmin3x.varExportContCustomMemberNo.ToString
        str += ":-SvarExportContDOB=" + BMOAdmin3x.varExportContDOB.ToString
        str += ":-SvarExportContAltEmail=" + BMOAdmin3x.varExportContAltEmail.ToString
        str += ":-SvarExportContAge=" + BMOAdmin3x.varExportContAge.ToString
        str += ":-SvarExportContGender=" + BMOAdmin3x.varExportContGender.ToString
        str += ":-SvarExportContJobPosition=" + BMOAdmin3x.varExportContJobPosition.ToString
        str += ":-SvarExportContJobField=" + BMOAdmin3x.varExportContJobField.ToString
        str += ":-SvarExportContJobCompany=" + BMOAdmin3x.varExportContJobCompany.ToString
        str += ":-SvarExportContInsertedOn=" + BMOAdmin3x.varExportContInsertedOn.ToString
        str += ":-SvarExportContPrepaid=" + BMOAdmin3x.varExportContPrepaid.ToString
        str += ":-SvarExportContRedeem=" + BMOAdmin3x.varExportContRedeem.ToString

        str += ":-SvarExportContLedgerAcc=" + BMOAdmin3x.varExportContLedgerAcc.ToString
        str += ":-SvarExportContSalutaion=" + BMOAdmin3x.varExportContSalutaion.ToString
        str += ":-SvarExportContCountry=" + BMOAdmin3x.varExportContCountry.ToString
        str += ":-SvarExportContWebAdd=" + BMOAdmin3x.varExportContWebAdd.ToString

        str += ":-SvarExportContPos=" + BMOAdmin3x.varExportContPos.ToString
        str += ":-SvarExportContTerm=" + BMOAdmin3x.varExportContTerm.ToString

        str += ":-SvarExportContStatus=" + BMOAdmin3x.varExportContStatus.ToString
        str += ":-SvarExportContContactGroup=" + BMOAdmin3x.varExportContContactGroup.ToString


        str += ":-SvarExportContMemberCat=" + BMOAdmin3x.varExportContMemberCat.ToString
        str += ":-SvarExportContMemberNo=" + BMOAdmin3x.varExportContMemberNo.ToString
        str += ":-SvarExportContMemberJoinDate=" + BMOAdmin3x.varExportContMemberJoinDate.ToString
        str += ":-SvarExportContMemberStatus=" + BMOAdmin3x.varExportContMemberStatus.ToString

        str += ":-SvarExportContEmployeeUsercode=" + BMOAdmin3x.varExportContEmployeeUsercode.ToString

        str += ":-SvarExportContCustType=" + BMOAdmin3x.varExportContCustType.ToString

        str += ":-SvarDtlNettTitle=" + BMOAdmin3x.varDtlNettTitle.ToString

        str += ":-SvarHideCustomerBirthday=" + BMOAdmin3x.varHideCustomerBirthday.ToString

        str += ":-SvarPercentCostOriPrice=" + BMOAdmin3x.varPercentCostOriPrice.ToString
        str += ":-SvarPercentCostSalePriceBefDisc=" + BMOAdmin3x.varPercentCostSalePriceBefDisc.ToString
        str += ":-SvarPercentCostSalePriceAfterDisc=" + BMOAdmin3x.varPercentCostSalePriceAfterDisc.ToString

        str += ":-SvarCloseShiftReportCategory=" + BMOAdmin3x.varCloseShiftReportCategory.ToString

        str += ":-SvarShowSalesAlert=" + BMOAdmin3x.varShowSalesAlert.ToString
        str += ":-SvarPrintSalesAlert=" + BMOAdmin3x.varPrintSalesAlert.ToString
        str += ":-SvarSalesAlertThreshold=" + BMOAdmin3x.varSalesAlertThreshold.ToString

        str += ":-SvarExportOrder=" + BMOAdmin3x.varExportOrder.ToString
        str += ":-SvarExportRemark=" + BMOAdmin3x.varExportRemark.ToString
        str += ":-SvarExportFirstLvlComm=" + BMOAdmin3x.varExportFirstLvlComm.ToString
        str += ":-SvarExportMaxCommission=" + BMOAdmin3x.varExportMaxCommission.ToString
        str += ":-SvarExportRedeemable=" + BMOAdmin3x.varExportRedeemable.ToString
        str += ":-SvarExportAffiliateModel=" + BMOAdmin3x.varExportAffiliateModel.ToString
        str += ":-SvarExportMustChangePrice=" + BMOAdmin3x.varExportMustChangePrice.ToString
        str += ":-SvarExportMushChangeQty=" + BMOAdmin3x.varExportMushChangeQty.ToString
        str += ":-SvarExportMfgExpCtrl=" + BMOAdmin3x.varExportMfgExpCtrl.ToString
        str += ":-SvarExportCustomExtCtrl=" + BMOAdmin3x.varExportCustomExtCtrl.ToString
        str += ":-SvarExportAutoAddLocker=" + BMOAdmin3x.varExportAutoAddLocker.ToString
        str += ":-SvarExportAutoPetthCashOut=" + BMOAdmin3x.varExportAutoPetthCashOut.ToString
        str += ":-SvarExportQtyLimitForDisc=" + BMOAdmin3x.varExportQtyLimitForDisc.ToString

        str += ":-SvarExportQtyLimitForTrans=" + BMOAdmin3x.varExportQtyLimitForTrans.ToString
        str += ":-SvarExportNonProfit=" + BMOAdmin3x.varExportNonProfit.ToString
        str += ":-SvarExportSerialCtrlOnline=" + BMOAdmin3x.varExportSerialCtrlOnline.ToString
        str += ":-SvarExportReloadCredit=" + BMOAdmin3x.varExportReloadCredit.ToString
        str += ":-SvarExportQtyByReceiptTime=" + BMOAdmin3x.varExportQtyByReceiptTime.ToString

        str += ":-SvarExportStatus=" + BMOAdmin3x.varExportStatus.ToString

        str += ":-SvarExportCustomerCheck=" + BMOAdmin3x.varExportCustomerCheck.ToString

        str += ":-SvarExportMinimumPrice=" + BMOAdmin3x.varExportMinimumPrice.ToString

        str += ":-SvarExportProperties=" + BMOAdmin3x.varExportProperties.ToString

        str += ":-SvarExportItemBtnColour=" + BMOAdmin3x.varExportItemBtnColour.ToString

        str += ":-SvarOrderStickerShowContactName=" + BMOAdmin3x.varOrderStickerShowContactName.ToString
        str += ":-SvarOrderStickerShowTotalPrice=" + BMOAdmin3x.varOrderStickerShowTotalPrice.ToString

        str += ":-SvarTinyScreen=" + BMOAdmin3x.varTinyScreen.ToString

        str += ":-SvarItemTextColor=" + BMOAdmin3x.varItemTextColor

        str += ":-SvarItemPrinterKitchenLayout=" + BMOAdmin3x.varItemPrinterKitchenLayout.ToString

        str += ":-SvarOrderText=" + BMOAdmin3x.varOrderText.ToString

        str += ":-SvarContactCompulMobilePhone=" + BMOAdmin3x.varContactCompulMobilePhone.ToString
        str += ":-SvarContactCompulIC=" + BMOAdmin3x.varContactCompulIC.ToString
        str += ":-SvarContactCompulAddress=" + BMOAdmin3x.varContactCompulAddress.ToString

        str += ":-SvarExportAutoHide=" + BMOAdmin3x.varExportAutoHide.ToString

        str += ":-SvarReceiptRunningNoByTerminal=" + BMOAdmin3x.varReceiptRunningNoByTerminal.ToString

        str += ":-SvarDualScreenRemoveBorders=" + BMOAdmin3x.varDualScreenRemoveBorders.ToString

        str += ":-SvarPettyCashInAuto=" + BMOAdmin3x.varPettyCashInAuto.ToString
        str += ":-SvarPettyCashInAutoValue=" + BMOAdmin3x.varPettyCashInAutoValue.ToString

        str += ":-SvarItemStickerTableNo=" + BMOAdmin3x.varItemStickerTableNo.ToString

        str += ":-SvarItemListColSqc=" + BMOAdmin3x.varItemListColSqc.ToString

        str += ":-SvarPosDisplayMarkPreviousOrder=" + BMOAdmin3x.varPosDisplayMarkPreviousOrder.ToString

        str += ":-SvarShowCustomerAging=" + BMOAdmin3x.varShowCustomerAging.ToString

        str += ":-SvarPosDisplayServiceByAutoConfirm=" + BMOAdmin3x.varPosDisplayServiceByAutoConfirm.ToString

        str += ":-SvarAutoDisableExtraDiscCalc=" + BMOAdmin3x.varAutoDisableExtraDiscCalc.ToString

        str += ":-SvarSQLAccInvPrefix=" + BMOAdmin3x.varSQLAccInvPrefix.ToString
        str += ":-SvarSQLAccNextInvNo=" + BMOAdmin3x.varSQLAccNextInvNo.ToString
        str += ":-SvarSQLAccInvNoLen=" + BMOAdmin3x.varSQLAccInvNoLen.ToString
        str += ":-SvarSQLAccUseReceiptNo=" + BMOAdmin3x.varSQLAccUseReceiptNo.ToString

        str += ":-SvarRedeemNotEarnedWithRedeemPay=" + BMOAdmin3x.varRedeemNotEarnedWithRedeemPay.ToString

        str += ":-SvarItemOptionsManual=" + BMOAdmin3x.varItemOptionsManual.ToString

        str += ":-SvarPosCompulPax=" + BMOAdmin3x.varPosCompulPax.ToString
        str += ":-SvarPosCompulPaxPopUp=" + BMOAdmin3x.varPosCompulPaxPopUp.ToString
        str += ":-SvarEnableCustomerNoTransAlert1=" + BMOAdmin3x.varEnableCustomerNoTransAlert1.ToString
        str += ":-SvarCustomerNoTransAlert1=" + BMOAdmin3x.varCustomerNoTransAlert1.ToString
        str += ":-SvarEnableCustomerNoTransAlert2=" + BMOAdmin3x.varEnableCustomerNoTransAlert2.ToString
        str += ":-SvarCustomerNoTransAlert2=" + BMOAdmin3x.varCustomerNoTransAlert2.ToString
        str += ":-SvarEnableCustomerNoTransAlert3=" + BMOAdmin3x.varEnableCustomerNoTransAlert3.ToString
        str += ":-SvarCustomerNoTransAlert3=" + BMOAdmin3x.varCustomerNoTransAlert3.ToString

        str += ":-SvarExportOptionsLimit=" + BMOAdmin3x.varExportOptionsLimit.ToString

        str += ":-SvarExportMustServiceBy=" + BMOAdmin3x.varExportMustServiceBy.ToString

        str += ":-SvarTitleForPO=" + BMOAdmin3x.varTitleForPO.ToString
        str += ":-SvarTitleForPOFont=" + BMOAdmin3x.varTitleForPOFont.ToString

        str += ":-SvarTourismTaxEnabled=" + BMOAdmin3x.varTourismTaxEnabled.ToString
        str += ":-SvarTourismTaxType=" + BMOAdmin3x.varTourismTaxType.ToString
        str += ":-SvarTourismTaxAmount=" + BMOAdmin3x.varTourismTaxAmount.ToString
        str += ":-SvarTourismTaxLabel=" + BMOAdmin3x.varTourismTaxLabel.ToString
        str += ":-SvarTourismTaxLabelLong=" + BMOAdmin3x.varTourismTaxLabelLong.ToString

        str += ":-SvarTourismTaxNo=" + BMOAdmin3x.varTourismTaxNo.ToString
        str += ":-SvarHeaderTourismTaxNo=" + BMOAdmin3x.varHeaderTourismTaxNo.ToString

        str += ":-SvarExportTourismTaxEnabled=" + BMOAdmin3x.varExportTourismTaxEnabled.ToString
        str += ":-SvarExportTourismTaxType=" + BMOAdmin3x.varExportTourismTaxType.ToString
        str += ":-SvarExportTourismTaxAmount=" + BMOAdmin3x.varExportTourismTaxAmount.ToString
        str += ":-SvarTourismTaxDesc=" + BMOAdmin3x.varTourismTaxDesc.ToString

        str += ":-SvarForceDeleteContact=" + BMOAdmin3x.varForceDeleteContact.ToString
        str += ":-SvarOptoJobSheetPrefix=" + BMOAdmin3x.varOptoJobSheetPrefix.ToString

        str += ":-SvarEnableMFGExpiryReminder1=" + BMOAdmin3x.varEnableMFGExpiryReminder1.ToString
        str += ":-SvarMFGExpiryReminderDay1=" + BMOAdmin3x.varMFGExpiryReminderDay1.ToString

        str += ":-SvarEnableMFGExpiryReminder2=" + BMOAdmin3x.varEnableMFGExpiryReminder2.ToString
        str += ":-SvarMFGExpiryReminderDay2=" + BMOAdmin3x.varMFGExpiryReminderDay2.ToString

        str += ":-SvarEnableMFGExpiryReminder3=" + BMOAdmin3x.varEnableMFGExpiryReminder3.ToString
        str += ":-SvarMFGExpiryReminderDay3=" + BMOAdmin3x.varMFGExpiryReminderDay3.ToString

        str += ":-SvarEnableCustomExpiryReminder1=" + BMOAdmin3x.varEnableCustomExpiryReminder1.ToString
        str += ":-SvarCustomExpiryReminderDay1=" + BMOAdmin3x.varCustomExpiryReminderDay1.ToString

        str += ":-SvarEnableCustomExpiryReminder2=" + BMOAdmin3x.varEnableCustomExpiryReminder2.ToString
        str += ":-SvarCustomExpiryReminderDay2=" + BMOAdmin3x.varCustomExpiryReminderDay2.ToString

        str += ":-SvarEnableCustomExpiryReminder3=" + BMOAdmin3x.varEnableCustomExpiryReminder3.ToString
        str += ":-SvarCustomExpiryReminderDay3=" + BMOAdmin3x.varCustomExpiryReminderDay3.ToString

        str += ":-SvarForceSelectedPriceForNewPriceScheme=" + BMOAdmin3x.varForceSelectedPriceForNewPriceScheme.ToString

        str += ":-SvarAlipayMerchantName=" + BMOAdmin3x.varAlipayMerchantName.ToString
        str += ":-SvarAlipayMerchantID=" + BMOAdmin3x.varAlipayMerchantID.ToString
        str += ":-SvarAlipayMerchantIndustry=" + BMOAdmin3x.varAlipayMerchantIndustry.ToString
        str += ":-SvarAlipayStoreID=" + BMOAdmin3x.varAlipayStoreID.ToString
        str += ":-SvarAlipayStoreName=" + BMOAdmin3x.varAlipayStoreName.ToString
        str += ":-SvarAlipayPartnerID=" + BMOAdmin3x.varAlipayPartnerID.ToString
        str += ":-SvarAlipayRequestGateway=" + BMOAdmin3x.varAlipayRequestGateway.ToString
        str += ":-SvarAlipayMD5Key=" + BMOAdmin3x.varAlipayMD5Key.ToString
        str += ":-SvarAlipaySubject=" + BMOAdmin3x.varAlipaySubject.ToString

        str += ":-SvarReceiptStatusTextDelivery=" + BMOAdmin3x.varReceiptStatusTextDelivery.ToString

        str += ":-SvarReceiptStatusSrvcDelivery=" + BMOAdmin3x.varReceiptStatusSrvcDelivery.ToString
        str += ":-SvarFooterDeliveryCharge=" + BMOAdmin3x.varFooterDeliveryCharge.ToString

        str += ":-SvarLimitPrepaidEachTrans=" + BMOAdmin3x.varLimitPrepaidEachTrans.ToString
        str += ":-SvarMaxPrepaidEachTrans=" + BMOAdmin3x.varMaxPrepaidEachTrans.ToString
        str += ":-SvarMaxPrepaidEachTransType=" + BMOAdmin3x.varMaxPrepaidEachTransType.ToString

        str += ":-SvarItemPrinterItemlistFontSize=" + BMOAdmin3x.varItemPrinterItemlistFontSize.ToString

        str += ":-SvarPosChkColWidth=" + BMOAdmin3x.varPosChkColWidth.ToString
        str += ":-SvarPosGeneralRowHeight=" + BMOAdmin3x.varPosGeneralRowHeight.ToString

        str += ":-SvarPrintCashBulk=" + BMOAdmin3x.varPrintCashBulk.ToString

        str += ":-SvarItemOptionPrice=" + BMOAdmin3x.varItemOptionPrice.ToString

        str += ":-SvarRFIDReadFixChars=" + nuRFIDReadFixChars.Value.ToString

        str += ":-SvarReportCustomerIC=" + BMOAdmin3x.varReportCustomerIC.ToString
        str += ":-SvarReportCustomerCustomMemberNo=" + BMOAdmin3x.varReportCustomerCustomMemberNo.ToString

        str += ":-SvarSearchCustomerColSqc=" + BMOAdmin3x.varSearchCustomerColSqc.ToString

        str += ":-SvarClearBtn=" + BMOAdmin3x.varClearBtn.ToString

        str += ":-SvarLimitPrepaidEachDay=" + BMOAdmin3x.varLimitPrepaidEachDay.ToString
        str += ":-SvarMaxPrepaidEachDay=" + BMOAdmin3x.varMaxPrepaidEachDay.ToString

        str += ":-SvarKitchenPrintReceiptDate=" + BMOAdmin3x.varKitchenPrintReceiptDate.ToString

        str += ":-SvarKitchenPrintLastUpdate=" + BMOAdmin3x.varKitchenPrintLastUpdate.ToString

        str += ":-SvarCSBackup=" + chkCSBackup.Checked.ToString

        str += ":-SvarSavePdfReportCloseShift=" + BMOAdmin3x.varSavePdfReportCloseShift.ToString
        str += ":-SvarSavePDFAt=" + BMOAdmin3x.varSavePDFAt.ToString

        str += ":-SvarNotifyKitchenChangeTable=" + BMOAdmin3x.varNotifyKitchenChangeTable.ToString

        str += ":-SvarProvideCreditAttend=" + BMOAdmin3x.varProvideCreditAttend.ToString
        str += ":-SvarProvideSubsidize=" + BMOAdmin3x.varProvideSubsidize.ToString

        str += ":-SvarSetRFIDAllowedTime=" + BMOAdmin3x.varSetRFIDAllowedTime.ToString
        str += ":-SvarRFIDAllowedTimeList=" + BMOAdmin3x.varRFIDAllowedTimeList.ToString

        str += ":-SvarExportAutoAddLockerDays=" + BMOAdmin3x.varExportAutoAddLockerDays.ToString

        str += ":-SvarEnableCustomerAgingAlert1=" + BMOAdmin3x.varEnableCustomerAgingAlert1.ToString
        str += ":-SvarCustomerAgingAlert1=" + BMOAdmin3x.varCustomerAgingAlert1.ToString
        str += ":-SvarEnableCustomerAgingAlert2=" + BMOAdmin3x.varEnableCustomerAgingAlert2.ToString
        str += ":-SvarCustomerAgingAlert2=" + BMOAdmin3x.varCustomerAgingAlert2.ToString
        str += ":-SvarEnableCustomerAgingAlert3=" + BMOAdmin3x.varEnableCustomerAgingAlert3.ToString
        str += ":-SvarCustomerAgingAlert3=" + BMOAdmin3x.varCustomerAgingAlert3.ToString

        str += ":-SvarShowMatchUnpaidOnly=" + BMOAdmin3x.varShowMatchUnpaidOnly.ToString

        str += ":-SvarLoginChoicePrepaidBalanceKiosk=" + BMOAdmin3x.varLoginChoicePrepaidBalanceKiosk.ToString

        str += ":-SvarAuthPriceLessThanCost=" + BMOAdmin3x.varAuthPriceLessThanCost.ToString
        str += ":-SvarAuthPriceLessMinPrice=" + BMOAdmin3x.varAuthPriceLessMinPrice.ToString

        str += ":-SvarExportContNationality=" + BMOAdmin3x.varExportContNationality.ToString
        str += ":-SvarExportContRace=" + BMOAdmin3x.varExportContRace.ToString

        str += ":-SvarExportContCreditBalResetFre=" + BMOAdmin3x.varExportContCreditBalResetFre.ToString
        str += ":-SvarExportContCreditBalResetVal=" + BMOAdmin3x.varExportContCreditBalResetVal.ToString

        str += ":-SvarDCCharges=" + BMOAdmin3x.varDCCharges.ToString


        str += ":-SvarItemStickerReceiptNo=" + BMOAdmin3x.varItemStickerReceiptNo.ToString
        str += ":-SvarItemStickerReceiptDate=" + BMOAdmin3x.varItemStickerReceiptDate.ToString

        str += ":-SvarLEDDisplay=" + BMOAdmin3x.varLEDDisplay.ToString

        str += ":-SvarDisableTimer=" + BMOAdmin3x.varDisableTimer.ToString

        str += ":-SvarQueueLedPort=" + BMOAdmin3x.varQueueLedPort.ToString

        str += ":-SvarItemBtnShowOnhand=" + BMOAdmin3x.varItemBtnShowOnhand.ToString

        str += ":-SvarExportContMembershipFrom=" + BMOAdmin3x.varExportContMembershipFrom.ToString
        str += ":-SvarExportContMembershipTo=" + BMOAdmin3x.varExportContMembershipTo.ToString

        str += ":-SvarFTPTable=" + BMOAdmin3x.varFTPTable.ToString

        str += ":-SvarExportPriceCode=" + BMOAdmin3x.varExportPriceCode.ToString

        str += ":-SvarDisableMembershipExpiryChecks=" + BMOAdmin3x.varDisableMembershipExpiryChecks.ToString
        str += ":-SvarDisableComboboxContactUpdate=" + BMOAdmin3x.varDisableComboboxContactUpdate.ToString
        str += ":-SvarDisableEventReminder=" + BMOAdmin3x.varDisableEventReminder.ToString
        str += ":-SvarDisableInstallmentAlert=" + BMOAdmin3x.varDisableInstallmentAlert.ToString
        str += ":-SvarDisableFTPUpload=" + BMOAdmin3x.varDisableFTPUpload.ToString
        str += ":-SvarDisableReceiptAlert=" + BMOAdmin3x.varDisableReceiptAlert.ToString
        str += ":-SvarDisableOnlineContactChecks=" + BMOAdmin3x.varDisableOnlineContactChecks.ToString

        str += ":-SvarRecordPasswordAuth=" + BMOAdmin3x.varRecordPasswordAuth.ToString

        str += ":-SvarPosCompulTableNoReceiptStatus=" + BMOAdmin3x.varPosCompulTableNoReceiptStatus.ToString

        str += ":-SvarAuto_loginUse=" + chkLoginAuto.Checked.ToString
        str += ":-SvarAuto_loginUsername=" + BMOAdmin3x.varAuto_loginUsername.ToString
        str += ":-SvarAuto_loginPassword=" + BMOAdmin3x.varAuto_loginPassword.ToString
        str += ":-SvarItemNameWithNick=" + BMOAdmin3x.varItemNameWithNick.ToString
        str += ":-SvarItemType=" + BMOAdmin3x.varItemType.ToString

        str += ":-SvarLimitRedeemEachDay=" + BMOAdmin3x.varLimitRedeemEachDay.ToString
        str += ":-SvarMaxRedeemEachDay=" + BMOAdmin3x.varMaxRedeemEachDay.ToString

        str += ":-SvarSplitOptionList=" + BMOAdmin3x.varSplitOptionList.ToString

        str += ":-SvarAlertWhenSelectExpiredCustomer=" + BMOAdmin3x.varAlertWhenSelectExpiredCustomer.ToString

        str += ":-SvarDisableMembershipPriceExpiredCust=" + BMOAdmin3x.varDisableMembershipPriceExpiredCust.ToString

        str += ":-SvarIncItemOnHandSearch=" + BMOAdmin3x.varIncItemOnHandSearch.ToString

        str += ":-SvarAffiliateRoundUp=" + BMOAdmin3x.varAffiliateRoundUp.ToString
        str += ":-SvarAffiliateRoundUpMethod=" + BMOAdmin3x.varAffiliateRoundUpMethod.ToString

        str += ":-SvarQuickReceiveManualClear=" + BMOAdmin3x.varQuickReceiveManualClear.ToString

        str += ":-SvarReceiptFontFamilyA4=" + BMOAdmin3x.varReceiptFontFamilyA4.ToString

        str += ":-SvarPrinterFontSizeA4=" + BMOAdmin3x.varPrinterFontSizeA4.ToString
        str += ":-SvarRoundFontSizeA4=" + BMOAdmin3x.varRoundFontSizeA4.ToString
        str += ":-SvarChangeFontSizeA4=" + BMOAdmin3x.varChangeFontSizeA4.ToString
        str += ":-SvarContactFontSizeA4=" + BMOAdmin3x.varContactFontSizeA4.ToString
        str += ":-SvarNettFontSizeA4=" + BMOAdmin3x.varNettFontSizeA4.ToString
        str += ":-SvarTenderedFontSizeA4=" + BMOAdmin3x.varTenderedFontSizeA4.ToString

        str += ":-SvarItemFontSizeA4=" + BMOAdmin3x.varItemFontSizeA4.ToString
        str += ":-SvarTablePaxFontSizeA4=" + BMOAdmin3x.varTablePaxFontSizeA4.ToString
        str += ":-SvarDiscountFontSizeA4=" + BMOAdmin3x.varDiscountFontSizeA4.ToString

        str += ":-SvarCloseAfterReceive=" + BMOAdmin3x.varCloseAfterReceive.ToString

        str += ":-SvarImportGeneralLedger=" + BMOAdmin3x.varImportGeneralLedger.ToString
        str += ":-SvarImportInventoryItemBalance=" + BMOAdmin3x.varImportInventoryItemBalance.ToString
        str += ":-SvarImportReceiptList=" + BMOAdmin3x.varImportReceiptList.ToString

        str += ":-SvarFooterSrvcDesc=" + BMOAdmin3x.varFooterSrvcDesc.ToString
        str += ":-SvarSrvcChargeLabel=" + BMOAdmin3x.varSrvcChargeLabel.ToString

        str += ":-SvarPrepaidKeypadButtons=" + BMOAdmin3x.varPrepaidKeypadButtons.ToString

        str += ":-SvarFooterServiceCharge=" + BMOAdmin3x.varFooterServiceCharge.ToString

        str += ":-SvarReceiptContactPIC=" + BMOAdmin3x.varReceiptContactPIC.ToString
        str += ":-SvarReceiptContactCustomMemNo=" + BMOAdmin3x.varReceiptContactCustomMemNo.ToString

        str += ":-SvarWebcamSnapEnabled=" + BMOAdmin3x.varWebcamSnapEnabled.ToString
        str += ":-SvarWebcamSnapDays=" + BMOAdmin3x.varWebcamSnapDays.ToString

        str += ":-SvarExportPriceType=" + BMOAdmin3x.varExportPriceType.ToString
        str += ":-SvarExportPriceTypeAmount=" + BMOAdmin3x.varExportPriceTypeAmount.ToString

        str += ":-SvarExportWeight=" + BMOAdmin3x.varExportWeight.ToString
        str += ":-SvarExportLength=" + BMOAdmin3x.varExportLength.ToString
        str += ":-SvarExportHeight=" + BMOAdmin3x.varExportHeight.ToString
        str += ":-SvarExportWidth=" + BMOAdmin3x.varExportWidth.ToString

        str += ":-SvarReceiptWithBarcodeFooter=" + BMOAdmin3x.varReceiptWithBarcodeFooter.ToString

        str += ":-SvarExportItemOptions=" + BMOAdmin3x.varExportItemOptions.ToString

        str += ":-SvarReceiptCustomLayout80=" + BMOAdmin3x.varReceiptCustomLayout80.ToString
        str += ":-SvarReceiptCustomLayoutA4=" + BMOAdmin3x.varReceiptCustomLayoutA4.ToString

        str += ":-SvarCustomLayoutItemSticker=" + BMOAdmin3x.varCustomLayoutItemSticker.ToString
        str += ":-SvarCustomLayoutItemStickerEnabled=" + BMOAdmin3x.varCustomLayoutItemStickerEnabled.ToString

        str += ":-SvarAttnTypeDefaultTimer=" + BMOAdmin3x.varAttnTypeDefaultTimer.ToString

        str += ":-SvarAuthByMemberStatus=" + chkAuthByMemberStatus.Checked.ToString

        str += ":-SvarAuthByContactStatus=" + chkAuthByContactStatus.Checked.ToString
        str += ":-SvarAttnAuthByMemberStatus=" + BMOAdmin3x.varAttnAuthByMemberStatus.ToString
        str += ":-SvarAttnAuthByContactStatus=" + BMOAdmin3x.varAttnAuthByContactStatus.ToString

        str += ":-SvarAttnAuthByWorkPattern=" + BMOAdmin3x.varAttnAuthByWorkPattern.ToString

        str += ":-SvarContactUniqueMobilePhone=" + BMOAdmin3x.varContactUniqueMobilePhone.ToString
        str += ":-SvarContactUniqueIC=" + BMOAdmin3x.varContactUniqueIC.ToString

        str += ":-SvarAppTableTimeOverlap=" + BMOAdmin3x.varAppTableTimeOverlap.ToString
        str += ":-SvarAppAssignTimeOverlap=" + BMOAdmin3x.varAppAssignTimeOverlap.ToString

        str += ":-SvarServiceByRecommend=" + BMOAdmin3x.varServiceByRecommend.ToString

        str += ":-SvarApptNew=" + BMOAdmin3x.varApptNew.ToString
        str += ":-SvarApptExpired=" + BMOAdmin3x.varApptExpired.ToString
        str += ":-SvarApptCompleted=" + BMOAdmin3x.varApptCompleted.ToString
        str += ":-SvarApptNewHours=" + BMOAdmin3x.varApptNewHours.ToString

        str += ":-SvariSMSUserAgreement=" + BMOAdmin3x.variSMSUserAgreement.ToString

        str += ":-SvarMFGSequencial=" + BMOAdmin3x.varMFGSequencial.ToString

        ' From here on, entries are joined with "&". Every operand is already a string, so the
        ' result is the same as with "+".
        str += ":-SvarPagerEnable=" & BMOAdmin3x.varPagerEnable.ToString
        str += ":-SvarPagerQty=" & BMOAdmin3x.varPagerQty.ToString
        str += ":-SvarPagerCompul=" & BMOAdmin3x.varPagerCompul.ToString
        str += ":-SvarPagerPopupCompul=" & BMOAdmin3x.varPagerPopupCompul.ToString

        str += ":-SvarExportShelfLife=" & BMOAdmin3x.varExportShelfLife.ToString
        str += ":-Svar7SegLEDDisplay=" & BMOAdmin3x.var7SegLEDDisplay.ToString

        str += ":-SvarDisplayCurrentBranchCust=" & BMOAdmin3x.varDisplayCurrentBranchCust.ToString

        str += ":-SvarExportContGSTNo=" & BMOAdmin3x.varExportContGSTNo.ToString
        str += ":-SvarExportContBranch=" & BMOAdmin3x.varExportContBranch.ToString

        str += ":-SvarDefItemSalesGL=" & BMOAdmin3x.varDefItemSalesGL
        str += ":-SvarDefItemPurchaseGL=" & BMOAdmin3x.varDefItemPurchaseGL
        str += ":-SvarDefItemCOGGL=" & BMOAdmin3x.varDefItemCOGGL
        str += ":-SvarDefReceiptCustGL=" & BMOAdmin3x.varDefReceiptCustGL
        str += ":-SvarDefReceiptDiscGL=" & BMOAdmin3x.varDefReceiptDiscGL

        str += ":-SvarPetJobSheetPrefix=" & BMOAdmin3x.varPetJobSheetPrefix

        str += ":-SvarZReportCollectedInsertDate=" & BMOAdmin3x.varZReportCollectedInsertDate.ToString
        str += ":-SvarZReportCollectedReceiptDate=" & BMOAdmin3x.varZReportCollectedReceiptDate.ToString

        str += ":-SvarPrepaidExactButton=" & BMOAdmin3x.varPrepaidExactButton.ToString
        str += ":-SvarPrepaidAllButton=" & BMOAdmin3x.varPrepaidAllButton.ToString
        str += ":-SvarPrepaidAcceptButton=" & BMOAdmin3x.varPrepaidAcceptButton.ToString

        str += ":-SvarLimitPrepaidEachMonth=" & BMOAdmin3x.varLimitPrepaidEachMonth.ToString
        str += ":-SvarMaxPrepaidEachMonth=" & BMOAdmin3x.varMaxPrepaidEachMonth.ToString

        str += ":-SvarExportAutoAddServBy=" & BMOAdmin3x.varExportAutoAddServBy.ToString

        str += ":-SvarSaveTransContactIfNotExists=" & BMOAdmin3x.varSaveTransContactIfNotExists.ToString

        str += ":-SvarFTPPOSOffBetween=" & BMOAdmin3x.varFTPPOSOffBetween.ToString
        str += ":-SvarFTPPOSOffBetweenTime=" & BMOAdmin3x.varFTPPOSOffBetweenTime.ToString
        str += ":-SvarFTPPOSOffBetweenAMPM=" & BMOAdmin3x.varFTPPOSOffBetweenAMPM.ToString
        str += ":-SvarFTPPOSOffBetweenHours=" & BMOAdmin3x.varFTPPOSOffBetweenHours.ToString

        str += ":-SvarQueueCustomAlertSound=" & BMOAdmin3x.varQueueCustomAlertSound.ToString

        str += ":-SvarNeverShowReminderAverageCostNewItem=" & BMOAdmin3x.varNeverShowReminderAverageCostNewItem.ToString
        str += ":-SvarNeverShowReminderAverageCostEditItem=" & BMOAdmin3x.varNeverShowReminderAverageCostEditItem.ToString

        str += ":-SvarFooterDiscText=" & BMOAdmin3x.varFooterDiscText.ToString

        str += ":-Svar2ndHideRowCheckedRow=" & BMOAdmin3x.var2ndHideRowCheckedRow.ToString

        str += ":-SvarKitchenSplitEachCategory=" & BMOAdmin3x.varKitchenSplitEachCategory.ToString
        str += ":-SvarKitchenSplitEachCategoryWindowState=" & BMOAdmin3x.varKitchenSplitEachCategoryWindowState.ToString

        str += ":-SvarZReportFloat=" & BMOAdmin3x.varZReportFloat.ToString

        str += ":-SvarFTPPath=" & BMOAdmin3x.varFTPPath.ToString

        str += ":-SvarIpay88MerchantKey=" & BMOAdmin3x.varIpay88MerchantKey.ToString
        str += ":-SvarIpay88MerchantCode=" & BMOAdmin3x.varIpay88MerchantCode.ToString

        str += ":-SvarPrepaidBlockPartialPay=" & BMOAdmin3x.varPrepaidBlockPartialPay.ToString

        str += ":-SvarLockerPrintOutSlip=" & BMOAdmin3x.varLockerPrintOutSlip.ToString

        str += ":-SvarWeightAutoGetWeight=" & BMOAdmin3x.varWeightAutoGetWeight.ToString

        str += ":-SvarRunnerEnableUploadReceipts=" & BMOAdmin3x.varRunnerEnableUploadReceipts.ToString
        str += ":-SvarRunnerUploadReceiptsOld=" & BMOAdmin3x.varRunnerUploadReceiptsOld.ToString

        str += ":-SvarRedeemDisabledExpiredMembership=" & BMOAdmin3x.varRedeemDisabledExpiredMembership.ToString

        str += ":-SvarSQLAccExportLoc=" & BMOAdmin3x.varSQLAccExportLoc.ToString
        str += ":-SvarSQLACCExportCat=" & BMOAdmin3x.varSQLACCExportCat.ToString
        str += ":-SvarSQLACCExportRecp=" & BMOAdmin3x.varSQLACCExportRecp.ToString
        str += ":-SvarSQLACCExportCatItem=" & BMOAdmin3x.varSQLACCExportCatItem.ToString
        str += ":-SvarSQLACCExportCust=" & BMOAdmin3x.varSQLACCExportCust.ToString

        str += ":-SvarQtyByTimeFree10Min=" & BMOAdmin3x.varQtyByTimeFree10Min.ToString

        str += ":-SvarLoginChoiceQueueNumber=" & BMOAdmin3x.varLoginChoiceQueueNumber.ToString
        str += ":-SvarLoginChoiceQueueKitchen=" & BMOAdmin3x.varLoginChoiceQueueKitchen.ToString

        str += ":-SvarShowIntroducerTree=" & BMOAdmin3x.varShowIntroducerTree.ToString

        str += ":-SvarPosCompulServiceByUsingOpenedBy=" & BMOAdmin3x.varPosCompulServiceByUsingOpenedBy.ToString

        str += ":-SvarAttnClockAllowUsernameAuth=" & BMOAdmin3x.varAttnClockAllowUsernameAuth.ToString

        str += ":-SvarImportAdjustments=" & BMOAdmin3x.varImportAdjustments.ToString
        str += ":-SvarImportInventoryReceive=" & BMOAdmin3x.varImportInventoryReceive.ToString

        str += ":-SvarBackupDeleteConfirm=" & BMOAdmin3x.varBackupDeleteConfirm.ToString

        str += ":-SvarContactListMemberExpiryHighlightDays=" & BMOAdmin3x.varContactListMemberExpiryHighlightDays.ToString

        str += ":-Svardob_highlight_days=" & BMOAdmin3x.vardob_highlight_days.ToString
        str += ":-Svargroup_Expiry_highlight_days=" & BMOAdmin3x.vargroup_Expiry_highlight_days.ToString

        str += ":-SvaruseISMS=" & BMOAdmin3x.varuseISMS.ToString
        str += ":-SvaruseXpressWaiterApp=" & BMOAdmin3x.varuseXpressWaiterApp.ToString

        str += ":-SvarExportContUpline=" & BMOAdmin3x.varExportContUpline.ToString
        str += ":-SvarExportContReferrer=" & BMOAdmin3x.varExportContReferrer.ToString
        str += ":-SvarExportContRecommender=" & BMOAdmin3x.varExportContRecommender.ToString
        str += ":-SvarExportContSponsor=" & BMOAdmin3x.varExportContSponsor.ToString
        str += ":-SvarExportContIbo=" & BMOAdmin3x.varExportContIbo.ToString

        str += ":-SvarEmailReportAttachCSV=" & BMOAdmin3x.varEmailReportAttachCSV.ToString

        str += ":-SvarAutoEmailReportCloseShiftAttachCSV=" & BMOAdmin3x.varAutoEmailReportCloseShiftAttachCSV.ToString

        str += ":-SvarExportAutoGetWeight=" & BMOAdmin3x.varExportAutoGetWeight.ToString

        str += ":-SvarExportWebsite=" & BMOAdmin3x.varExportWebsite.ToString
        str += ":-SvarExportUseLater=" & BMOAdmin3x.varExportUseLater.ToString

        str += ":-SvarQnumBgImg=" & BMOAdmin3x.varQnumBgImg.ToString

        str += ":-SvarScanMethod2=" & BMOAdmin3x.varScanMethod2.ToString

        str += ":-SvarQmanagerLayout=" & BMOAdmin3x.varQmanagerLayout.ToString

        str += ":-SvarExportLifeTimeQty=" & BMOAdmin3x.varExportLifeTimeQty.ToString

        str += ":-SvarReceiptless=" & BMOAdmin3x.varReceiptless.ToString

        str += ":-SvarItemBtnShowPrice=" & BMOAdmin3x.varItemBtnShowPrice.ToString

        str += ":-SvarReceiptlessReqPhone=" & BMOAdmin3x.varReceiptlessReqPhone.ToString

        str += ":-SvarScreenImageWidth=" & BMOAdmin3x.varScreenImageWidth.ToString

        str += ":-SvarScreenImageBottomHeight=" & BMOAdmin3x.varScreenImageBottomHeight.ToString

        str += ":-Svar2ndScreenFontSize=" & BMOAdmin3x.var2ndScreenFontSize.ToString

        str += ":-SvarDualScreenWordWrap=" & BMOAdmin3x.varDualScreenWordWrap.ToString

        str += ":-SvarRedeemRatio=" & BMOAdmin3x.varRedeemRatio.ToString

        str += ":-SvarThemeBackColor=" & BMOAdmin3x.varThemeBackColor.ToString
        str += ":-SvarThemeForeColor=" & BMOAdmin3x.varThemeForeColor.ToString
        str += ":-SvarThemeItemPanelBackColor=" & BMOAdmin3x.varThemeItemPanelBackColor.ToString

        ' This key and "runnerwindow" have no "var" prefix. The reader looks them up by exactly
        ' these names.
        str += ":-SbackgroundSync=" + chkBackgroundSync.Checked.ToString


        ' The window state is stored as the list index, and -1 when nothing is selected.
        str += ":-Srunnerwindow=" + cboWindowsState.SelectedIndex.ToString
        str += ":-SvarPosBorder=" & BMOAdmin3x.varPosBorder.ToString

        str += ":-SvarContactMobilePhoneEnforceE164=" & BMOAdmin3x.varContactMobilePhoneEnforceE164.ToString

        str += ":-SvarBlockVoidReceiptAfterDays=" & BMOAdmin3x.varBlockVoidReceiptAfterDays.ToString

        str += ":-SvarAttnClockAllowBizcloudAppAuth=" & BMOAdmin3x.varAttnClockAllowBizcloudAppAuth.ToString

        str += ":-SvarBackgroundSyncAttn=" + chkBackgroundSyncAttn.Checked.ToString

        str += ":-SvarCCTVModel=" + cboCCTVModel.Text
        str += ":-SvarCCTVAdminUn=" + txtCCTVAdminUn.Text
        str += ":-SvarCCTVAdminPwd=" + txtCCTVAdminPwd.Text
        str += ":-SvarCCTVOnvifUn=" + txtOnvifUn.Text
        str += ":-SvarCCTVOnvifPwd=" + txtOnvifPwd.Text
        str += ":-SvarCCTVIP=" + txtCCTVIP.Text
        str += ":-SvarCCTVEnable=" + chkCCTVEnable.Checked.ToString

        str += ":-SvarAlertEmailToAdmin=" & BMOAdmin3x.varAlertEmailToAdmin.ToString

        str += ":-SvarAutoClearOrderChangeTable=" & BMOAdmin3x.varAutoClearOrderChangeTable.ToString

        str += ":-SvarNeverShowMsgCreditCardSwiped=" & BMOAdmin3x.varNeverShowMsgCreditCardSwiped.ToString

        str += ":-SvarWeightTMAA=" & BMOAdmin3x.varWeightTMAA.ToString
        str += ":-SvarWeightPS1X=" & BMOAdmin3x.varWeightPS1X.ToString

        str += ":-SvarAllowPrepaidCreditOnReload=" & BMOAdmin3x.varAllowPrepaidCreditOnReload.ToString

        str += ":-SvarDualScreenPrepaid=" & BMOAdmin3x.varDualScreenPrepaid.ToString
        str += ":-SvarDualScreenInternal=" & BMOAdmin3x.varDualScreenInternal.ToString

        str += ":-SvarKitchenCustomLayoutCustomer=" & BMOAdmin3x.varKitchenCustomLayoutCustomer.ToString
        str += ":-SvarKitchenCustomLayoutKitchen=" & BMOAdmin3x.varKitchenCustomLayoutKitchen.ToString

        str += ":-SvarPermissiblePriceDeviation=" & BMOAdmin3x.varPermissiblePriceDeviation.ToString

        str += ":-SvarDisableUsePriceCodeInRemark=" & BMOAdmin3x.varDisableUsePriceCodeInRemark.ToString

        str += ":-SvarMainCustomerFP=" & BMOAdmin3x.varMainCustomerFP.ToString
        str += ":-SvarMainCustomerFPDesign=" & BMOAdmin3x.varMainCustomerFPDesign.ToString
        str += ":-SvarMainCustomerFPInfoTimer=" & BMOAdmin3x.varMainCustomerFPInfoTimer.ToString

        str += ":-SvarEnableCashDrawerKickCommand=" & BMOAdmin3x.varEnableCashDrawerKickCommand.ToString
        str += ":-SvarCashDrawerKickCommandPrinter=" & BMOAdmin3x.varCashDrawerKickCommandPrinter.ToString
        str += ":-SvarCashDrawerKickCommand=" & BMOAdmin3x.varCashDrawerKickCommand.ToString

        ' Both numeric boxes are saved from Value, so a reset day of 15 is written as "15".
        str += ":-SvarPrepaidResetMonthlyOn=" + nuPrepaidResetMonthlyOn.Value.ToString

        str += ":-SvarBackgroundSyncFullChance=" + nuBackgroundSyncFullChance.Value.ToString

        str += ":-SvarOfflineModeAllowDuplicateContact=" & BMOAdmin3x.varOfflineModeAllowDuplicateContact.ToString

        str += ":-SvarAutoCloseMsgBoxOutOfStock=" & BMOAdmin3x.varAutoCloseMsgBoxOutOfStock.ToString

        str += ":-SvarExportDailyQty=" & BMOAdmin3x.varExportDailyQty.ToString

        str += ":-SvarCashBMOPushNotification=" & BMOAdmin3x.varCashBMOPushNotification.ToString
        str += ":-SvarExportMustChangeRemark=" & BMOAdmin3x.varExportMustChangeRemark.ToString
        str += ":-SvarExportWorkmanship=" & BMOAdmin3x.varExportWorkmanship.ToString
        str += ":-SvarNeverShowMsgOverwriteRemark=" & BMOAdmin3x.varNeverShowMsgOverwriteRemark.ToString

        str += ":-SvarInvoiceCustomLayout=" & BMOAdmin3x.varInvoiceCustomLayout.ToString
        str += ":-SvarORCustomLayout=" & BMOAdmin3x.varORCustomLayout.ToString

        str += ":-SvarExportSalesGL=" & BMOAdmin3x.varExportSalesGL.ToString
        str += ":-SvarExportPurchaseGL=" & BMOAdmin3x.varExportPurchaseGL.ToString
        str += ":-SvarExportCOGSGL=" & BMOAdmin3x.varExportCOGSGL.ToString

        str += ":-SvarCCChargesMinPayAmount=" & BMOAdmin3x.varCCChargesMinPayAmount.ToString

        str += ":-SvarDefSalesGL=" & BMOAdmin3x.varDefSalesGL.ToString

        str += ":-SvarItemAutoGenerateGL=" & BMOAdmin3x.varItemAutoGenerateGL.ToString

        str += ":-SvarAlertPushNotification=" & BMOAdmin3x.varAlertPushNotification.ToString

        str += ":-SvarEnableVehicleNextServiceReminder1=" & BMOAdmin3x.varEnableVehicleNextServiceReminder1.ToString
        str += ":-SvarVehicleNextServiceReminderDay1=" & BMOAdmin3x.varVehicleNextServiceReminderDay1.ToString
        str += ":-SvarEnableVehicleNextServiceReminder2=" & BMOAdmin3x.varEnableVehicleNextServiceReminder2.ToString
        str += ":-SvarVehicleNextServiceReminderDay2=" & BMOAdmin3x.varVehicleNextServiceReminderDay2.ToString
        str += ":-SvarEnableVehicleNextServiceReminder3=" & BMOAdmin3x.varEnableVehicleNextServiceReminder3.ToString
        str += ":-SvarVehicleNextServiceReminderDay3=" & BMOAdmin3x.varVehicleNextServiceReminderDay3.ToString

        str += ":-SvarExportVideoLink=" & BMOAdmin3x.varExportVideoLink.ToString
        str += ":-SvarExportVideoDuration=" & BMOAdmin3x.varExportVideoDuration.ToString

        str += ":-SvarExportMaxCommissionType=" & BMOAdmin3x.varExportMaxCommissionType.ToString

        str += ":-SvarCloseShiftNoUnpaid=" & BMOAdmin3x.varCloseShiftNoUnpaid.ToString

        str += ":-SvarInsertGLWhenRecPO=" & BMOAdmin3x.varInsertGLWhenRecPO.ToString

        str += ":-SvarStockRcvUpdateFixCost=" & BMOAdmin3x.varStockRcvUpdateFixCost.ToString

        str += ":-SvarDDNS=" & BMOAdmin3x.varDDNS.ToString

        str += ":-SdefaultPaymentTerminal=" & BMOAdmin3x.defaultPaymentTerminal
        str += ":-SdefaultPaymentTerminalIP=" & BMOAdmin3x.defaultPaymentTerminalIP
        str += ":-SdefaultPaymentTerminalPort=" & BMOAdmin3x.defaultPaymentTerminalPort

        str += ":-SvarAutoCheckPhysicalCheck=" & BMOAdmin3x.varAutoCheckPhysicalCheck.ToString

        str += ":-SvarLimitRedeemEachTrans=" & BMOAdmin3x.varLimitRedeemEachTrans.ToString
        str += ":-SvarMaxRedeemEachTrans=" & BMOAdmin3x.varMaxRedeemEachTrans.ToString
        str += ":-SvarMaxRedeemEachTransType=" & BMOAdmin3x.varMaxRedeemEachTransType.ToString

        str += ":-SvarExportCannotPayWithPrepaid=" & BMOAdmin3x.varExportCannotPayWithPrepaid.ToString

        str += ":-SvarAutoCheckRedeemable=" & BMOAdmin3x.varAutoCheckRedeemable.ToString

        str += ":-SvarExportTaxGLAcc=" & BMOAdmin3x.varExportTaxGLAcc.ToString

        str += ":-SvarExportInputTaxEnabled=" & BMOAdmin3x.varExportInputTaxEnabled.ToString
        str += ":-SvarExportInputTaxType=" & BMOAdmin3x.varExportInputTaxType.ToString
        str += ":-SvarExportInputTaxAmount=" & BMOAdmin3x.varExportInputTaxAmount.ToString
        str += ":-SvarExportInputTaxCode=" & BMOAdmin3x.varExportInputTaxCode.ToString
        str += ":-SvarExportInputTaxGLAcc=" & BMOAdmin3x.varExportInputTaxGLAcc.ToString

        str += ":-SvarLockerPrintInSlip=" & BMOAdmin3x.varLockerPrintInSlip.ToString

        str += ":-SvarPrepaidMinReceiptTotal=" & BMOAdmin3x.varPrepaidMinReceiptTotal.ToString
        str += ":-SvarPrepaidMinReceiptTotalValue=" & BMOAdmin3x.varPrepaidMinReceiptTotalValue.ToString

        str += ":-SvarRedeemMinReceiptTotal=" & BMOAdmin3x.varRedeemMinReceiptTotal.ToString

        str += ":-SvarRedeemMinReceiptTotalValue=" & BMOAdmin3x.varRedeemMinReceiptTotalValue.ToString

        str += ":-SvarPrepaidBlockInsertAmt=" & BMOAdmin3x.varPrepaidBlockInsertAmt.ToString

        str += ":-SvarZReportTaxInSales=" & BMOAdmin3x.varZReportTaxInSales.ToString
        str += ":-SvarZReportVirtualInCollected=" & BMOAdmin3x.varZReportVirtualInCollected.ToString

        str += ":-SvarAutoInsertOnHandQty=" & BMOAdmin3x.varAutoInsertOnHandQty.ToString
        str += ":-SvarAutoInsertLastRecvQty=" & BMOAdmin3x.varAutoInsertLastRecvQty.ToString

        str += ":-SvarDefReceiptOtherGL=" & BMOAdmin3x.varDefReceiptOtherGL.ToString

        str += ":-SvarPosCompulCashInEveryday=" & BMOAdmin3x.varPosCompulCashInEveryday.ToString

        str += ":-SvarQuickReceiveUpdateFixCost=" & BMOAdmin3x.varQuickReceiveUpdateFixCost.ToString

        str += ":-SvarRecordPosDelete=" & BMOAdmin3x.varRecordPosDelete.ToString

        str += ":-SvarPrepaidInsufficientEnabled=" & BMOAdmin3x.varPrepaidInsufficientEnabled.ToString
        str += ":-SvarPrepaidInsufficient=" & BMOAdmin3x.varPrepaidInsufficient.ToString

        str += ":-SvarQnumL2PrepareLimit=" & BMOAdmin3x.varQnumL2PrepareLimit.ToString
        str += ":-SvarQnumL2CollectLimit=" & BMOAdmin3x.varQnumL2CollectLimit.ToString

        str += ":-SvarEmailVendorReport=" & BMOAdmin3x.varEmailVendorReport.ToString
        str += ":-SvarEmailVendorReportAll=" & BMOAdmin3x.varEmailVendorReportAll.ToString

        str += ":-SvarDualScreenRedeem=" & BMOAdmin3x.varDualScreenRedeem.ToString

        str += ":-SvarRFIDByPassAllowedTime=" & BMOAdmin3x.varRFIDByPassAllowedTime.ToString


        ' The new settings are written to a ".tmp" file beside the real one first. If Encrypt or
        ' SaveToFile throws, the current settings file has not been touched yet.
        fileloc_tmp = generalSettingFileloc & ".tmp"
        Try

            bmoDes.SaveToFile(bmoDes.Encrypt(str), fileloc_tmp)
            ' The old file is deleted before the copy because FileInfo.CopyTo without the
            ' overwrite flag throws an IOException when the target exists. On a first save, when
            ' there is no settings file yet, FileInfo.Delete does nothing instead of throwing.
            ' Between this line and the copy, the new settings exist only in the ".tmp" file.
            generalFile.Delete()

            Dim newGeneralFile As New System.IO.FileInfo(fileloc_tmp)
            ' The copy goes to the real path, and then the temporary file is removed. If CopyTo
            ' fails, the catch below runs and the ".tmp" file is left on disk.
            newGeneralFile.CopyTo(generalSettingFileloc)
            newGeneralFile.Delete()

        Catch ex As Exception
            ' Any failure in the write sequence ends the method here. None of the later steps run:
            ' no reload, no client-server table check, no receipt number update, no online sync,
            ' and savedClicked is not set.
            BmoOnline.clsTopMostMessageBox.Show("", "Save setting failed: " + ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' The settings are read back from the file instead of reusing str. That way the in-memory
        ' settings come from exactly what was stored and decrypted.
        decrypte_string = bmoDes.ReadFile(generalSettingFileloc, "")

        ' The reloaded values must be in BMOAdmin3x before reloadSharedGlobal and before the
        ' varSystemDatabaseType test below, because both read from it.
        BMOAdmin3x.loaddicBMOSetting(decrypte_string)

        reloadSharedGlobal(BMOAdmin3x)

        ' The comparison is an exact, case-sensitive match on "clientserver", using the value just
        ' reloaded from the file.
        If BMOAdmin3x.varSystemDatabaseType = "clientserver" Then
            Dim sqlbuilder As New System.Data.SqlClient.SqlConnectionStringBuilder
            sqlbuilder.DataSource = BMOAdmin3x.varServerIP
            sqlbuilder.UserID = BMOAdmin3x.varServerUser
            sqlbuilder.Password = BMOAdmin3x.varServerPwd
            ' A LocalDB instance gets the fixed catalog bmo_offline and no port. Any other server
            ' gets "IP,port" with no catalog. For example, server "server01" with port "1433"
            ' gives "Data Source=server01,1433;User Id=...;Password=...;".
            If BMOAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") = True Or BMOAdmin3x.varServerIP.Contains("LocalDB") = True Then
                sqlServerloc = "Data Source=" & BMOAdmin3x.varServerIP & ";Initial Catalog=bmo_offline;User Id=" & BMOAdmin3x.varServerUser & ";Password=" & BMOAdmin3x.varServerPwd & ";"
            Else
                sqlServerloc = "Data Source=" & BMOAdmin3x.varServerIP & "," & BMOAdmin3x.varServerPort & ";User Id=" & BMOAdmin3x.varServerUser & ";Password=" & BMOAdmin3x.varServerPwd & ";"
            End If
            ' createLocalDBUsername runs after sqlServerloc has been set for this mode, and before
            ' the table checks.
            createLocalDBUsername()
            ' The same connection string is assigned to sqlceloc and to both fields of db_conn.
            ' Code that uses either name therefore talks to the server in client-server mode.
            sqlceloc = sqlServerloc
            db_conn.sqlceloc = sqlServerloc
            db_conn.sqlServerloc = sqlServerloc
            ' clsSQLceUpdate is rebuilt with the new connection strings before the table checks.
            ' Each checkTable call below works against the server chosen above.
            sqlce_cls = New clsSQLceUpdate(sqlceloc, db_conn, BMOAdmin3x, varDatabaseVersion, sqlServerloc)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.Notification, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.Printer, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.SalesPerson, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.SN, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.SNupload, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.SplitPay, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.SplitPayTmp, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.PendingUploadReceipt, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.LogsV3, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.attn, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.attn_sys, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.store_credit, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.PendingUploadContact, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.SurveillanceMedia, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.custom, 1)
            sqlce_cls.checkTable(clsSQLceUpdate.sqltable.pettycash, 1)

        End If

        ' The next receipt number is applied only after the settings file is saved and reloaded.
        ' The text was checked with IsNumeric earlier, so a non-numeric value never gets here.
        runningReceipt3x.SetRecptNo(txtReceiptNo.Text, "", False)

        ' Branch expiry is synced after the reload, so it uses the branch id from the saved file.
        BMOAdmin3x.syncBranchExpiry()

        ' runningReceiptNo is read back from runningReceipt3x, not taken from the text box.
        runningReceiptNo = runningReceipt3x.getReceiptNo

        ' Online sync runs only when checkInternet succeeds. Offline, the saved file is all that
        ' changes, and the user is told to restart.
        If checkInternet() Then
            ' TopMost is switched off so the wait form is not kept behind this form. It is
            ' restored afterwards from the reloaded varTopMost, not from its state before the
            ' save.
            Me.TopMost = False
            Try
                ' If the wait form cannot be shown, the error is displayed and the sync still
                ' continues.
                DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' BmoOnline is built only once. When it already exists, only the API key, company id
            ' and branch id are refreshed. Company and branch come from the text boxes, and the
            ' API key from the reloaded settings. The other constructor values, such as admin id,
            ' currency, paths, link and terminal number, keep what they were when it was first
            ' created.
            If BMO3x Is Nothing Then
                BMO3x = New ixlavel.BmoOnline(BMOAdmin3x.getAdminID, BMOAdmin3x.getCompanyID, BMOAdmin3x.varAPIKey, BMOAdmin3x.getBranchID, BMOAdmin3x.varCurrency, sqlceloc, sqlServerloc, generalAdminFileLoc, tLabel, generalImgPath, BMOAdmin3x.varBMOLink, BMOAdmin3x.varTerminalNo)
            Else
                BMO3x.apikey = BMOAdmin3x.varAPIKey
                BMO3x.companyid = txtCompanyID.Text
                BMO3x.branchid = txtBranchID.Text
            End If

            ' The version reported to the service is read from BMO-client.exe in the startup
            ' folder. If that file is missing, GetVersionInfo throws FileNotFoundException, and
            ' this method does not catch it.
            Dim tmp_currVersion As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\BMO-client.exe")
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Checking Terminal Info")
            ' The timestamp uses the fixed pattern yyyy-MM-dd HH:mm:ss, in 24-hour form. For
            ' example, 2:05 pm prints as 14:05:00.
            BMO3x.uploadPosTerminalInfo(BMOAdmin3x.varSN, tmp_currVersion.FileVersion.ToString, sqlceLoc_raw, "", Now.ToString("yyyy-MM-dd HH:mm:ss"), BMOAdmin3x.varTerminalName, "save", "")

            ' For permissions and for admin data, the upload call runs before the matching sync
            ' call.
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Upload Permission")
            BMO3x.uploadPermission(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Permission")
            BMO3x.syncPermission(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Group Permission")
            BMO3x.importGroupPerm(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Menu Permission")
            BMO3x.importMenuFunction(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Upload Admin")
            BMO3x.uploadAdmin(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Admin")
            BMO3x.importAdmin_full(tLabel)

            ' If ImportAdmin returns -1, the location, GL, company, configuration, tax and type
            ' imports are skipped, and the login list is not reloaded. The wait form still closes
            ' and the "downloaded" message is still shown.
            If BMO3x.ImportAdmin(tLabel) <> -1 Then
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Upload Inventory Location")
                BMO3x.uploadInventoryLocation(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Inventory Location")
                BMO3x.importLocation(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync GLAcc")
                BMO3x.syncGLAcc(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Company Info")
                BMO3x.syncCompanyInfo()
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Company Properties")
                BMO3x.importCompanyProp(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Upload Configuration")
                BMO3x.uploadConfigurations(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Configuration")
                ' The configuration is uploaded before it is imported, the same order as the
                ' permission steps above.
                BMO3x.importConfSetting(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Petty Cash Notes Preset")
                BMO3x.importPettyCashNotesPreset(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Tax Code")
                BMO3x.importTaxCode(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Account Type")
                BMO3x.importAccType(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Special Account Type")
                BMO3x.importAccTypeSpecial(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Employee Type")
                BMO3x.importEmployeeType(tLabel)
                ' The login screen is reloaded last, after admin and employee type data have been
                ' imported.
                frmLogin3x.loadLogin()
            End If
            ' The wait form is closed on both the full and the short sync path.
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            Me.TopMost = BMOAdmin3x.varTopMost
            ' The message asks for a restart even though the settings were already reloaded into
            ' BMOAdmin3x above.
            frm.Label1.Text = "New setting has been downloaded, please restart this application."
            frm.Show()
        Else
            ' Without internet, the file is saved and reloaded, but nothing is sent to or fetched
            ' from the online service.
            frm.Label1.Text = "New setting saved, please restart this application."
            frm.Show()
        End If
        ' Only the in-memory flag is cleared here. The file keeps the varFTPPOSOff value written
        ' earlier in this method until the next save.
        BMOAdmin3x.varFTPPOSOff = False
        ' savedClicked is set only when the method reaches its end. Every early exit leaves it as
        ' it was.
        savedClicked = True
    End Sub


End Class
