' Lets the user choose which item fields appear in a printed item list, keeps each choice in a
' shared WELSALIXAdmin3x field, and opens a print preview of the result. On load, loadSetting
' copies the saved flags into the check boxes, and the two cost boxes are forced off and disabled
' when the user's permissions deny them. Each CheckedChanged handler writes its box back to its
' shared field and saves the settings at once, unless isLoadSetting or isSaveAllinATime is set.
' The Check All and Uncheck All buttons set isSaveAllinATime so the handlers skip their saves,
' then save once at the end. Printing passes every box state, with the rows of
' frmInventory4x.GridView1, to clsReportPrinter3x and hands the resulting text and print document
' to frmReportPreview.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmItemPrinter3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the report text from the inventory grid and the current box states, then shows it in
    ''' the preview dialog. The flags are passed by position, so a new column needs its flag
    ''' inserted at the exact position prepareItemListReport expects. Swapping two arguments would
    ''' print the wrong columns and raise no error.
    ''' </summary>
    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Dim printer As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        ' The rows come from frmInventory4x.GridView1, another form's grid, so the report shows
        ' whatever that grid currently holds. The returned string is the whole report body, which
        ' is stored on both the printer and the preview form below.
        Dim dataToPrint As String = printer.prepareItemListReport(clsReportPrinter3x.rptType_selection.Item_printer, frmInventory4x.GridView1, chkNumber.Checked, chkItemCode.Checked, chkOnhand.Checked, chkBlank.Checked, chkPrice.Checked, chkMfgCode.Checked, chkDesc.Checked,
                                                              chkCategory.Checked, chkPhysical.Checked, chkCostType.Checked, chkCost.Checked, chkType.Checked, chkUnit.Checked, chkSerialCtrl.Checked, chkConsignment.Checked, chkPriceChg.Checked, chkAllCategories.Checked, chkReorderLevel.Checked, chkMaxLevel.Checked, chkTaxEnabled.Checked, chkTaxType.Checked, chkTaxValue.Checked, chkTaxCode.Checked, chkAllBranches.Checked, chkBarcodeSet.Checked, chkNickname.Checked, chkPriceID.Checked, chkMemberCategory.Checked, chkDiscount.Checked,
                                                              chkDiscountType.Checked, chkPrmoDateFrom.Checked, chkPromoDateTo.Checked, chkPromoTimeFrom.Checked, chkPromoTimeTo.Checked, chkWeekdayPromo.Checked, chkPromoType.Checked, chkForceDisplayPrice.Checked, chkDisplayPriceValue.Checked, chkPriceTitle.Checked, chkQty.Checked, chkQtyTo.Checked,
                                                              chkMinQty.Checked, chkQtyChangable.Checked, chkBatch.Checked, chkOrder.Checked, chkRemark.Checked, chkFirstLvlComm.Checked, chkMaxCommission.Checked, chkRedeemable.Checked, chkAffiliateModel.Checked, chkMustChangePrice.Checked, chkMushChangeQty.Checked, chkMfgExpCtrl.Checked, chkCustomExtCtrl.Checked, chkAutoAddLocker.Checked, chkAutoPetthCashOut.Checked, chkQtyLimitForDisc.Checked, chkQtyLimitForTrans.Checked,
                                                              chkNonProfit.Checked, chkSerialCtrlOnline.Checked, chkReloadCredit.Checked, chkQtyByReceiptTime.Checked, chkStatus.Checked, chkCustomerCheck.Checked, chkMinimumPrice.Checked, chkProperties.Checked, chkItemBtnColour.Checked, chkAutoHide.Checked, chkOptionsLimit.Checked, chkMustServiceBy.Checked, chkTourismTaxEnabled.Checked, chkTourismTaxType.Checked, chkTourismTaxAmount.Checked, chkAutoAddLockerDays.Checked, chkPriceCode.Checked, chkPriceType.Checked, chkPriceTypeAmount.Checked, chkWeight.Checked, chkLength.Checked, chkHeight.Checked, chkWidth.Checked,
                                                              chkItemOptions.Checked, chkShelfLife.Checked, chkAutoAddServBy.Checked, chkAutoGetWeight.Checked, chkWebsite.Checked, chkUseLater.Checked, chkLifeTimeQty.Checked, chkDailyQty.Checked, chkMustChangeRemark.Checked, chkWorkmanship.Checked, chkSalesGL.Checked, chkPurchaseGL.Checked, chkCOGSGL.Checked, chkVideoLink.Checked, chkVideoDuration.Checked, chkMaxCommissionType.Checked, chkCannotPayWithPrepaid.Checked, chkTaxGLAcc.Checked, chkInputTaxEnabled.Checked, chkInputTaxType.Checked, chkInputTaxAmount.Checked, chkInputTaxCode.Checked, chkInputTaxGLAcc.Checked)
        printer.g_dataToPrint = dataToPrint

        frmReportPreview.g_dataToPrint = dataToPrint
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = printer.g_dataToPrint
        ' The preview form needs the printer's right_align_csv value to align columns the same way
        ' the printer formats them.
        frmReportPreview.right_align_csv = printer.right_align_csv
        ' The preview control is attached to the printer's PrintDocument before print_preview
        ' runs, so it renders from the same document the printer holds.
        frmReportPreview.prtPreview.Document = printer.printDoc
        printer.print_preview()
        ' frmReportPreview is used through its default form instance and shown modally. This
        ' handler does not return until the preview is closed.
        frmReportPreview.ShowDialog()

    End Sub

    ''' <summary>
    ''' Closing does not save anything here, because each box change has already been written to its
    ''' shared field and, outside bulk changes, saved by its handler.
    ''' </summary>
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' TopMost follows the shared admin setting, so this form stays above other windows exactly
    ''' when the rest of the admin tool does. The boxes are then filled before the user can touch
    ''' them.
    ''' </summary>
    Private Sub frmItemPrinter3x_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        loadSetting()
    End Sub

    ''' <summary>
    ''' Restores the export path and every column box from the shared WELSALIXAdmin3x fields. Each
    ''' box assignment can raise its CheckedChanged handler, which copies the value straight back to
    ''' the same field, so the fields keep their values.
    ''' </summary>
    Private Sub loadSetting()
        ' While this flag is True, the CheckedChanged handlers still copy each box into its
        ' WELSALIXAdmin3x field, but they skip saveSetting_Adhoc. Without it, restoring the
        ' settings would write them back once for every box that changes.
        isLoadSetting = True
        txtPath.Text = WELSALIXAdmin3x.varExportPath
        ' A True result means cost type must be hidden. Unchecking raises
        ' chkCostType_CheckedChanged only if the box was checked, which sets varExportCostType to
        ' False. For example, a saved True becomes False in memory, and isLoadSetting stops it
        ' from being saved here.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_View_Cost_Type) = True Then
            chkCostType.Checked = False
            chkCostType.Enabled = False
        Else
            chkCostType.Checked = WELSALIXAdmin3x.varExportCostType
        End If

        ' The permission test here is reversed from the cost type check above: lacking perm_Cost
        ' disables the box, while having perm_Disable_View_Cost_Type disables chkCostType.
        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) Then
            chkCost.Checked = False
            chkCost.Enabled = False
        Else
            chkCost.Checked = WELSALIXAdmin3x.varExportCost
        End If
        ' From here on each box mirrors its field one to one, with no permission checks. The order
        ' of these assignments does not matter, because no handler reads another box.
        chkNumber.Checked = WELSALIXAdmin3x.varExportNo
        chkItemCode.Checked = WELSALIXAdmin3x.varExportItemCode
        chkOnhand.Checked = WELSALIXAdmin3x.varExportOnHand
        chkBlank.Checked = WELSALIXAdmin3x.varExportBlank
        chkPhysical.Checked = WELSALIXAdmin3x.varExportPhysicalCheck

        chkPriceChg.Checked = WELSALIXAdmin3x.varExportPriceChangeble

        chkPrice.Checked = WELSALIXAdmin3x.varExportPrice
        chkMfgCode.Checked = WELSALIXAdmin3x.varExportMfgCode
        chkDesc.Checked = WELSALIXAdmin3x.varExportDesc

        chkCategory.Checked = WELSALIXAdmin3x.varExportCategory
        chkAllCategories.Checked = WELSALIXAdmin3x.varExportAllCategories

        chkType.Checked = WELSALIXAdmin3x.varExportType
        chkUnit.Checked = WELSALIXAdmin3x.varExportUnit

        chkSerialCtrl.Checked = WELSALIXAdmin3x.varExportSerialControl
        chkConsignment.Checked = WELSALIXAdmin3x.varExportConsignment
        chkReorderLevel.Checked = WELSALIXAdmin3x.varExportReorderLevel

        chkMaxLevel.Checked = WELSALIXAdmin3x.varExportMaxLevel
        chkTaxEnabled.Checked = WELSALIXAdmin3x.varExportTaxEnable
        chkTaxType.Checked = WELSALIXAdmin3x.varExportTaxType
        chkTaxValue.Checked = WELSALIXAdmin3x.varExportTaxValue
        chkTaxCode.Checked = WELSALIXAdmin3x.varExportTaxCode
        chkAllBranches.Checked = WELSALIXAdmin3x.varExportAllBranches
        chkBarcodeSet.Checked = WELSALIXAdmin3x.varExportBarcodeSet

        chkNickname.Checked = WELSALIXAdmin3x.varExportNickname
        chkPriceID.Checked = WELSALIXAdmin3x.varExportPriceID
        chkMemberCategory.Checked = WELSALIXAdmin3x.varExportMemberCategory
        chkDiscount.Checked = WELSALIXAdmin3x.varExportDiscount

        chkDiscountType.Checked = WELSALIXAdmin3x.varExportDiscountType
        chkPrmoDateFrom.Checked = WELSALIXAdmin3x.varExportPrmoDateFrom
        chkPromoDateTo.Checked = WELSALIXAdmin3x.varExportPromoDateTo
        chkPromoTimeFrom.Checked = WELSALIXAdmin3x.varExportPromoTimeFrom
        chkPromoTimeTo.Checked = WELSALIXAdmin3x.varExportPromoTimeTo
        chkWeekdayPromo.Checked = WELSALIXAdmin3x.varExportWeekdayPromo

        chkPromoType.Checked = WELSALIXAdmin3x.varExportPromoType
        chkForceDisplayPrice.Checked = WELSALIXAdmin3x.varExportForceDisplayPrice
        chkDisplayPriceValue.Checked = WELSALIXAdmin3x.varExportDisplayPriceValue

        chkPriceTitle.Checked = WELSALIXAdmin3x.varExportPriceTitle
        chkQty.Checked = WELSALIXAdmin3x.varExportQty
        chkQtyTo.Checked = WELSALIXAdmin3x.varExportQtyTo
        chkMinQty.Checked = WELSALIXAdmin3x.varExportMinQty
        chkQtyChangable.Checked = WELSALIXAdmin3x.varExportQtyChangable
        chkBatch.Checked = WELSALIXAdmin3x.varExportBatch
        chkOrder.Checked = WELSALIXAdmin3x.varExportOrder
        chkRemark.Checked = WELSALIXAdmin3x.varExportRemark
        chkFirstLvlComm.Checked = WELSALIXAdmin3x.varExportFirstLvlComm
        chkMaxCommission.Checked = WELSALIXAdmin3x.varExportMaxCommission
        chkRedeemable.Checked = WELSALIXAdmin3x.varExportRedeemable

        chkAffiliateModel.Checked = WELSALIXAdmin3x.varExportAffiliateModel

        chkMustChangePrice.Checked = WELSALIXAdmin3x.varExportMustChangePrice
        chkMushChangeQty.Checked = WELSALIXAdmin3x.varExportMushChangeQty
        chkMfgExpCtrl.Checked = WELSALIXAdmin3x.varExportMfgExpCtrl
        chkCustomExtCtrl.Checked = WELSALIXAdmin3x.varExportCustomExtCtrl
        chkAutoAddLocker.Checked = WELSALIXAdmin3x.varExportAutoAddLocker

        chkAutoPetthCashOut.Checked = WELSALIXAdmin3x.varExportAutoPetthCashOut
        chkQtyLimitForDisc.Checked = WELSALIXAdmin3x.varExportQtyLimitForDisc
        chkQtyLimitForTrans.Checked = WELSALIXAdmin3x.varExportQtyLimitForTrans
        chkNonProfit.Checked = WELSALIXAdmin3x.varExportNonProfit
        chkSerialCtrlOnline.Checked = WELSALIXAdmin3x.varExportSerialCtrlOnline
        chkReloadCredit.Checked = WELSALIXAdmin3x.varExportReloadCredit
        chkQtyByReceiptTime.Checked = WELSALIXAdmin3x.varExportQtyByReceiptTime
        chkStatus.Checked = WELSALIXAdmin3x.varExportStatus
        chkCustomerCheck.Checked = WELSALIXAdmin3x.varExportCustomerCheck
        chkMinimumPrice.Checked = WELSALIXAdmin3x.varExportMinimumPrice
        chkProperties.Checked = WELSALIXAdmin3x.varExportProperties
        chkItemBtnColour.Checked = WELSALIXAdmin3x.varExportItemBtnColour
        chkAutoHide.Checked = WELSALIXAdmin3x.varExportAutoHide
        chkOptionsLimit.Checked = WELSALIXAdmin3x.varExportOptionsLimit
        chkMustServiceBy.Checked = WELSALIXAdmin3x.varExportMustServiceBy
        chkTourismTaxEnabled.Checked = WELSALIXAdmin3x.varExportTourismTaxEnabled
        chkTourismTaxType.Checked = WELSALIXAdmin3x.varExportTourismTaxType
        chkTourismTaxAmount.Checked = WELSALIXAdmin3x.varExportTourismTaxAmount
        chkAutoAddLockerDays.Checked = WELSALIXAdmin3x.varExportAutoAddLockerDays
        chkPriceCode.Checked = WELSALIXAdmin3x.varExportPriceCode
        chkPriceType.Checked = WELSALIXAdmin3x.varExportPriceType
        chkPriceTypeAmount.Checked = WELSALIXAdmin3x.varExportPriceTypeAmount
        chkWeight.Checked = WELSALIXAdmin3x.varExportWeight
        chkLength.Checked = WELSALIXAdmin3x.varExportLength
        chkHeight.Checked = WELSALIXAdmin3x.varExportHeight
        chkWidth.Checked = WELSALIXAdmin3x.varExportWidth
        chkItemOptions.Checked = WELSALIXAdmin3x.varExportItemOptions
        chkShelfLife.Checked = WELSALIXAdmin3x.varExportShelfLife
        chkAutoAddServBy.Checked = WELSALIXAdmin3x.varExportAutoAddServBy
        chkAutoGetWeight.Checked = WELSALIXAdmin3x.varExportAutoGetWeight
        chkWebsite.Checked = WELSALIXAdmin3x.varExportWebsite
        chkUseLater.Checked = WELSALIXAdmin3x.varExportUseLater
        chkLifeTimeQty.Checked = WELSALIXAdmin3x.varExportLifeTimeQty
        chkDailyQty.Checked = WELSALIXAdmin3x.varExportDailyQty
        chkMustChangeRemark.Checked = WELSALIXAdmin3x.varExportMustChangeRemark
        chkWorkmanship.Checked = WELSALIXAdmin3x.varExportWorkmanship
        chkSalesGL.Checked = WELSALIXAdmin3x.varExportSalesGL
        chkPurchaseGL.Checked = WELSALIXAdmin3x.varExportPurchaseGL
        chkCOGSGL.Checked = WELSALIXAdmin3x.varExportCOGSGL
        chkVideoLink.Checked = WELSALIXAdmin3x.varExportVideoLink
        chkVideoDuration.Checked = WELSALIXAdmin3x.varExportVideoDuration
        chkMaxCommissionType.Checked = WELSALIXAdmin3x.varExportMaxCommissionType
        chkCannotPayWithPrepaid.Checked = WELSALIXAdmin3x.varExportCannotPayWithPrepaid
        chkTaxGLAcc.Checked = WELSALIXAdmin3x.varExportTaxGLAcc
        chkInputTaxEnabled.Checked = WELSALIXAdmin3x.varExportInputTaxEnabled
        chkInputTaxType.Checked = WELSALIXAdmin3x.varExportInputTaxType
        chkInputTaxAmount.Checked = WELSALIXAdmin3x.varExportInputTaxAmount
        chkInputTaxCode.Checked = WELSALIXAdmin3x.varExportInputTaxCode
        chkInputTaxGLAcc.Checked = WELSALIXAdmin3x.varExportInputTaxGLAcc

        ' The SQL accounting export button stays visible only when the module value is exactly 1.
        ' Any other value hides it.
        If SN3x.getModule("post_sql_accounting") <> 1 Then
            btnExportSQLAcc.Visible = False
        End If
        ' The flag is cleared last, so only changes the user makes after loading trigger the
        ' per-box save in the handlers.
        isLoadSetting = False
    End Sub

#Region "CheckBox Changes"
    ''' <summary>
    ''' Checks every box in one pass while suppressing per-box saves, then saves once. Me.Controls
    ''' holds only the form's direct children, so a check box placed inside a panel or group box
    ''' would not be reached by this loop.
    ''' </summary>
    Private Sub btnCheckedAll_Click(sender As System.Object, e As System.EventArgs) Handles btnCheckedAll.Click
        isSaveAllinATime = True

        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                ' Writes each visited box name to the console, which shows which boxes the loop
                ' reaches and in what order.
                Console.WriteLine(CType(ctrl, CheckBox).Name)
                ' The match is on the control's Name string. If either cost box were renamed, it
                ' would fall to Case Else and be checked even when permission denies it.
                Select Case CType(ctrl, CheckBox).Name
                    Case "chkCostType"
                        ' Applies the same permission rule as loadSetting. Unlike loadSetting, it
                        ' also turns Enabled back on when permission allows, so a box disabled
                        ' earlier is usable again.
                        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_View_Cost_Type) = True Then
                            CType(ctrl, CheckBox).Checked = False
                            CType(ctrl, CheckBox).Enabled = False
                        Else
                            CType(ctrl, CheckBox).Checked = True
                            CType(ctrl, CheckBox).Enabled = True
                        End If

                    Case "chkCost"
                        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) Then
                            CType(ctrl, CheckBox).Checked = False
                            CType(ctrl, CheckBox).Enabled = False
                        Else
                            CType(ctrl, CheckBox).Checked = True
                            CType(ctrl, CheckBox).Enabled = True
                        End If
                    ' Every other box is checked. Each change raises that box's handler, which
                    ' updates its shared field but skips the save because isSaveAllinATime is
                    ' True.
                    Case Else
                        CType(ctrl, CheckBox).Checked = True
                End Select
            End If
        Next
        ' One save covers every field updated in the loop, instead of one database write per box.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        ' The flag is cleared only after the save, so later single clicks go back to saving right
        ' away.
        isSaveAllinATime = False
    End Sub

    ''' <summary>
    ''' Unchecks every direct-child box with no permission checks, since clearing a cost column
    ''' cannot reveal cost data. Enabled is left as it is, so a box disabled by permission stays
    ''' disabled.
    ''' </summary>
    Private Sub btnUncheckedAll_Click(sender As System.Object, e As System.EventArgs) Handles btnUncheckedAll.Click
        isSaveAllinATime = True
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                ' Setting False on a box that is already unchecked raises no CheckedChanged, so
                ' its field is not rewritten. That field already holds False from loading or an
                ' earlier handler call.
                CType(ctrl, CheckBox).Checked = False
            End If
        Next
        ' A single save after the loop stores all the cleared flags together.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        isSaveAllinATime = False
    End Sub
    Private Sub chkNumber_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkNumber.CheckedChanged
        WELSALIXAdmin3x.varExportNo = chkNumber.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' varExportItemCode is what loadSetting reads back into chkItemCode the next time the form
    ''' opens.
    ''' </summary>
    Private Sub chkItemCode_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkItemCode.CheckedChanged
        WELSALIXAdmin3x.varExportItemCode = chkItemCode.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' The on-hand flag is updated in memory at once, so a print started right after the click
    ''' already uses it, even while the save is being suppressed.
    ''' </summary>
    Private Sub chkOnhand_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOnhand.CheckedChanged
        WELSALIXAdmin3x.varExportOnHand = chkOnhand.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkBlank_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBlank.CheckedChanged
        WELSALIXAdmin3x.varExportBlank = chkBlank.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkPhysical_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPhysical.CheckedChanged
        WELSALIXAdmin3x.varExportPhysicalCheck = chkPhysical.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' The box name and field name differ here (chkPriceChg and varExportPriceChangeble), so a
    ''' search by one name will not find the other.
    ''' </summary>
    Private Sub chkPriceChg_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPriceChg.CheckedChanged
        WELSALIXAdmin3x.varExportPriceChangeble = chkPriceChg.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkPrice_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPrice.CheckedChanged
        WELSALIXAdmin3x.varExportPrice = chkPrice.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMfgCode_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMfgCode.CheckedChanged
        WELSALIXAdmin3x.varExportMfgCode = chkMfgCode.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkDesc_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDesc.CheckedChanged
        WELSALIXAdmin3x.varExportDesc = chkDesc.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' chkCategory and chkAllCategories are separate flags with separate fields. Neither handler
    ''' changes the other box.
    ''' </summary>
    Private Sub chkCategory_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCategory.CheckedChanged
        WELSALIXAdmin3x.varExportCategory = chkCategory.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' This handler also runs when loadSetting or Check All unchecks the box for lack of
    ''' permission, which writes False to varExportCostType. The field then stays False once the
    ''' settings are next saved.
    ''' </summary>
    Private Sub chkCostType_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCostType.CheckedChanged
        WELSALIXAdmin3x.varExportCostType = chkCostType.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' varExportAllCategories changes independently of varExportCategory. Both are passed to the
    ''' printer as separate arguments.
    ''' </summary>
    Private Sub chkAllCategories_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllCategories.CheckedChanged
        WELSALIXAdmin3x.varExportAllCategories = chkAllCategories.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkType_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkType.CheckedChanged
        WELSALIXAdmin3x.varExportType = chkType.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' As with cost type, unchecking forced by the perm_Cost check reaches this handler and sets
    ''' varExportCost to False. A user without that permission therefore cannot keep a stored True.
    ''' </summary>
    Private Sub chkCost_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCost.CheckedChanged
        WELSALIXAdmin3x.varExportCost = chkCost.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkUnit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit.CheckedChanged
        WELSALIXAdmin3x.varExportUnit = chkUnit.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' The box is named chkSerialCtrl but its field is varExportSerialControl. Keep the two paired
    ''' when renaming either one.
    ''' </summary>
    Private Sub chkSerialCtrl_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSerialCtrl.CheckedChanged
        WELSALIXAdmin3x.varExportSerialControl = chkSerialCtrl.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkConsignment_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkConsignment.CheckedChanged
        WELSALIXAdmin3x.varExportConsignment = chkConsignment.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Like every handler here, the field is written before the save check, so Uncheck All, Check
    ''' All and loadSetting all leave varExportReorderLevel matching the box.
    ''' </summary>
    Private Sub chkReorderLevel_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkReorderLevel.CheckedChanged
        WELSALIXAdmin3x.varExportReorderLevel = chkReorderLevel.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

#End Region

End Class
