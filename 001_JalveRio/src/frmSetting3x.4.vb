' Saves the settings form. It runs a few input checks, then builds one long text holding every
' setting, taken from this form's controls and from fields of the shared WELSALIXAdmin3x object.
' The text is encrypted with ixlavel.BmoTripleDes and written to a temporary file, which then
' replaces the general settings file. The file is read back and loaded into WELSALIXAdmin3x, so
' everything that runs afterwards sees exactly what was written. A client-server database type
' rebuilds the connection strings and re-checks a fixed list of tables. The method then sets the
' next receipt number and, when checkInternet succeeds, runs a fixed chain of upload and sync
' calls on the WELSALIX3x online client behind a wait form.
Imports ixlavel

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The steps depend on their order. The file is written before it is read back, and the values
    ''' read back feed reloadSharedGlobal, the database branch and the online client. Each early
    ''' Exit Sub stops before the settings file is touched. save_setting has already run, though,
    ''' when the receipt number check or the API key check ends the method. A failure while writing
    ''' the file also stops everything after it.
    ''' </summary>
    Private Sub tsBtnSaveSetting_Click(sender As Object, e As EventArgs)
        ' A single message form is created here and reused for every outcome. Each branch only
        ' changes Label1.Text before calling Show, so the text set last is what the user reads.
        Dim frm As New frmTopMsgBox
        frm.Label1.Visible = True
        ' The auto-off interval is set to 1500 ms, but the timer stays disabled. The user
        ' dismisses the box with Button1, which is made visible with the text Ok.
        frm.Timer_autooff.Interval = 1500
        frm.Timer_autooff.Enabled = False
        frm.Button1.Text = "Ok"
        frm.Button1.Visible = True

        ' At least one of the three login methods (fingerprint, username, magnetic card) must be
        ' ticked. VB's And evaluates all three Checked reads without short-circuiting, which is
        ' harmless for plain property reads. If all three are clear, the message is shown and
        ' nothing is saved.
        If chkLoginFingerPrint.Checked = False And chkLoginUserName.Checked = False And chkMagnetCard4Login.Checked = False Then
            frm.Label1.Text = "Please select at least one of the login alternative."
            frm.Show()
            Exit Sub
        End If

        ' save_setting runs before the receipt number and API key checks. Its effects therefore
        ' happen even when one of those checks ends the method without writing the general
        ' settings file.
        save_setting()

        ' IsNumeric accepts any text that Visual Basic can convert to a number, such as "12" or
        ' "1.5", and returns False for an empty box. The text itself is kept as typed and is
        ' passed to SetRecptNo near the end of the method.
        If Not IsNumeric(txtReceiptNo.Text) Then
            frm.Label1.Text = "Next Receipt No must be numeric."
            frm.Show()
            Exit Sub
        End If

        ' An empty API key blocks the save. The text of this box is written under the apikey entry
        ' further down.
        If txtAPIKey.Text = "" Then
            frm.Label1.Text = "Please get API key from online menu, company info."
            frm.Show()
            Exit Sub
        End If
        ' FileInfo is taken on the current settings path before anything is written. It is used
        ' later only to delete the old file. FileInfo.Delete does not throw when the file does not
        ' exist, so a first save with no existing file goes through.
        Dim generalFile As New System.IO.FileInfo(generalSettingFileloc)

        ' One BmoTripleDes instance does the Encrypt and SaveToFile calls for the write and the
        ' ReadFile call for the read-back, so both sides use the same settings of that class.
        Dim bmoDes As New ixlavel.BmoTripleDes
        Dim str As String = ""
        ' fileloc_tmp gets its value only just before the write, as the settings path with .tmp
        ' appended.
        Dim fileloc_tmp As String
        Dim fileloc As String = ""
        ' encrypte_string holds only the clock format text, 24hour or ampm. It is stored under
        ' varDigitalClockF.
        Dim encrypte_string As String
        Dim decrypte_string As String
        ' tmpLogoutTimer is an enum value and starts at 0. If none of the logout radio buttons is
        ' checked, it keeps 0, and that value goes through GetName when it is stored.
        Dim tmpLogoutTimer As clsAdmin3x_local.logout
        ' tmpReceiptCustomize is computed from the item-follow radio buttons and stored under the
        ' varMinimumQtyCond key.
        Dim tmpReceiptCustomize As Boolean
        Dim tmp_interface As String
        Dim str_resX As String
        Dim str_dispStandMethod As String
        ' tmpPrepaidCredit_refund also starts at the enum value 0. It keeps that value when none
        ' of the four refund radio buttons is checked.
        Dim tmpPrepaidCredit_refund As clsAdmin3x_local.PrepaidCredit_refund
        Dim tmp_posScanColumn As Integer = 0

        ' tmp_interface is set twice before it is read, first to List and then to Button. The
        ' interface entry is therefore always written as Button.
        tmp_interface = "List"
        ' This initial value is always replaced by the clock radio test below. That test chooses
        ' between 24hour and ampm.
        encrypte_string = "24hour"

        tmp_interface = "Button"

        ' An empty currency box is filled with MYR on the form itself before the text is read. The
        ' user sees the same default that gets stored.
        If txtCurrency.Text = "" Then
            txtCurrency.Text = "MYR"
        End If
        ' Each logout radio button is tested separately, not with ElseIf. Within one radio group
        ' only one is checked. If more than one test matched, the last one (everypayment) would
        ' decide the stored value.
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
        ' Only two clock formats exist. Any state other than rdoClock24hour being checked stores
        ' ampm.
        If rdoClock24hour.Checked Then
            encrypte_string = "24hour"
        Else
            encrypte_string = "ampm"
        End If

        Dim str_startsurveillance As String
        str_startsurveillance = "False"
        ' The surveillance flag is stored as the literal text True or False. This is the same
        ' spelling Boolean.ToString produces for the other flags in the file.
        If chkStreamSurveillance.Checked Then str_startsurveillance = "True"

        Dim tmpfooter As String
        ' The footer comes from the rich text box's Text property, so any formatting is dropped.
        ' Line breaks typed in it go into the stored value unchanged.
        tmpfooter = rtfFooter.Text

        tmpReceiptCustomize = True
        ' The three branches reduce to one rule: True only when rdoAllItemsFollow is checked,
        ' otherwise False. The initial True assignment is always replaced by one of the branches.
        If rdoAllItemsFollow.Checked = True Then
            tmpReceiptCustomize = True 'follow
        ElseIf rdoOnlyOneItem.Checked = True Then
            tmpReceiptCustomize = False
        Else
            tmpReceiptCustomize = False
        End If

        'handle scrollbar width
        If WELSALIXAdmin3x.varDefaultScrollWidth <> "" Then
            ' Val reads the leading number of the stored default width, and the result is turned
            ' back into text when it is assigned to str_resX. For example, a default of 17 gives
            ' 17 for Normal, 25.5 for 1.5x and 34 for 2x. Any combo text other than the first two
            ' choices takes the 2x branch.
            If cboScrollBarWidth.Text = "Width (Normal)" Then
                str_resX = Val(WELSALIXAdmin3x.varDefaultScrollWidth)
            ElseIf cboScrollBarWidth.Text = "Width (1.5x)" Then
                str_resX = Val(WELSALIXAdmin3x.varDefaultScrollWidth) * 1.5
            Else
                str_resX = Val(WELSALIXAdmin3x.varDefaultScrollWidth) * 2
            End If
        Else
            ' When no default width has been recorded, the fixed text -255 is used instead. It
            ' still goes through the comparison below.
            str_resX = "-255"
        End If

        ' When the current ScrollWidth differs from the new value, SetScrollWidth is called at
        ' once. The change is applied before the settings file is written, so it stays in effect
        ' even if that write fails later.
        If ScrollWidth <> str_resX Then
            SetScrollWidth(str_resX)
            frm.Label1.Text = "Windows Scroll bar width was changed, you need to logout Windows for it to take effects."
            frm.Show()
        End If

        ' str_dispStandMethod is fixed, so varPOSinterface is always stored as One Screen.
        str_dispStandMethod = "One Screen"

        ' A serial is fetched from SN3x only when none is loaded yet. The serial is stored under
        ' sn, and near the end it may also be appended to varSN_arr.
        If WELSALIXAdmin3x.varSN = "" Then
            WELSALIXAdmin3x.varSN = SN3x.getSerial
        End If

        'New - Language setting 20201209
        Dim tmp_cultureInfo_en_US As String = ""
        ' Only Malay and the Chinese entry map to a culture code (ms and zh). Any other choice
        ' leaves the code empty, and the empty text is stored under varCultureInfo.
        If cboLanguage.Text = "Malay" Then
            tmp_cultureInfo_en_US = "ms"
        ElseIf cboLanguage.Text = "中文" Then
            tmp_cultureInfo_en_US = "zh"
        End If

        'New - Discount at category or items 20210320
        WELSALIXAdmin3x.varDiscCategoryItem = ""
        ' The discount level field on WELSALIXAdmin3x is cleared on every save and set to desc
        ' only when rdo1stLvlItem is checked. The shared field therefore changes before the file
        ' is even written.
        If rdo1stLvlItem.Checked Then
            WELSALIXAdmin3x.varDiscCategoryItem = "desc"
        End If

        ' The whole file is one string of "key=value" entries joined by the ":-S" marker, and the
        ' reader in loaddicBMOSetting gets it back at the reload step. Key spellings must stay
        ' exactly as written here. Renaming a key, or changing the marker on one side only, loses
        ' that setting on reload. Values are appended as they are, without escaping. Most values
        ' come from WELSALIXAdmin3x fields set elsewhere; only entries taken from controls on this form
        ' reflect edits made on this screen.
        str = "company id=" + txtCompanyID.Text
        ' The first entry has no leading marker, and every later entry starts with :-S. With
        ' placeholder values, the text so far reads company id=X:-Ssn=Y.
        str += ":-Ssn=" + WELSALIXAdmin3x.varSN
        str += ":-Sadmin id=" + txtAdminID.Text
        ' The admin password and the other credentials further down enter this string as plain
        ' text. The string reaches disk only through bmoDes.Encrypt.
        str += ":-Spassword id=" + txtAdminPassword.Text
        str += ":-Sbranch id=" + txtBranchID.Text
        str += ":-Scompany code=" + txtCompanyCode.Text
        ' ToString on numeric and Boolean fields gives their default text form. Booleans are
        ' stored as True or False, and numbers in the current culture's format.
        str += ":-Sreceipt copy=" + WELSALIXAdmin3x.varReceiptCopy.ToString
        str += ":-Svar2ndItemCopy=" + WELSALIXAdmin3x.var2ndItemCopy.ToString
        str += ":-SitemCopy=" + WELSALIXAdmin3x.varItemCopy.ToString
        ' Display, colour and printing entries from here to the stand display block are read from
        ' WELSALIXAdmin3x. Changes made on other screens are therefore included in the saved text.
        str += ":-Sdual screen=" + WELSALIXAdmin3x.varDualScreen.ToString
        str += ":-Sdual screen layout=" + WELSALIXAdmin3x.varDualScreenLayout.ToString
        str += ":-SvarItemBgColor=" + WELSALIXAdmin3x.varItemBgColor
        ' The footer is free text typed by the user, so it is the entry most likely to hold line
        ' breaks or other unusual characters. It is stored exactly as the Text property returns
        ' it.
        str += ":-Sfooter=" + tmpfooter

        str += ":-Senable stand display=" + WELSALIXAdmin3x.varEnableStandDisplay.ToString

        ' Serial port names and baud rates for the stand displays are stored as text straight from
        ' the shared fields, without ToString.
        str += ":-Sstand display comm=" + WELSALIXAdmin3x.varCommPort
        str += ":-Sstand display baud=" + WELSALIXAdmin3x.varBaudRate
        str += ":-Scharperline=" + WELSALIXAdmin3x.varCharPerLine

        ' The second stand display has its own enable flag, port, baud rate and
        ' characters-per-line entries. Their keys end in 2 and follow the same pattern as the
        ' first display.
        str += ":-Senable stand display2=" + WELSALIXAdmin3x.varEnableStandDisplay2.ToString

        str += ":-Sstand display comm2=" + WELSALIXAdmin3x.varCommPort2
        str += ":-Sstand display baud2=" + WELSALIXAdmin3x.varBaudRate2
        str += ":-Scharperline2=" + WELSALIXAdmin3x.varCharPerLine2

        str += ":-Sprintreceipttype=" + WELSALIXAdmin3x.varPrintReceiptType

        ' fileloc is never assigned after its declaration, so the Login input type entry is always
        ' written with an empty value.
        str += ":-SLogin input type=" + fileloc
        str += ":-Sreceipt barcode=" + WELSALIXAdmin3x.varEnableReceiptBarcode.ToString
        str += ":-SPrefix=" + txtprefix.Text
        ' This is the box already checked to be non-empty above, so the apikey entry always
        ' carries some text.
        str += ":-Sapikey=" + txtAPIKey.Text
        str += ":-Sdisplayline1=" + WELSALIXAdmin3x.varDisplayLine1
        str += ":-Sdisplayline2=" + WELSALIXAdmin3x.varDisplayLine2

        ' The print, screen image, kiosk and button caption entries that follow come straight from
        ' shared fields with no change on this form.
        str += ":-SprintItemSeparately=" + WELSALIXAdmin3x.varPrintItemSeparately.ToString
        str += ":-SscreenImage=" + WELSALIXAdmin3x.varScreenImage
        str += ":-Skioskmode=" + WELSALIXAdmin3x.varKioskMode
        str += ":-SbtnCash=" + WELSALIXAdmin3x.varButtonCash
        str += ":-SbtnOrder=" + WELSALIXAdmin3x.varButtonOrder
        str += ":-SbtnOther=" + WELSALIXAdmin3x.varButtonOther

        str += ":-SMustTableNo=" + WELSALIXAdmin3x.varMustEnterTableNo.ToString
        ' The currency may be the MYR default that was written into the box at the start of the
        ' method.
        str += ":-Scurrency=" + txtCurrency.Text

        ' The interface entry is always Button, because of the two assignments made before any
        ' test.
        str += ":-Sinterface=" + tmp_interface

        str += ":-SvarCashDrawer=" + WELSALIXAdmin3x.varCashDrawer.ToString
        str += ":-SvarCashDrawerPort=" + WELSALIXAdmin3x.varCashDrawerPort
        str += ":-SvarCashDrawerBaud=" + WELSALIXAdmin3x.varCashDrawerBaud
        str += ":-SvarAutoOpenCashDrawer=" + WELSALIXAdmin3x.varAutoOpenCashDrawer.ToString
        ' [Enum].GetName turns the chosen enum value into its member name, so min15 is stored as
        ' the text min15. A value with no matching member gives Nothing, which joins as empty
        ' text.
        str += ":-SvarLogoutTimer=" + [Enum].GetName(GetType(clsAdmin3x_local.logout), tmpLogoutTimer)
        str += ":-SvarDtlGroup=" + WELSALIXAdmin3x.varDtlGroup.ToString
        str += ":-SvarPrintOrder=" + WELSALIXAdmin3x.varPrintOrder.ToString

        ' The magnetic card reader settings are read directly from this form. They are the header
        ' and footer texts to skip, the splitter, the per-field skip strings, the column numbers
        ' and a test string.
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

        ' NumericUpDown.Value is a Decimal, so the column numbers are written with
        ' Decimal.ToString. Decimal places appear only if the control holds a fractional value.
        str += ":-SvarMagnetic_usernamecol=" + nuUsername.Value.ToString
        str += ":-SvarMagnetic_passwordcol=" + nuPassword.Value.ToString
        str += ":-SvarMagnetic_namecol=" + nuName.Value.ToString
        str += ":-SvarMagnetic_memnocol=" + nuMemNo.Value.ToString

        str += ":-SvarMagnetic_testStr=" + txtTestString.Text

        ' These login switches come from the same checkboxes tested at the top, so at least one of
        ' the three is True in any file this method writes.
        str += ":-SvarMagnetic_loginUse=" + chkMagnetCard4Login.Checked.ToString
        str += ":-SvarFingerPrint_loginUse=" + chkLoginFingerPrint.Checked.ToString
        str += ":-SvarUserName_loginUse=" + chkLoginUserName.Checked.ToString

        str += ":-SvarFingerPrint_loginUse=" + chkLoginFingerPrint.Checked.ToString
        str += ":-SvarUserName_loginUse=" + chkLoginUserName.Checked.ToString

        str += ":-SvarMagnetic_memSwipeUse=" + chkMagnetCard4Mem.Checked.ToString

        ' The auto-backup flag is read from this form's checkbox rather than from a shared field.
        str += ":-SvarAutoBackup=" + chkAutoBackup.Checked.ToString

        ' The receipt header texts and image come from shared fields. Only the footer flags that
        ' follow are read from this form's checkboxes.
        str += ":-SvarReceiptHeaderCustom=" + WELSALIXAdmin3x.varReceiptHeaderCustom.ToString
        str += ":-SvarReceiptHeader1=" + WELSALIXAdmin3x.varReceiptHeader1
        str += ":-SvarReceiptHeader2=" + WELSALIXAdmin3x.varReceiptHeader2
        str += ":-SvarReceiptHeaderImage=" + WELSALIXAdmin3x.varReceiptHeaderImage
        str += ":-SvarReceiptImageCustom=" + WELSALIXAdmin3x.varReceiptImageCustom.ToString
        ' Each footer entry mirrors one checkbox on this form and is stored as True or False.
        ' Together they hold one flag for each footer line.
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

        ' The unit and button image flags come back from shared fields before the tax block reads
        ' from the form again.
        str += ":-SvarDtlUnit=" + WELSALIXAdmin3x.varDtlUnit.ToString
        str += ":-SvarButtonImage=" + WELSALIXAdmin3x.varButtonImage.ToString

        ' For tax and service charge, the enabled and online flags come from checkboxes and the
        ' type from the combo's displayed text. The amount is stored exactly as typed in its text
        ' box.
        str += ":-SvarTaxOnline=" + chkTaxOnline.Checked.ToString
        str += ":-SvarTaxEnabled=" + chkTaxEnable.Checked.ToString
        str += ":-SvarTaxType=" + cboTaxType.Text
        str += ":-SvarTaxAmount=" + txtTaxAmount.Text
        str += ":-SvarSrvcOnline=" + chkSrvcOnline.Checked.ToString
        str += ":-SvarSrvcEnabled=" + chkSrvcEnabled.Checked.ToString
        str += ":-SvarSrvcType=" + cboChargeType.Text
        str += ":-SvarSrvcAmount=" + txtChargeAmt.Text

        str += ":-SvarPrinterFontSize=" + WELSALIXAdmin3x.varPrinterFontSize.ToString ' at print object to set font size for all receipt printing

        ' The header entries that follow are flags and texts kept on WELSALIXAdmin3x. This form
        ' does not edit them; it passes their current values into the file.
        str += ":-SvarHeaderCompanyName=" + WELSALIXAdmin3x.varHeaderCompanyName.ToString
        str += ":-SvarHeaderAddress=" + WELSALIXAdmin3x.varHeaderAddress.ToString
        str += ":-SvarHeaderCity=" + WELSALIXAdmin3x.varHeaderCity.ToString
        str += ":-SvarHeaderState=" + WELSALIXAdmin3x.varHeaderState.ToString
        str += ":-SvarHeaderPostcode=" + WELSALIXAdmin3x.varHeaderPostcode.ToString
        str += ":-SvarHeaderCountry=" + WELSALIXAdmin3x.varHeaderCountry.ToString
        str += ":-SvarHeaderTel=" + WELSALIXAdmin3x.varHeaderTel.ToString
        str += ":-SvarHeaderFax=" + WELSALIXAdmin3x.varHeaderFax.ToString
        str += ":-SvarHeaderTableNo=" + WELSALIXAdmin3x.varHeaderTableNo.ToString
        str += ":-SvarHeaderEmail=" + WELSALIXAdmin3x.varHeaderEmail.ToString
        str += ":-SvarHeaderPax=" + WELSALIXAdmin3x.varHeaderPax.ToString
        str += ":-SvarHeaderOpenedBy=" + WELSALIXAdmin3x.varHeaderOpenedBy.ToString
        str += ":-SvarReceiptContactName=" + WELSALIXAdmin3x.varReceiptContactName.ToString
        str += ":-SvarReceiptContactPhoneNo=" + WELSALIXAdmin3x.varReceiptContactPhoneNo.ToString
        str += ":-SvarReceiptContactEmail=" + WELSALIXAdmin3x.varReceiptContactAddress.ToString
        str += ":-SvarReceiptContactAddress=" + WELSALIXAdmin3x.varReceiptContactAddress.ToString
        str += ":-SvarReceiptContactMemberCategory=" + WELSALIXAdmin3x.varReceiptContactMemberCategory.ToString
        str += ":-SvarReceiptContactMemberDate=" + WELSALIXAdmin3x.varReceiptContactMemberDate.ToString
        str += ":-SvarReceiptContactMemberNumber=" + WELSALIXAdmin3x.varReceiptContactMemberNumber.ToString

        ' The price-before and price-after discount entries for receipt detail lines are stored as
        ' a pair.
        str += ":-SvarReceiptDtlPriceBeforeDisc=" + WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc.ToString
        str += ":-SvarReceiptDtlPriceAfterDisc=" + WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc.ToString

        ' Each quick discount button and each quick amount button has its own entry. Each is
        ' stored from the shared field with the matching name.
        str += ":-SvarDiscBtn5=" + WELSALIXAdmin3x.varDiscBtn5.ToString
        str += ":-SvarDiscBtn10=" + WELSALIXAdmin3x.varDiscBtn10.ToString
        str += ":-SvarDiscBtn20=" + WELSALIXAdmin3x.varDiscBtn20.ToString
        str += ":-SvarDiscBtn25=" + WELSALIXAdmin3x.varDiscBtn25.ToString
        str += ":-SvarDiscBtn50=" + WELSALIXAdmin3x.varDiscBtn50.ToString

        str += ":-SvarDollarBtn1=" + WELSALIXAdmin3x.varDollarBtn1.ToString
        str += ":-SvarDollarBtn5=" + WELSALIXAdmin3x.varDollarBtn5.ToString
        str += ":-SvarDollarBtn10=" + WELSALIXAdmin3x.varDollarBtn10.ToString
        str += ":-SvarDollarBtn20=" + WELSALIXAdmin3x.varDollarBtn20.ToString
        str += ":-SvarDollarBtn50=" + WELSALIXAdmin3x.varDollarBtn50.ToString

        ' The module is stored by enum name, so renaming a member of clsAdmin3x.bmoModule
        ' changes the saved text.
        str += ":-SvarBMOModule=" + [Enum].GetName(GetType(clsAdmin3x.bmoModule), WELSALIXAdmin3x.varBMOModule)

        ' The item categorising flag and the two paper-size flags (80mm and A4) follow, all taken
        ' from shared fields.
        str += ":-SvarCategorizeItem=" + WELSALIXAdmin3x.varCategorizeItem.ToString

        str += ":-SvarReceipt80mm=" + WELSALIXAdmin3x.varReceipt80mm.ToString
        str += ":-SvarReceiptA4=" + WELSALIXAdmin3x.varReceiptA4.ToString

        ' The weighing-scale serial settings are stored as a group: enable flag, port, baud, data
        ' bits, stop bits, parity, flow control and a header skip value. Port, parity and flow
        ' control are text, the rest go through ToString.
        str += ":-SvarWeightEnable=" + WELSALIXAdmin3x.varWeightEnable.ToString
        str += ":-SvarWeightPort=" + WELSALIXAdmin3x.varWeightPort
        str += ":-SvarWeightBaud=" + WELSALIXAdmin3x.varWeightBaud.ToString
        str += ":-SvarWeightDataBits=" + WELSALIXAdmin3x.varWeightDataBits.ToString
        str += ":-SvarWeightStopBits=" + WELSALIXAdmin3x.varWeightStopBits.ToString
        str += ":-SvarWeightParity=" + WELSALIXAdmin3x.varWeightParity
        str += ":-SvarWeightFlowControl=" + WELSALIXAdmin3x.varWeightFlowControl
        str += ":-SvarWeightHskip=" + WELSALIXAdmin3x.varWeightHskip

        ' Both the text shown in the default location combo and its SelectedValue are stored. The
        ' reader can then match on either one.
        str += ":-SvarDefLoc=" + cboDefLocation.Text

        ' This entry is built from the marker and the key joined separately, which produces the
        ' same text shape as the += lines. SelectedValue is an Object, and its text form is
        ' appended.
        str = str + ":-S" + "varDefLocUUID=" + cboDefLocation.SelectedValue

        ' The price-below-cost alert, manufacturer code detail, service-by and transaction form
        ' entries follow. Only the transaction form flag comes from this form.
        str += ":-SvarAlertPriceLessThanCost=" + WELSALIXAdmin3x.varAlertPriceLessThanCost.ToString

        str += ":-SvarDtlMfgCode=" + WELSALIXAdmin3x.varDtlMfgCode.ToString

        str += ":-SvarSrvcBy=" + WELSALIXAdmin3x.varSrvcBy.ToString

        str += ":-SvarShowTransForm=" + chkShowTransationForm.Checked.ToString
        str += ":-SvarPrintAfterSplit=" + WELSALIXAdmin3x.varPrintAfterSplit.ToString

        str += ":-SvarAttendanceCapture=" + WELSALIXAdmin3x.varAttendanceCapture.ToString

        str += ":-SvarCutItemCategory=" + WELSALIXAdmin3x.varCutItemCategory.ToString

        str += ":-SvarItemFontSize=" + WELSALIXAdmin3x.varItemFontSize.ToString

        str += ":-SvarDtlInvRemark=" + WELSALIXAdmin3x.varDtlInvRemark.ToString

        ' tmp_posScanColumn is never changed after its declaration, so varScreenRes is always
        ' stored as 0.
        str += ":-SvarScreenRes=" + tmp_posScanColumn.ToString

        str += ":-SvarFooterAtPrintItem=" + chkFooterPrintItem.Checked.ToString
        str += ":-SvarFooterAtOrderReceipt=" + ckhFooterOrderReceipt.Checked.ToString
        str += ":-SvarFooterAtReceipt=" + chkFooterRecepit.Checked.ToString

        str += ":-SvarPrintSplitPayInfo=" + WELSALIXAdmin3x.varPrintSplitPayInfo.ToString

        ' Each camera's text and Tag are appended inside their own Try. Tag.ToString throws when
        ' no Tag was ever set, and the empty Catch then skips the rest of that camera. The Text
        ' entry is appended before the Tag call, so a camera without a Tag still gets its varCamN
        ' entry but no varCamNtag entry.
        Try
            str += ":-SvarCam1=" + txtCam1.Text
            str += ":-SvarCam1tag=" + txtCam1.Tag.ToString
        Catch ex As Exception

        End Try

        ' Cameras two to eight repeat the camera one pattern. A failure on one camera drops only
        ' that camera's tag entry and does not stop the save.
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

        ' The camera auto-on flag comes from this form's surveillance checkbox.
        str += ":-SvarAutoOnCamera=" + chkOnSurveillance.Checked.ToString

        ' The window state for the second screen is stored from its shared field, using the
        ' field's ToString text.
        str += ":-Svar2ndWindowsState=" + WELSALIXAdmin3x.var2ndWindowsState.ToString

        str += ":-SvarAutoAlertPopLogin=" + chkAutoPop.Checked.ToString

        str += ":-SvarRoundUp=" + WELSALIXAdmin3x.varRoundUp.ToString

        ' The footer alignment is stored as the combo's displayed text, so the reader must match
        ' those exact captions.
        str += ":-SvarFooterAlignment=" + cboFooterAlign.Text.ToString

        ' This is where the clock format chosen with the radio buttons is stored.
        str += ":-SvarDigitalClockF=" + encrypte_string

        ' This entry reads the control's Text property, while other numeric boxes on this form use
        ' Value. It therefore holds exactly the text shown.
        str += ":-SvarCamUploadFreq=" + nuCamUploadFreq.Text.ToString

        str += ":-SvarHeaderAlignment=" + WELSALIXAdmin3x.varHeaderAlignment

        ' The surveillance retention count is also stored as the control's Text.
        str += ":-SvarSurveillanceDays=" + nuSurveillanceDays.Text.ToString

        ' The check-in flag and receipt header lines three and four come from shared fields.
        str += ":-SvarCheckInFromPOS=" + WELSALIXAdmin3x.varCheckInFromPOS.ToString

        str += ":-SvarReceiptHeader3=" + WELSALIXAdmin3x.varReceiptHeader3
        str += ":-SvarReceiptHeader4=" + WELSALIXAdmin3x.varReceiptHeader4
        str += ":-SvarItemNameControl=" + WELSALIXAdmin3x.varItemNameControl

        ' The email schedule is stored as separate day, hour, minute and AM/PM entries, each from
        ' its own shared field.
        str += ":-SvarEmailDay=" + WELSALIXAdmin3x.varEmailDay.ToString
        str += ":-SvarEmailHour=" + WELSALIXAdmin3x.varEmailHour.ToString
        str += ":-SvarEmailMinute=" + WELSALIXAdmin3x.varEmailMinute.ToString
        str += ":-SvarEmailAMPM=" + WELSALIXAdmin3x.varEmailAMPM.ToString

        str += ":-SvarEmailReport=" + WELSALIXAdmin3x.varEmailReport
        ' The partial redemption flag comes from this form's checkbox.
        str += ":-SvarPartialRedemption=" + chkPartialRedemption.Checked.ToString

        ' Each printer target has its own category mapping entry. The mapping text is stored as it
        ' is held on WELSALIXAdmin3x.
        str += ":-SvarCategoryToReceiptPrinter=" + WELSALIXAdmin3x.varCategoryToReceiptPrinter
        str += ":-SvarCategoryToReceiptPrinterA4=" + WELSALIXAdmin3x.varCategoryToReceiptPrinterA4
        str += ":-SvarCategoryToItemPrinter=" + WELSALIXAdmin3x.varCategoryToItemPrinter
        str += ":-SvarCategoryTo2ndItemPrinter=" + WELSALIXAdmin3x.varCategoryTo2ndItemPrinter
        str += ":-SvarCategoryToBarcodePrinter=" + WELSALIXAdmin3x.varCategoryToBarcodePrinter
        str += ":-SvarCategoryToReportPrinter=" + WELSALIXAdmin3x.varCategoryToReportPrinter
        str += ":-SvarCategoryTo3rdItemPrinter=" + WELSALIXAdmin3x.varCategoryTo3rdItemPrinter
        str += ":-SvarCategoryTo4thItemPrinter=" + WELSALIXAdmin3x.varCategoryTo4thItemPrinter
        str += ":-SvarCategoryTo5thItemPrinter=" + WELSALIXAdmin3x.varCategoryTo5thItemPrinter
        str += ":-SvarCategoryTo6thItemPrinter=" + WELSALIXAdmin3x.varCategoryTo6thItemPrinter

        ' The font sizes, layout theme and preferred theme name follow, taken from shared fields.
        str += ":-SvarStatFontSize=" + WELSALIXAdmin3x.varStatFontSize.ToString
        str += ":-SvarLayoutTheme=" + WELSALIXAdmin3x.varLayoutTheme
        str += ":-SvarThemePreferredName=" + WELSALIXAdmin3x.varThemePreferredName
        str += ":-SvarRoundFontSize=" + WELSALIXAdmin3x.varRoundFontSize.ToString
        str += ":-SvarChangeFontSize=" + WELSALIXAdmin3x.varChangeFontSize.ToString
        ' The streaming surveillance flag stores the True or False text computed from
        ' chkStreamSurveillance near the top.
        str += ":-SvarStreamSurveillance=" + str_startsurveillance
        str += ":-SvarPrintRecent=" + WELSALIXAdmin3x.varPrintRecent.ToString

        ' The points reset schedule is read from this form: an expiry flag, a frequency value from
        ' a numeric control, and age, week, day and month as combo texts.
        str += ":-SvarSetRedeemExpiry=" + chkSetRedeemExpiry.Checked.ToString
        str += ":-SvarPointResetFre=" + nuPointResetFre.Value.ToString
        str += ":-SvarPointResetAge=" + cboPointResetAge.Text.ToString
        str += ":-SvarPointResetWeek=" + cboPointResetWeek.Text.ToString
        str += ":-SvarPointResetDay=" + cboPointResetDay.Text.ToString
        str += ":-SvarPointResetMonth=" + cboPointResetMonth.Text.ToString

        ' The attach, barcode format, item barcode and category print copy entries come from
        ' shared fields.
        str += ":-SvarPosAttach=" + WELSALIXAdmin3x.varPosAttach.ToString
        str += ":-SvarBarcodeFormat=" + WELSALIXAdmin3x.varBarcodeFormat.ToString
        str += ":-SvarItemBarcode=" + WELSALIXAdmin3x.varItemBarcode.ToString

        str += ":-SvarCategoryPrintCopy=" + WELSALIXAdmin3x.varCategoryPrintCopy.ToString

        ' The counter number and update frequency are stored through ToString of their shared
        ' fields.
        str += ":-SvarCounterNumber=" + WELSALIXAdmin3x.varCounterNumber.ToString

        str += ":-SvarUpdateFre=" + WELSALIXAdmin3x.varUpdateFre.ToString

        str += ":-SvarNettFontSize=" + WELSALIXAdmin3x.varNettFontSize.ToString
        str += ":-SvarTenderedFontSize=" + WELSALIXAdmin3x.varTenderedFontSize.ToString

        str += ":-SvarAttachPaid=" + WELSALIXAdmin3x.varAttachPaid.ToString

        ' The day-start settings are stored as separate entries: a force flag, hour, minute, AM/PM
        ' and duration.
        str += ":-SvarForceDayStart=" + WELSALIXAdmin3x.varForceDayStart.ToString
        str += ":-SvarDayStartHour=" + WELSALIXAdmin3x.varDayStartHour.ToString
        str += ":-SvarDayStartMin=" + WELSALIXAdmin3x.varDayStartMin.ToString
        str += ":-SvarDayStartAMPM=" + WELSALIXAdmin3x.varDayStartAMPM.ToString
        str += ":-SvarDayStartDuration=" + WELSALIXAdmin3x.varDayStartDuration.ToString

        ' The automatic discount rules are taken from this form: member and non-member flags,
        ' minimum, range, include-current flag, type and value. Text fields are stored as typed.
        str += ":-SvarAutoDiscountMember=" + chkAutoDiscountMember.Checked.ToString
        str += ":-SvarAutoDiscountNonMember=" + chkAutoDiscountNonMember.Checked.ToString

        str += ":-SvarAutoDiscountMin=" + txtAutoDiscountMin.Text.ToString
        str += ":-SvarAutoDiscountRange=" + cboAutoDiscountRange.Text.ToString
        str += ":-SvarAutoDiscountIncludeCurrent=" + chkAutoDiscountIncludeCurrent.Checked.ToString
        str += ":-SvarAutoDiscountType=" + cboAutoDiscountType.Text.ToString
        str += ":-SvarAutoDiscountValue=" + txtAutoDiscountValue.Text.ToString


        str += ":-SvarStartOfWeek=" + WELSALIXAdmin3x.varStartOfWeek.ToString


        ' This key receives tmpReceiptCustomize, which is True only when rdoAllItemsFollow was
        ' checked.
        str += ":-SvarMinimumQtyCond=" + tmpReceiptCustomize.ToString

        str += ":-SvarReceiptNoSize=" + WELSALIXAdmin3x.varReceiptNoSize.ToString
        str += ":-SvarEmailWeek=" + WELSALIXAdmin3x.varEmailWeek.ToString
        str += ":-SvarEmailDate=" + WELSALIXAdmin3x.varEmailDate.ToString

        str += ":-SvarHeaderInsertBy=" + WELSALIXAdmin3x.varHeaderInsertBy.ToString

        ' The waiter gateway IP and port are plain strings appended without ToString. The first
        ' port entry goes through ToString.
        str += ":-SvarXpressWaiterPort=" + WELSALIXAdmin3x.varXpressWaiterPort.ToString
        str += ":-SvarXpressWaiterGatewayIP=" + WELSALIXAdmin3x.varXpressWaiterGatewayIP
        str += ":-SvarXpressWaiterGatewayPort=" + WELSALIXAdmin3x.varXpressWaiterGatewayPort

        str += ":-SvarDiscountInPercent=" + WELSALIXAdmin3x.varDiscountInPercent.ToString

        str += ":-SvarAutoOpenDrawerOrder=" + WELSALIXAdmin3x.varAutoOpenDrawerOrder.ToString

        str += ":-SvarHeaderRedeemPoint=" + WELSALIXAdmin3x.varHeaderRedeemPoint.ToString

        str += ":-SvarPrintItemSeparatelyOrder=" + WELSALIXAdmin3x.varPrintItemSeparatelyOrder.ToString

        str += ":-SvarCustomerLocker=" + WELSALIXAdmin3x.varCustomerLocker.ToString

        str += ":-SvarReportNoSubCat=" + WELSALIXAdmin3x.varReportNoSubCat.ToString

        ' The key binding settings are single strings stored whole. Their content is passed
        ' through as it is.
        str += ":-SvarKeyBindings=" + WELSALIXAdmin3x.varKeyBindings

        str += ":-SvarItemKeyBindings=" + WELSALIXAdmin3x.varItemKeyBindings

        str += ":-SvarSeparateEachItem=" + WELSALIXAdmin3x.varSeparateEachItem.ToString

        str += ":-SvarStandDisplay1Display=" + WELSALIXAdmin3x.varStandDisplay1Display
        str += ":-SvarStandDisplay2Display=" + WELSALIXAdmin3x.varStandDisplay2Display

        str += ":-Svar3rdItemCopy=" + WELSALIXAdmin3x.var3rdItemCopy.ToString
        str += ":-Svar4thItemCopy=" + WELSALIXAdmin3x.var4thItemCopy.ToString
        str += ":-Svar5thItemCopy=" + WELSALIXAdmin3x.var5thItemCopy.ToString
        str += ":-Svar6thItemCopy=" + WELSALIXAdmin3x.var6thItemCopy.ToString

        ' varSystemDatabaseType is stored here. After reload, it decides whether the client-server
        ' branch near the end runs. That branch compares it with the text clientserver.
        str += ":-SvarSystemDatabaseType=" + WELSALIXAdmin3x.varSystemDatabaseType

        str += ":-SvarDisplayQNo=" + WELSALIXAdmin3x.varDisplayQNo.ToString
        str += ":-SvarResetQNo=" + WELSALIXAdmin3x.varResetQNo.ToString
        str += ":-SvarStartQNoFrom=" + WELSALIXAdmin3x.varStartQNoFrom.ToString

        ' The server address, port, user and password stored here are the values the client-server
        ' branch reads back to build sqlServerloc.
        str += ":-SvarEnableMobileScan=" + WELSALIXAdmin3x.varEnableMobileScan.ToString
        str += ":-SvarServerIP=" + WELSALIXAdmin3x.varServerIP
        str += ":-SvarServerPort=" + WELSALIXAdmin3x.varServerPort
        str += ":-SvarServerUser=" + WELSALIXAdmin3x.varServerUser
        str += ":-SvarServerPwd=" + WELSALIXAdmin3x.varServerPwd

        ' varPOSinterface is always One Screen, because of the fixed assignment above.
        str += ":-SvarPOSinterface=" + str_dispStandMethod
        str += ":-SvarDtlHideSetDetails=" + WELSALIXAdmin3x.varDtlHideSetDetails.ToString

        str += ":-SvarRejectPriceLessThanCost=" + WELSALIXAdmin3x.varRejectPriceLessThanCost.ToString

        ' The CTI MySQL connection details are read from this form's text boxes and stored as
        ' typed.
        str += ":-SvarCTImysqlIP=" + txtCTIMySQLIP.Text
        str += ":-SvarCTImysqlUserName=" + txtCTIMySQLUsername.Text
        str += ":-SvarCTImysqlPassword=" + txtCTIMySQLPassword.Text
        str += ":-SvarCTImysqlPort=" + txtCTIMySQLPort.Text

        str += ":-SvarSetKeyBindings=" + WELSALIXAdmin3x.varSetKeyBindings

        ' The GST number and the text of the tax label come from this form, while the header flag
        ' is a checkbox.
        str += ":-SvarGSTNo=" + txtGSTNo.Text
        str += ":-SvarHeaderGSTNo=" + chkHeaderGSTNo.Checked.ToString

        str += ":-SvarTaxLabel=" + txtTaxLabel.Text

        str += ":-SvarTitleForA4=" + WELSALIXAdmin3x.varTitleForA4.ToString
        str += ":-SvarTitleForA4Font=" + WELSALIXAdmin3x.varTitleForA4Font.ToString

        ' The CTI SSH host, user, password and port also come from this form's text boxes.
        str += ":-SvarCTISSHIP=" + txtCTISSHIP.Text
        str += ":-SvarCTISSHUsername=" + txtCTISSHUsername.Text
        str += ":-SvarCTISSHPassword=" + txtCTISSHPassword.Text
        str += ":-SvarCTISSHPort=" + txtCTISSHPort.Text

        ' The compulsory POS entry rules that follow are flags kept on WELSALIXAdmin3x, one entry
        ' each.
        str += ":-SvarPosCompulServiceBy=" + WELSALIXAdmin3x.varPosCompulServiceBy.ToString
        str += ":-SvarPosCompulOption=" + WELSALIXAdmin3x.varPosCompulOption.ToString
        str += ":-SvarPosCompulRemark=" + WELSALIXAdmin3x.varPosCompulRemark.ToString
        str += ":-SvarPosCompulSerial=" + WELSALIXAdmin3x.varPosCompulSerial.ToString
        str += ":-SvarPosCompulSelectContact=" + WELSALIXAdmin3x.varPosCompulSelectContact.ToString
        str += ":-SvarPosCompulTableNo=" + WELSALIXAdmin3x.varPosCompulTableNo.ToString
        str += ":-SvarPosCompulAppointment=" + WELSALIXAdmin3x.varPosCompulAppointment.ToString
        str += ":-SvarPosCompulJobSheet=" + WELSALIXAdmin3x.varPosCompulJobSheet.ToString

        ' The void rules for prepaid receipts come from this form: a checkbox and the displayed
        ' text of the action combo.
        str += ":-SvarAllowVoidReceiptPaidWithPrepaidCredit=" + chkAllowVoidPrepaidReceipt.Checked.ToString
        str += ":-SvarActionAfterVoidPrepaidReceipt=" + cboActionAfterVoidPrepaidReceipt.Text.ToString

        str += ":-SvarPrintJobSumm=" + WELSALIXAdmin3x.varPrintJobSumm.ToString
        str += ":-SvarPrintJobDtl=" + WELSALIXAdmin3x.varPrintJobDtl.ToString
        str += ":-SvarPrintAppSumm=" + WELSALIXAdmin3x.varPrintAppSumm.ToString
        str += ":-SvarPrintAppDtl=" + WELSALIXAdmin3x.varPrintAppDtl.ToString

        str += ":-SvarHeaderPrepaidCredit=" + WELSALIXAdmin3x.varHeaderPrepaidCredit.ToString
        str += ":-SvarReceiptCopyA4=" + WELSALIXAdmin3x.varReceiptCopyA4.ToString
        str += ":-SvarPosDisplayNo=" + WELSALIXAdmin3x.varPosDisplayNo.ToString

        ' The POS display column flags are one entry per column, each stored as True or False from
        ' its shared field.
        str += ":-SvarPosDisplayItemName=" + WELSALIXAdmin3x.varPosDisplayItemName.ToString
        str += ":-SvarPosDisplayPrice=" + WELSALIXAdmin3x.varPosDisplayPrice.ToString
        str += ":-SvarPosDisplayQty=" + WELSALIXAdmin3x.varPosDisplayQty.ToString
        str += ":-SvarPosDisplayAmount=" + WELSALIXAdmin3x.varPosDisplayAmount.ToString
        str += ":-SvarPosDisplayDisc=" + WELSALIXAdmin3x.varPosDisplayDisc.ToString
        str += ":-SvarPosDisplayDiscPercent=" + WELSALIXAdmin3x.varPosDisplayDiscPercent.ToString
        str += ":-SvarPosDisplayRemark=" + WELSALIXAdmin3x.varPosDisplayRemark.ToString
        str += ":-SvarPosDisplayOption=" + WELSALIXAdmin3x.varPosDisplayOption.ToString
        str += ":-SvarPosDisplaySerial=" + WELSALIXAdmin3x.varPosDisplaySerial.ToString
        str += ":-SvarPosDisplayTax=" + WELSALIXAdmin3x.varPosDisplayTax.ToString
        str += ":-SvarPosDisplayServiceBy=" + WELSALIXAdmin3x.varPosDisplayServiceBy.ToString
        str += ":-SvarPosDisplayUnit=" + WELSALIXAdmin3x.varPosDisplayUnit.ToString
        str += ":-SvarPosDisplayCost=" + WELSALIXAdmin3x.varPosDisplayCost.ToString

        str += ":-SvarReceiptHeader5=" + WELSALIXAdmin3x.varReceiptHeader5
        str += ":-SvarReceiptHeader6=" + WELSALIXAdmin3x.varReceiptHeader6

        ' The layout selections for A4 and 80mm receipts are stored through ToString of their
        ' shared fields.
        str += ":-SvarReceiptLayoutA4=" + WELSALIXAdmin3x.varReceiptLayoutA4.ToString
        str += ":-SvarReceiptLayout80=" + WELSALIXAdmin3x.varReceiptLayout80.ToString

        str += ":-SvarCustomerPriceHistory=" + WELSALIXAdmin3x.varCustomerPriceHistory.ToString

        str += ":-SvarDtlItemDesc=" + WELSALIXAdmin3x.varDtlItemDesc.ToString

        ' Each customisable button caption has its own entry. Captions are stored as their text
        ' from the shared fields.
        str += ":-SvarDisableNewOrder=" + WELSALIXAdmin3x.varDisableNewOrder.ToString
        str += ":-SvarCustomBtnReceiptLabel=" + WELSALIXAdmin3x.varCustomBtnReceiptLabel.ToString
        str += ":-SvarCustomBtnPTCashLabel=" + WELSALIXAdmin3x.varCustomBtnPTCashLabel.ToString
        str += ":-SvarCustomBtnContactLabel=" + WELSALIXAdmin3x.varCustomBtnContactLabel.ToString
        str += ":-SvarCustomBtnStockLabel=" + WELSALIXAdmin3x.varCustomBtnStockLabel.ToString
        str += ":-SvarCustomBtnDrawerLabel=" + WELSALIXAdmin3x.varCustomBtnDrawerLabel.ToString
        str += ":-SvarCustomBtnCameraLabel=" + WELSALIXAdmin3x.varCustomBtnCameraLabel.ToString
        str += ":-SvarCustomBtnApptLabel=" + WELSALIXAdmin3x.varCustomBtnApptLabel.ToString
        str += ":-SvarCustomBtnLayoutLabel=" + WELSALIXAdmin3x.varCustomBtnLayoutLabel.ToString
        str += ":-SvarCustomBtniSMSEmailLabel=" + WELSALIXAdmin3x.varCustomBtniSMSEmailLabel.ToString
        str += ":-SvarCustomBtnInfoLabel=" + WELSALIXAdmin3x.varCustomBtnInfoLabel.ToString
        str += ":-SvarCustomBtnAttnLabel=" + WELSALIXAdmin3x.varCustomBtnAttnLabel.ToString
        str += ":-SvarCustomBtnAlertLabel=" + WELSALIXAdmin3x.varCustomBtnAlertLabel.ToString
        str += ":-SvarCustomBtnNewLabel=" + WELSALIXAdmin3x.varCustomBtnNewLabel.ToString
        str += ":-SvarCustomBtnDeleteLabel=" + WELSALIXAdmin3x.varCustomBtnDeleteLabel.ToString

        ' The CSV separator and text delimiter are stored as raw strings. The reader gets back
        ' exactly the characters held in the shared fields.
        str += ":-SvarOpenDrawerWhenCashOut=" + WELSALIXAdmin3x.varOpenDrawerWhenCashOut.ToString
        str += ":-SvarMachineID=" + WELSALIXAdmin3x.varMachineID
        str += ":-SvarCSVSeparator=" + WELSALIXAdmin3x.varCSVSeparator
        str += ":-SvarTextDelimiter=" + WELSALIXAdmin3x.varTextDelimiter

        ' The receipt logo path and the use-logo flag are read from this form.
        str += ":-SvarReceiptLogo=" + txtReceiptLogo.Text
        str += ":-SvarUseLogo=" + chkUseLogo.Checked.ToString

        str += ":-SvarCurrencyString=" + WELSALIXAdmin3x.varCurrencyString.ToString

        str += ":-SvarReceiptNoLabel=" + WELSALIXAdmin3x.varReceiptNoLabel.ToString

        ' Printer margins for 80mm and A4 are stored as separate left and right entries.
        str += ":-SvarPrinter80mmLeftMargin=" + WELSALIXAdmin3x.varPrinter80mmLeftMargin.ToString
        str += ":-SvarPrinter80mmRightMargin=" + WELSALIXAdmin3x.varPrinter80mmRightMargin.ToString
        str += ":-SvarPrinterA4LeftMargin=" + WELSALIXAdmin3x.varPrinterA4LeftMargin.ToString
        str += ":-SvarPrinterA4RightMargin=" + WELSALIXAdmin3x.varPrinterA4RightMargin.ToString

        str += ":-SvarUseLogoOrder=" + WELSALIXAdmin3x.varUseLogoOrder.ToString

        str += ":-Svar80mmLogoSize=" + WELSALIXAdmin3x.var80mmLogoSize.ToString
        str += ":-SvarA4LogoSize=" + WELSALIXAdmin3x.varA4LogoSize.ToString

        str += ":-SvarFullItemPrint=" + WELSALIXAdmin3x.varFullItemPrint.ToString

        ' The FTP upload settings are stored as a group: enable flag, address, port, credentials,
        ' report, day, and hour, minute and AM/PM schedule.
        str += ":-SvarFTPEnable=" + WELSALIXAdmin3x.varFTPEnable.ToString
        str += ":-SvarFTPAddress=" + WELSALIXAdmin3x.varFTPAddress
        str += ":-SvarFTPPort=" + WELSALIXAdmin3x.varFTPPort.ToString
        str += ":-SvarFTPUsername=" + WELSALIXAdmin3x.varFTPUsername
        str += ":-SvarFTPPassword=" + WELSALIXAdmin3x.varFTPPassword
        str += ":-SvarFTPReport=" + WELSALIXAdmin3x.varFTPReport
        str += ":-SvarFTPReportDay=" + WELSALIXAdmin3x.varFTPReportDay
        str += ":-SvarFTPHour=" + WELSALIXAdmin3x.varFTPHour.ToString
        str += ":-SvarFTPMinute=" + WELSALIXAdmin3x.varFTPMinute.ToString
        str += ":-SvarFTPAMPM=" + WELSALIXAdmin3x.varFTPAMPM
        ' The export line ending flags for LF and CR are stored separately.
        str += ":-SvarExportLF=" + WELSALIXAdmin3x.varExportLF.ToString
        str += ":-SvarExportCR=" + WELSALIXAdmin3x.varExportCR.ToString

        str += ":-SvarReportPrefix=" + WELSALIXAdmin3x.varReportPrefix
        str += ":-SvarPOSID=" + WELSALIXAdmin3x.varPOSID

        ' The item printer title, layout, footer, font size and order label entries come from
        ' shared fields.
        str += ":-SvarItemPrinterTitle=" + WELSALIXAdmin3x.varItemPrinterTitle.ToString
        str += ":-SvarItemPrinterLayout=" + WELSALIXAdmin3x.varItemPrinterLayout.ToString
        str += ":-SvarItemPrinterFooter=" + WELSALIXAdmin3x.varItemPrinterFooter.ToString
        str += ":-SvarItemPrinterFontSize=" + WELSALIXAdmin3x.varItemPrinterFontSize.ToString
        str += ":-SvarItemPrinterOrderLbl=" + WELSALIXAdmin3x.varItemPrinterOrderLbl.ToString

        str += ":-SvarAutoNextQueue=" + WELSALIXAdmin3x.varAutoNextQueue.ToString

        str += ":-SvarQueueDisplayLayout=" + WELSALIXAdmin3x.varQueueDisplayLayout

        ' The discounted-price flags for the two stand displays are stored separately.
        str += ":-SvarSt1ShowDiscPrice=" + WELSALIXAdmin3x.varSt1ShowDiscPrice.ToString
        str += ":-SvarSt2ShowDiscPrice=" + WELSALIXAdmin3x.varSt2ShowDiscPrice.ToString

        str += ":-SvarUniqueManufacturerCode=" + WELSALIXAdmin3x.varUniqueManufacturerCode.ToString


        str += ":-SvarAutoHideEmptyCategory=" + WELSALIXAdmin3x.varAutoHideEmptyCategory.ToString


        ' The weighing-scale protocol flags are stored one entry each.
        str += ":-SvarWeightACSSeries=" + WELSALIXAdmin3x.varWeightACSSeries.ToString
        str += ":-SvarWeightJWLSeries=" + WELSALIXAdmin3x.varWeightJWLSeries.ToString
        str += ":-SvarWeightEqualSeparator=" + WELSALIXAdmin3x.varWeightEqualSeparator.ToString
        str += ":-SvarWeightHXZ1=" + WELSALIXAdmin3x.varWeightHXZ1.ToString

        ' The recorded default scroll width is stored. It is the same field the scroll bar
        ' calculation above reads on the next save.
        str += ":-SvarDefaultScrollWidth=" + WELSALIXAdmin3x.varDefaultScrollWidth.ToString


        ' The refund choice is mapped from four radio buttons. With none checked, the value stays
        ' at the enum's 0.
        If rdoRefundPrepaidCredit_allow.Checked Then
            tmpPrepaidCredit_refund = clsAdmin3x_local.PrepaidCredit_refund.allow
        ElseIf rdoRefundPrepaidCredit_NotAllow.Checked Then
            tmpPrepaidCredit_refund = clsAdmin3x_local.PrepaidCredit_refund.not_allow
        ElseIf rdoRefundPrepaidCredit_NoRefund.Checked Then
            tmpPrepaidCredit_refund = clsAdmin3x_local.PrepaidCredit_refund.refund_0
        ElseIf rdoRefundPrepaidCredit_prompt.Checked Then
            tmpPrepaidCredit_refund = clsAdmin3x_local.PrepaidCredit_refund.prompt
        End If
        ' Enum ToString stores the member name, such as allow or refund_0. A value with no defined
        ' member would be written as its number.
        str += ":-SvarPrepaidCreditRefund=" + tmpPrepaidCredit_refund.ToString

        str += ":-SvarServerDBName=" + WELSALIXAdmin3x.varServerDBName

        str += ":-SvarPrintQueueSlip=" + WELSALIXAdmin3x.varPrintQueueSlip.ToString

        str += ":-SvarPrintKitchenAfterVoid=" + WELSALIXAdmin3x.varPrintKitchenAfterVoid.ToString

        str += ":-SvarDtlRemark=" + WELSALIXAdmin3x.varDtlRemark.ToString

        str += ":-SvarAttTimeOnline=" + WELSALIXAdmin3x.varAttTimeOnline.ToString

        str += ":-SvarItemPrinterHideSetName=" + WELSALIXAdmin3x.varItemPrinterHideSetName.ToString

        ' If reading varDefaultPaymentType or converting it to text throws, the entry falls back
        ' to the text 1 and the save continues.
        Try
            str += ":-SvarDefaultPaymentType=" + WELSALIXAdmin3x.varDefaultPaymentType.ToString
        Catch ex As Exception
            str += ":-SvarDefaultPaymentType=1"
        End Try

        ' The kitchen queue category, custom header flag and the 80mm item description entry come
        ' from shared fields.
        str += ":-SvarKitchenQueueCategory=" + WELSALIXAdmin3x.varKitchenQueueCategory.ToString

        str += ":-SvarUseHeaderCustom=" + WELSALIXAdmin3x.varUseHeaderCustom.ToString

        ' The prepaid online control flag comes from this form's checkbox.
        str += ":-SvarPrepaidCtrlOnline=" + chkPrepaidCtrlOnline.Checked.ToString

        str += ":-SvarDtlItemDesc80mm=" + WELSALIXAdmin3x.varDtlItemDesc80mm.ToString

        str += ":-SvarFTPSaveCopyAt=" + WELSALIXAdmin3x.varFTPSaveCopyAt

        ' The car and tax code print flags and the payment history flags are stored as True or
        ' False.
        str += ":-SvarPrintCarSumm=" + WELSALIXAdmin3x.varPrintCarSumm.ToString
        str += ":-SvarPrintCarDtl=" + WELSALIXAdmin3x.varPrintCarDtl.ToString

        str += ":-SvarPrintTaxCode=" + WELSALIXAdmin3x.varPrintTaxCode.ToString

        str += ":-SvarPrintPaymentHist=" + WELSALIXAdmin3x.varPrintPaymentHist.ToString
        str += ":-SvarIndividualItemtaxvalue=" + WELSALIXAdmin3x.varIndividualItemtaxvalue.ToString
        str += ":-SvarPriceSet=" + WELSALIXAdmin3x.varPriceSet.ToString
        str += ":-SvarHideRestaurantSetting=" + WELSALIXAdmin3x.varHideRestaurantSetting.ToString

        ' The auto-sync schedule is stored as enable flag, hour, minute and AM/PM entries.
        str += ":-SvarAutoSync=" + WELSALIXAdmin3x.varAutoSync.ToString
        str += ":-SvarAutoSyncHour=" + WELSALIXAdmin3x.varAutoSyncHour.ToString
        str += ":-SvarAutoSyncMin=" + WELSALIXAdmin3x.varAutoSyncMin.ToString
        str += ":-SvarAutoSyncAMPM=" + WELSALIXAdmin3x.varAutoSyncAMPM.ToString

        str += ":-SvarOrderStickerCopy=" + WELSALIXAdmin3x.varOrderStickerCopy.ToString
        str += ":-SvarPrintOrderSticker=" + WELSALIXAdmin3x.varPrintOrderSticker.ToString
        str += ":-SvarPrintLockerSeparately=" + WELSALIXAdmin3x.varPrintLockerSeparately.ToString

        str += ":-SvarItemPrinterListFontSize=" + WELSALIXAdmin3x.varItemPrinterListFontSize.ToString

        str += ":-SvarPosDisplayImage=" + WELSALIXAdmin3x.varPosDisplayImage.ToString
        str += ":-SvarScanMethod=" + WELSALIXAdmin3x.varScanMethod.ToString

        str += ":-SvarPosDisplayTaxCode=" + WELSALIXAdmin3x.varPosDisplayTaxCode.ToString
        str += ":-SvarPosDisplayCompleteDate=" + WELSALIXAdmin3x.varPosDisplayCompleteDate.ToString

        ' The petty cash limit is stored as enable flag, limit value and block flag.
        str += ":-SvarPettyCashLimitEnable=" + WELSALIXAdmin3x.varPettyCashLimitEnable.ToString
        str += ":-SvarPettyCashLimit=" + WELSALIXAdmin3x.varPettyCashLimit.ToString
        str += ":-SvarPettyCashBlockLimitReach=" + WELSALIXAdmin3x.varPettyCashBlockLimitReach.ToString

        str += ":-SvarDtlTransRemark=" + WELSALIXAdmin3x.varDtlTransRemark.ToString

        ' The list of extra printer settings is stored as one string taken from the shared field.
        str += ":-SvarMorePrintersSettingList=" + WELSALIXAdmin3x.varMorePrintersSettingList

        ' Each receipt status text has its own entry.
        str += ":-SvarReceiptStatusTextNone=" + WELSALIXAdmin3x.varReceiptStatusTextNone.ToString
        str += ":-SvarReceiptStatusTextTakeAway=" + WELSALIXAdmin3x.varReceiptStatusTextTakeAway.ToString
        str += ":-SvarReceiptStatusTextDineIn=" + WELSALIXAdmin3x.varReceiptStatusTextDineIn.ToString
        str += ":-SvarReceiptStatusTextClose=" + WELSALIXAdmin3x.varReceiptStatusTextClose.ToString

        str += ":-SvarPosFontSizeItemName=" + WELSALIXAdmin3x.varPosFontSizeItemName.ToString
        str += ":-SvarPosDisplayItemDesc=" + WELSALIXAdmin3x.varPosDisplayItemDesc.ToString
        str += ":-SvarPosFontSizeItemDesc=" + WELSALIXAdmin3x.varPosFontSizeItemDesc.ToString

        str += ":-SvarDefaultAllowanceOCDisc=" + WELSALIXAdmin3x.varDefaultAllowanceOCDisc.ToString
        str += ":-SvarDefaultAllowanceEnterDisc=" + WELSALIXAdmin3x.varDefaultAllowanceEnterDisc.ToString

        str += ":-SvarHideAllCategories=" + WELSALIXAdmin3x.varHideAllCategories.ToString
        str += ":-SvarItemOnTheFlyPrice=" + WELSALIXAdmin3x.varItemOnTheFlyPrice.ToString
        str += ":-SvarReceiptStatusSrvcTakeAway=" + WELSALIXAdmin3x.varReceiptStatusSrvcTakeAway.ToString
        str += ":-SvarReceiptStatusSrvcDineIn=" + WELSALIXAdmin3x.varReceiptStatusSrvcDineIn.ToString

        ' The long tax label comes from this form's text box. The item button and contact entries
        ' that follow come from shared fields.
        str += ":-SvarTaxLabelLong=" + txtTaxLabelLong.Text
        str += ":-SvarItemBtnShowDesc=" + WELSALIXAdmin3x.varItemBtnShowDesc.ToString
        str += ":-SvarItemBtnFontSize=" + WELSALIXAdmin3x.varItemBtnFontSize.ToString
        str += ":-SvarReceiptContactGST=" + WELSALIXAdmin3x.varReceiptContactGST.ToString
        str += ":-SvarAllowNegativeQty=" + WELSALIXAdmin3x.varAllowNegativeQty.ToString

        str += ":-SvarFTPPOSOff=" + WELSALIXAdmin3x.varFTPPOSOff.ToString
        str += ":-SvarPrintCash=" + WELSALIXAdmin3x.varPrintCash.ToString

        str += ":-SvarHeaderLocation=" + WELSALIXAdmin3x.varHeaderLocation.ToString
        str += ":-SvarHeaderStorage=" + WELSALIXAdmin3x.varHeaderStorage.ToString
        str += ":-SvarHeaderStorageText=" + WELSALIXAdmin3x.varHeaderStorageText

        str += ":-SvarOpenDrawerOnlyCash=" + WELSALIXAdmin3x.varOpenDrawerOnlyCash.ToString

        str += ":-SvarTitleFor80=" + WELSALIXAdmin3x.varTitleFor80.ToString
        str += ":-SvarTitleFor80Font=" + WELSALIXAdmin3x.varTitleFor80Font.ToString
        str += ":-SvarReceiptNoLabel80=" + WELSALIXAdmin3x.varReceiptNoLabel80.ToString

        ' The tendered limit value and its action are stored together. The action is plain text.
        str += ":-SvarTenderedLimit=" + WELSALIXAdmin3x.varTenderedLimit.ToString
        str += ":-SvarTenderedLimitAction=" + WELSALIXAdmin3x.varTenderedLimitAction
        str += ":-SvarAutoSyncAllowDelay=" + WELSALIXAdmin3x.varAutoSyncAllowDelay.ToString

        ' The list of extra receipt printer settings is stored as one string, like the printer
        ' list above.
        str += ":-SvarMoreReceiptPrintersSettingList=" + WELSALIXAdmin3x.varMoreReceiptPrintersSettingList

        str += ":-SvarCutItemCategoryNoMerge=" + WELSALIXAdmin3x.varCutItemCategoryNoMerge.ToString

        str += ":-SvarTopMost=" + WELSALIXAdmin3x.varTopMost.ToString

        str += ":-SvarFTPDatabase=" + WELSALIXAdmin3x.varFTPDatabase
        str += ":-SvarRoundUpMethod=" + WELSALIXAdmin3x.varRoundUpMethod.ToString

        ' The coupon flag and the before-rounding footer flag and text come from this form.
        str += ":-SvarCouponAttachOnly=" + chkCouponAttachOnly.Checked.ToString

        str += ":-SvarFooterBeforeRounding=" + chkFooterBeforeRounding.Checked.ToString
        str += ":-SvarTextBeforeRounding=" + txtTextBeforeRounding.Text

        str += ":-SvarPrinter50mmLeftMargin=" + WELSALIXAdmin3x.varPrinter50mmLeftMargin.ToString
        str += ":-SvarPrinter50mmRightMargin=" + WELSALIXAdmin3x.varPrinter50mmRightMargin.ToString

        str += ":-SvarCCCharges=" + WELSALIXAdmin3x.varCCCharges.ToString

        str += ":-SvarHistSumPaid=" + WELSALIXAdmin3x.varHistSumPaid.ToString

        ' The extra backup location is stored as typed in txtExtraBackup.
        str += ":-SvarExtraBackup=" + txtExtraBackup.Text

        str += ":-SvarHeaderTerm=" + WELSALIXAdmin3x.varHeaderTerm.ToString

        str += ":-SvarSyncBtn=" + WELSALIXAdmin3x.varSyncBtn.ToString

        str += ":-SvarOfflineMode=" + WELSALIXAdmin3x.varOfflineMode.ToString

        str += ":-SvarReceiptStatusTextNotPaid=" + WELSALIXAdmin3x.varReceiptStatusTextNotPaid.ToString

        str += ":-SvarHeaderPickupDate=" + WELSALIXAdmin3x.varHeaderPickupDate.ToString
        str += ":-SvarHeaderWarrantyDate=" + WELSALIXAdmin3x.varHeaderWarrantyDate.ToString
        str += ":-SvarHeaderServiceDate=" + WELSALIXAdmin3x.varHeaderServiceDate.ToString
        str += ":-SvarHeaderDeliveryDate=" + WELSALIXAdmin3x.varHeaderDeliveryDate.ToString

        ' The shift period, terminal number and terminal name are stored through ToString. The
        ' header first-row font size is appended as it is.
        str += ":-SvarShiftPeriod=" + WELSALIXAdmin3x.varShiftPeriod.ToString
        str += ":-SvarPosDisplayHideFromReceipt=" + WELSALIXAdmin3x.varPosDisplayHideFromReceipt.ToString

        str += ":-SvarTerminalNo=" + WELSALIXAdmin3x.varTerminalNo.ToString
        str += ":-SvarTerminalName=" + WELSALIXAdmin3x.varTerminalName.ToString
        str += ":-SvarHeaderTerminalName=" + WELSALIXAdmin3x.varHeaderTerminalName.ToString
        str += ":-SvarHeaderFirstRowFontSize=" + WELSALIXAdmin3x.varHeaderFirstRowFontSize

        str += ":-SvarTerminalClientServer=" + WELSALIXAdmin3x.varTerminalClientServer.ToString
        str += ":-SvarReceiptFontFamily=" + WELSALIXAdmin3x.varReceiptFontFamily

        ' The runner user name, password and inventory location are read from this form.
        str += ":-SvarRunnerUserName=" + txtRunnerUserName.Text
        str += ":-SvarRunnerPassword=" + txtRunnerPassword.Text
        str += ":-SvarRunnerInvLoc=" + cboRunnerLoc.Text

        ' The accounting database path, name and credentials, and the default ledger entries, come
        ' from shared fields as plain strings.
        str += ":-SvarSQLAccDBPath=" + WELSALIXAdmin3x.varSQLAccDBPath
        str += ":-SvarSQLAccDBName=" + WELSALIXAdmin3x.varSQLAccDBName
        str += ":-SvarSQLAccUsername=" + WELSALIXAdmin3x.varSQLAccUsername
        str += ":-SvarSQLAccPassword=" + WELSALIXAdmin3x.varSQLAccPassword

        str += ":-SvarSQLAccDefaultGLDebit=" + WELSALIXAdmin3x.varSQLAccDefaultGLDebit
        str += ":-SvarSQLAccDefaultCompany=" + WELSALIXAdmin3x.varSQLAccDefaultCompany
        str += ":-SvarSQLAccDefaultGLCredit=" + WELSALIXAdmin3x.varSQLAccDefaultGLCredit

        str += ":-SvarPrintPettyCashInOut=" + WELSALIXAdmin3x.varPrintPettyCashInOut.ToString

        ' The prepaid credit reset rule comes from this form: an enable checkbox, the frequency
        ' combo text and the value typed.
        str += ":-SvarPrepaidCreditsResetEnable=" + chkPrepaidCreditsResetEnable.Checked.ToString
        str += ":-SvarPrepaidResetFrequency=" + cboPrepaidResetFrequency.Text.ToString
        str += ":-SvarPrepaidResetValue=" + txtPrepaidResetValue.Text.ToString

        ' The task flag comes from this form's checkbox, and the petty cash notes, alignment and
        ' shared folder entries come from shared fields.
        str += ":-SvarEnableTask=" + chkEnableTask.Checked.ToString

        str += ":-SvarForceUsePettyCashNotes=" + WELSALIXAdmin3x.varForceUsePettyCashNotes.ToString

        str += ":-SvarPaymentInfoAlign=" + WELSALIXAdmin3x.varPaymentInfoAlign.ToString

        str += ":-SvarSharedFolder=" + WELSALIXAdmin3x.varSharedFolder.ToString

        str += ":-SvarItemBtnShowItemName=" + WELSALIXAdmin3x.varItemBtnShowItemName.ToString
        ' The nett text comes from this form's text box.
        str += ":-SvarTextNett=" + txtTextNett.Text

        str += ":-SvarPrintQueueNoInReceipt=" + WELSALIXAdmin3x.varPrintQueueNoInReceipt.ToString
        str += ":-SvarPrintQueueNoInItemSticker=" + WELSALIXAdmin3x.varPrintQueueNoInItemSticker.ToString

        str += ":-SvarPrintItemSticker=" + WELSALIXAdmin3x.varPrintItemSticker.ToString
        str += ":-SvarItemStickerCategory=" + WELSALIXAdmin3x.varItemStickerCategory.ToString

        str += ":-SvarTablePaxFontSize=" + WELSALIXAdmin3x.varTablePaxFontSize.ToString
        str += ":-SvarAutoSelDiscItem=" + WELSALIXAdmin3x.varAutoSelDiscItem.ToString

        ' The runner backup switch is a checkbox, and its interval is a NumericUpDown Value stored
        ' as Decimal text.
        str += ":-SvarAutoBackUpRunnerEnable=" + chkAutoBackUpRunnerEnable.Checked.ToString
        str += ":-SvarAutoBackupRunnerInterval=" + nuAutoBackupRunnerInterval.Value.ToString


        str += ":-SvarPosDisplayNickname=" + WELSALIXAdmin3x.varPosDisplayNickname.ToString
        str += ":-SvarPosFontSizeNickname=" + WELSALIXAdmin3x.varPosFontSizeNickname.ToString

        str += ":-SvarDtlNameWithNick=" + WELSALIXAdmin3x.varDtlNameWithNick.ToString

        str += ":-SvarKitchenShowAllReceiptItems=" + WELSALIXAdmin3x.varKitchenShowAllReceiptItems.ToString
        str += ":-SvarKitchenHideCompleted=" + WELSALIXAdmin3x.varKitchenHideCompleted.ToString

        ' The SMS, voice and SMTP credentials and addresses are stored as text from shared fields,
        ' passwords included.
        str += ":-SvarSMSheader=" + WELSALIXAdmin3x.varSMSheader.ToString
        str += ":-SvariSMSusername=" + WELSALIXAdmin3x.variSMSusername.ToString
        str += ":-SvariSMSpassword=" + WELSALIXAdmin3x.variSMSpassword.ToString
        str += ":-SvarVTusername=" + WELSALIXAdmin3x.varVTusername.ToString
        str += ":-SvarVTpassword=" + WELSALIXAdmin3x.varVTpassword.ToString
        str += ":-SvarVTdest=" + WELSALIXAdmin3x.varVTdest.ToString
        str += ":-SvarARKey=" + WELSALIXAdmin3x.varARKey.ToString
        str += ":-SvarAREnable=" + WELSALIXAdmin3x.varAREnable.ToString

        str += ":-SvarSMSDefaultCountryCode=" + WELSALIXAdmin3x.varSMSDefaultCountryCode.ToString
        str += ":-SvarSMTPSSL=" + WELSALIXAdmin3x.varSMTPSSL.ToString
        str += ":-SvarSMTPHost=" + WELSALIXAdmin3x.varSMTPHost.ToString
        str += ":-SvarSMTPPort=" + WELSALIXAdmin3x.varSMTPPort.ToString
        str += ":-SvarSMTPUsername=" + WELSALIXAdmin3x.varSMTPUsername.ToString
        str += ":-SvarSMTPPassword=" + WELSALIXAdmin3x.varSMTPPassword.ToString
        str += ":-SvarEmailReportSendTo=" + WELSALIXAdmin3x.varEmailReportSendTo.ToString
        str += ":-SvarEmailCc=" + WELSALIXAdmin3x.varEmailCc.ToString
        str += ":-SvarEmailBcc=" + WELSALIXAdmin3x.varEmailBcc.ToString
        str += ":-SvarGeneratePDFReport=" + WELSALIXAdmin3x.varGeneratePDFReport.ToString

        str += ":-SvarPrintQueueNoInKitchenList=" + WELSALIXAdmin3x.varPrintQueueNoInKitchenList.ToString

        ' The two logo footer flags for cash and order receipts come from this form's checkboxes.
        str += ":-SvarUseLogoCashFooter=" + chkUseLogoCashFooter.Checked.ToString
        str += ":-SvarUseLogoOrderFooter=" + chkUseLogoOrderFooter.Checked.ToString

        str += ":-SvarHeaderTimeIn=" + WELSALIXAdmin3x.varHeaderTimeIn.ToString
        str += ":-SvarHeaderTimeOut=" + WELSALIXAdmin3x.varHeaderTimeOut.ToString

        str += ":-SvarUseLogoKitchen=" + WELSALIXAdmin3x.varUseLogoKitchen.ToString
        str += ":-SvarUseLogoKitchenFooter=" + WELSALIXAdmin3x.varUseLogoKitchenFooter.ToString

        str += ":-SvarKitchenTimeIn=" + WELSALIXAdmin3x.varKitchenTimeIn.ToString
        str += ":-SvarKitchenTimeOut=" + WELSALIXAdmin3x.varKitchenTimeOut.ToString

        ' This entry stores the culture code from the language combo, or empty text when the
        ' choice has no mapping.
        str += ":-SvarCultureInfo=" + tmp_cultureInfo_en_US


        ' The kitchen service date flags and their labels are stored in pairs.
        str += ":-SvarKitchenServiceDate=" + WELSALIXAdmin3x.varKitchenServiceDate.ToString
        str += ":-SvarKitchenServiceDateLabel=" + WELSALIXAdmin3x.varKitchenServiceDateLabel.ToString
        str += ":-SvarKitchenServiceDoneDate=" + WELSALIXAdmin3x.varKitchenServiceDoneDate.ToString
        str += ":-SvarKitchenServiceDoneDateLabel=" + WELSALIXAdmin3x.varKitchenServiceDoneDateLabel.ToString

        str += ":-SvarOrderConfirm=" + WELSALIXAdmin3x.varOrderConfirm.ToString

        str += ":-SvarPosCompulPriceNotZero=" + WELSALIXAdmin3x.varPosCompulPriceNotZero.ToString

        str += ":-SvarRounding=" + WELSALIXAdmin3x.varRounding.ToString

        ' cboTaxCode.SelectedValue is Nothing when no tax code is selected, so ToString throws.
        ' The Catch then writes the key with an empty value, and the save continues.
        Try
            str += ":-SvarTaxCode=" + cboTaxCode.SelectedValue.ToString
        Catch ex As Exception
            str += ":-SvarTaxCode="
        End Try

        str += ":-SvarDefaultCostType=" + WELSALIXAdmin3x.varDefaultCostType.ToString
        ' The reward-point-after-discount flag comes from this form, and the item sticker content
        ' flags come from shared fields.
        str += ":-SvarRewardPointAfterItemDiscount=" + chkRewardPointAfterItemDiscount.Checked.ToString

        str += ":-SvarItemStickerMFGCode=" + WELSALIXAdmin3x.varItemStickerMFGCode.ToString
        str += ":-SvarItemStickerCompanyLogo=" + WELSALIXAdmin3x.varItemStickerCompanyLogo.ToString
        str += ":-SvarItemStickerLogo=" + WELSALIXAdmin3x.varItemStickerLogo.ToString
        str += ":-SvarItemStickerItemName=" + WELSALIXAdmin3x.varItemStickerItemName.ToString
        str += ":-SvarItemStickerItemOptions=" + WELSALIXAdmin3x.varItemStickerItemOptions.ToString
        str += ":-SvarItemStickerCustName=" + WELSALIXAdmin3x.varItemStickerCustName.ToString

        str += ":-SvarContactLabel=" + WELSALIXAdmin3x.varContactLabel.ToString

        str += ":-SvarPosCompulOpenedBy=" + WELSALIXAdmin3x.varPosCompulOpenedBy.ToString

        ' The serial is added to the comma list only when the list does not already contain it and
        ' SN3x.getPaid returns True. Contains searches for the serial anywhere in the whole list
        ' text, so it also matches when the serial appears inside a longer listed serial. For
        ' example, an empty list with serial A1 becomes A1, and list A1 with serial B2 becomes
        ' A1,B2.
        If Not WELSALIXAdmin3x.varSN_arr.Contains(WELSALIXAdmin3x.varSN) And SN3x.getPaid = True Then
            If WELSALIXAdmin3x.varSN_arr = "" Then
                WELSALIXAdmin3x.varSN_arr = WELSALIXAdmin3x.varSN
            Else
                WELSALIXAdmin3x.varSN_arr = WELSALIXAdmin3x.varSN_arr & "," & WELSALIXAdmin3x.varSN
            End If
        End If
        ' The list is stored after any append above, so the file holds the updated list.
        str += ":-SvarSN_arr=" + WELSALIXAdmin3x.varSN_arr.ToString

        str += ":-SvarMvRecpStatFooter=" + WELSALIXAdmin3x.varMvRecpStatFooter.ToString

        str += ":-SvarRecpStatFontSizeFooter=" + WELSALIXAdmin3x.varRecpStatFontSizeFooter.ToString

        str += ":-SvarEnableMFGAutoGen=" + WELSALIXAdmin3x.varEnableMFGAutoGen.ToString

        str += ":-SvarMFGPrefix=" + WELSALIXAdmin3x.varMFGPrefix.ToString

        str += ":-SvarMFGLength=" + WELSALIXAdmin3x.varMFGLength.ToString

        str += ":-SvarItemPrinterTablePaxFontSize=" + WELSALIXAdmin3x.varItemPrinterTablePaxFontSize.ToString

        str += ":-SvarItemPrinterHideCatName=" + WELSALIXAdmin3x.varItemPrinterHideCatName.ToString

        ' The reprint limit flag and copy count are stored as a pair. The default payment type
        ' button entries follow.
        str += ":-SvarLimitReceiptReprint=" + WELSALIXAdmin3x.varLimitReceiptReprint.ToString
        str += ":-SvarLimitReceiptReprintCopy=" + WELSALIXAdmin3x.varLimitReceiptReprintCopy.ToString

        str += ":-SvarDefaultPaymentTypeBtn=" + WELSALIXAdmin3x.varDefaultPaymentTypeBtn.ToString
        str += ":-SvarDefaultPaymentType2=" + WELSALIXAdmin3x.varDefaultPaymentType2.ToString
        str += ":-SvarDefaultPaymentTypeBtn2=" + WELSALIXAdmin3x.varDefaultPaymentTypeBtn2.ToString

        str += ":-SvarReceiptContactNRIC=" + WELSALIXAdmin3x.varReceiptContactNRIC.ToString

        str += ":-SvarHeaderRedeemPointText=" + WELSALIXAdmin3x.varHeaderRedeemPointText.ToString

        ' This reset-on-expiry flag for prepaid credit comes from this form's checkbox.
        str += ":-SvarPrepaidResetWhenMemberExpire=" + chkPrepaidResetWhenMemberExpire.Checked.ToString

        'library
        str += ":-SvarEnableBirthdayReminder1=" + WELSALIXAdmin3x.varEnableBirthdayReminder1.ToString
        ' The reminders are stored as three enable-and-day pairs, numbered 1 to 3.
        str += ":-SvarBirthdayReminderDay1=" + WELSALIXAdmin3x.varBirthdayReminderDay1.ToString
        str += ":-SvarEnableBirthdayReminder2=" + WELSALIXAdmin3x.varEnableBirthdayReminder2.ToString
        str += ":-SvarBirthdayReminderDay2=" + WELSALIXAdmin3x.varBirthdayReminderDay2.ToString
        str += ":-SvarEnableBirthdayReminder3=" + WELSALIXAdmin3x.varEnableBirthdayReminder3.ToString
        str += ":-SvarBirthdayReminderDay3=" + WELSALIXAdmin3x.varBirthdayReminderDay3.ToString

        str += ":-SvarEnableStockSummaryEmail=" + WELSALIXAdmin3x.varEnableStockSummaryEmail.ToString

        ' The redeem reset-on-expiry flag comes from this form's checkbox.
        str += ":-SvarRedeemResetWhenMemberExpire=" + chkRedeemResetWhenMemberExpire.Checked.ToString

        str += ":-SvarHeaderPrepaidCreditText=" + WELSALIXAdmin3x.varHeaderPrepaidCreditText.ToString

        str += ":-SvarDecimalAllowed=" + WELSALIXAdmin3x.varDecimalAllowed.ToString

        ' The door access flag, baud rate and COM port are stored. The port and baud rate are
        ' plain strings.
        str += ":-SvarDoorAccess=" + WELSALIXAdmin3x.varDoorAccess.ToString
        str += ":-SvarDoorBaudRate=" + WELSALIXAdmin3x.varDoorBaudRate
        str += ":-SvarDoorComPort=" + WELSALIXAdmin3x.varDoorComPort

        ' The ledger selection flags for sales, purchase and cost of goods are stored one entry
        ' each.
        str += ":-SvarSelectSalesGL=" + WELSALIXAdmin3x.varSelectSalesGL.ToString
        str += ":-SvarSelectPurchaseGL=" + WELSALIXAdmin3x.varSelectPurchaseGL.ToString
        str += ":-SvarSelectCOGGL=" + WELSALIXAdmin3x.varSelectCOGGL.ToString

        str += ":-SvarScanPopNewItemNotExist=" + WELSALIXAdmin3x.varScanPopNewItemNotExist.ToString
        str += ":-SvarExactConfirm=" + WELSALIXAdmin3x.varExactConfirm.ToString

        str += ":-SvarEnableBtnCloseShift=" + WELSALIXAdmin3x.varEnableBtnCloseShift.ToString
        str += ":-SvarPettyCashOutAuto=" + WELSALIXAdmin3x.varPettyCashOutAuto.ToString
        str += ":-SvarLogOutAndCloseAuto=" + WELSALIXAdmin3x.varLogOutAndCloseAuto.ToString

        str += ":-SvarReceiptContactNRICText=" + WELSALIXAdmin3x.varReceiptContactNRICText

        str += ":-SvarItemBtnHeight=" + WELSALIXAdmin3x.varItemBtnHeight.ToString
        str += ":-SvarItemBtnWidth=" + WELSALIXAdmin3x.varItemBtnWidth.ToString

        str += ":-SvarShowFirstPaymentType=" + WELSALIXAdmin3x.varShowFirstPaymentType.ToString

        str += ":-SvarAutoPrintReportCloseShift=" + WELSALIXAdmin3x.varAutoPrintReportCloseShift.ToString
        str += ":-SvarPrintableReportCloseShift=" + WELSALIXAdmin3x.varPrintableReportCloseShift.ToString

        str += ":-SvarReceiptContactRemark=" + WELSALIXAdmin3x.varReceiptContactRemark.ToString

        str += ":-SvarPosCompulVehicleRegNo=" + WELSALIXAdmin3x.varPosCompulVehicleRegNo.ToString

        str += ":-SvarLimitReceiptReprintText=" + WELSALIXAdmin3x.varLimitReceiptReprintText.ToString
        str += ":-SvarLimitReceiptReprintTxtLoc=" + WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc.ToString
        str += ":-SvarLimitReceiptReprintFontSize=" + WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString

        ' The two authorisation flags on logout and on work pattern time come from this form's
        ' checkboxes.
        str += ":-SvarAuthLogout=" + chkAuthLogout.Checked.ToString

        str += ":-SvarAuthByWorkPatternTime=" + chkAuthByWorkPatternTime.Checked.ToString

        ' The report header texts, image and logo, and the signature settings, are stored from
        ' shared fields.
        str += ":-SvarReportHeaderCustom=" + WELSALIXAdmin3x.varReportHeaderCustom.ToString
        str += ":-SvarReportHeader1=" + WELSALIXAdmin3x.varReportHeader1
        str += ":-SvarReportHeader2=" + WELSALIXAdmin3x.varReportHeader2
        str += ":-SvarReportHeader3=" + WELSALIXAdmin3x.varReportHeader3
        str += ":-SvarReportHeader4=" + WELSALIXAdmin3x.varReportHeader4
        str += ":-SvarReportHeader5=" + WELSALIXAdmin3x.varReportHeader5
        str += ":-SvarReportHeader6=" + WELSALIXAdmin3x.varReportHeader6
        str += ":-SvarReportHeaderImage=" + WELSALIXAdmin3x.varReportHeaderImage
        str += ":-SvarReportImageCustom=" + WELSALIXAdmin3x.varReportImageCustom.ToString
        str += ":-SvarReportLogo=" + WELSALIXAdmin3x.varReportLogo.ToString

        str += ":-SvarUseReportLogo=" + WELSALIXAdmin3x.varUseReportLogo.ToString
        str += ":-SvarUseLogoReportFooter=" + WELSALIXAdmin3x.varUseLogoReportFooter.ToString
        str += ":-SvarReportLeftSignature=" + WELSALIXAdmin3x.varReportLeftSignature.ToString
        str += ":-SvarReportCenterSignature=" + WELSALIXAdmin3x.varReportCenterSignature.ToString
        str += ":-SvarReportRightSignature=" + WELSALIXAdmin3x.varReportRightSignature.ToString

        str += ":-SvarReportLeftSignatureRole=" + WELSALIXAdmin3x.varReportLeftSignatureRole.ToString
        str += ":-SvarReportCenterSignatureRole=" + WELSALIXAdmin3x.varReportCenterSignatureRole.ToString
        str += ":-SvarReportRightSignatureRole=" + WELSALIXAdmin3x.varReportRightSignatureRole.ToString
        ' Meal period times are written with the fixed pattern yyyy-MM-dd HH:mm:ss, which always
        ' gives 24-hour text whatever the clock setting. A time of 7:30 pm is written with the
        ' time part 19:30:00.
        str += ":-SvarBreakfastFrom=" + WELSALIXAdmin3x.varBreakfastFrom.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarBreakfastTo=" + WELSALIXAdmin3x.varBreakfastTo.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarLunchFrom=" + WELSALIXAdmin3x.varLunchFrom.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarLunchTo=" + WELSALIXAdmin3x.varLunchTo.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarDinnerFrom=" + WELSALIXAdmin3x.varDinnerFrom.ToString("yyyy-MM-dd HH:mm:ss")
        str += ":-SvarDinnerTo=" + WELSALIXAdmin3x.varDinnerTo.ToString("yyyy-MM-dd HH:mm:ss")

        str += ":-SvarVoidReceiptAuthLevel=" + WELSALIXAdmin3x.varVoidReceiptAuthLevel.ToString

        ' The credit note header lines, title and title font mirror the receipt and report header
        ' groups.
        str += ":-SvarCNHeaderCustom=" + WELSALIXAdmin3x.varCNHeaderCustom.ToString
        str += ":-SvarCNHeader1=" + WELSALIXAdmin3x.varCNHeader1
        str += ":-SvarCNHeader2=" + WELSALIXAdmin3x.varCNHeader2
        str += ":-SvarCNHeader3=" + WELSALIXAdmin3x.varCNHeader3
        str += ":-SvarCNHeader4=" + WELSALIXAdmin3x.varCNHeader4
        str += ":-SvarCNHeader5=" + WELSALIXAdmin3x.varCNHeader5
        str += ":-SvarCNHeader6=" + WELSALIXAdmin3x.varCNHeader6
        str += ":-SvarTitleForCN=" + WELSALIXAdmin3x.varTitleForCN
        str += ":-SvarTitleForCNFont=" + WELSALIXAdmin3x.varTitleForCNFont.ToString

        ' This entry joins the marker and the key as separate strings, which gives the same text
        ' as the += lines.
        str = str + ":-S" + "varWeightDefaultUnit=" + WELSALIXAdmin3x.varWeightDefaultUnit

        str += ":-SvarStandDisplayLineBreak=" + WELSALIXAdmin3x.varStandDisplayLineBreak

        str += ":-SvarShutDownAfterSync=" + WELSALIXAdmin3x.varShutDownAfterSync.ToString

        str += ":-SvarScreenImageBottom=" + WELSALIXAdmin3x.varScreenImageBottom

        str += ":-SvarIncItemDescSearch=" + WELSALIXAdmin3x.varIncItemDescSearch.ToString

        str += ":-SvarNeverShowMsgNoPriceAnonymous=" + WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous.ToString
        str += ":-SvarNeverShowMsgNoPriceContact=" + WELSALIXAdmin3x.varNeverShowMsgNoPriceContact.ToString

        str += ":-SvarManualClearTable=" + WELSALIXAdmin3x.varManualClearTable.ToString

        str += ":-SvarLayoutReminder=" + WELSALIXAdmin3x.varLayoutReminder.ToString
        str += ":-SvarReminderMinu=" + WELSALIXAdmin3x.varReminderMinu.ToString

        str += ":-SvarOrderStationPort=" + WELSALIXAdmin3x.varOrderStationPort.ToString

        str += ":-SvarPosDisplayGoodsExchange=" + WELSALIXAdmin3x.varPosDisplayGoodsExchange.ToString

        str += ":-SvarCNLayout=" + WELSALIXAdmin3x.varCNLayout.ToString

        str += ":-SvarDtlTaxAmt=" + WELSALIXAdmin3x.varDtlTaxAmt.ToString

        str += ":-SvarA4FooterPriceSumm=" + WELSALIXAdmin3x.varA4FooterPriceSumm.ToString

        str += ":-SvarPosDisplaySetDtl=" + WELSALIXAdmin3x.varPosDisplaySetDtl.ToString

        str += ":-SvarAutoSyncFrequency=" + WELSALIXAdmin3x.varAutoSyncFrequency.ToString

        str += ":-SvarNeverShowMsgRestartToLoadNewData=" + WELSALIXAdmin3x.varNeverShowMsgRestartToLoadNewData.ToString

        str += ":-SvarIncItemPriceSearch=" + WELSALIXAdmin3x.varIncItemPriceSearch.ToString

        str += ":-SvarNeverShowMsgSymbolsAndSpacesRemove=" + WELSALIXAdmin3x.varNeverShowMsgSymbolsAndSpacesRemove.ToString

        str += ":-SvarSrvcByText=" + WELSALIXAdmin3x.varSrvcByText.ToString

        str += ":-SvarFullCategoryPrint=" + WELSALIXAdmin3x.varFullCategoryPrint.ToString

        str += ":-SvarContactFontSize=" + WELSALIXAdmin3x.varContactFontSize.ToString

        str += ":-SvarContactLabel80=" + WELSALIXAdmin3x.varContactLabel80.ToString

        str += ":-SvarHeaderSecondRowFontSize=" + WELSALIXAdmin3x.varHeaderSecondRowFontSize.ToString

        str += ":-SvarShutDownAfterAutoSync=" + WELSALIXAdmin3x.varShutDownAfterAutoSync.ToString

        str += ":-SvarFooterCustDltandSign=" + WELSALIXAdmin3x.varFooterCustDltandSign.ToString
        str += ":-SvarFooterCustDltandSignTitle=" + WELSALIXAdmin3x.varFooterCustDltandSignTitle.ToString
        str += ":-SvarFooterCustDltandSignFontSize=" + WELSALIXAdmin3x.varFooterCustDltandSignFontSize.ToString

        str += ":-SvarStockRcvCashOutPos=" + WELSALIXAdmin3x.varStockRcvCashOutPos.ToString

        ' The RFID trims for leading and trailing characters are NumericUpDown Values from this
        ' form, stored as Decimal text.
        str += ":-SvarRFIDRemoveLead=" + nuRFIDRemoveLead.Value.ToString
        str += ":-SvarRFIDRemoveTrail=" + nuRFIDRemoveTrail.Value.ToString

        str += ":-SvarCloseShiftPettyCashNote=" + WELSALIXAdmin3x.varCloseShiftPettyCashNote.ToString

        str += ":-SvarItemOptionAtNewLine=" + WELSALIXAdmin3x.varItemOptionAtNewLine.ToString

        str += ":-SvarAutoSelectContact=" + WELSALIXAdmin3x.varAutoSelectContact.ToString

        str += ":-SvarReportDashlineColor=" + WELSALIXAdmin3x.varReportDashlineColor.ToString

        str += ":-SvarDiscountFontSize=" + WELSALIXAdmin3x.varDiscountFontSize.ToString

        str += ":-SvarEnableVendorReorderStockEmail=" + WELSALIXAdmin3x.varEnableVendorReorderStockEmail.ToString
        str += ":-SvarEnableItemUnderSalesEmail=" + WELSALIXAdmin3x.varEnableItemUnderSalesEmail.ToString

        str += ":-SvarPettyCashLimitEnableEmail=" + WELSALIXAdmin3x.varPettyCashLimitEnableEmail.ToString

        str += ":-SvarGoodsExchangeBlockLesserValue=" + WELSALIXAdmin3x.varGoodsExchangeBlockLesserValue.ToString
        str += ":-SvarGoodsExchangeSetToZeroLesser=" + WELSALIXAdmin3x.varGoodsExchangeSetToZeroLesser.ToString

        ' Each export column flag has its own entry, one per column, taken from shared fields.
        str += ":-SvarExportNo=" + WELSALIXAdmin3x.varExportNo.ToString
        str += ":-SvarExportItemCode=" + WELSALIXAdmin3x.varExportItemCode.ToString
        str += ":-SvarExportOnHand=" + WELSALIXAdmin3x.varExportOnHand.ToString
        str += ":-SvarExportBlank=" + WELSALIXAdmin3x.varExportBlank.ToString
        str += ":-SvarExportPhysicalCheck=" + WELSALIXAdmin3x.varExportPhysicalCheck.ToString
        str += ":-SvarExportPriceChangeble=" + WELSALIXAdmin3x.varExportPriceChangeble.ToString
        str += ":-SvarExportPrice=" + WELSALIXAdmin3x.varExportPrice.ToString
        str += ":-SvarExportMfgCode=" + WELSALIXAdmin3x.varExportMfgCode.ToString
        str += ":-SvarExportDesc=" + WELSALIXAdmin3x.varExportDesc.ToString
        str += ":-SvarExportCategory=" + WELSALIXAdmin3x.varExportCategory.ToString
        str += ":-SvarExportCostType=" + WELSALIXAdmin3x.varExportCostType.ToString
        str += ":-SvarExportAllCategories=" + WELSALIXAdmin3x.varExportAllCategories.ToString
        str += ":-SvarExportType=" + WELSALIXAdmin3x.varExportType.ToString
        str += ":-SvarExportCost=" + WELSALIXAdmin3x.varExportCost.ToString
        str += ":-SvarExportUnit=" + WELSALIXAdmin3x.varExportUnit.ToString
        str += ":-SvarExportSerialControl=" + WELSALIXAdmin3x.varExportSerialControl.ToString
        str += ":-SvarExportConsignment=" + WELSALIXAdmin3x.varExportConsignment.ToString
        str += ":-SvarExportReorderLevel=" + WELSALIXAdmin3x.varExportReorderLevel.ToString
        str += ":-SvarExportMaxLevel=" + WELSALIXAdmin3x.varExportMaxLevel.ToString
        str += ":-SvarExportTaxEnable=" + WELSALIXAdmin3x.varExportTaxEnable.ToString
        str += ":-SvarExportTaxType=" + WELSALIXAdmin3x.varExportTaxType.ToString
        str += ":-SvarExportTaxValue=" + WELSALIXAdmin3x.varExportTaxValue.ToString
        str += ":-SvarExportTaxCode=" + WELSALIXAdmin3x.varExportTaxCode.ToString
        str += ":-SvarExportAllBranches=" + WELSALIXAdmin3x.varExportAllBranches.ToString
        str += ":-SvarExportBarcodeSet=" + WELSALIXAdmin3x.varExportBarcodeSet.ToString
        str += ":-SvarExportPath=" + WELSALIXAdmin3x.varExportPath.ToString

        str += ":-SvarAlertPriceLessThanMinPrice=" + WELSALIXAdmin3x.varAlertPriceLessThanMinPrice.ToString
        str += ":-SvarRejectPriceLessMinPrice=" + WELSALIXAdmin3x.varRejectPriceLessMinPrice.ToString

        str += ":-SvarUseBothImage=" + WELSALIXAdmin3x.varUseBothImage.ToString

        str += ":-SvarPrepaidCreditResetAutoPrint=" + WELSALIXAdmin3x.varPrepaidCreditResetAutoPrint.ToString

        str += ":-SvarHideSetSidebar=" + WELSALIXAdmin3x.varHideSetSidebar.ToString

        ' The dongle serial and the vendor filter flag follow.
        str += ":-SvarDongleSN=" + WELSALIXAdmin3x.varDongleSN.ToString
        str += ":-SvarDontFilterItemByVendor=" + WELSALIXAdmin3x.varDontFilterItemByVendor.ToString

        str += ":-SvarAutoPosStatusOrder=" + WELSALIXAdmin3x.varAutoPosStatusOrder.ToString
        str += ":-SvarAutoPosStatusCash=" + WELSALIXAdmin3x.varAutoPosStatusCash.ToString

        str += ":-SvarQueueNoFontSize=" + WELSALIXAdmin3x.varQueueNoFontSize.ToString

        str += ":-SvarHeaderTableNoText=" + WELSALIXAdmin3x.varHeaderTableNoText.ToString

        ' The centralised monitor layout flag and its seconds value are stored as a pair.
        str += ":-SvarDualScreenLayoutCentralizeMonitor=" + WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitor.ToString
        str += ":-SvarDualScreenLayoutCentralizeMonitorSeconds=" + WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitorSeconds.ToString

        ' The QR code link, image, footer flag and width are stored as a group.
        str += ":-SvarQRCodeLink=" + WELSALIXAdmin3x.varQRCodeLink.ToString
        str += ":-SvarQRCodeImg=" + WELSALIXAdmin3x.varQRCodeImg.ToString
        str += ":-SvarFooterQRCode=" + WELSALIXAdmin3x.varFooterQRCode.ToString
        str += ":-SvarQRCodeWidth=" + WELSALIXAdmin3x.varQRCodeWidth.ToString

        str += ":-SvarHeaderDateFormat=" + WELSALIXAdmin3x.varHeaderDateFormat.ToString

        str += ":-SvarEmailableReportCloseShift=" + WELSALIXAdmin3x.varEmailableReportCloseShift.ToString
        str += ":-SvarAutoEmailReportCloseShift=" + WELSALIXAdmin3x.varAutoEmailReportCloseShift.ToString
        str += ":-SvarOpenCashDrawerCloseShift=" + WELSALIXAdmin3x.varOpenCashDrawerCloseShift.ToString
        str += ":-SvarLocalReport=" + WELSALIXAdmin3x.varLocalReport.ToString
        str += ":-SvarItemPanelHeight=" + WELSALIXAdmin3x.varItemPanelHeight.ToString

        str += ":-SvarOrderKioskCustomer=" + WELSALIXAdmin3x.varOrderKioskCustomer.ToString
        str += ":-SvarOrderKioskLocation=" + WELSALIXAdmin3x.varOrderKioskLocation.ToString
        str += ":-SvarOrderKioskTime=" + WELSALIXAdmin3x.varOrderKioskTime.ToString

        str += ":-SvarPosFontSizeOption=" + WELSALIXAdmin3x.varPosFontSizeOption.ToString
        str += ":-SvarPosFontSizeTax=" + WELSALIXAdmin3x.varPosFontSizeTax.ToString
        str += ":-SvarOrderKioskTendered=" + WELSALIXAdmin3x.varOrderKioskTendered.ToString
        str += ":-SvarOrderKioskCheckOrder=" + WELSALIXAdmin3x.varOrderKioskCheckOrder.ToString

        str += ":-SvarDualScreenTranInfo=" + WELSALIXAdmin3x.varDualScreenTranInfo.ToString
        str += ":-SvarDualScreenTransInfoClose=" + WELSALIXAdmin3x.varDualScreenTransInfoClose.ToString

        ' The runner pop-up alert flag comes from this form's checkbox.
        str += ":-SvarRunnerPopUpAlert=" + chkRunnerPopUpAlert.Checked.ToString

        str += ":-SvarCCDuplicateCopyReceipt=" + WELSALIXAdmin3x.varCCDuplicateCopyReceipt.ToString

        str += ":-SvarORAllowOverPayment=" + WELSALIXAdmin3x.varORAllowOverPayment.ToString
        str += ":-SvarReceiptStatusEnableOCC=" + WELSALIXAdmin3x.varReceiptStatusEnableOCC.ToString
        str += ":-SvarReceiptStatusOCC=" + WELSALIXAdmin3x.varReceiptStatusOCC.ToString

        str += ":-SvarDtlItemCode=" + WELSALIXAdmin3x.varDtlItemCode.ToString
        str += ":-SvarOrderKioskOrder=" + WELSALIXAdmin3x.varOrderKioskOrder.ToString

        str += ":-SvarOrderKioskExact=" + WELSALIXAdmin3x.varOrderKioskExact.ToString
        str += ":-SvarOrderKioskCash=" + WELSALIXAdmin3x.varOrderKioskCash.ToString

        str += ":-SvarScanMethodList=" + WELSALIXAdmin3x.varScanMethodList.ToString

        str += ":-SvarAutoCheckInType=" + WELSALIXAdmin3x.varAutoCheckInType.ToString
        str += ":-SvarAutoCheckOutType=" + WELSALIXAdmin3x.varAutoCheckOutType.ToString

        str += ":-SvarLateCloseShiftDiffMinutes=" + WELSALIXAdmin3x.varLateCloseShiftDiffMinutes.ToString

        str += ":-SvarLayoutEnableCountDown=" + WELSALIXAdmin3x.varLayoutEnableCountDown.ToString
        str += ":-SvarLayoutCountDownHourUnituuid=" + WELSALIXAdmin3x.varLayoutCountDownHourUnituuid.ToString
        str += ":-SvarLayoutCountDownMinuteUnituuid=" + WELSALIXAdmin3x.varLayoutCountDownMinuteUnituuid.ToString
        str += ":-SvarLayoutCountDownSecondsUnituuid=" + WELSALIXAdmin3x.varLayoutCountDownSecondsUnituuid.ToString

        str += ":-SvarFooterItemCount=" + WELSALIXAdmin3x.varFooterItemCount.ToString

        str += ":-SvarGlobalReceiptHeader=" + WELSALIXAdmin3x.varGlobalReceiptHeader.ToString

        ' The header settings for 80mm and A4 each store a use flag, six lines and two row font
        ' sizes.
        str += ":-Svar80UseHeader=" + WELSALIXAdmin3x.var80UseHeader.ToString
        str += ":-Svar80ReceiptHeader1=" + WELSALIXAdmin3x.var80ReceiptHeader1.ToString
        str += ":-Svar80HeaderFirstRowFontSize=" + WELSALIXAdmin3x.var80HeaderFirstRowFontSize.ToString
        str += ":-Svar80HeaderSecondRowFontSize=" + WELSALIXAdmin3x.var80HeaderSecondRowFontSize.ToString
        str += ":-Svar80ReceiptHeader2=" + WELSALIXAdmin3x.var80ReceiptHeader2.ToString
        str += ":-Svar80ReceiptHeader3=" + WELSALIXAdmin3x.var80ReceiptHeader3.ToString
        str += ":-Svar80ReceiptHeader4=" + WELSALIXAdmin3x.var80ReceiptHeader4.ToString
        str += ":-Svar80ReceiptHeader5=" + WELSALIXAdmin3x.var80ReceiptHeader5.ToString
        str += ":-Svar80ReceiptHeader6=" + WELSALIXAdmin3x.var80ReceiptHeader6.ToString

        str += ":-SvarA4UseHeader=" + WELSALIXAdmin3x.varA4UseHeader.ToString
        str += ":-SvarA4ReceiptHeader1=" + WELSALIXAdmin3x.varA4ReceiptHeader1.ToString
        str += ":-SvarA4HeaderFirstRowFontSize=" + WELSALIXAdmin3x.varA4HeaderFirstRowFontSize.ToString
        str += ":-SvarA4HeaderSecondRowFontSize=" + WELSALIXAdmin3x.varA4HeaderSecondRowFontSize.ToString
        str += ":-SvarA4ReceiptHeader2=" + WELSALIXAdmin3x.varA4ReceiptHeader2.ToString
        str += ":-SvarA4ReceiptHeader3=" + WELSALIXAdmin3x.varA4ReceiptHeader3.ToString
        str += ":-SvarA4ReceiptHeader4=" + WELSALIXAdmin3x.varA4ReceiptHeader4.ToString
        str += ":-SvarA4ReceiptHeader5=" + WELSALIXAdmin3x.varA4ReceiptHeader5.ToString
        str += ":-SvarA4ReceiptHeader6=" + WELSALIXAdmin3x.varA4ReceiptHeader6.ToString

        str += ":-SvarPrintVoidedReceipt=" + WELSALIXAdmin3x.varPrintVoidedReceipt.ToString

        str += ":-SvarPrintEditedReceipt=" + WELSALIXAdmin3x.varPrintEditedReceipt.ToString

        str += ":-SvarCategoryItemLimit=" + WELSALIXAdmin3x.varCategoryItemLimit.ToString

        ' The three protocol flags are stored separately, so more than one can be True in the
        ' file.
        str += ":-SvarUseSecureHttps=" + WELSALIXAdmin3x.varUseSecureHttps.ToString
        str += ":-SvarUseBckupSecureHttps=" + WELSALIXAdmin3x.varUseBckupSecureHttps.ToString
        str += ":-SvarUseNonSecureHttp=" + WELSALIXAdmin3x.varUseNonSecureHttp.ToString

        str += ":-SvarFTPServerType=" + WELSALIXAdmin3x.varFTPServerType.ToString
        str += ":-SvarFTPSshHostKeyFingerprint=" + WELSALIXAdmin3x.varFTPSshHostKeyFingerprint.ToString

        ' The two backup flags for images and the shared folder come from this form's checkboxes.
        str += ":-SvarBackupImages=" + chkBackupImages.Checked.ToString
        str += ":-SvarBackupShared=" + chkBackupShared.Checked.ToString

        str += ":-SvarKitchenRefreshFrequency=" + WELSALIXAdmin3x.varKitchenRefreshFrequency.ToString

        ' The membership reminders are stored as three enable-and-day pairs, like the birthday
        ' reminders.
        str += ":-SvarEnableMembershipReminder1=" + WELSALIXAdmin3x.varEnableMembershipReminder1.ToString
        str += ":-SvarMembershipReminderDay1=" + WELSALIXAdmin3x.varMembershipReminderDay1.ToString
        str += ":-SvarEnableMembershipReminder2=" + WELSALIXAdmin3x.varEnableMembershipReminder2.ToString
        str += ":-SvarMembershipReminderDay2=" + WELSALIXAdmin3x.varMembershipReminderDay2.ToString
        str += ":-SvarEnableMembershipReminder3=" + WELSALIXAdmin3x.varEnableMembershipReminder3.ToString
        str += ":-SvarMembershipReminderDay3=" + WELSALIXAdmin3x.varMembershipReminderDay3.ToString

        str += ":-SvarEnableServiceHistoryAlert=" + WELSALIXAdmin3x.varEnableServiceHistoryAlert.ToString

        str += ":-SvarDisableLayoutBtn=" + WELSALIXAdmin3x.varDisableLayoutBtn.ToString

        str += ":-SvarLayoutShowTimer=" + WELSALIXAdmin3x.varLayoutShowTimer.ToString
        str += ":-SvarLayoutShowPending=" + WELSALIXAdmin3x.varLayoutShowPending.ToString
        str += ":-SvarLayoutShowServBy=" + WELSALIXAdmin3x.varLayoutShowServBy.ToString
        str += ":-SvarLayoutLimitServeOneTable=" + WELSALIXAdmin3x.varLayoutLimitServeOneTable.ToString

        str += ":-SvarAutoCalcRptTtl=" + WELSALIXAdmin3x.varAutoCalcRptTtl.ToString

        ' This stores the discount level set at the top of the method, either desc or empty text.
        str += ":-SvarDiscCategoryItem=" + WELSALIXAdmin3x.varDiscCategoryItem.ToString

        str += ":-SvarEnableCallXCounter=" + WELSALIXAdmin3x.varEnableCallXCounter.ToString

        str += ":-SvarLimitDisplayMyQueue=" + WELSALIXAdmin3x.varLimitDisplayMyQueue.ToString

        str += ":-SvarContactListShowGroup=" + WELSALIXAdmin3x.varContactListShowGroup.ToString
        str += ":-SvarContactListShowAssign=" + WELSALIXAdmin3x.varContactListShowAssign.ToString

        str += ":-SvarSharedImages=" + WELSALIXAdmin3x.varSharedImages.ToString
        str += ":-SvarSharedAdmin=" + WELSALIXAdmin3x.varSharedAdmin.ToString

        str += ":-SvarDefaultBulkPaymentType=" + WELSALIXAdmin3x.varDefaultBulkPaymentType.ToString

        str += ":-SvarEnableQmngAutoRefresh=" + WELSALIXAdmin3x.varEnableQmngAutoRefresh.ToString
        str += ":-SvarQmngRefreshT=" + WELSALIXAdmin3x.varQmngRefreshT.ToString

        str += ":-SvarLocalReportPath=" + WELSALIXAdmin3x.varLocalReportPath.ToString

        str += ":-SvarKitchenCustomerAddress=" + WELSALIXAdmin3x.varKitchenCustomerAddress.ToString

        str += ":-SvarDtlNickname=" + WELSALIXAdmin3x.varDtlNickname.ToString

        str += ":-SvarLoadInvShowAllPrice=" + WELSALIXAdmin3x.varLoadInvShowAllPrice.ToString
        str += ":-SvarLoadInvShowSetOnly=" + WELSALIXAdmin3x.varLoadInvShowSetOnly.ToString

        str += ":-SvarForceBarcodePrice=" + WELSALIXAdmin3x.varForceBarcodePrice.ToString
        ' The customer type is stored as the combo's displayed text.
        str += ":-SvarCustomerType=" + cboCustomerType.Text.ToString

        ' Both prepaid reset mode radio buttons are stored. At most one of them is True when they
        ' share a group.
        str += ":-SvarPrepaidResetCollectively=" + rdoPrepaidResetCollectively.Checked.ToString
        str += ":-SvarPrepaidResetIndividually=" + rdoPrepaidResetIndividually.Checked.ToString

        str += ":-SvarDtlDiscount80mm=" + WELSALIXAdmin3x.varDtlDiscount80mm.ToString

        str += ":-SvarInvListColSqc=" + WELSALIXAdmin3x.varInvListColSqc.ToString
        str += ":-SvarItemOption=" + WELSALIXAdmin3x.varItemOption.ToString

        str += ":-SvarContactListColSqc=" + WELSALIXAdmin3x.varContactListColSqc.ToString

        str += ":-SvarShowInvDono=" + WELSALIXAdmin3x.varShowInvDono.ToString

        ' The tax-on-prepaid and tax-on-redeem flags, and the void rules for redeem receipts, come
        ' from this form.
        str += ":-SvarPrepaidChargeTax=" + chkPrepaidChargeTax.Checked.ToString
        str += ":-SvarRedeemChargeTax=" + chkRedeemChargeTax.Checked.ToString

        str += ":-SvarActionAfterVoidRedeemReceipt=" + cboActionAfterVoidRedeemReceipt.Text
        str += ":-SvarAllowVoidReceiptPaidWithRedeemPoint=" + chkAllowVoidRedeemReceipt.Checked.ToString

        str += ":-SvarExtraDiscPercentDecimal=" + WELSALIXAdmin3x.varExtraDiscPercentDecimal.ToString

        str += ":-SvarDualScreenStockItemList=" + WELSALIXAdmin3x.varDualScreenStockItemList
        str += ":-SvarDualScreenStock=" + WELSALIXAdmin3x.varDualScreenStock.ToString
        str += ":-SvarDualScreenStockFontSize=" + WELSALIXAdmin3x.varDualScreenStockFontSize.ToString

        str += ":-SvarAbleShareTable=" + WELSALIXAdmin3x.varAbleShareTable.ToString

        str += ":-SvarEmailWithCAEmail=" + WELSALIXAdmin3x.varEmailWithCAEmail.ToString
        str += ":-SvarContactListShowAltEmail=" + WELSALIXAdmin3x.varContactListShowAltEmail.ToString

        str += ":-SvarDummyPrint=" + WELSALIXAdmin3x.varDummyPrint.ToString

        str += ":-SvarItemDefaultRemark=" + WELSALIXAdmin3x.varItemDefaultRemark.ToString

        str += ":-SvarQuotationLayout=" + WELSALIXAdmin3x.varQuotationLayout.ToString

        ' The extra image backup flag comes from this form's checkbox.
        str += ":-SvarExtraBackupImg=" + chkExtraBackupImg.Checked.ToString

        str += ":-SvarExportNickname=" + WELSALIXAdmin3x.varExportNickname.ToString
        str += ":-SvarExportPriceID=" + WELSALIXAdmin3x.varExportPriceID.ToString

        str += ":-SvarDuplicateOriToDummy=" + WELSALIXAdmin3x.varDuplicateOriToDummy.ToString

        str += ":-SvarNeverShowMsgZeroOutPettyCashCloseAccount=" + WELSALIXAdmin3x.varNeverShowMsgZeroOutPettyCashCloseAccount.ToString
        str += ":-SvarNeverShowMsgZeroOutPettyCashCloseShift=" + WELSALIXAdmin3x.varNeverShowMsgZeroOutPettyCashCloseShift.ToString

        str += ":-SvarExportMemberCategory=" + WELSALIXAdmin3x.varExportMemberCategory.ToString

        ' The promotion export flags cover discount, type, date and time range, weekday and
        ' promotion type.
        str += ":-SvarExportDiscount=" + WELSALIXAdmin3x.varExportDiscount.ToString
        str += ":-SvarExportDiscountType=" + WELSALIXAdmin3x.varExportDiscountType.ToString
        str += ":-SvarExportPrmoDateFrom=" + WELSALIXAdmin3x.varExportPrmoDateFrom.ToString
        str += ":-SvarExportPromoDateTo=" + WELSALIXAdmin3x.varExportPromoDateTo.ToString
        str += ":-SvarExportPromoTimeFrom=" + WELSALIXAdmin3x.varExportPromoTimeFrom.ToString
        str += ":-SvarExportPromoTimeTo=" + WELSALIXAdmin3x.varExportPromoTimeTo.ToString
        str += ":-SvarExportWeekdayPromo=" + WELSALIXAdmin3x.varExportWeekdayPromo.ToString
        str += ":-SvarExportPromoType=" + WELSALIXAdmin3x.varExportPromoType.ToString

        str += ":-SvarExportForceDisplayPrice=" + WELSALIXAdmin3x.varExportForceDisplayPrice.ToString
        str += ":-SvarExportDisplayPriceValue=" + WELSALIXAdmin3x.varExportDisplayPriceValue.ToString
        str += ":-SvarExportPriceTitle=" + WELSALIXAdmin3x.varExportPriceTitle.ToString
        str += ":-SvarExportQty=" + WELSALIXAdmin3x.varExportQty.ToString
        str += ":-SvarExportQtyTo=" + WELSALIXAdmin3x.varExportQtyTo.ToString
        str += ":-SvarExportMinQty=" + WELSALIXAdmin3x.varExportMinQty.ToString
        str += ":-SvarExportQtyChangable=" + WELSALIXAdmin3x.varExportQtyChangable.ToString

        str += ":-SvarPOListColSqc=" + WELSALIXAdmin3x.varPOListColSqc.ToString

        str += ":-SvarPosDiscountCentralize=" + WELSALIXAdmin3x.varPosDiscountCentralize.ToString

        str += ":-SvarTransInfoCloseTimer=" + WELSALIXAdmin3x.varTransInfoCloseTimer.ToString

        ' The receipt status column flags are one entry per column, stored as True or False.
        str += ":-SvarReceiptStatusShowItem=" + WELSALIXAdmin3x.varReceiptStatusShowItem.ToString
        str += ":-SvarReceiptStatusShowQty=" + WELSALIXAdmin3x.varReceiptStatusShowQty.ToString
        str += ":-SvarReceiptStatusShowRemark=" + WELSALIXAdmin3x.varReceiptStatusShowRemark.ToString
        str += ":-SvarReceiptStatusShowProgress=" + WELSALIXAdmin3x.varReceiptStatusShowProgress.ToString
        str += ":-SvarReceiptStatusShowStatus=" + WELSALIXAdmin3x.varReceiptStatusShowStatus.ToString
        str += ":-SvarReceiptStatusShowTable=" + WELSALIXAdmin3x.varReceiptStatusShowTable.ToString
        str += ":-SvarReceiptStatusShowChef=" + WELSALIXAdmin3x.varReceiptStatusShowChef.ToString
        str += ":-SvarReceiptStatusShowTransNo=" + WELSALIXAdmin3x.varReceiptStatusShowTransNo.ToString

        str += ":-SvarReceiptStatusListColSqc=" + WELSALIXAdmin3x.varReceiptStatusListColSqc.ToString

        ' The login choice flags decide which modules are offered. Each is stored from its own
        ' shared field.
        str += ":-SvarLoginChoiceHRM=" + WELSALIXAdmin3x.varLoginChoiceHRM.ToString
        str += ":-SvarLoginChoiceCTI=" + WELSALIXAdmin3x.varLoginChoiceCTI.ToString
        str += ":-SvarLoginChoiceInventoryMng=" + WELSALIXAdmin3x.varLoginChoiceInventoryMng.ToString
        str += ":-SvarLoginChoiceCrm=" + WELSALIXAdmin3x.varLoginChoiceCrm.ToString
        str += ":-SvarLoginChoiceAccounting=" + WELSALIXAdmin3x.varLoginChoiceAccounting.ToString
        str += ":-SvarLoginChoiceBarcodePrinting=" + WELSALIXAdmin3x.varLoginChoiceBarcodePrinting.ToString
        str += ":-SvarLoginChoicePOSClient=" + WELSALIXAdmin3x.varLoginChoicePOSClient.ToString
        str += ":-SvarLoginChoiceItemScanner=" + WELSALIXAdmin3x.varLoginChoiceItemScanner.ToString
        str += ":-SvarLoginChoiceAttendance=" + WELSALIXAdmin3x.varLoginChoiceAttendance.ToString
        str += ":-SvarLoginChoiceQueueMng=" + WELSALIXAdmin3x.varLoginChoiceQueueMng.ToString
        str += ":-SvarLoginChoiceQueueDisplay=" + WELSALIXAdmin3x.varLoginChoiceQueueDisplay.ToString
        str += ":-SvarLoginChoiceWorkshop=" + WELSALIXAdmin3x.varLoginChoiceWorkshop.ToString
        str += ":-SvarLoginChoiceKitchenQueue=" + WELSALIXAdmin3x.varLoginChoiceKitchenQueue.ToString
        str += ":-SvarLoginChoiceOrderKiosk=" + WELSALIXAdmin3x.varLoginChoiceOrderKiosk.ToString

        str += ":-SvarTitleFor80Enabled=" + WELSALIXAdmin3x.varTitleFor80Enabled.ToString

        str += ":-SvarEmailCash=" + WELSALIXAdmin3x.varEmailCash.ToString

        str += ":-SvarAttendanceBtnFontSize=" + WELSALIXAdmin3x.varAttendanceBtnFontSize.ToString
        str += ":-SvarAttendanceBtnHeight=" + WELSALIXAdmin3x.varAttendanceBtnHeight.ToString
        str += ":-SvarAttendanceBtnWidth=" + WELSALIXAdmin3x.varAttendanceBtnWidth.ToString

        str += ":-SvarRFIDPayKeepOpen=" + WELSALIXAdmin3x.varRFIDPayKeepOpen.ToString

        ' The Z report gross composition flags are stored separately for net, tax, service and
        ' discount.
        str += ":-SvarZReportGrossIncNet=" + WELSALIXAdmin3x.varZReportGrossIncNet.ToString
        str += ":-SvarZReportGrossIncTax=" + WELSALIXAdmin3x.varZReportGrossIncTax.ToString
        str += ":-SvarZReportGrossIncService=" + WELSALIXAdmin3x.varZReportGrossIncService.ToString
        str += ":-SvarZReportGrossIncDiscount=" + WELSALIXAdmin3x.varZReportGrossIncDiscount.ToString

        str += ":-SvarExportBatch=" + WELSALIXAdmin3x.varExportBatch.ToString

        str += ":-SvarORA4Layout=" + WELSALIXAdmin3x.varORA4Layout.ToString

        str += ":-SvarPosCompulQtyNotZero=" + WELSALIXAdmin3x.varPosCompulQtyNotZero.ToString

        str += ":-SvarSendLastWeekReport=" + WELSALIXAdmin3x.varSendLastWeekReport.ToString
        str += ":-SvarSendLastMonthReport=" + WELSALIXAdmin3x.varSendLastMonthReport.ToString

        str += ":-SvarRedeemNoDiscountsAllowed=" + WELSALIXAdmin3x.varRedeemNoDiscountsAllowed.ToString

        str += ":-SvarNeverAskConfirmationRemoveDiscForRedeem=" + WELSALIXAdmin3x.varNeverAskConfirmationRemoveDiscForRedeem.ToString

        str += ":-SvarOrderAllowZeroTrans=" + WELSALIXAdmin3x.varOrderAllowZeroTrans.ToString

        str += ":-SvarEnableNotificationSoundForAlert=" + WELSALIXAdmin3x.varEnableNotificationSoundForAlert.ToString

        str += ":-SvarDtlGoodsExchange=" + WELSALIXAdmin3x.varDtlGoodsExchange.ToString

        str += ":-SvarTblNoPositionTop=" + WELSALIXAdmin3x.varTblNoPositionTop.ToString
        str += ":-SvarTblNoPositionBtm=" + WELSALIXAdmin3x.varTblNoPositionBtm.ToString

        str += ":-SvarJobSheetNPDText=" + WELSALIXAdmin3x.varJobSheetNPDText.ToString

        str += ":-SvarAutoReceiveQuickReceive=" + WELSALIXAdmin3x.varAutoReceiveQuickReceive.ToString

        ' The contact export column flags follow, one entry per contact field.
        str += ":-SvarExportContName=" + WELSALIXAdmin3x.varExportContName.ToString
        str += ":-SvarExportContPIC=" + WELSALIXAdmin3x.varExportContPIC.ToString
        str += ":-SvarExportContNRIC=" + WELSALIXAdmin3x.varExportContNRIC.ToString
        str += ":-SvarExportContAddress=" + WELSALIXAdmin3x.varExportContAddress.ToString
        str += ":-SvarExportContPostCode=" + WELSALIXAdmin3x.varExportContPostCode.ToString
        str += ":-SvarExportContCity=" + WELSALIXAdmin3x.varExportContCity.ToString
        str += ":-SvarExportContState=" + WELSALIXAdmin3x.varExportContState.ToString
        str += ":-SvarExportContEmail=" + WELSALIXAdmin3x.varExportContEmail.ToString
        str += ":-SvarExportContMobile=" + WELSALIXAdmin3x.varExportContMobile.ToString
        str += ":-SvarExportContPhone=" + WELSALIXAdmin3x.varExportContPhone.ToString
        str += ":-SvarExportContHome=" + WELSALIXAdmin3x.varExportContHome.ToString
        str += ":-SvarExportContFax=" + WELSALIXAdmin3x.varExportContFax.ToString
        str += ":-SvarExportContRemark=" + WELSALIXAdmin3x.varExportContRemark.ToString
        str += ":-SvarExportContCustomMemberNo=" + WELSALIXAdmin3x.varExportContCustomMemberNo.ToString
        str += ":-SvarExportContDOB=" + WELSALIXAdmin3x.varExportContDOB.ToString
        str += ":-SvarExportContAltEmail=" + WELSALIXAdmin3x.varExportContAltEmail.ToString
        str += ":-SvarExportContAge=" + WELSALIXAdmin3x.varExportContAge.ToString
        str += ":-SvarExportContGender=" + WELSALIXAdmin3x.varExportContGender.ToString
        str += ":-SvarExportContJobPosition=" + WELSALIXAdmin3x.varExportContJobPosition.ToString
        str += ":-SvarExportContJobField=" + WELSALIXAdmin3x.varExportContJobField.ToString
        str += ":-SvarExportContJobCompany=" + WELSALIXAdmin3x.varExportContJobCompany.ToString
        str += ":-SvarExportContInsertedOn=" + WELSALIXAdmin3x.varExportContInsertedOn.ToString
        str += ":-SvarExportContPrepaid=" + WELSALIXAdmin3x.varExportContPrepaid.ToString
        str += ":-SvarExportContRedeem=" + WELSALIXAdmin3x.varExportContRedeem.ToString

        str += ":-SvarExportContLedgerAcc=" + WELSALIXAdmin3x.varExportContLedgerAcc.ToString
        str += ":-SvarExportContSalutaion=" + WELSALIXAdmin3x.varExportContSalutaion.ToString
        str += ":-SvarExportContCountry=" + WELSALIXAdmin3x.varExportContCountry.ToString
        str += ":-SvarExportContWebAdd=" + WELSALIXAdmin3x.varExportContWebAdd.ToString

        str += ":-SvarExportContPos=" + WELSALIXAdmin3x.varExportContPos.ToString
        str += ":-SvarExportContTerm=" + WELSALIXAdmin3x.varExportContTerm.ToString

        str += ":-SvarExportContStatus=" + WELSALIXAdmin3x.varExportContStatus.ToString
        str += ":-SvarExportContContactGroup=" + WELSALIXAdmin3x.varExportContContactGroup.ToString


        str += ":-SvarExportContMemberCat=" + WELSALIXAdmin3x.varExportContMemberCat.ToString
        str += ":-SvarExportContMemberNo=" + WELSALIXAdmin3x.varExportContMemberNo.ToString
        str += ":-SvarExportContMemberJoinDate=" + WELSALIXAdmin3x.varExportContMemberJoinDate.ToString
        str += ":-SvarExportContMemberStatus=" + WELSALIXAdmin3x.varExportContMemberStatus.ToString

        str += ":-SvarExportContEmployeeUsercode=" + WELSALIXAdmin3x.varExportContEmployeeUsercode.ToString

        str += ":-SvarExportContCustType=" + WELSALIXAdmin3x.varExportContCustType.ToString

        str += ":-SvarDtlNettTitle=" + WELSALIXAdmin3x.varDtlNettTitle.ToString

        str += ":-SvarHideCustomerBirthday=" + WELSALIXAdmin3x.varHideCustomerBirthday.ToString

        ' The three cost percentage bases are stored as separate flags.
        str += ":-SvarPercentCostOriPrice=" + WELSALIXAdmin3x.varPercentCostOriPrice.ToString
        str += ":-SvarPercentCostSalePriceBefDisc=" + WELSALIXAdmin3x.varPercentCostSalePriceBefDisc.ToString
        str += ":-SvarPercentCostSalePriceAfterDisc=" + WELSALIXAdmin3x.varPercentCostSalePriceAfterDisc.ToString

        str += ":-SvarCloseShiftReportCategory=" + WELSALIXAdmin3x.varCloseShiftReportCategory.ToString

        ' The sales alert is stored as show flag, print flag and threshold value.
        str += ":-SvarShowSalesAlert=" + WELSALIXAdmin3x.varShowSalesAlert.ToString
        str += ":-SvarPrintSalesAlert=" + WELSALIXAdmin3x.varPrintSalesAlert.ToString
        str += ":-SvarSalesAlertThreshold=" + WELSALIXAdmin3x.varSalesAlertThreshold.ToString

        ' More item export column flags follow, one entry each.
        str += ":-SvarExportOrder=" + WELSALIXAdmin3x.varExportOrder.ToString
        str += ":-SvarExportRemark=" + WELSALIXAdmin3x.varExportRemark.ToString
        str += ":-SvarExportFirstLvlComm=" + WELSALIXAdmin3x.varExportFirstLvlComm.ToString
        str += ":-SvarExportMaxCommission=" + WELSALIXAdmin3x.varExportMaxCommission.ToString
        str += ":-SvarExportRedeemable=" + WELSALIXAdmin3x.varExportRedeemable.ToString
        str += ":-SvarExportAffiliateModel=" + WELSALIXAdmin3x.varExportAffiliateModel.ToString
        str += ":-SvarExportMustChangePrice=" + WELSALIXAdmin3x.varExportMustChangePrice.ToString
        str += ":-SvarExportMushChangeQty=" + WELSALIXAdmin3x.varExportMushChangeQty.ToString
        str += ":-SvarExportMfgExpCtrl=" + WELSALIXAdmin3x.varExportMfgExpCtrl.ToString
        str += ":-SvarExportCustomExtCtrl=" + WELSALIXAdmin3x.varExportCustomExtCtrl.ToString
        str += ":-SvarExportAutoAddLocker=" + WELSALIXAdmin3x.varExportAutoAddLocker.ToString
        str += ":-SvarExportAutoPetthCashOut=" + WELSALIXAdmin3x.varExportAutoPetthCashOut.ToString
        str += ":-SvarExportQtyLimitForDisc=" + WELSALIXAdmin3x.varExportQtyLimitForDisc.ToString

        str += ":-SvarExportQtyLimitForTrans=" + WELSALIXAdmin3x.varExportQtyLimitForTrans.ToString
        str += ":-SvarExportNonProfit=" + WELSALIXAdmin3x.varExportNonProfit.ToString
        str += ":-SvarExportSerialCtrlOnline=" + WELSALIXAdmin3x.varExportSerialCtrlOnline.ToString
        str += ":-SvarExportReloadCredit=" + WELSALIXAdmin3x.varExportReloadCredit.ToString
        str += ":-SvarExportQtyByReceiptTime=" + WELSALIXAdmin3x.varExportQtyByReceiptTime.ToString

        str += ":-SvarExportStatus=" + WELSALIXAdmin3x.varExportStatus.ToString

        str += ":-SvarExportCustomerCheck=" + WELSALIXAdmin3x.varExportCustomerCheck.ToString

        str += ":-SvarExportMinimumPrice=" + WELSALIXAdmin3x.varExportMinimumPrice.ToString

        str += ":-SvarExportProperties=" + WELSALIXAdmin3x.varExportProperties.ToString

        str += ":-SvarExportItemBtnColour=" + WELSALIXAdmin3x.varExportItemBtnColour.ToString

        str += ":-SvarOrderStickerShowContactName=" + WELSALIXAdmin3x.varOrderStickerShowContactName.ToString
        str += ":-SvarOrderStickerShowTotalPrice=" + WELSALIXAdmin3x.varOrderStickerShowTotalPrice.ToString

        str += ":-SvarTinyScreen=" + WELSALIXAdmin3x.varTinyScreen.ToString

        str += ":-SvarItemTextColor=" + WELSALIXAdmin3x.varItemTextColor

        str += ":-SvarItemPrinterKitchenLayout=" + WELSALIXAdmin3x.varItemPrinterKitchenLayout.ToString

        str += ":-SvarOrderText=" + WELSALIXAdmin3x.varOrderText.ToString

        ' The required contact fields are stored as three flags: mobile phone, IC and address.
        str += ":-SvarContactCompulMobilePhone=" + WELSALIXAdmin3x.varContactCompulMobilePhone.ToString
        str += ":-SvarContactCompulIC=" + WELSALIXAdmin3x.varContactCompulIC.ToString
        str += ":-SvarContactCompulAddress=" + WELSALIXAdmin3x.varContactCompulAddress.ToString

        str += ":-SvarExportAutoHide=" + WELSALIXAdmin3x.varExportAutoHide.ToString

        str += ":-SvarReceiptRunningNoByTerminal=" + WELSALIXAdmin3x.varReceiptRunningNoByTerminal.ToString

        str += ":-SvarDualScreenRemoveBorders=" + WELSALIXAdmin3x.varDualScreenRemoveBorders.ToString

        str += ":-SvarPettyCashInAuto=" + WELSALIXAdmin3x.varPettyCashInAuto.ToString
        str += ":-SvarPettyCashInAutoValue=" + WELSALIXAdmin3x.varPettyCashInAutoValue.ToString

        str += ":-SvarItemStickerTableNo=" + WELSALIXAdmin3x.varItemStickerTableNo.ToString

        str += ":-SvarItemListColSqc=" + WELSALIXAdmin3x.varItemListColSqc.ToString

        str += ":-SvarPosDisplayMarkPreviousOrder=" + WELSALIXAdmin3x.varPosDisplayMarkPreviousOrder.ToString

        str += ":-SvarShowCustomerAging=" + WELSALIXAdmin3x.varShowCustomerAging.ToString

        str += ":-SvarPosDisplayServiceByAutoConfirm=" + WELSALIXAdmin3x.varPosDisplayServiceByAutoConfirm.ToString

        str += ":-SvarAutoDisableExtraDiscCalc=" + WELSALIXAdmin3x.varAutoDisableExtraDiscCalc.ToString

        ' The accounting invoice numbering is stored as prefix, next number, number length and a
        ' flag to reuse the receipt number.
        str += ":-SvarSQLAccInvPrefix=" + WELSALIXAdmin3x.varSQLAccInvPrefix.ToString
        str += ":-SvarSQLAccNextInvNo=" + WELSALIXAdmin3x.varSQLAccNextInvNo.ToString
        str += ":-SvarSQLAccInvNoLen=" + WELSALIXAdmin3x.varSQLAccInvNoLen.ToString
        str += ":-SvarSQLAccUseReceiptNo=" + WELSALIXAdmin3x.varSQLAccUseReceiptNo.ToString

        str += ":-SvarRedeemNotEarnedWithRedeemPay=" + WELSALIXAdmin3x.varRedeemNotEarnedWithRedeemPay.ToString

        str += ":-SvarItemOptionsManual=" + WELSALIXAdmin3x.varItemOptionsManual.ToString

        ' The pax rules and the three no-transaction alerts are stored as enable-and-value pairs.
        str += ":-SvarPosCompulPax=" + WELSALIXAdmin3x.varPosCompulPax.ToString
        str += ":-SvarPosCompulPaxPopUp=" + WELSALIXAdmin3x.varPosCompulPaxPopUp.ToString
        str += ":-SvarEnableCustomerNoTransAlert1=" + WELSALIXAdmin3x.varEnableCustomerNoTransAlert1.ToString
        str += ":-SvarCustomerNoTransAlert1=" + WELSALIXAdmin3x.varCustomerNoTransAlert1.ToString
        str += ":-SvarEnableCustomerNoTransAlert2=" + WELSALIXAdmin3x.varEnableCustomerNoTransAlert2.ToString
        str += ":-SvarCustomerNoTransAlert2=" + WELSALIXAdmin3x.varCustomerNoTransAlert2.ToString
        str += ":-SvarEnableCustomerNoTransAlert3=" + WELSALIXAdmin3x.varEnableCustomerNoTransAlert3.ToString
        str += ":-SvarCustomerNoTransAlert3=" + WELSALIXAdmin3x.varCustomerNoTransAlert3.ToString

        str += ":-SvarExportOptionsLimit=" + WELSALIXAdmin3x.varExportOptionsLimit.ToString

        str += ":-SvarExportMustServiceBy=" + WELSALIXAdmin3x.varExportMustServiceBy.ToString

        str += ":-SvarTitleForPO=" + WELSALIXAdmin3x.varTitleForPO.ToString
        str += ":-SvarTitleForPOFont=" + WELSALIXAdmin3x.varTitleForPOFont.ToString

        ' The tourism tax is stored as enable flag, type, amount, short and long labels, number
        ' and header flag, plus export and description entries.
        str += ":-SvarTourismTaxEnabled=" + WELSALIXAdmin3x.varTourismTaxEnabled.ToString
        str += ":-SvarTourismTaxType=" + WELSALIXAdmin3x.varTourismTaxType.ToString
        str += ":-SvarTourismTaxAmount=" + WELSALIXAdmin3x.varTourismTaxAmount.ToString
        str += ":-SvarTourismTaxLabel=" + WELSALIXAdmin3x.varTourismTaxLabel.ToString
        str += ":-SvarTourismTaxLabelLong=" + WELSALIXAdmin3x.varTourismTaxLabelLong.ToString

        str += ":-SvarTourismTaxNo=" + WELSALIXAdmin3x.varTourismTaxNo.ToString
        str += ":-SvarHeaderTourismTaxNo=" + WELSALIXAdmin3x.varHeaderTourismTaxNo.ToString

        str += ":-SvarExportTourismTaxEnabled=" + WELSALIXAdmin3x.varExportTourismTaxEnabled.ToString
        str += ":-SvarExportTourismTaxType=" + WELSALIXAdmin3x.varExportTourismTaxType.ToString
        str += ":-SvarExportTourismTaxAmount=" + WELSALIXAdmin3x.varExportTourismTaxAmount.ToString
        str += ":-SvarTourismTaxDesc=" + WELSALIXAdmin3x.varTourismTaxDesc.ToString

        str += ":-SvarForceDeleteContact=" + WELSALIXAdmin3x.varForceDeleteContact.ToString
        str += ":-SvarOptoJobSheetPrefix=" + WELSALIXAdmin3x.varOptoJobSheetPrefix.ToString

        ' The expiry reminders for manufacturer and custom expiry are each stored as three
        ' enable-and-day pairs.
        str += ":-SvarEnableMFGExpiryReminder1=" + WELSALIXAdmin3x.varEnableMFGExpiryReminder1.ToString
        str += ":-SvarMFGExpiryReminderDay1=" + WELSALIXAdmin3x.varMFGExpiryReminderDay1.ToString

        str += ":-SvarEnableMFGExpiryReminder2=" + WELSALIXAdmin3x.varEnableMFGExpiryReminder2.ToString
        str += ":-SvarMFGExpiryReminderDay2=" + WELSALIXAdmin3x.varMFGExpiryReminderDay2.ToString

        str += ":-SvarEnableMFGExpiryReminder3=" + WELSALIXAdmin3x.varEnableMFGExpiryReminder3.ToString
        str += ":-SvarMFGExpiryReminderDay3=" + WELSALIXAdmin3x.varMFGExpiryReminderDay3.ToString

        str += ":-SvarEnableCustomExpiryReminder1=" + WELSALIXAdmin3x.varEnableCustomExpiryReminder1.ToString
        str += ":-SvarCustomExpiryReminderDay1=" + WELSALIXAdmin3x.varCustomExpiryReminderDay1.ToString

        str += ":-SvarEnableCustomExpiryReminder2=" + WELSALIXAdmin3x.varEnableCustomExpiryReminder2.ToString
        str += ":-SvarCustomExpiryReminderDay2=" + WELSALIXAdmin3x.varCustomExpiryReminderDay2.ToString

        str += ":-SvarEnableCustomExpiryReminder3=" + WELSALIXAdmin3x.varEnableCustomExpiryReminder3.ToString
        str += ":-SvarCustomExpiryReminderDay3=" + WELSALIXAdmin3x.varCustomExpiryReminderDay3.ToString

        str += ":-SvarForceSelectedPriceForNewPriceScheme=" + WELSALIXAdmin3x.varForceSelectedPriceForNewPriceScheme.ToString

        ' The payment gateway merchant fields, including the key, are stored as text from shared
        ' fields.
        str += ":-SvarAlipayMerchantName=" + WELSALIXAdmin3x.varAlipayMerchantName.ToString
        str += ":-SvarAlipayMerchantID=" + WELSALIXAdmin3x.varAlipayMerchantID.ToString
        str += ":-SvarAlipayMerchantIndustry=" + WELSALIXAdmin3x.varAlipayMerchantIndustry.ToString
        str += ":-SvarAlipayStoreID=" + WELSALIXAdmin3x.varAlipayStoreID.ToString
        str += ":-SvarAlipayStoreName=" + WELSALIXAdmin3x.varAlipayStoreName.ToString
        str += ":-SvarAlipayPartnerID=" + WELSALIXAdmin3x.varAlipayPartnerID.ToString
        str += ":-SvarAlipayRequestGateway=" + WELSALIXAdmin3x.varAlipayRequestGateway.ToString
        str += ":-SvarAlipayMD5Key=" + WELSALIXAdmin3x.varAlipayMD5Key.ToString
        str += ":-SvarAlipaySubject=" + WELSALIXAdmin3x.varAlipaySubject.ToString

        str += ":-SvarReceiptStatusTextDelivery=" + WELSALIXAdmin3x.varReceiptStatusTextDelivery.ToString

        str += ":-SvarReceiptStatusSrvcDelivery=" + WELSALIXAdmin3x.varReceiptStatusSrvcDelivery.ToString
        str += ":-SvarFooterDeliveryCharge=" + WELSALIXAdmin3x.varFooterDeliveryCharge.ToString

        ' The per-transaction prepaid limit is stored as enable flag, maximum and type.
        str += ":-SvarLimitPrepaidEachTrans=" + WELSALIXAdmin3x.varLimitPrepaidEachTrans.ToString
        str += ":-SvarMaxPrepaidEachTrans=" + WELSALIXAdmin3x.varMaxPrepaidEachTrans.ToString
        str += ":-SvarMaxPrepaidEachTransType=" + WELSALIXAdmin3x.varMaxPrepaidEachTransType.ToString

        str += ":-SvarItemPrinterItemlistFontSize=" + WELSALIXAdmin3x.varItemPrinterItemlistFontSize.ToString

        str += ":-SvarPosChkColWidth=" + WELSALIXAdmin3x.varPosChkColWidth.ToString
        str += ":-SvarPosGeneralRowHeight=" + WELSALIXAdmin3x.varPosGeneralRowHeight.ToString

        str += ":-SvarPrintCashBulk=" + WELSALIXAdmin3x.varPrintCashBulk.ToString

        str += ":-SvarItemOptionPrice=" + WELSALIXAdmin3x.varItemOptionPrice.ToString

        ' The RFID fixed read length comes from a NumericUpDown on this form.
        str += ":-SvarRFIDReadFixChars=" + nuRFIDReadFixChars.Value.ToString

        str += ":-SvarReportCustomerIC=" + WELSALIXAdmin3x.varReportCustomerIC.ToString
        str += ":-SvarReportCustomerCustomMemberNo=" + WELSALIXAdmin3x.varReportCustomerCustomMemberNo.ToString

        str += ":-SvarSearchCustomerColSqc=" + WELSALIXAdmin3x.varSearchCustomerColSqc.ToString

        str += ":-SvarClearBtn=" + WELSALIXAdmin3x.varClearBtn.ToString

        ' The per-day prepaid limit is stored as an enable-and-maximum pair.
        str += ":-SvarLimitPrepaidEachDay=" + WELSALIXAdmin3x.varLimitPrepaidEachDay.ToString
        str += ":-SvarMaxPrepaidEachDay=" + WELSALIXAdmin3x.varMaxPrepaidEachDay.ToString

        str += ":-SvarKitchenPrintReceiptDate=" + WELSALIXAdmin3x.varKitchenPrintReceiptDate.ToString

        str += ":-SvarKitchenPrintLastUpdate=" + WELSALIXAdmin3x.varKitchenPrintLastUpdate.ToString

        ' The CS backup flag comes from this form's checkbox.
        str += ":-SvarCSBackup=" + chkCSBackup.Checked.ToString

        str += ":-SvarSavePdfReportCloseShift=" + WELSALIXAdmin3x.varSavePdfReportCloseShift.ToString
        str += ":-SvarSavePDFAt=" + WELSALIXAdmin3x.varSavePDFAt.ToString

        str += ":-SvarNotifyKitchenChangeTable=" + WELSALIXAdmin3x.varNotifyKitchenChangeTable.ToString

        str += ":-SvarProvideCreditAttend=" + WELSALIXAdmin3x.varProvideCreditAttend.ToString
        str += ":-SvarProvideSubsidize=" + WELSALIXAdmin3x.varProvideSubsidize.ToString

        str += ":-SvarSetRFIDAllowedTime=" + WELSALIXAdmin3x.varSetRFIDAllowedTime.ToString
        str += ":-SvarRFIDAllowedTimeList=" + WELSALIXAdmin3x.varRFIDAllowedTimeList.ToString

        str += ":-SvarExportAutoAddLockerDays=" + WELSALIXAdmin3x.varExportAutoAddLockerDays.ToString

        ' The customer aging alerts are stored as three enable-and-value pairs.
        str += ":-SvarEnableCustomerAgingAlert1=" + WELSALIXAdmin3x.varEnableCustomerAgingAlert1.ToString
        str += ":-SvarCustomerAgingAlert1=" + WELSALIXAdmin3x.varCustomerAgingAlert1.ToString
        str += ":-SvarEnableCustomerAgingAlert2=" + WELSALIXAdmin3x.varEnableCustomerAgingAlert2.ToString
        str += ":-SvarCustomerAgingAlert2=" + WELSALIXAdmin3x.varCustomerAgingAlert2.ToString
        str += ":-SvarEnableCustomerAgingAlert3=" + WELSALIXAdmin3x.varEnableCustomerAgingAlert3.ToString
        str += ":-SvarCustomerAgingAlert3=" + WELSALIXAdmin3x.varCustomerAgingAlert3.ToString

        str += ":-SvarShowMatchUnpaidOnly=" + WELSALIXAdmin3x.varShowMatchUnpaidOnly.ToString

        str += ":-SvarLoginChoicePrepaidBalanceKiosk=" + WELSALIXAdmin3x.varLoginChoicePrepaidBalanceKiosk.ToString

        str += ":-SvarAuthPriceLessThanCost=" + WELSALIXAdmin3x.varAuthPriceLessThanCost.ToString
        str += ":-SvarAuthPriceLessMinPrice=" + WELSALIXAdmin3x.varAuthPriceLessMinPrice.ToString

        str += ":-SvarExportContNationality=" + WELSALIXAdmin3x.varExportContNationality.ToString
        str += ":-SvarExportContRace=" + WELSALIXAdmin3x.varExportContRace.ToString

        str += ":-SvarExportContCreditBalResetFre=" + WELSALIXAdmin3x.varExportContCreditBalResetFre.ToString
        str += ":-SvarExportContCreditBalResetVal=" + WELSALIXAdmin3x.varExportContCreditBalResetVal.ToString

        str += ":-SvarDCCharges=" + WELSALIXAdmin3x.varDCCharges.ToString


        str += ":-SvarItemStickerReceiptNo=" + WELSALIXAdmin3x.varItemStickerReceiptNo.ToString
        str += ":-SvarItemStickerReceiptDate=" + WELSALIXAdmin3x.varItemStickerReceiptDate.ToString

        str += ":-SvarLEDDisplay=" + WELSALIXAdmin3x.varLEDDisplay.ToString

        str += ":-SvarDisableTimer=" + WELSALIXAdmin3x.varDisableTimer.ToString

        str += ":-SvarQueueLedPort=" + WELSALIXAdmin3x.varQueueLedPort.ToString

        str += ":-SvarItemBtnShowOnhand=" + WELSALIXAdmin3x.varItemBtnShowOnhand.ToString

        str += ":-SvarExportContMembershipFrom=" + WELSALIXAdmin3x.varExportContMembershipFrom.ToString
        str += ":-SvarExportContMembershipTo=" + WELSALIXAdmin3x.varExportContMembershipTo.ToString

        str += ":-SvarFTPTable=" + WELSALIXAdmin3x.varFTPTable.ToString

        str += ":-SvarExportPriceCode=" + WELSALIXAdmin3x.varExportPriceCode.ToString

        ' Each disable switch for a background check is its own True or False entry.
        str += ":-SvarDisableMembershipExpiryChecks=" + WELSALIXAdmin3x.varDisableMembershipExpiryChecks.ToString
        str += ":-SvarDisableComboboxContactUpdate=" + WELSALIXAdmin3x.varDisableComboboxContactUpdate.ToString
        str += ":-SvarDisableEventReminder=" + WELSALIXAdmin3x.varDisableEventReminder.ToString
        str += ":-SvarDisableInstallmentAlert=" + WELSALIXAdmin3x.varDisableInstallmentAlert.ToString
        str += ":-SvarDisableFTPUpload=" + WELSALIXAdmin3x.varDisableFTPUpload.ToString
        str += ":-SvarDisableReceiptAlert=" + WELSALIXAdmin3x.varDisableReceiptAlert.ToString
        str += ":-SvarDisableOnlineContactChecks=" + WELSALIXAdmin3x.varDisableOnlineContactChecks.ToString

        str += ":-SvarRecordPasswordAuth=" + WELSALIXAdmin3x.varRecordPasswordAuth.ToString

        str += ":-SvarPosCompulTableNoReceiptStatus=" + WELSALIXAdmin3x.varPosCompulTableNoReceiptStatus.ToString

        ' The auto-login switch comes from this form. The auto-login user name and password come
        ' from shared fields.
        str += ":-SvarAuto_loginUse=" + chkLoginAuto.Checked.ToString
        str += ":-SvarAuto_loginUsername=" + WELSALIXAdmin3x.varAuto_loginUsername.ToString
        str += ":-SvarAuto_loginPassword=" + WELSALIXAdmin3x.varAuto_loginPassword.ToString
        str += ":-SvarItemNameWithNick=" + WELSALIXAdmin3x.varItemNameWithNick.ToString
        str += ":-SvarItemType=" + WELSALIXAdmin3x.varItemType.ToString

        ' The per-day redeem limit is stored as an enable-and-maximum pair.
        str += ":-SvarLimitRedeemEachDay=" + WELSALIXAdmin3x.varLimitRedeemEachDay.ToString
        str += ":-SvarMaxRedeemEachDay=" + WELSALIXAdmin3x.varMaxRedeemEachDay.ToString

        str += ":-SvarSplitOptionList=" + WELSALIXAdmin3x.varSplitOptionList.ToString

        str += ":-SvarAlertWhenSelectExpiredCustomer=" + WELSALIXAdmin3x.varAlertWhenSelectExpiredCustomer.ToString

        str += ":-SvarDisableMembershipPriceExpiredCust=" + WELSALIXAdmin3x.varDisableMembershipPriceExpiredCust.ToString

        str += ":-SvarIncItemOnHandSearch=" + WELSALIXAdmin3x.varIncItemOnHandSearch.ToString

        str += ":-SvarAffiliateRoundUp=" + WELSALIXAdmin3x.varAffiliateRoundUp.ToString
        str += ":-SvarAffiliateRoundUpMethod=" + WELSALIXAdmin3x.varAffiliateRoundUpMethod.ToString

        str += ":-SvarQuickReceiveManualClear=" + WELSALIXAdmin3x.varQuickReceiveManualClear.ToString

        str += ":-SvarReceiptFontFamilyA4=" + WELSALIXAdmin3x.varReceiptFontFamilyA4.ToString

        ' The A4 font sizes mirror the 80mm font size entries stored earlier.
        str += ":-SvarPrinterFontSizeA4=" + WELSALIXAdmin3x.varPrinterFontSizeA4.ToString
        str += ":-SvarRoundFontSizeA4=" + WELSALIXAdmin3x.varRoundFontSizeA4.ToString
        str += ":-SvarChangeFontSizeA4=" + WELSALIXAdmin3x.varChangeFontSizeA4.ToString
        str += ":-SvarContactFontSizeA4=" + WELSALIXAdmin3x.varContactFontSizeA4.ToString
        str += ":-SvarNettFontSizeA4=" + WELSALIXAdmin3x.varNettFontSizeA4.ToString
        str += ":-SvarTenderedFontSizeA4=" + WELSALIXAdmin3x.varTenderedFontSizeA4.ToString

        str += ":-SvarItemFontSizeA4=" + WELSALIXAdmin3x.varItemFontSizeA4.ToString
        str += ":-SvarTablePaxFontSizeA4=" + WELSALIXAdmin3x.varTablePaxFontSizeA4.ToString
        str += ":-SvarDiscountFontSizeA4=" + WELSALIXAdmin3x.varDiscountFontSizeA4.ToString

        str += ":-SvarCloseAfterReceive=" + WELSALIXAdmin3x.varCloseAfterReceive.ToString

        str += ":-SvarImportGeneralLedger=" + WELSALIXAdmin3x.varImportGeneralLedger.ToString
        str += ":-SvarImportInventoryItemBalance=" + WELSALIXAdmin3x.varImportInventoryItemBalance.ToString
        str += ":-SvarImportReceiptList=" + WELSALIXAdmin3x.varImportReceiptList.ToString

        str += ":-SvarFooterSrvcDesc=" + WELSALIXAdmin3x.varFooterSrvcDesc.ToString
        str += ":-SvarSrvcChargeLabel=" + WELSALIXAdmin3x.varSrvcChargeLabel.ToString

        str += ":-SvarPrepaidKeypadButtons=" + WELSALIXAdmin3x.varPrepaidKeypadButtons.ToString

        str += ":-SvarFooterServiceCharge=" + WELSALIXAdmin3x.varFooterServiceCharge.ToString

        str += ":-SvarReceiptContactPIC=" + WELSALIXAdmin3x.varReceiptContactPIC.ToString
        str += ":-SvarReceiptContactCustomMemNo=" + WELSALIXAdmin3x.varReceiptContactCustomMemNo.ToString

        str += ":-SvarWebcamSnapEnabled=" + WELSALIXAdmin3x.varWebcamSnapEnabled.ToString
        str += ":-SvarWebcamSnapDays=" + WELSALIXAdmin3x.varWebcamSnapDays.ToString

        str += ":-SvarExportPriceType=" + WELSALIXAdmin3x.varExportPriceType.ToString
        str += ":-SvarExportPriceTypeAmount=" + WELSALIXAdmin3x.varExportPriceTypeAmount.ToString

        str += ":-SvarExportWeight=" + WELSALIXAdmin3x.varExportWeight.ToString
        str += ":-SvarExportLength=" + WELSALIXAdmin3x.varExportLength.ToString
        str += ":-SvarExportHeight=" + WELSALIXAdmin3x.varExportHeight.ToString
        str += ":-SvarExportWidth=" + WELSALIXAdmin3x.varExportWidth.ToString

        str += ":-SvarReceiptWithBarcodeFooter=" + WELSALIXAdmin3x.varReceiptWithBarcodeFooter.ToString

        str += ":-SvarExportItemOptions=" + WELSALIXAdmin3x.varExportItemOptions.ToString

        str += ":-SvarReceiptCustomLayout80=" + WELSALIXAdmin3x.varReceiptCustomLayout80.ToString
        str += ":-SvarReceiptCustomLayoutA4=" + WELSALIXAdmin3x.varReceiptCustomLayoutA4.ToString

        str += ":-SvarCustomLayoutItemSticker=" + WELSALIXAdmin3x.varCustomLayoutItemSticker.ToString
        str += ":-SvarCustomLayoutItemStickerEnabled=" + WELSALIXAdmin3x.varCustomLayoutItemStickerEnabled.ToString

        str += ":-SvarAttnTypeDefaultTimer=" + WELSALIXAdmin3x.varAttnTypeDefaultTimer.ToString

        ' The authorisation-by-member-status and contact-status flags come from this form. The
        ' attendance versions come from shared fields.
        str += ":-SvarAuthByMemberStatus=" + chkAuthByMemberStatus.Checked.ToString

        str += ":-SvarAuthByContactStatus=" + chkAuthByContactStatus.Checked.ToString
        str += ":-SvarAttnAuthByMemberStatus=" + WELSALIXAdmin3x.varAttnAuthByMemberStatus.ToString
        str += ":-SvarAttnAuthByContactStatus=" + WELSALIXAdmin3x.varAttnAuthByContactStatus.ToString

        str += ":-SvarAttnAuthByWorkPattern=" + WELSALIXAdmin3x.varAttnAuthByWorkPattern.ToString

        str += ":-SvarContactUniqueMobilePhone=" + WELSALIXAdmin3x.varContactUniqueMobilePhone.ToString
        str += ":-SvarContactUniqueIC=" + WELSALIXAdmin3x.varContactUniqueIC.ToString

        str += ":-SvarAppTableTimeOverlap=" + WELSALIXAdmin3x.varAppTableTimeOverlap.ToString
        str += ":-SvarAppAssignTimeOverlap=" + WELSALIXAdmin3x.varAppAssignTimeOverlap.ToString

        str += ":-SvarServiceByRecommend=" + WELSALIXAdmin3x.varServiceByRecommend.ToString

        ' The appointment status flags and the new-appointment hours are stored as a group.
        str += ":-SvarApptNew=" + WELSALIXAdmin3x.varApptNew.ToString
        str += ":-SvarApptExpired=" + WELSALIXAdmin3x.varApptExpired.ToString
        str += ":-SvarApptCompleted=" + WELSALIXAdmin3x.varApptCompleted.ToString
        str += ":-SvarApptNewHours=" + WELSALIXAdmin3x.varApptNewHours.ToString

        str += ":-SvariSMSUserAgreement=" + WELSALIXAdmin3x.variSMSUserAgreement.ToString

        str += ":-SvarMFGSequencial=" + WELSALIXAdmin3x.varMFGSequencial.ToString

        ' From here on most entries use & instead of +. For String operands both give the same
        ' joined text.
        str += ":-SvarPagerEnable=" & WELSALIXAdmin3x.varPagerEnable.ToString
        str += ":-SvarPagerQty=" & WELSALIXAdmin3x.varPagerQty.ToString
        str += ":-SvarPagerCompul=" & WELSALIXAdmin3x.varPagerCompul.ToString
        str += ":-SvarPagerPopupCompul=" & WELSALIXAdmin3x.varPagerPopupCompul.ToString

        str += ":-SvarExportShelfLife=" & WELSALIXAdmin3x.varExportShelfLife.ToString
        str += ":-Svar7SegLEDDisplay=" & WELSALIXAdmin3x.var7SegLEDDisplay.ToString

        str += ":-SvarDisplayCurrentBranchCust=" & WELSALIXAdmin3x.varDisplayCurrentBranchCust.ToString

        str += ":-SvarExportContGSTNo=" & WELSALIXAdmin3x.varExportContGSTNo.ToString
        str += ":-SvarExportContBranch=" & WELSALIXAdmin3x.varExportContBranch.ToString

        ' The default ledger codes for item sales, purchase, cost of goods and receipt lines are
        ' stored as plain strings.
        str += ":-SvarDefItemSalesGL=" & WELSALIXAdmin3x.varDefItemSalesGL
        str += ":-SvarDefItemPurchaseGL=" & WELSALIXAdmin3x.varDefItemPurchaseGL
        str += ":-SvarDefItemCOGGL=" & WELSALIXAdmin3x.varDefItemCOGGL
        str += ":-SvarDefReceiptCustGL=" & WELSALIXAdmin3x.varDefReceiptCustGL
        str += ":-SvarDefReceiptDiscGL=" & WELSALIXAdmin3x.varDefReceiptDiscGL

        str += ":-SvarPetJobSheetPrefix=" & WELSALIXAdmin3x.varPetJobSheetPrefix

        str += ":-SvarZReportCollectedInsertDate=" & WELSALIXAdmin3x.varZReportCollectedInsertDate.ToString
        str += ":-SvarZReportCollectedReceiptDate=" & WELSALIXAdmin3x.varZReportCollectedReceiptDate.ToString

        str += ":-SvarPrepaidExactButton=" & WELSALIXAdmin3x.varPrepaidExactButton.ToString
        str += ":-SvarPrepaidAllButton=" & WELSALIXAdmin3x.varPrepaidAllButton.ToString
        str += ":-SvarPrepaidAcceptButton=" & WELSALIXAdmin3x.varPrepaidAcceptButton.ToString

        ' The per-month prepaid limit is stored as an enable-and-maximum pair, like the per-day
        ' one.
        str += ":-SvarLimitPrepaidEachMonth=" & WELSALIXAdmin3x.varLimitPrepaidEachMonth.ToString
        str += ":-SvarMaxPrepaidEachMonth=" & WELSALIXAdmin3x.varMaxPrepaidEachMonth.ToString

        str += ":-SvarExportAutoAddServBy=" & WELSALIXAdmin3x.varExportAutoAddServBy.ToString

        str += ":-SvarSaveTransContactIfNotExists=" & WELSALIXAdmin3x.varSaveTransContactIfNotExists.ToString

        ' The FTP POS-off window is stored as a flag, a time, AM/PM and a number of hours.
        str += ":-SvarFTPPOSOffBetween=" & WELSALIXAdmin3x.varFTPPOSOffBetween.ToString
        str += ":-SvarFTPPOSOffBetweenTime=" & WELSALIXAdmin3x.varFTPPOSOffBetweenTime.ToString
        str += ":-SvarFTPPOSOffBetweenAMPM=" & WELSALIXAdmin3x.varFTPPOSOffBetweenAMPM.ToString
        str += ":-SvarFTPPOSOffBetweenHours=" & WELSALIXAdmin3x.varFTPPOSOffBetweenHours.ToString

        str += ":-SvarQueueCustomAlertSound=" & WELSALIXAdmin3x.varQueueCustomAlertSound.ToString

        str += ":-SvarNeverShowReminderAverageCostNewItem=" & WELSALIXAdmin3x.varNeverShowReminderAverageCostNewItem.ToString
        str += ":-SvarNeverShowReminderAverageCostEditItem=" & WELSALIXAdmin3x.varNeverShowReminderAverageCostEditItem.ToString

        str += ":-SvarFooterDiscText=" & WELSALIXAdmin3x.varFooterDiscText.ToString

        str += ":-Svar2ndHideRowCheckedRow=" & WELSALIXAdmin3x.var2ndHideRowCheckedRow.ToString

        str += ":-SvarKitchenSplitEachCategory=" & WELSALIXAdmin3x.varKitchenSplitEachCategory.ToString
        str += ":-SvarKitchenSplitEachCategoryWindowState=" & WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState.ToString

        str += ":-SvarZReportFloat=" & WELSALIXAdmin3x.varZReportFloat.ToString

        str += ":-SvarFTPPath=" & WELSALIXAdmin3x.varFTPPath.ToString

        ' The payment gateway key and code are stored as text.
        str += ":-SvarIpay88MerchantKey=" & WELSALIXAdmin3x.varIpay88MerchantKey.ToString
        str += ":-SvarIpay88MerchantCode=" & WELSALIXAdmin3x.varIpay88MerchantCode.ToString

        str += ":-SvarPrepaidBlockPartialPay=" & WELSALIXAdmin3x.varPrepaidBlockPartialPay.ToString

        str += ":-SvarLockerPrintOutSlip=" & WELSALIXAdmin3x.varLockerPrintOutSlip.ToString

        str += ":-SvarWeightAutoGetWeight=" & WELSALIXAdmin3x.varWeightAutoGetWeight.ToString

        str += ":-SvarRunnerEnableUploadReceipts=" & WELSALIXAdmin3x.varRunnerEnableUploadReceipts.ToString
        str += ":-SvarRunnerUploadReceiptsOld=" & WELSALIXAdmin3x.varRunnerUploadReceiptsOld.ToString

        str += ":-SvarRedeemDisabledExpiredMembership=" & WELSALIXAdmin3x.varRedeemDisabledExpiredMembership.ToString

        ' The accounting export flags are stored one entry per exported record type.
        str += ":-SvarSQLAccExportLoc=" & WELSALIXAdmin3x.varSQLAccExportLoc.ToString
        str += ":-SvarSQLACCExportCat=" & WELSALIXAdmin3x.varSQLACCExportCat.ToString
        str += ":-SvarSQLACCExportRecp=" & WELSALIXAdmin3x.varSQLACCExportRecp.ToString
        str += ":-SvarSQLACCExportCatItem=" & WELSALIXAdmin3x.varSQLACCExportCatItem.ToString
        str += ":-SvarSQLACCExportCust=" & WELSALIXAdmin3x.varSQLACCExportCust.ToString

        str += ":-SvarQtyByTimeFree10Min=" & WELSALIXAdmin3x.varQtyByTimeFree10Min.ToString

        str += ":-SvarLoginChoiceQueueNumber=" & WELSALIXAdmin3x.varLoginChoiceQueueNumber.ToString
        str += ":-SvarLoginChoiceQueueKitchen=" & WELSALIXAdmin3x.varLoginChoiceQueueKitchen.ToString

        str += ":-SvarShowIntroducerTree=" & WELSALIXAdmin3x.varShowIntroducerTree.ToString

        str += ":-SvarPosCompulServiceByUsingOpenedBy=" & WELSALIXAdmin3x.varPosCompulServiceByUsingOpenedBy.ToString

        str += ":-SvarAttnClockAllowUsernameAuth=" & WELSALIXAdmin3x.varAttnClockAllowUsernameAuth.ToString

        str += ":-SvarImportAdjustments=" & WELSALIXAdmin3x.varImportAdjustments.ToString
        str += ":-SvarImportInventoryReceive=" & WELSALIXAdmin3x.varImportInventoryReceive.ToString

        str += ":-SvarBackupDeleteConfirm=" & WELSALIXAdmin3x.varBackupDeleteConfirm.ToString

        str += ":-SvarContactListMemberExpiryHighlightDays=" & WELSALIXAdmin3x.varContactListMemberExpiryHighlightDays.ToString

        ' These keys keep their mixed-case spelling, for example Svardob_highlight_days. The
        ' reader matches them exactly as written.
        str += ":-Svardob_highlight_days=" & WELSALIXAdmin3x.vardob_highlight_days.ToString
        str += ":-Svargroup_Expiry_highlight_days=" & WELSALIXAdmin3x.vargroup_Expiry_highlight_days.ToString

        str += ":-SvaruseISMS=" & WELSALIXAdmin3x.varuseISMS.ToString
        str += ":-SvaruseXpressWaiterApp=" & WELSALIXAdmin3x.varuseXpressWaiterApp.ToString

        str += ":-SvarExportContUpline=" & WELSALIXAdmin3x.varExportContUpline.ToString
        str += ":-SvarExportContReferrer=" & WELSALIXAdmin3x.varExportContReferrer.ToString
        str += ":-SvarExportContRecommender=" & WELSALIXAdmin3x.varExportContRecommender.ToString
        str += ":-SvarExportContSponsor=" & WELSALIXAdmin3x.varExportContSponsor.ToString
        str += ":-SvarExportContIbo=" & WELSALIXAdmin3x.varExportContIbo.ToString

        str += ":-SvarEmailReportAttachCSV=" & WELSALIXAdmin3x.varEmailReportAttachCSV.ToString

        str += ":-SvarAutoEmailReportCloseShiftAttachCSV=" & WELSALIXAdmin3x.varAutoEmailReportCloseShiftAttachCSV.ToString

        str += ":-SvarExportAutoGetWeight=" & WELSALIXAdmin3x.varExportAutoGetWeight.ToString

        str += ":-SvarExportWebsite=" & WELSALIXAdmin3x.varExportWebsite.ToString
        str += ":-SvarExportUseLater=" & WELSALIXAdmin3x.varExportUseLater.ToString

        str += ":-SvarQnumBgImg=" & WELSALIXAdmin3x.varQnumBgImg.ToString

        str += ":-SvarScanMethod2=" & WELSALIXAdmin3x.varScanMethod2.ToString

        str += ":-SvarQmanagerLayout=" & WELSALIXAdmin3x.varQmanagerLayout.ToString

        str += ":-SvarExportLifeTimeQty=" & WELSALIXAdmin3x.varExportLifeTimeQty.ToString

        str += ":-SvarReceiptless=" & WELSALIXAdmin3x.varReceiptless.ToString

        str += ":-SvarItemBtnShowPrice=" & WELSALIXAdmin3x.varItemBtnShowPrice.ToString

        str += ":-SvarReceiptlessReqPhone=" & WELSALIXAdmin3x.varReceiptlessReqPhone.ToString

        str += ":-SvarScreenImageWidth=" & WELSALIXAdmin3x.varScreenImageWidth.ToString

        str += ":-SvarScreenImageBottomHeight=" & WELSALIXAdmin3x.varScreenImageBottomHeight.ToString

        str += ":-Svar2ndScreenFontSize=" & WELSALIXAdmin3x.var2ndScreenFontSize.ToString

        str += ":-SvarDualScreenWordWrap=" & WELSALIXAdmin3x.varDualScreenWordWrap.ToString

        str += ":-SvarRedeemRatio=" & WELSALIXAdmin3x.varRedeemRatio.ToString

        ' The theme colours are stored through ToString on their shared fields.
        str += ":-SvarThemeBackColor=" & WELSALIXAdmin3x.varThemeBackColor.ToString
        str += ":-SvarThemeForeColor=" & WELSALIXAdmin3x.varThemeForeColor.ToString
        str += ":-SvarThemeItemPanelBackColor=" & WELSALIXAdmin3x.varThemeItemPanelBackColor.ToString

        ' backgroundSync and the runnerwindow key below are written without the var prefix used by
        ' most keys.
        str += ":-SbackgroundSync=" + chkBackgroundSync.Checked.ToString


        ' SelectedIndex is stored as a number. It is -1 when nothing is selected, and otherwise it
        ' depends on the order of the items in cboWindowsState.
        str += ":-Srunnerwindow=" + cboWindowsState.SelectedIndex.ToString
        str += ":-SvarPosBorder=" & WELSALIXAdmin3x.varPosBorder.ToString

        str += ":-SvarContactMobilePhoneEnforceE164=" & WELSALIXAdmin3x.varContactMobilePhoneEnforceE164.ToString

        str += ":-SvarBlockVoidReceiptAfterDays=" & WELSALIXAdmin3x.varBlockVoidReceiptAfterDays.ToString

        str += ":-SvarAttnClockAllowBizcloudAppAuth=" & WELSALIXAdmin3x.varAttnClockAllowBizcloudAppAuth.ToString

        ' The attendance background sync flag comes from this form's checkbox.
        str += ":-SvarBackgroundSyncAttn=" + chkBackgroundSyncAttn.Checked.ToString

        ' The CCTV model, admin and ONVIF credentials, IP and enable flag are all read from this
        ' form.
        str += ":-SvarCCTVModel=" + cboCCTVModel.Text
        str += ":-SvarCCTVAdminUn=" + txtCCTVAdminUn.Text
        str += ":-SvarCCTVAdminPwd=" + txtCCTVAdminPwd.Text
        str += ":-SvarCCTVOnvifUn=" + txtOnvifUn.Text
        str += ":-SvarCCTVOnvifPwd=" + txtOnvifPwd.Text
        str += ":-SvarCCTVIP=" + txtCCTVIP.Text
        str += ":-SvarCCTVEnable=" + chkCCTVEnable.Checked.ToString

        str += ":-SvarAlertEmailToAdmin=" & WELSALIXAdmin3x.varAlertEmailToAdmin.ToString

        str += ":-SvarAutoClearOrderChangeTable=" & WELSALIXAdmin3x.varAutoClearOrderChangeTable.ToString

        str += ":-SvarNeverShowMsgCreditCardSwiped=" & WELSALIXAdmin3x.varNeverShowMsgCreditCardSwiped.ToString

        ' The scale protocol flags TMAA and PS1X are stored one entry each.
        str += ":-SvarWeightTMAA=" & WELSALIXAdmin3x.varWeightTMAA.ToString
        str += ":-SvarWeightPS1X=" & WELSALIXAdmin3x.varWeightPS1X.ToString

        str += ":-SvarAllowPrepaidCreditOnReload=" & WELSALIXAdmin3x.varAllowPrepaidCreditOnReload.ToString

        str += ":-SvarDualScreenPrepaid=" & WELSALIXAdmin3x.varDualScreenPrepaid.ToString
        str += ":-SvarDualScreenInternal=" & WELSALIXAdmin3x.varDualScreenInternal.ToString

        str += ":-SvarKitchenCustomLayoutCustomer=" & WELSALIXAdmin3x.varKitchenCustomLayoutCustomer.ToString
        str += ":-SvarKitchenCustomLayoutKitchen=" & WELSALIXAdmin3x.varKitchenCustomLayoutKitchen.ToString

        str += ":-SvarPermissiblePriceDeviation=" & WELSALIXAdmin3x.varPermissiblePriceDeviation.ToString

        str += ":-SvarDisableUsePriceCodeInRemark=" & WELSALIXAdmin3x.varDisableUsePriceCodeInRemark.ToString

        ' The customer fingerprint settings are stored as enable flag, design and info timer.
        str += ":-SvarMainCustomerFP=" & WELSALIXAdmin3x.varMainCustomerFP.ToString
        str += ":-SvarMainCustomerFPDesign=" & WELSALIXAdmin3x.varMainCustomerFPDesign.ToString
        str += ":-SvarMainCustomerFPInfoTimer=" & WELSALIXAdmin3x.varMainCustomerFPInfoTimer.ToString

        ' The drawer kick command is stored as enable flag, target printer and command text.
        str += ":-SvarEnableCashDrawerKickCommand=" & WELSALIXAdmin3x.varEnableCashDrawerKickCommand.ToString
        str += ":-SvarCashDrawerKickCommandPrinter=" & WELSALIXAdmin3x.varCashDrawerKickCommandPrinter.ToString
        str += ":-SvarCashDrawerKickCommand=" & WELSALIXAdmin3x.varCashDrawerKickCommand.ToString

        ' The monthly reset day and the background sync chance are NumericUpDown Values from this
        ' form, stored as Decimal text.
        str += ":-SvarPrepaidResetMonthlyOn=" + nuPrepaidResetMonthlyOn.Value.ToString

        str += ":-SvarBackgroundSyncFullChance=" + nuBackgroundSyncFullChance.Value.ToString

        str += ":-SvarOfflineModeAllowDuplicateContact=" & WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact.ToString

        str += ":-SvarAutoCloseMsgBoxOutOfStock=" & WELSALIXAdmin3x.varAutoCloseMsgBoxOutOfStock.ToString

        str += ":-SvarExportDailyQty=" & WELSALIXAdmin3x.varExportDailyQty.ToString

        str += ":-SvarCashBMOPushNotification=" & WELSALIXAdmin3x.varCashBMOPushNotification.ToString
        str += ":-SvarExportMustChangeRemark=" & WELSALIXAdmin3x.varExportMustChangeRemark.ToString
        str += ":-SvarExportWorkmanship=" & WELSALIXAdmin3x.varExportWorkmanship.ToString
        str += ":-SvarNeverShowMsgOverwriteRemark=" & WELSALIXAdmin3x.varNeverShowMsgOverwriteRemark.ToString

        str += ":-SvarInvoiceCustomLayout=" & WELSALIXAdmin3x.varInvoiceCustomLayout.ToString
        str += ":-SvarORCustomLayout=" & WELSALIXAdmin3x.varORCustomLayout.ToString

        str += ":-SvarExportSalesGL=" & WELSALIXAdmin3x.varExportSalesGL.ToString
        str += ":-SvarExportPurchaseGL=" & WELSALIXAdmin3x.varExportPurchaseGL.ToString
        str += ":-SvarExportCOGSGL=" & WELSALIXAdmin3x.varExportCOGSGL.ToString

        str += ":-SvarCCChargesMinPayAmount=" & WELSALIXAdmin3x.varCCChargesMinPayAmount.ToString

        str += ":-SvarDefSalesGL=" & WELSALIXAdmin3x.varDefSalesGL.ToString

        str += ":-SvarItemAutoGenerateGL=" & WELSALIXAdmin3x.varItemAutoGenerateGL.ToString

        str += ":-SvarAlertPushNotification=" & WELSALIXAdmin3x.varAlertPushNotification.ToString

        ' The vehicle service reminders are stored as three enable-and-day pairs.
        str += ":-SvarEnableVehicleNextServiceReminder1=" & WELSALIXAdmin3x.varEnableVehicleNextServiceReminder1.ToString
        str += ":-SvarVehicleNextServiceReminderDay1=" & WELSALIXAdmin3x.varVehicleNextServiceReminderDay1.ToString
        str += ":-SvarEnableVehicleNextServiceReminder2=" & WELSALIXAdmin3x.varEnableVehicleNextServiceReminder2.ToString
        str += ":-SvarVehicleNextServiceReminderDay2=" & WELSALIXAdmin3x.varVehicleNextServiceReminderDay2.ToString
        str += ":-SvarEnableVehicleNextServiceReminder3=" & WELSALIXAdmin3x.varEnableVehicleNextServiceReminder3.ToString
        str += ":-SvarVehicleNextServiceReminderDay3=" & WELSALIXAdmin3x.varVehicleNextServiceReminderDay3.ToString

        str += ":-SvarExportVideoLink=" & WELSALIXAdmin3x.varExportVideoLink.ToString
        str += ":-SvarExportVideoDuration=" & WELSALIXAdmin3x.varExportVideoDuration.ToString

        str += ":-SvarExportMaxCommissionType=" & WELSALIXAdmin3x.varExportMaxCommissionType.ToString

        str += ":-SvarCloseShiftNoUnpaid=" & WELSALIXAdmin3x.varCloseShiftNoUnpaid.ToString

        str += ":-SvarInsertGLWhenRecPO=" & WELSALIXAdmin3x.varInsertGLWhenRecPO.ToString

        str += ":-SvarStockRcvUpdateFixCost=" & WELSALIXAdmin3x.varStockRcvUpdateFixCost.ToString

        str += ":-SvarDDNS=" & WELSALIXAdmin3x.varDDNS.ToString

        ' The default payment terminal name, IP and port are stored as plain strings. These keys
        ' have no var prefix.
        str += ":-SdefaultPaymentTerminal=" & WELSALIXAdmin3x.defaultPaymentTerminal
        str += ":-SdefaultPaymentTerminalIP=" & WELSALIXAdmin3x.defaultPaymentTerminalIP
        str += ":-SdefaultPaymentTerminalPort=" & WELSALIXAdmin3x.defaultPaymentTerminalPort

        str += ":-SvarAutoCheckPhysicalCheck=" & WELSALIXAdmin3x.varAutoCheckPhysicalCheck.ToString

        ' The per-transaction redeem limit is stored as enable flag, maximum and type, like the
        ' prepaid limit.
        str += ":-SvarLimitRedeemEachTrans=" & WELSALIXAdmin3x.varLimitRedeemEachTrans.ToString
        str += ":-SvarMaxRedeemEachTrans=" & WELSALIXAdmin3x.varMaxRedeemEachTrans.ToString
        str += ":-SvarMaxRedeemEachTransType=" & WELSALIXAdmin3x.varMaxRedeemEachTransType.ToString

        str += ":-SvarExportCannotPayWithPrepaid=" & WELSALIXAdmin3x.varExportCannotPayWithPrepaid.ToString

        str += ":-SvarAutoCheckRedeemable=" & WELSALIXAdmin3x.varAutoCheckRedeemable.ToString

        str += ":-SvarExportTaxGLAcc=" & WELSALIXAdmin3x.varExportTaxGLAcc.ToString

        ' The input tax export settings cover enable flag, type, amount, code and ledger account.
        str += ":-SvarExportInputTaxEnabled=" & WELSALIXAdmin3x.varExportInputTaxEnabled.ToString
        str += ":-SvarExportInputTaxType=" & WELSALIXAdmin3x.varExportInputTaxType.ToString
        str += ":-SvarExportInputTaxAmount=" & WELSALIXAdmin3x.varExportInputTaxAmount.ToString
        str += ":-SvarExportInputTaxCode=" & WELSALIXAdmin3x.varExportInputTaxCode.ToString
        str += ":-SvarExportInputTaxGLAcc=" & WELSALIXAdmin3x.varExportInputTaxGLAcc.ToString

        str += ":-SvarLockerPrintInSlip=" & WELSALIXAdmin3x.varLockerPrintInSlip.ToString

        ' The minimum receipt totals for prepaid and redeem are each stored as a flag and a value.
        str += ":-SvarPrepaidMinReceiptTotal=" & WELSALIXAdmin3x.varPrepaidMinReceiptTotal.ToString
        str += ":-SvarPrepaidMinReceiptTotalValue=" & WELSALIXAdmin3x.varPrepaidMinReceiptTotalValue.ToString

        str += ":-SvarRedeemMinReceiptTotal=" & WELSALIXAdmin3x.varRedeemMinReceiptTotal.ToString

        str += ":-SvarRedeemMinReceiptTotalValue=" & WELSALIXAdmin3x.varRedeemMinReceiptTotalValue.ToString

        str += ":-SvarPrepaidBlockInsertAmt=" & WELSALIXAdmin3x.varPrepaidBlockInsertAmt.ToString

        str += ":-SvarZReportTaxInSales=" & WELSALIXAdmin3x.varZReportTaxInSales.ToString
        str += ":-SvarZReportVirtualInCollected=" & WELSALIXAdmin3x.varZReportVirtualInCollected.ToString

        str += ":-SvarAutoInsertOnHandQty=" & WELSALIXAdmin3x.varAutoInsertOnHandQty.ToString
        str += ":-SvarAutoInsertLastRecvQty=" & WELSALIXAdmin3x.varAutoInsertLastRecvQty.ToString

        str += ":-SvarDefReceiptOtherGL=" & WELSALIXAdmin3x.varDefReceiptOtherGL.ToString

        str += ":-SvarPosCompulCashInEveryday=" & WELSALIXAdmin3x.varPosCompulCashInEveryday.ToString

        str += ":-SvarQuickReceiveUpdateFixCost=" & WELSALIXAdmin3x.varQuickReceiveUpdateFixCost.ToString

        str += ":-SvarRecordPosDelete=" & WELSALIXAdmin3x.varRecordPosDelete.ToString

        ' The prepaid insufficient-balance setting is stored as an enable-and-value pair.
        str += ":-SvarPrepaidInsufficientEnabled=" & WELSALIXAdmin3x.varPrepaidInsufficientEnabled.ToString
        str += ":-SvarPrepaidInsufficient=" & WELSALIXAdmin3x.varPrepaidInsufficient.ToString

        ' The queue limits for preparing and collecting are stored separately.
        str += ":-SvarQnumL2PrepareLimit=" & WELSALIXAdmin3x.varQnumL2PrepareLimit.ToString
        str += ":-SvarQnumL2CollectLimit=" & WELSALIXAdmin3x.varQnumL2CollectLimit.ToString

        str += ":-SvarEmailVendorReport=" & WELSALIXAdmin3x.varEmailVendorReport.ToString
        str += ":-SvarEmailVendorReportAll=" & WELSALIXAdmin3x.varEmailVendorReportAll.ToString

        str += ":-SvarDualScreenRedeem=" & WELSALIXAdmin3x.varDualScreenRedeem.ToString

        ' This is the last entry. The string is complete here and is encrypted as a whole below.
        str += ":-SvarRFIDByPassAllowedTime=" & WELSALIXAdmin3x.varRFIDByPassAllowedTime.ToString


        ' The encrypted text goes to a .tmp file beside the settings file first. If encryption or
        ' that write fails, the old settings file is still in place when the Catch runs.
        fileloc_tmp = generalSettingFileloc & ".tmp"
        Try

            ' Encrypt runs on the full string, and its result is handed straight to SaveToFile at
            ' the temporary path.
            bmoDes.SaveToFile(bmoDes.Encrypt(str), fileloc_tmp)
            ' The old file is deleted only after the temporary file has been written.
            generalFile.Delete()

            Dim newGeneralFile As New System.IO.FileInfo(fileloc_tmp)
            ' CopyTo without the overwrite flag throws when the target exists, so the Delete above
            ' has to come first.
            newGeneralFile.CopyTo(generalSettingFileloc)
            ' Removing the temporary file after the copy leaves only the real settings file on
            ' disk.
            newGeneralFile.Delete()

        Catch ex As Exception
            ' Any exception in the write block shows an error box and ends the method. No reload,
            ' database setup, receipt number or sync follows. Shared fields this method already
            ' changed keep their new values.
            BmoOnline.clsTopMostMessageBox.Show("", "Save setting failed: " + ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' The file is read back through the same BmoTripleDes instance. loaddicBMOSetting
        ' therefore parses the exact text that was stored, not the values held in the controls.
        decrypte_string = bmoDes.ReadFile(generalSettingFileloc, "")

        ' The reloaded values must be in WELSALIXAdmin3x before reloadSharedGlobal and before the
        ' varSystemDatabaseType test below, because both read from it.
        WELSALIXAdmin3x.loaddicBMOSetting(decrypte_string)

        reloadSharedGlobal(WELSALIXAdmin3x)

        ' This branch runs only when the reloaded value equals clientserver exactly. The =
        ' comparison on strings is case-sensitive under the default Option Compare Binary.
        If WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" Then
            Dim sqlbuilder As New System.Data.SqlClient.SqlConnectionStringBuilder
            ' The builder's server, user and password come from the reloaded shared fields. The
            ' connection text used below is assembled by hand from the same fields.
            sqlbuilder.DataSource = WELSALIXAdmin3x.varServerIP
            sqlbuilder.UserID = WELSALIXAdmin3x.varServerUser
            sqlbuilder.Password = WELSALIXAdmin3x.varServerPwd
            ' A LocalDB instance gets the fixed catalog welsalix_offline and no port. Any other server
            ' gets "IP,port" with no catalog. For example, server "server01" with port "1433"
            ' gives "Data Source=server01,1433;User Id=...;Password=...;".
            If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") = True Or WELSALIXAdmin3x.varServerIP.Contains("LocalDB") = True Then
                sqlServerloc = "Data Source=" & WELSALIXAdmin3x.varServerIP & ";Initial Catalog=welsalix_offline;User Id=" & WELSALIXAdmin3x.varServerUser & ";Password=" & WELSALIXAdmin3x.varServerPwd & ";"
            Else
                sqlServerloc = "Data Source=" & WELSALIXAdmin3x.varServerIP & "," & WELSALIXAdmin3x.varServerPort & ";User Id=" & WELSALIXAdmin3x.varServerUser & ";Password=" & WELSALIXAdmin3x.varServerPwd & ";"
            End If
            ' createLocalDBUsername runs after sqlServerloc has been set and before the connection
            ' strings are handed to db_conn and the new clsSQLceUpdate.
            createLocalDBUsername()
            ' The same server string replaces the local location and the server location. In
            ' client-server mode, db_conn and clsSQLceUpdate therefore both point at the server.
            sqlceloc = sqlServerloc
            db_conn.sqlceloc = sqlServerloc
            db_conn.sqlServerloc = sqlServerloc
            ' A new clsSQLceUpdate replaces sqlce_cls, built with the new connection strings, the
            ' reloaded settings object and varDatabaseVersion.
            sqlce_cls = New clsSQLceUpdate(sqlceloc, db_conn, WELSALIXAdmin3x, varDatabaseVersion, sqlServerloc)
            ' checkTable is called for a fixed list of tables, one call each in this order, always
            ' with 1 as the second argument.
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

        ' The receipt number text has already passed the IsNumeric check. It is passed as typed,
        ' together with an empty string and False.
        runningReceipt3x.SetRecptNo(txtReceiptNo.Text, "", False)

        ' syncBranchExpiry runs after the reload, so it works on the values just read from the
        ' file.
        WELSALIXAdmin3x.syncBranchExpiry()

        ' runningReceiptNo is read from runningReceipt3x only after SetRecptNo, so it reflects the
        ' number just set.
        runningReceiptNo = runningReceipt3x.getReceiptNo

        ' Without a connection, all online steps are skipped and the user gets the
        ' saved-and-restart message instead.
        If checkInternet() Then
            ' TopMost is cleared while the wait form is shown. It is set back from the reloaded
            ' varTopMost after the wait form closes.
            Me.TopMost = False
            Try
                ' A failure to show the wait form is reported in a message box, and the sync steps
                ' still run.
                DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' The online client is built once from the reloaded settings and connection strings.
            ' On later saves only apikey, companyid and branchid are updated. The API key comes
            ' from the reloaded field, and the company and branch come straight from this form's
            ' text boxes.
            If WELSALIX3x Is Nothing Then
                WELSALIX3x = New ixlavel.BmoOnline(WELSALIXAdmin3x.getAdminID, WELSALIXAdmin3x.getCompanyID, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.getBranchID, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, generalAdminFileLoc, tLabel, generalImgPath, WELSALIXAdmin3x.varBMOLink, WELSALIXAdmin3x.varTerminalNo)
            Else
                WELSALIX3x.apikey = WELSALIXAdmin3x.varAPIKey
                WELSALIX3x.companyid = txtCompanyID.Text
                WELSALIX3x.branchid = txtBranchID.Text
            End If

            ' The file version of BMO-client.exe in the startup folder is sent with the terminal
            ' info. GetVersionInfo throws FileNotFoundException if that file is missing.
            Dim tmp_currVersion As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\BMO-client.exe")
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Checking Terminal Info")
            ' The terminal info call sends the serial, that file version, the raw local database
            ' location, the current time formatted as yyyy-MM-dd HH:mm:ss, the terminal name and
            ' the word save.
            WELSALIX3x.uploadPosTerminalInfo(WELSALIXAdmin3x.varSN, tmp_currVersion.FileVersion.ToString, sqlceLoc_raw, "", Now.ToString("yyyy-MM-dd HH:mm:ss"), WELSALIXAdmin3x.varTerminalName, "save", "")

            ' Permissions are uploaded before they are synced, then the group and menu permissions
            ' are imported. Admins follow the same pattern, upload first and then the full import.
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Upload Permission")
            WELSALIX3x.uploadPermission(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Permission")
            WELSALIX3x.syncPermission(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Group Permission")
            WELSALIX3x.importGroupPerm(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Menu Permission")
            WELSALIX3x.importMenuFunction(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Upload Admin")
            WELSALIX3x.uploadAdmin(tLabel)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Admin")
            WELSALIX3x.importAdmin_full(tLabel)

            ' If ImportAdmin returns -1, every remaining sync step and the login reload are
            ' skipped. Any other value runs them all in the fixed order below.
            If WELSALIX3x.ImportAdmin(tLabel) <> -1 Then
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Upload Inventory Location")
                WELSALIX3x.uploadInventoryLocation(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Inventory Location")
                WELSALIX3x.importLocation(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync GLAcc")
                WELSALIX3x.syncGLAcc(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Company Info")
                WELSALIX3x.syncCompanyInfo()
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Company Properties")
                WELSALIX3x.importCompanyProp(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Upload Configuration")
                WELSALIX3x.uploadConfigurations(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Configuration")
                WELSALIX3x.importConfSetting(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Petty Cash Notes Preset")
                WELSALIX3x.importPettyCashNotesPreset(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Tax Code")
                WELSALIX3x.importTaxCode(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Account Type")
                WELSALIX3x.importAccType(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Special Account Type")
                WELSALIX3x.importAccTypeSpecial(tLabel)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Sync Employee Type")
                WELSALIX3x.importEmployeeType(tLabel)
                ' loadLogin on frmLogin3x runs only after all imports in this block have finished.
                frmLogin3x.loadLogin()
            End If
            ' The wait form is closed whichever way the admin import turned out.
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            Me.TopMost = WELSALIXAdmin3x.varTopMost
            ' The message asks for a restart even though the settings were already reloaded into
            ' WELSALIXAdmin3x above.
            frm.Label1.Text = "New setting has been downloaded, please restart this application."
            frm.Show()
        Else
            ' The offline path also asks for a restart. The file has been written and reloaded at
            ' this point.
            frm.Label1.Text = "New setting saved, please restart this application."
            frm.Show()
        End If
        ' varFTPPOSOff is cleared in memory only after the file has been written. The file keeps
        ' the value it had at save time, and the next save writes False unless the field is set
        ' again.
        WELSALIXAdmin3x.varFTPPOSOff = False
        ' savedClicked is set only when the method reaches its end. Every early exit above leaves
        ' it unchanged.
        savedClicked = True
    End Sub


End Class
