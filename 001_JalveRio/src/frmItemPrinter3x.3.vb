' Keeps a set of item-export options, held as fields of WELSALIXAdmin3x, in step with the check
' boxes on this form, and persists them through WELSALIXAdmin3x.saveSetting_Adhoc. Each check box
' handler copies its box's Checked value into a matching field and then saves, unless the form's
' isSaveAllinATime or isLoadSetting flag is True. The export-for-import button sets
' isSaveAllinATime and sets a fixed group of boxes, so their handlers update the fields without
' saving. It then saves once and clears the flag. The path button picks the export file through a
' save dialog and stores it in the shared export path field.
Partial Public Class frmItemPrinter3x
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------------------------------------------------------
    '                                                            CONTROL EVENTS
    Private Sub chkMaxLevel_CheckedChanged(sender As Object, e As EventArgs) Handles chkMaxLevel.CheckedChanged
        ' Every checkbox handler in this file follows this pattern. The field in WELSALIXAdmin3x
        ' is set on every change, before the save check. That way the in-memory export settings
        ' match the boxes even when the save below is skipped.
        WELSALIXAdmin3x.varExportMaxLevel = chkMaxLevel.Checked
        ' When both flags are False the change is saved right away; for example, unticking this
        ' box stores False in varExportMaxLevel and then makes one save call. VB's And evaluates
        ' both flags even when the first is True, which is harmless here because both are plain
        ' booleans.
        If Not isSaveAllinATime And Not isLoadSetting Then
            ' Every handler here passes these same four arguments, and none of them names the box
            ' that changed.
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' Writes varExportTaxEnable; the field name ends in Enable while the box ends in Enabled, so a
    ''' text search on one name will not find the other.
    ''' </summary>
    Private Sub chkTaxEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaxEnabled.CheckedChanged
        WELSALIXAdmin3x.varExportTaxEnable = chkTaxEnabled.Checked
        ' Unticking this box with both flags False stores False and saves; ticking it back stores
        ' True and saves again, so every toggle costs one save call.
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' The tax type, value and code boxes each feed their own field, so each can be on or off
    ''' independently of chkTaxEnabled; the export-for-import button ticks all four together.
    ''' </summary>
    Private Sub chkTaxType_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaxType.CheckedChanged
        WELSALIXAdmin3x.varExportTaxType = chkTaxType.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkTaxValue_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaxValue.CheckedChanged
        WELSALIXAdmin3x.varExportTaxValue = chkTaxValue.Checked
        ' While isLoadSetting is True, setting this box still updates varExportTaxValue but issues
        ' no save.
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkTaxCode_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaxCode.CheckedChanged
        WELSALIXAdmin3x.varExportTaxCode = chkTaxCode.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' btnPath_Click also ticks this box before its dialog opens, so this handler runs then and
    ''' saves if neither flag is set, provided the box was not already checked.
    ''' </summary>
    Private Sub chkAllBranches_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllBranches.CheckedChanged
        WELSALIXAdmin3x.varExportAllBranches = chkAllBranches.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' chkBarcodeSet is the second box btnPath_Click ticks; because that happens before the dialog,
    ''' choosing a file and then cancelling still leaves this box and varExportBarcodeSet True.
    ''' </summary>
    Private Sub chkBarcodeSet_CheckedChanged(sender As Object, e As EventArgs) Handles chkBarcodeSet.CheckedChanged
        WELSALIXAdmin3x.varExportBarcodeSet = chkBarcodeSet.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    'use to turn on all task of export for import
    Private Sub btnExportForImport_Click(sender As Object, e As EventArgs) Handles btnExportForImport.Click
        ' The bulk setup is refused when WELSALIX3x.perm_Disable_View_Cost_Type is granted or
        ' WELSALIX3x.perm_Cost is not, so both conditions must hold before any box is touched. Or
        ' is not short-circuiting in VB, so both getPermission calls always run.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_View_Cost_Type) Or Not WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) Then
            ' On refusal only the message is shown; no box, field or flag changes.
            MsgBox("Please change the permission of 'Disable view cost type' and cost, before do this action!")
        Else
            ' Set before any box changes, so each handler fired by the assignments below updates
            ' its field but skips its own save; without it, every box that changes would trigger a
            ' separate save.
            isSaveAllinATime = True
            ' chkNumber and chkBlank are cleared while the rest are ticked. CheckedChanged is
            ' raised only when the value actually changes, so a box already in the wanted state
            ' runs no handler and its field keeps whatever value it already had.
            chkNumber.Checked = False
            chkItemCode.Checked = True
            chkOnhand.Checked = True
            ' chkBlank is the other box this setup clears; every box from here to the end of the
            ' list is ticked.
            chkBlank.Checked = False
            chkPhysical.Checked = True
            chkPriceChg.Checked = True
            chkPrice.Checked = True
            chkMfgCode.Checked = True
            chkDesc.Checked = True
            chkCategory.Checked = True
            chkCostType.Checked = True
            chkAllCategories.Checked = True
            chkType.Checked = True
            chkCost.Checked = True
            chkUnit.Checked = True
            chkSerialCtrl.Checked = True
            chkConsignment.Checked = True
            chkReorderLevel.Checked = True
            ' Ticking chkMaxLevel here runs its handler at the top of this form's events, which
            ' sets varExportMaxLevel to True and, with isSaveAllinATime set, skips its save.
            chkMaxLevel.Checked = True
            chkTaxEnabled.Checked = True
            chkTaxType.Checked = True
            chkTaxValue.Checked = True
            chkTaxCode.Checked = True
            chkAllBranches.Checked = True
            ' If btnPath_Click already ticked chkAllBranches and chkBarcodeSet, no event fires for
            ' them at this point.
            chkBarcodeSet.Checked = True
            chkNickname.Checked = True
            chkPriceID.Checked = True
            chkMemberCategory.Checked = True
            chkDiscount.Checked = True
            chkDiscountType.Checked = True
            chkPrmoDateFrom.Checked = True
            chkPromoDateTo.Checked = True
            chkPromoTimeFrom.Checked = True
            chkPromoTimeTo.Checked = True
            chkWeekdayPromo.Checked = True
            chkPromoType.Checked = True
            chkForceDisplayPrice.Checked = True
            chkDisplayPriceValue.Checked = True
            chkPriceTitle.Checked = True
            chkQty.Checked = True
            chkQtyTo.Checked = True
            chkMinQty.Checked = True
            chkQtyChangable.Checked = True
            chkBatch.Checked = True
            chkOrder.Checked = True
            chkRemark.Checked = True
            chkFirstLvlComm.Checked = True
            chkMaxCommission.Checked = True
            chkRedeemable.Checked = True
            chkAffiliateModel.Checked = True
            chkMustChangePrice.Checked = True
            chkMushChangeQty.Checked = True
            chkMfgExpCtrl.Checked = True
            chkCustomExtCtrl.Checked = True
            chkAutoAddLocker.Checked = True
            chkAutoPetthCashOut.Checked = True
            chkQtyLimitForDisc.Checked = True
            chkQtyLimitForTrans.Checked = True
            chkNonProfit.Checked = True
            chkSerialCtrlOnline.Checked = True
            chkReloadCredit.Checked = True
            chkQtyByReceiptTime.Checked = True
            chkStatus.Checked = True
            chkCustomerCheck.Checked = True
            chkMinimumPrice.Checked = True
            chkProperties.Checked = True
            chkItemBtnColour.Checked = True
            chkAutoHide.Checked = True
            chkOptionsLimit.Checked = True
            chkMustServiceBy.Checked = True
            chkTourismTaxEnabled.Checked = True
            chkTourismTaxType.Checked = True
            chkTourismTaxAmount.Checked = True
            chkAutoAddLockerDays.Checked = True
            chkPriceCode.Checked = True
            chkPriceType.Checked = True
            chkPriceTypeAmount.Checked = True
            chkWeight.Checked = True
            chkLength.Checked = True
            chkHeight.Checked = True
            chkWidth.Checked = True
            chkItemOptions.Checked = True
            chkShelfLife.Checked = True
            chkAutoAddServBy.Checked = True
            chkAutoGetWeight.Checked = True
            chkWebsite.Checked = True
            chkUseLater.Checked = True
            chkLifeTimeQty.Checked = True
            chkDailyQty.Checked = True
            chkMustChangeRemark.Checked = True
            chkWorkmanship.Checked = True
            chkSalesGL.Checked = True
            chkPurchaseGL.Checked = True
            chkCOGSGL.Checked = True
            chkVideoLink.Checked = True
            chkVideoDuration.Checked = True
            chkMaxCommissionType.Checked = True
            chkCannotPayWithPrepaid.Checked = True
            chkTaxGLAcc.Checked = True
            chkInputTaxEnabled.Checked = True
            chkInputTaxType.Checked = True
            chkInputTaxAmount.Checked = True
            chkInputTaxCode.Checked = True
            chkInputTaxGLAcc.Checked = True
            ' One save after all boxes are set. For example, if twenty boxes changed from False to
            ' True, their handlers update twenty fields and this single call replaces twenty
            ' separate saves.
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            ' Cleared only after the save so that later single-box changes save immediately again;
            ' if the flag stayed True, later changes would update fields but never be saved by the
            ' handlers.
            isSaveAllinATime = False
        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose the export file; the chosen name goes to txtPath and varExportPath and
    ''' is then saved. Cancelling leaves the path untouched, but the three box assignments below
    ''' have already run by then.
    ''' </summary>
    Private Sub btnPath_Click(sender As Object, e As EventArgs) Handles btnPath.Click
        Dim tmp As String = ""
        ' InitialDirectory is set to c:\ before each showing. RestoreDirectory True puts the
        ' process's current directory back after the dialog closes, so browsing to a folder does
        ' not change it.
        SaveFileDlg.InitialDirectory = "c:\"
        ' These three boxes are ticked before the dialog opens and whatever its result. Each one
        ' that was unchecked raises its handler, which updates its field and saves at once when
        ' neither flag is set, so this can cause up to three saves before the path save.
        chkAllBranches.Checked = True
        chkBarcodeSet.Checked = True
        chkNickname.Checked = True
        SaveFileDlg.RestoreDirectory = True
        ' Only OK continues; on Cancel, txtPath and varExportPath stay as they were.
        If SaveFileDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            tmp = SaveFileDlg.FileName
            ' txtPath shows the chosen name, and varExportPath is given the same string so the
            ' save below includes it.
            txtPath.Text = tmp
            WELSALIXAdmin3x.varExportPath = tmp
            ' This save runs after any saves the three box assignments above may have triggered,
            ' so the new path is part of the last write.
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' chkNickname is the third box btnPath_Click ticks, alongside chkAllBranches and
    ''' chkBarcodeSet.
    ''' </summary>
    Private Sub chkNickname_CheckedChanged(sender As Object, e As EventArgs) Handles chkNickname.CheckedChanged
        WELSALIXAdmin3x.varExportNickname = chkNickname.Checked
        ' Ticking a box that btnPath_Click has already ticked raises no event, so only a later
        ' untick produces the next save here.
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' varExportPriceID follows chkPriceID exactly; the export-for-import button ticks it together
    ''' with chkPriceTitle, chkPriceCode and chkPriceType.
    ''' </summary>
    Private Sub chkPriceID_CheckedChanged(sender As Object, e As EventArgs) Handles chkPriceID.CheckedChanged
        WELSALIXAdmin3x.varExportPriceID = chkPriceID.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' The weekday, date, time and type promotion boxes each have their own handler and field, so
    ''' any combination can be set; none depends on another being ticked.
    ''' </summary>
    Private Sub chkWeekdayPromo_CheckedChanged(sender As Object, e As EventArgs) Handles chkWeekdayPromo.CheckedChanged
        WELSALIXAdmin3x.varExportWeekdayPromo = chkWeekdayPromo.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' Like every handler here, this reads the box's own Checked value rather than sender, so its
    ''' Handles clause is the only thing tying it to this control.
    ''' </summary>
    Private Sub chkMemberCategory_CheckedChanged(sender As Object, e As EventArgs) Handles chkMemberCategory.CheckedChanged
        WELSALIXAdmin3x.varExportMemberCategory = chkMemberCategory.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' chkDiscountType and chkDiscount are separate settings: ticking one does not tick the other,
    ''' although the export-for-import button ticks both.
    ''' </summary>
    Private Sub chkDiscountType_CheckedChanged(sender As Object, e As EventArgs) Handles chkDiscountType.CheckedChanged
        WELSALIXAdmin3x.varExportDiscountType = chkDiscountType.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkDiscount_CheckedChanged(sender As Object, e As EventArgs) Handles chkDiscount.CheckedChanged
        WELSALIXAdmin3x.varExportDiscount = chkDiscount.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' The box and the field keep the spelling Prmo, unlike chkPromoDateTo; a rename must change
    ''' the control, the Handles clause and the field together.
    ''' </summary>
    Private Sub chkPrmoDateFrom_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrmoDateFrom.CheckedChanged
        WELSALIXAdmin3x.varExportPrmoDateFrom = chkPrmoDateFrom.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkPromoDateTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkPromoDateTo.CheckedChanged
        WELSALIXAdmin3x.varExportPromoDateTo = chkPromoDateTo.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' Stores to varExportMinQty, which is set apart from the chkQty and chkQtyTo settings further
    ''' down.
    ''' </summary>
    Private Sub chkMinQty_CheckedChanged(sender As Object, e As EventArgs) Handles chkMinQty.CheckedChanged
        WELSALIXAdmin3x.varExportMinQty = chkMinQty.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' The spelling Changable is shared by the box and varExportQtyChangable, so both names must be
    ''' kept in step.
    ''' </summary>
    Private Sub chkQtyChangable_CheckedChanged(sender As Object, e As EventArgs) Handles chkQtyChangable.CheckedChanged
        WELSALIXAdmin3x.varExportQtyChangable = chkQtyChangable.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Each time-related promotion box writes only its own field; ticking time-from leaves
    ''' varExportPromoTimeTo as it was.
    ''' </summary>
    Private Sub chkPromoTimeFrom_CheckedChanged(sender As Object, e As EventArgs) Handles chkPromoTimeFrom.CheckedChanged
        WELSALIXAdmin3x.varExportPromoTimeFrom = chkPromoTimeFrom.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkPromoType_CheckedChanged(sender As Object, e As EventArgs) Handles chkPromoType.CheckedChanged
        WELSALIXAdmin3x.varExportPromoType = chkPromoType.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkPromoTimeTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkPromoTimeTo.CheckedChanged
        WELSALIXAdmin3x.varExportPromoTimeTo = chkPromoTimeTo.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' chkForceDisplayPrice and chkDisplayPriceValue are independent boxes with separate fields, so
    ''' either can be True while the other is False.
    ''' </summary>
    Private Sub chkForceDisplayPrice_CheckedChanged(sender As Object, e As EventArgs) Handles chkForceDisplayPrice.CheckedChanged
        WELSALIXAdmin3x.varExportForceDisplayPrice = chkForceDisplayPrice.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkDisplayPriceValue_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayPriceValue.CheckedChanged
        WELSALIXAdmin3x.varExportDisplayPriceValue = chkDisplayPriceValue.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkPriceTitle_CheckedChanged(sender As Object, e As EventArgs) Handles chkPriceTitle.CheckedChanged
        WELSALIXAdmin3x.varExportPriceTitle = chkPriceTitle.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' varExportQty and varExportQtyTo are set by separate boxes, so one can be True while the
    ''' other is False.
    ''' </summary>
    Private Sub chkQty_CheckedChanged(sender As Object, e As EventArgs) Handles chkQty.CheckedChanged
        WELSALIXAdmin3x.varExportQty = chkQty.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkQtyTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkQtyTo.CheckedChanged
        WELSALIXAdmin3x.varExportQtyTo = chkQtyTo.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkBatch_CheckedChanged(sender As Object, e As EventArgs) Handles chkBatch.CheckedChanged
        WELSALIXAdmin3x.varExportBatch = chkBatch.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' Distinct from chkMustChangeRemark, which the export-for-import button also ticks; this
    ''' handler only touches varExportRemark.
    ''' </summary>
    Private Sub chkRemark_CheckedChanged(sender As Object, e As EventArgs) Handles chkRemark.CheckedChanged
        WELSALIXAdmin3x.varExportRemark = chkRemark.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkMinimumPrice_CheckedChanged(sender As Object, e As EventArgs) Handles chkMinimumPrice.CheckedChanged
        WELSALIXAdmin3x.varExportMinimumPrice = chkMinimumPrice.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkFirstLvlComm_CheckedChanged(sender As Object, e As EventArgs) Handles chkFirstLvlComm.CheckedChanged
        WELSALIXAdmin3x.varExportFirstLvlComm = chkFirstLvlComm.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkReloadCredit_CheckedChanged(sender As Object, e As EventArgs) Handles chkReloadCredit.CheckedChanged
        WELSALIXAdmin3x.varExportReloadCredit = chkReloadCredit.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' The handler runs on the UI thread when the box changes, so the save below finishes before
    ''' control returns to the form, and a slow save holds up the UI.
    ''' </summary>
    Private Sub chkRedeemable_CheckedChanged(sender As Object, e As EventArgs) Handles chkRedeemable.CheckedChanged
        WELSALIXAdmin3x.varExportRedeemable = chkRedeemable.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkAffiliateModel_CheckedChanged(sender As Object, e As EventArgs) Handles chkAffiliateModel.CheckedChanged
        WELSALIXAdmin3x.varExportAffiliateModel = chkAffiliateModel.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkProperties_CheckedChanged(sender As Object, e As EventArgs) Handles chkProperties.CheckedChanged
        WELSALIXAdmin3x.varExportProperties = chkProperties.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' This box is named MustChange, while its quantity counterpart below keeps the spelling Mush
    ''' in both the box and the field.
    ''' </summary>
    Private Sub chkMustChangePrice_CheckedChanged(sender As Object, e As EventArgs) Handles chkMustChangePrice.CheckedChanged
        WELSALIXAdmin3x.varExportMustChangePrice = chkMustChangePrice.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkMfgExpCtrl_CheckedChanged(sender As Object, e As EventArgs) Handles chkMfgExpCtrl.CheckedChanged
        WELSALIXAdmin3x.varExportMfgExpCtrl = chkMfgExpCtrl.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' The spelling Mush is used for both the box and varExportMushChangeQty, and the assignment
    ''' compiles only while the field keeps that exact name.
    ''' </summary>
    Private Sub chkMushChangeQty_CheckedChanged(sender As Object, e As EventArgs) Handles chkMushChangeQty.CheckedChanged
        WELSALIXAdmin3x.varExportMushChangeQty = chkMushChangeQty.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkAutoAddLocker_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoAddLocker.CheckedChanged
        WELSALIXAdmin3x.varExportAutoAddLocker = chkAutoAddLocker.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' Petth is spelled the same way in the box and in varExportAutoPetthCashOut.
    ''' </summary>
    Private Sub chkAutoPetthCashOut_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoPetthCashOut.CheckedChanged
        WELSALIXAdmin3x.varExportAutoPetthCashOut = chkAutoPetthCashOut.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' The discount and transaction quantity-limit boxes map to separate fields,
    ''' varExportQtyLimitForDisc and varExportQtyLimitForTrans.
    ''' </summary>
    Private Sub chkQtyLimitForDisc_CheckedChanged(sender As Object, e As EventArgs) Handles chkQtyLimitForDisc.CheckedChanged
        WELSALIXAdmin3x.varExportQtyLimitForDisc = chkQtyLimitForDisc.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkQtyLimitForTrans_CheckedChanged(sender As Object, e As EventArgs) Handles chkQtyLimitForTrans.CheckedChanged
        WELSALIXAdmin3x.varExportQtyLimitForTrans = chkQtyLimitForTrans.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkNonProfit_CheckedChanged(sender As Object, e As EventArgs) Handles chkNonProfit.CheckedChanged
        WELSALIXAdmin3x.varExportNonProfit = chkNonProfit.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' varExportSerialCtrlOnline is distinct from the chkSerialCtrl setting that the
    ''' export-for-import button also ticks; this handler never changes that setting.
    ''' </summary>
    Private Sub chkSerialCtrlOnline_CheckedChanged(sender As Object, e As EventArgs) Handles chkSerialCtrlOnline.CheckedChanged
        WELSALIXAdmin3x.varExportSerialCtrlOnline = chkSerialCtrlOnline.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkStatus_CheckedChanged(sender As Object, e As EventArgs) Handles chkStatus.CheckedChanged
        WELSALIXAdmin3x.varExportStatus = chkStatus.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' varExportMaxCommission is separate from chkMaxCommissionType, which the bulk setup also
    ''' ticks.
    ''' </summary>
    Private Sub chkMaxCommission_CheckedChanged(sender As Object, e As EventArgs) Handles chkMaxCommission.CheckedChanged
        WELSALIXAdmin3x.varExportMaxCommission = chkMaxCommission.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkQtyByReceiptTime_CheckedChanged(sender As Object, e As EventArgs) Handles chkQtyByReceiptTime.CheckedChanged
        WELSALIXAdmin3x.varExportQtyByReceiptTime = chkQtyByReceiptTime.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkCustomerCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustomerCheck.CheckedChanged
        WELSALIXAdmin3x.varExportCustomerCheck = chkCustomerCheck.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkCustomExtCtrl_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustomExtCtrl.CheckedChanged
        WELSALIXAdmin3x.varExportCustomExtCtrl = chkCustomExtCtrl.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkOrder_CheckedChanged(sender As Object, e As EventArgs) Handles chkOrder.CheckedChanged
        WELSALIXAdmin3x.varExportOrder = chkOrder.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' Colour is spelled the same way in both the box and varExportItemBtnColour.
    ''' </summary>
    Private Sub chkItemBtnColour_CheckedChanged(sender As Object, e As EventArgs) Handles chkItemBtnColour.CheckedChanged
        WELSALIXAdmin3x.varExportItemBtnColour = chkItemBtnColour.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkAutoHide_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoHide.CheckedChanged
        WELSALIXAdmin3x.varExportAutoHide = chkAutoHide.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkMustServiceBy_CheckedChanged(sender As Object, e As EventArgs) Handles chkMustServiceBy.CheckedChanged
        WELSALIXAdmin3x.varExportMustServiceBy = chkMustServiceBy.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkOptionsLimit_CheckedChanged(sender As Object, e As EventArgs) Handles chkOptionsLimit.CheckedChanged
        WELSALIXAdmin3x.varExportOptionsLimit = chkOptionsLimit.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' The three tourism tax boxes are separate from the plain tax boxes above; each one writes
    ''' only its own varExportTourismTax field.
    ''' </summary>
    Private Sub chkTourismTaxType_CheckedChanged(sender As Object, e As EventArgs) Handles chkTourismTaxType.CheckedChanged
        WELSALIXAdmin3x.varExportTourismTaxType = chkTourismTaxType.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    Private Sub chkTourismTaxAmount_CheckedChanged(sender As Object, e As EventArgs) Handles chkTourismTaxAmount.CheckedChanged
        WELSALIXAdmin3x.varExportTourismTaxAmount = chkTourismTaxAmount.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    ''' <summary>
    ''' A new export box added to this block needs a matching field in WELSALIXAdmin3x, an
    ''' assignment from its Checked value and the same flag check before saving.
    ''' </summary>
    Private Sub chkTourismTaxEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkTourismTaxEnabled.CheckedChanged
        WELSALIXAdmin3x.varExportTourismTaxEnabled = chkTourismTaxEnabled.Checked
        ' Leaving out this flag check in a handler would make the export-for-import button, and
        ' any load with isLoadSetting set, save once for every changed box.
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------
End Class
