' Loads the stored settings from the shared WELSALIXAdmin3x object into this form's controls and
' handles several of the form's actions: magnetic-card parse previews, backup copies, receipt logo
' upload, and enabling or disabling the tax and service-charge inputs. loadSetting only reads from
' WELSALIXAdmin3x. setvarMagnetic, btnScreenImage_Click and btnReceiptImage_Click write values
' straight back to it, so those changes take effect at once and need no separate save step. Calls
' through WELSALIX3x are guarded against Nothing, so the form can still fill in without that
' object; a default of False or 0 is used in its place. countFPrint queries the fingerprint table
' with an SqlCommand from getCmd, and loadSetting uses the result to decide whether fingerprint
' login can be offered.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net.Mail
Imports ixlavel
Imports DPFPShrNET
Imports Ionic.Zip

Partial Public Class frmSetting3x
    Inherits Form

    ''' <summary>
    ''' Fills every settings control from WELSALIXAdmin3x in one pass, mapping enum and string codes
    ''' to radio buttons or combo text. Where a stored value matches none of the tested cases, the
    ''' related radio buttons are not touched and keep whatever state they already had.
    ''' </summary>
    Private Sub loadSetting()
        txtCompanyID.Text = WELSALIXAdmin3x.getCompanyID
        txtCompanyCode.Text = WELSALIXAdmin3x.getCompanyCode
        txtAdminID.Text = WELSALIXAdmin3x.getAdminID
        txtAdminPassword.Text = WELSALIXAdmin3x.getPasswordID
        txtBranchID.Text = WELSALIXAdmin3x.getBranchID

        ' Reading the receipt number sits in its own Try, so a failure there leaves the text box
        ' as it was and the rest of the settings still load.
        Try
            txtReceiptNo.Text = runningReceipt3x.getReceiptNo
        Catch ex As Exception

        End Try

        rtfFooter.Text = WELSALIXAdmin3x.varReceiptFooter
        txtprefix.Text = WELSALIXAdmin3x.varPrefix
        ' Only the exact value "ampm" selects the AM/PM clock; any other value, including an empty
        ' string, selects 24 hour.
        If WELSALIXAdmin3x.varDigitalClockF = "ampm" Then
            rdoClockAMPM.Checked = True
        Else
            rdoClock24hour.Checked = True
        End If
        chkAutoBackup.Checked = WELSALIXAdmin3x.varAutoBackup
        txtExtraBackup.Text = WELSALIXAdmin3x.varExtraBackup
        chkExtraBackupImg.Checked = WELSALIXAdmin3x.varExtraBackupImg
        chkBackupImages.Checked = WELSALIXAdmin3x.varBackupImages
        chkBackupShared.Checked = WELSALIXAdmin3x.varBackupShared
        txtAPIKey.Text = WELSALIXAdmin3x.varAPIKey
        ' Seven logout modes are tested in turn. A value outside these seven checks none of the
        ' logout radio buttons.
        If WELSALIXAdmin3x.varLogoutTimer = clsAdmin3x.logout.autoLogoutReceipt Then
            rdoLogoutTrans.Checked = True
        ElseIf WELSALIXAdmin3x.varLogoutTimer = clsAdmin3x.logout.autoLogout5H Then
            rdoLogout1hour.Checked = True
        ElseIf WELSALIXAdmin3x.varLogoutTimer = clsAdmin3x.logout.autoLogoutManually Then
            rdoLogoutManually.Checked = True
        ElseIf WELSALIXAdmin3x.varLogoutTimer = clsAdmin3x.logout.autoLogout15min Then
            rdoLogout15min.Checked = True
        ElseIf WELSALIXAdmin3x.varLogoutTimer = clsAdmin3x.logout.autoLogout30min Then
            rdoLogout30min.Checked = True
        ElseIf WELSALIXAdmin3x.varLogoutTimer = clsAdmin3x.logout.autoLogout5min Then
            rdoLogout5min.Checked = True
        ElseIf WELSALIXAdmin3x.varLogoutTimer = clsAdmin3x.logout.autoLogoutEveryPayment Then
            rdologoutEveryPayment.Checked = True
        End If
        txtCurrency.Text = WELSALIXAdmin3x.varCurrency

        txtHeadertoSkip.Text = WELSALIXAdmin3x.varMagnetic_header2skip
        txtFootertoSkip.Text = WELSALIXAdmin3x.varMagnetic_footer2skip
        txtSpliter.Text = WELSALIXAdmin3x.varMagnetic_spliter
        txtHSkipUsername.Text = WELSALIXAdmin3x.varMagnetic_H2skip_uname
        txtHSkipPassword.Text = WELSALIXAdmin3x.varMagnetic_H2skip_pass
        txtHSkipName.Text = WELSALIXAdmin3x.varMagnetic_H2skip_name
        txtHSkipMemNo.Text = WELSALIXAdmin3x.varMagnetic_H2skip_memno
        txtFskipUsername.Text = WELSALIXAdmin3x.varMagnetic_F2skip_uname
        txtFskipPassword.Text = WELSALIXAdmin3x.varMagnetic_F2skip_pass
        txtFskipName.Text = WELSALIXAdmin3x.varMagnetic_F2skip_name
        txtFskipMemNo.Text = WELSALIXAdmin3x.varMagnetic_F2skip_memno
        nuUsername.Value = WELSALIXAdmin3x.varMagnetic_usernamecol
        nuPassword.Value = WELSALIXAdmin3x.varMagnetic_passwordcol
        nuName.Value = WELSALIXAdmin3x.varMagnetic_namecol
        nuMemNo.Value = WELSALIXAdmin3x.varMagnetic_memnocol

        txtTestString.Text = WELSALIXAdmin3x.varMagnetic_testStr

        chkMagnetCard4Login.Checked = WELSALIXAdmin3x.varMagnetic_loginUse
        ' Fingerprint login can only be switched on when countFPrint finds at least one enrolled
        ' print. Otherwise the box is forced unchecked and disabled, and the stored
        ' varFingerPrint_loginUse is not shown.
        If countFPrint() > 0 Then
            chkLoginFingerPrint.Checked = WELSALIXAdmin3x.varFingerPrint_loginUse
            chkLoginFingerPrint.Enabled = True
        Else

            chkLoginFingerPrint.Checked = False
            chkLoginFingerPrint.Enabled = False
        End If

        chkLoginUserName.Checked = WELSALIXAdmin3x.varUserName_loginUse
        chkLoginAuto.Checked = WELSALIXAdmin3x.varAuto_loginUse

        chkAuthLogout.Checked = WELSALIXAdmin3x.varAuthLogout
        chkAuthByWorkPatternTime.Checked = WELSALIXAdmin3x.varAuthByWorkPatternTime
        chkAuthByMemberStatus.Checked = WELSALIXAdmin3x.varAuthByMemberStatus
        chkAuthByContactStatus.Checked = WELSALIXAdmin3x.varAuthByContactStatus

        nuRFIDRemoveLead.Value = WELSALIXAdmin3x.varRFIDRemoveLead
        nuRFIDRemoveTrail.Value = WELSALIXAdmin3x.varRFIDRemoveTrail
        nuRFIDReadFixChars.Value = WELSALIXAdmin3x.varRFIDReadFixChars

        chkMagnetCard4Mem.Checked = WELSALIXAdmin3x.varMagnetic_memSwipeUse

        txtReceiptLogo.Text = (WELSALIXAdmin3x.varReceiptLogo)
        ' The preview loads only for a non-empty path, because ImageLocation loads the image from
        ' whatever path it is given.
        If txtReceiptLogo.Text <> "" Then
            picReceiptLogo.ImageLocation = txtReceiptLogo.Text
        End If
        chkUseLogo.Checked = WELSALIXAdmin3x.varUseLogo
        chkUseLogoCashFooter.Checked = WELSALIXAdmin3x.varUseLogoCashFooter
        chkUseLogoOrder.Checked = WELSALIXAdmin3x.varUseLogoOrder
        chkUseLogoOrderFooter.Checked = WELSALIXAdmin3x.varUseLogoOrderFooter

        chkFooterTotal.Checked = WELSALIXAdmin3x.varFooterTotal
        chkFooterDisc.Checked = WELSALIXAdmin3x.varFooterDisc
        chkFooterGrandTotal.Checked = WELSALIXAdmin3x.varFooterGrand
        chkFooterExtraDisc.Checked = WELSALIXAdmin3x.varFooterExtraDisc
        chkFooterTax.Checked = WELSALIXAdmin3x.varFooterTax
        chkFooterTaxDesc.Checked = WELSALIXAdmin3x.varFooterTaxDesc
        chkFooterRoundUp.Checked = WELSALIXAdmin3x.varFooterRoundUp
        chkFooterNett.Checked = WELSALIXAdmin3x.varFooterNett

        chkFooterSrvc.Checked = WELSALIXAdmin3x.varFooterSrvc
        chkFooterTendered.Checked = WELSALIXAdmin3x.varFooterTendered
        chkFooterChange.Checked = WELSALIXAdmin3x.varFooterChange

        chkFooterBeforeRounding.Checked = WELSALIXAdmin3x.varFooterBeforeRounding
        txtTextBeforeRounding.Text = WELSALIXAdmin3x.varTextBeforeRounding
        txtTextNett.Text = WELSALIXAdmin3x.varTextNett


        chkTaxOnline.Checked = WELSALIXAdmin3x.varTaxOnline
        cboTaxType.Text = WELSALIXAdmin3x.varTaxType
        txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount
        cboTaxCode.SelectedValue = WELSALIXAdmin3x.varTaxCode
        Dim ctrlTaxOnline As Boolean = False
        ' If WELSALIX3x is Nothing or the lookup throws, ctrlTaxOnline stays False.
        Try
            If Not WELSALIX3x Is Nothing Then ctrlTaxOnline = WELSALIX3x.getCentralized_tax_control()
        Catch ex As Exception

        End Try

        ' The box shown here ends up following only ctrlTaxOnline, replacing the assignment from
        ' varTaxOnline above. A missing or failed lookup therefore shows it unchecked.
        chkTaxOnline.Checked = False
        If ctrlTaxOnline = True Then
            chkTaxOnline.Checked = True
        End If

        chkTaxEnable.Checked = WELSALIXAdmin3x.varTaxEnabled


        chkSrvcOnline.Checked = WELSALIXAdmin3x.varSrvcOnline

        chkSrvcEnabled.Checked = WELSALIXAdmin3x.varSrvcEnabled
        cboChargeType.Text = WELSALIXAdmin3x.varSrvcType
        txtChargeAmt.Text = WELSALIXAdmin3x.varSrvcAmount

        chkFooterPrintItem.Checked = WELSALIXAdmin3x.varFooterAtPrintItem
        ckhFooterOrderReceipt.Checked = WELSALIXAdmin3x.varFooterAtOrderReceipt
        chkFooterRecepit.Checked = WELSALIXAdmin3x.varFooterAtReceipt
        cboFooterAlign.Text = WELSALIXAdmin3x.varFooterAlignment
        chkAutoPop.Checked = WELSALIXAdmin3x.varAutoAlertPopLogin
        ' The location name is put in as text first. SelectedValue is then set from the stored
        ' UUID, which picks the matching list item when the list holds one.
        cboDefLocation.Text = WELSALIXAdmin3x.varDefLoc
        cboDefLocation.SelectedValue = WELSALIXAdmin3x.varDefLocUUID
        chkShowTransationForm.Checked = WELSALIXAdmin3x.varShowTransForm


        ' Each camera keeps two values: the text box's Text and a second value in its Tag. Both
        ' are restored so the pair stays together for cameras 1 to 8.
        txtCam1.Text = WELSALIXAdmin3x.varCam1
        txtCam1.Tag = WELSALIXAdmin3x.varCam1tag


        txtCam2.Text = WELSALIXAdmin3x.varCam2
        txtCam2.Tag = WELSALIXAdmin3x.varCam2tag

        txtCam3.Text = WELSALIXAdmin3x.varCam3

        txtCam3.Tag = WELSALIXAdmin3x.varCam3tag


        txtCam4.Text = WELSALIXAdmin3x.varCam4
        txtCam4.Tag = WELSALIXAdmin3x.varCam4tag
        txtCam5.Text = WELSALIXAdmin3x.varCam5
        txtCam5.Tag = WELSALIXAdmin3x.varCam5tag
        txtCam6.Text = WELSALIXAdmin3x.varCam6
        txtCam6.Tag = WELSALIXAdmin3x.varCam6tag
        txtCam7.Text = WELSALIXAdmin3x.varCam7
        txtCam7.Tag = WELSALIXAdmin3x.varCam7tag
        txtCam8.Text = WELSALIXAdmin3x.varCam8
        txtCam8.Tag = WELSALIXAdmin3x.varCam8tag


        chkOnSurveillance.Checked = WELSALIXAdmin3x.varAutoOnCamera
        ' These numeric controls are assigned through Text rather than Value, so the stored values
        ' are handed over as text.
        nuSurveillanceDays.Text = WELSALIXAdmin3x.varSurveillanceDays
        nuCamUploadFreq.Text = WELSALIXAdmin3x.varCamUploadFreq


        chkPartialRedemption.Checked = WELSALIXAdmin3x.varPartialRedemption
        chkStreamSurveillance.Checked = WELSALIXAdmin3x.varStreamSurveillance
        chkSetRedeemExpiry.Checked = WELSALIXAdmin3x.varSetRedeemExpiry
        nuPointResetFre.Value = WELSALIXAdmin3x.varPointResetFre
        cboPointResetAge.Text = WELSALIXAdmin3x.varPointResetAge
        cboPointResetWeek.Text = WELSALIXAdmin3x.varPointResetWeek
        cboPointResetDay.Text = WELSALIXAdmin3x.varPointResetDay
        cboPointResetMonth.Text = WELSALIXAdmin3x.varPointResetMonth
        chkRedeemResetWhenMemberExpire.Checked = WELSALIXAdmin3x.varRedeemResetWhenMemberExpire

        chkAutoDiscountMember.Checked = WELSALIXAdmin3x.varAutoDiscountMember
        chkAutoDiscountNonMember.Checked = WELSALIXAdmin3x.varAutoDiscountNonMember
        txtAutoDiscountMin.Text = WELSALIXAdmin3x.varAutoDiscountMin
        cboAutoDiscountRange.Text = WELSALIXAdmin3x.varAutoDiscountRange
        chkAutoDiscountIncludeCurrent.Checked = WELSALIXAdmin3x.varAutoDiscountIncludeCurrent
        cboAutoDiscountType.Text = WELSALIXAdmin3x.varAutoDiscountType
        txtAutoDiscountValue.Text = WELSALIXAdmin3x.varAutoDiscountValue

        ' True selects the rule that all items must follow the minimum quantity; False selects the
        ' single-item rule.
        If WELSALIXAdmin3x.varMinimumQtyCond = True Then
            rdoAllItemsFollow.Checked = True
        Else
            rdoOnlyOneItem.Checked = True
        End If

        txtCTIMySQLIP.Text = WELSALIXAdmin3x.varCTImysqlIP
        txtCTIMySQLUsername.Text = WELSALIXAdmin3x.varCTImysqlUserName
        txtCTIMySQLPassword.Text = WELSALIXAdmin3x.varCTImysqlPassword
        txtCTIMySQLPort.Text = WELSALIXAdmin3x.varCTImysqlPort
        txtGSTNo.Text = WELSALIXAdmin3x.varGSTNo
        chkHeaderGSTNo.Checked = WELSALIXAdmin3x.varHeaderGSTNo
        txtTaxLabel.Text = WELSALIXAdmin3x.varTaxLabel
        txtTaxLabelLong.Text = WELSALIXAdmin3x.varTaxLabelLong


        txtCTISSHIP.Text = WELSALIXAdmin3x.varCTISSHIP
        txtCTISSHUsername.Text = WELSALIXAdmin3x.varCTISSHUsername
        txtCTISSHPassword.Text = WELSALIXAdmin3x.varCTISSHPassword
        txtCTISSHPort.Text = WELSALIXAdmin3x.varCTISSHPort

        chkPrepaidCtrlOnline.Checked = WELSALIXAdmin3x.varPrepaidCtrlOnline
        chkAllowVoidPrepaidReceipt.Checked = WELSALIXAdmin3x.varAllowVoidReceiptPaidWithPrepaidCredit
        cboActionAfterVoidPrepaidReceipt.Text = WELSALIXAdmin3x.varActionAfterVoidPrepaidReceipt

        ' Maps the four prepaid-credit refund modes onto their radio buttons. A value matching
        ' none of them leaves all four as they were.
        If WELSALIXAdmin3x.varPrepaidCreditRefund = clsAdmin3x.PrepaidCredit_refund.allow Then
            rdoRefundPrepaidCredit_allow.Checked = True
        ElseIf WELSALIXAdmin3x.varPrepaidCreditRefund = clsAdmin3x.PrepaidCredit_refund.notAllow Then
            rdoRefundPrepaidCredit_NotAllow.Checked = True
        ElseIf WELSALIXAdmin3x.varPrepaidCreditRefund = clsAdmin3x.PrepaidCredit_refund.prompt Then
            rdoRefundPrepaidCredit_prompt.Checked = True
        ElseIf WELSALIXAdmin3x.varPrepaidCreditRefund = clsAdmin3x.PrepaidCredit_refund.notrRefund Then
            rdoRefundPrepaidCredit_NoRefund.Checked = True
        End If
        chkCouponAttachOnly.Checked = WELSALIXAdmin3x.varCouponAttachOnly
        txtRunnerUserName.Text = WELSALIXAdmin3x.varRunnerUserName
        txtRunnerPassword.Text = WELSALIXAdmin3x.varRunnerPassword

        ' The runner location is chosen by fallback. The stored runner location comes first, then
        ' the default location, and last the location name looked up from the branch ID. For
        ' example, if both stored values are "" and WELSALIX3x exists, the branch lookup supplies
        ' the name. The last branch is reached only when the runner location is empty.
        If Not WELSALIXAdmin3x.varRunnerInvLoc = "" Then
            cboRunnerLoc.Text = WELSALIXAdmin3x.varRunnerInvLoc
        ElseIf WELSALIXAdmin3x.varRunnerInvLoc = "" And Not WELSALIXAdmin3x.varDefLoc = "" Then
            cboRunnerLoc.Text = WELSALIXAdmin3x.varDefLoc
        ElseIf WELSALIXAdmin3x.varRunnerInvLoc = "" Then

            If Not WELSALIX3x Is Nothing Then cboRunnerLoc.Text = WELSALIX3x.getLocNameFromBranchID(WELSALIXAdmin3x.getBranchID)

        End If


        chkPrepaidCreditsResetEnable.Checked = WELSALIXAdmin3x.varPrepaidCreditsResetEnable
        cboPrepaidResetFrequency.Text = WELSALIXAdmin3x.varPrepaidResetFrequency
        txtPrepaidResetValue.Text = WELSALIXAdmin3x.varPrepaidResetValue
        chkPrepaidResetWhenMemberExpire.Checked = WELSALIXAdmin3x.varPrepaidResetWhenMemberExpire
        ' Each radio button is set from its own flag. With the default AutoCheck, checking one
        ' unchecks the other if they share a container, so when both flags are True the later
        ' assignment decides.
        rdoPrepaidResetCollectively.Checked = WELSALIXAdmin3x.varPrepaidResetCollectively
        rdoPrepaidResetIndividually.Checked = WELSALIXAdmin3x.varPrepaidResetIndividually
        chkEnableTask.Checked = WELSALIXAdmin3x.varEnableTask
        chkRunnerPopUpAlert.Checked = WELSALIXAdmin3x.varRunnerPopUpAlert


        nuPrepaidResetMonthlyOn.Value = WELSALIXAdmin3x.varPrepaidResetMonthlyOn

        'Full backup runner
        chkAutoBackUpRunnerEnable.Checked = WELSALIXAdmin3x.varAutoBackUpRunnerEnable
        nuAutoBackupRunnerInterval.Value = WELSALIXAdmin3x.varAutoBackupRunnerInterval

        Dim lang As String = ""

        ' Turns the stored culture code into the name shown in the combo. Any code other than "ms"
        ' or "zh" shows English.
        If WELSALIXAdmin3x.varCultureInfo = "ms" Then
            lang = "Malay"
        ElseIf WELSALIXAdmin3x.varCultureInfo = "zh" Then
            lang = "中文"
        Else
            lang = "English"
        End If
        cboLanguage.Text = lang

        ' Reset to False first, then checked only for an explicit True.
        chkRewardPointAfterItemDiscount.Checked = False
        If WELSALIXAdmin3x.varRewardPointAfterItemDiscount = True Then
            chkRewardPointAfterItemDiscount.Checked = True
        End If

        cboCustomerType.Text = WELSALIXAdmin3x.varCustomerType
        chkPrepaidChargeTax.Checked = WELSALIXAdmin3x.varPrepaidChargeTax
        chkRedeemChargeTax.Checked = WELSALIXAdmin3x.varRedeemChargeTax
        chkAllowVoidRedeemReceipt.Checked = WELSALIXAdmin3x.varAllowVoidReceiptPaidWithRedeemPoint
        cboActionAfterVoidRedeemReceipt.Text = WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt

        gbCSBackup.Visible = True
        chkCSBackup.Checked = WELSALIXAdmin3x.varCSBackup
        chkBackgroundSync.Checked = WELSALIXAdmin3x.backgroundSync
        nuBackgroundSyncFullChance.Value = WELSALIXAdmin3x.varBackgroundSyncFullChance
        ' runnerwindow is used directly as an index, so it must fall within the combo's item
        ' range. An out-of-range value throws here, and this method does not catch it.
        cboWindowsState.SelectedIndex = WELSALIXAdmin3x.runnerwindow
        chkBackgroundSyncAttn.Checked = WELSALIXAdmin3x.varBackgroundSyncAttn

        cboCCTVModel.Text = WELSALIXAdmin3x.varCCTVModel
        txtCCTVAdminUn.Text = WELSALIXAdmin3x.varCCTVAdminUn
        txtCCTVAdminPwd.Text = WELSALIXAdmin3x.varCCTVAdminPwd
        txtOnvifUn.Text = WELSALIXAdmin3x.varCCTVOnvifUn
        txtOnvifPwd.Text = WELSALIXAdmin3x.varCCTVOnvifPwd
        txtCCTVIP.Text = WELSALIXAdmin3x.varCCTVIP
        chkCCTVEnable.Checked = WELSALIXAdmin3x.varCCTVEnable

        ' The code "desc" selects first-level items for category discounts; any other value
        ' selects all levels.
        If WELSALIXAdmin3x.varDiscCategoryItem = "desc" Then
            rdo1stLvlItem.Checked = True
        Else
            rdoAllLvlItem.Checked = True
        End If


    End Sub

    ''' <summary>
    ''' Returns the number of fingerprint rows for the current company. It returns 0 when WELSALIX3x
    ''' is Nothing or when Val(companyid) is 1000 or less; for example, "1000" or a non-numeric id
    ''' gives 0 without any query.
    ''' </summary>
    Private Function countFPrint() As Integer
        Dim count As Integer = 0
        If Not WELSALIX3x Is Nothing Then
            If Val(WELSALIX3x.companyid) > 1000 Then
                Dim cmd As SqlCommand = getCmd()
                ' Opening the connection is outside the Try, so a failure to open goes to the
                ' caller. Only a failure of the query itself is turned into 0.
                cmd.Connection.Open()
                ' Rows whose offline column is NULL are counted; only rows marked '3' are
                ' excluded.
                cmd.CommandText = "select count(*) from fingerprint where companyid = @companyid and (offline is null or offline != '3');"
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Try
                    ' ExecuteScalar returns an Object, which is converted implicitly to Integer
                    ' here.
                    count = cmd.ExecuteScalar()
                Catch ex As Exception
                    count = 0
                End Try
                cmd.Connection.Close()

            End If
        End If

        Return count
    End Function


    ''' <summary>
    ''' Stores the chosen folder in varScreenImage straight away and shows it in txtScreenImage,
    ''' searched for among all descendants of container. The Find(...)(0) lookup throws if no such
    ''' control exists.
    ''' </summary>
    Private Sub btnScreenImage_Click(sender As Object, e As EventArgs)
        Dim dlg As New FolderBrowserDialog
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            CType(container.Controls.Find("txtScreenImage", True)(0), TextBox).Text = dlg.SelectedPath
            WELSALIXAdmin3x.varScreenImage = dlg.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' setvarMagnetic runs first so clsMagneticCard3x parses the test string with the values now on
    ''' the form. Each keystroke therefore also writes those values into the live settings.
    ''' </summary>
    Private Sub txtTestString_TextChanged(sender As Object, e As EventArgs)
        setvarMagnetic()
        Dim magnetic As New clsMagneticCard3x(txtTestString.Text)
        txtUserNamePreview.Text = magnetic.username
        txtPasswordPreview.Text = magnetic.password
        txtNamePreview.Text = magnetic.name
        txtMemNoPreview.Text = magnetic.memno
    End Sub
    ''' <summary>
    ''' Writes the magnetic-card parse fields back to WELSALIXAdmin3x. It is the reverse of the
    ''' magnetic block in loadSetting and is needed before any clsMagneticCard3x is built for a
    ''' preview.
    ''' </summary>
    Private Sub setvarMagnetic()
        WELSALIXAdmin3x.varMagnetic_header2skip = txtHeadertoSkip.Text
        WELSALIXAdmin3x.varMagnetic_footer2skip = txtFootertoSkip.Text
        WELSALIXAdmin3x.varMagnetic_spliter = txtSpliter.Text
        WELSALIXAdmin3x.varMagnetic_usernamecol = nuUsername.Value
        WELSALIXAdmin3x.varMagnetic_passwordcol = nuPassword.Value
        WELSALIXAdmin3x.varMagnetic_namecol = nuName.Value
        WELSALIXAdmin3x.varMagnetic_memnocol = nuMemNo.Value
        WELSALIXAdmin3x.varMagnetic_H2skip_uname = txtHSkipUsername.Text
        WELSALIXAdmin3x.varMagnetic_H2skip_pass = txtHSkipPassword.Text
        WELSALIXAdmin3x.varMagnetic_H2skip_name = txtHSkipName.Text
        WELSALIXAdmin3x.varMagnetic_H2skip_memno = txtHSkipMemNo.Text
        WELSALIXAdmin3x.varMagnetic_F2skip_uname = txtFskipUsername.Text
        WELSALIXAdmin3x.varMagnetic_F2skip_pass = txtFskipPassword.Text
        WELSALIXAdmin3x.varMagnetic_F2skip_name = txtFskipName.Text
        WELSALIXAdmin3x.varMagnetic_F2skip_memno = txtFskipMemNo.Text
    End Sub


    ''' <summary>
    ''' Runs the same refresh-then-parse preview as typing in the test string, but on demand.
    ''' </summary>
    Private Sub btnTest_Click(sender As Object, e As EventArgs)
        setvarMagnetic()
        Dim magnetic As New clsMagneticCard3x(txtTestString.Text)
        txtUserNamePreview.Text = magnetic.username
        txtPasswordPreview.Text = magnetic.password
        txtNamePreview.Text = magnetic.name
        txtMemNoPreview.Text = magnetic.memno
    End Sub

    Private Sub btnBackupNow_Click(sender As Object, e As EventArgs)
        ' Shown modally, so this handler does not return until the backup form closes.
        frmBackingUp.ShowDialog()

    End Sub

    ''' <summary>
    ''' At least one backup entry must be selected. Only the first selected item is copied, from the
    ''' My.Settings.fileLoc folder, and the copy overwrites any file already at the chosen
    ''' destination.
    ''' </summary>
    Private Sub btnSaveAs_Click(sender As Object, e As EventArgs)
        Dim saveDlg As New SaveFileDialog
        If lstBackup.SelectedItems.Count = 0 Then
            MsgBox("Please select at least one file")
            Exit Sub
        End If
        Try
            If saveDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                IO.File.Copy(My.Settings.fileLoc & "\" & lstBackup.SelectedItems.Item(0).Text, saveDlg.FileName, True)
            End If
            MsgBox("File Saved")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Saves the chosen JPEG in two forms. One is a copy resized through resizePhoto with 200,
    ''' which becomes the receipt header image and the preview. The other, receiptLogoA4.jpg, is a
    ''' plain copy of the original file.
    ''' </summary>
    Private Sub btnReceiptImage_Click(sender As Object, e As EventArgs)
        Dim fileDLg As New OpenFileDialog
        fileDLg.FileName = "*.jpg"
        fileDLg.Filter = "jpg (*.jpg)|*.jpg"
        If fileDLg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim full As Image = resizePhoto(Image.FromFile(fileDLg.FileName), 200)
            ' File.Delete does not throw when the file is absent, so these deletes are harmless on
            ' first use.
            IO.File.Delete(My.Settings.fileLoc & "\receiptLogo.jpg")
            full.Save(My.Settings.fileLoc & "\receiptLogo.jpg", ImageFormat.Jpeg)
            WELSALIXAdmin3x.varReceiptHeaderImage = My.Settings.fileLoc & "\receiptLogo.jpg"
            CType(Me.Controls.Find("picReceiptHeader", True)(0), PictureBox).ImageLocation = WELSALIXAdmin3x.varReceiptHeaderImage
            CType(Me.Controls.Find("txtReceiptImage", True)(0), TextBox).Text = My.Settings.fileLoc & "\receiptLogo.jpg"
            ' Deleting first is required here, because File.Copy without the overwrite flag throws
            ' when the destination already exists.
            IO.File.Delete(My.Settings.fileLoc & "\receiptLogoA4.jpg")
            IO.File.Copy(fileDLg.FileName, My.Settings.fileLoc & "\receiptLogoA4.jpg")

        End If


    End Sub

    ''' <summary>
    ''' While online tax control is checked, the manual tax amount, type and enable inputs are
    ''' locked; unchecking unlocks them. Their values are not changed here.
    ''' </summary>
    Private Sub taxCtrlGroup_check()
        If chkTaxOnline.Checked = True Then
            txtTaxAmount.Enabled = False
            cboTaxType.Enabled = False
            chkTaxEnable.Enabled = False

        Else
            txtTaxAmount.Enabled = True
            cboTaxType.Enabled = True
            chkTaxEnable.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' While online service charge is checked, the manual inputs are locked and refilled from
    ''' config parameters. Any error is swallowed, which can leave the controls only partly updated.
    ''' </summary>
    Private Sub srvcCtrlGroup_check()
        Try
            If chkSrvcOnline.Checked = True Then
                txtChargeAmt.Enabled = False
                cboChargeType.Enabled = False
                chkSrvcEnabled.Enabled = False
                If Not WELSALIX3x Is Nothing Then
                    ' Any non-zero numeric value of enable_srvc_charge checks the box; non-numeric
                    ' text reads as 0 through Val.
                    chkSrvcEnabled.Checked = (Val(WELSALIX3x.getConfigPara("enable_srvc_charge")) <> 0)

                    Dim srvcCharge As String = WELSALIX3x.getConfigPara("overall_srvc_charge")

                    ' The percent sign is stripped before Val. For example, "10%" gives 10 and is
                    ' then flagged as Percentage below, while "5" gives 5 and stays Amount. A
                    ' Nothing value throws here and is caught by the outer Try.
                    txtChargeAmt.Text = Val(srvcCharge.ToString().Replace("%", ""))

                    cboChargeType.Text = "Amount"
                    If srvcCharge.Contains("%") Then
                        cboChargeType.Text = "Percentage"
                    End If

                End If
            Else
                txtChargeAmt.Enabled = True
                cboChargeType.Enabled = True
                chkSrvcEnabled.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
