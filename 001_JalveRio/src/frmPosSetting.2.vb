' Keeps the POS settings form and the global WELSALIXAdmin3x values in step, and builds the
' category-to-printer grid. The Shown handler and the Add button both fill dgwCategory with rows
' of category column 0, category column 1 and printer name, so the duplicate check on Add works
' against rows from either source. LoadRewardsSetting and SetRewardsSetting copy the same fields
' in opposite directions. LoadPOSSetting copies POS values into controls and fills the
' payment-type combo first. The two admin helpers query the admin table through getAdp and getCmd,
' scoped by group permission and company.
Imports System.Data.SqlClient
Partial Public Class frmPosSetting
    Inherits Form

    Private Sub btnAddCatPrinterSetting_Click(sender As Object, e As EventArgs) Handles btnAddCatPrinterSetting.Click
        ' Both lists need a selection; the nested loops then try every category-printer pair, so 2
        ' categories and 3 printers give up to 6 new rows.
        If lstCategory.SelectedItems.Count > 0 And lstPrinter.SelectedItems.Count > 0 Then
            For Each SelectedItem As DataRowView In lstCategory.SelectedItems
                For Each SelectedPrinter As String In lstPrinter.SelectedItems
                    ' Row layout matches the one built in frmPosSetting_Shown: category column 0,
                    ' category column 1, printer name.
                    Dim row() As String = {SelectedItem(0), SelectedItem(1), SelectedPrinter}
                    'for each category add printer
                    'check for repeat
                    Dim repeat As Boolean = False
                    ' A pair counts as a repeat when an existing grid row has the same category
                    ' column 0 value in cell 0 and the same printer text in cell 2; column 1 is
                    ' not compared.
                    For Each r As DataGridViewRow In dgwCategory.Rows
                        If r.Cells(0).Value = SelectedItem(0) And r.Cells(2).Value = SelectedPrinter Then
                            repeat = True
                            Exit For
                        End If
                    Next

                    If repeat = False Then
                        dgwCategory.Rows.Add(row)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes each selected row by its current index. Any exception raised while removing is
    ''' caught and discarded, so the handler never reports an error.
    ''' </summary>
    Private Sub btnDeleteCatPrinterSetting_Click(sender As Object, e As EventArgs) Handles btnDeleteCatPrinterSetting.Click
        Try
            For Each selected As DataGridViewRow In dgwCategory.SelectedRows
                dgwCategory.Rows.RemoveAt(selected.Index)
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCategory.SelectedIndexChanged
        ' Any change of category puts the add button's caption back to "Add".
        btnAddCatPrinterSetting.Text = "Add"
    End Sub

    Private Sub dgwCategory_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgwCategory.CellMouseClick

    End Sub

    ''' <summary>
    ''' Rebuilds dgwCategory from the stored per-printer category lists, then dgwShiftPeriod from
    ''' the stored shift string. It appends rows and does not clear either grid first.
    ''' </summary>
    Private Sub frmPosSetting_Shown(sender As Object, e As EventArgs)
        For Each printerSelectedItem As String In lstPrinter.Items
            Dim itemlist As String = ""
            ' Only printer names listed in these cases map to a stored list; any other entry in
            ' lstPrinter keeps itemlist empty and is skipped just below.
            Select Case printerSelectedItem
                Case "Receipt Printer 80mm"
                    itemlist = WELSALIXAdmin3x.varCategoryToReceiptPrinter
                Case "Receipt Printer A4"
                    itemlist = WELSALIXAdmin3x.varCategoryToReceiptPrinterA4
                Case "Barcode Printer"
                    itemlist = WELSALIXAdmin3x.varCategoryToBarcodePrinter
                Case "Report Printer"
                    itemlist = WELSALIXAdmin3x.varCategoryToReportPrinter
                Case "Item Printer"
                    itemlist = WELSALIXAdmin3x.varCategoryToItemPrinter
                Case "2nd Item Printer"
                    itemlist = WELSALIXAdmin3x.varCategoryTo2ndItemPrinter
                Case "3rd Item Printer"
                    itemlist = WELSALIXAdmin3x.varCategoryTo3rdItemPrinter
                Case "4th Item Printer"
                    itemlist = WELSALIXAdmin3x.varCategoryTo4thItemPrinter
                Case "5th Item Printer"
                    itemlist = WELSALIXAdmin3x.varCategoryTo5thItemPrinter
                Case "6th Item Printer"
                    itemlist = WELSALIXAdmin3x.varCategoryTo6thItemPrinter
            End Select

            If itemlist = "" Then
                Continue For
            End If

            ' A stored list such as "A,B" splits into {"A","B"}; each id is looked up among
            ' lstCategory items by column 0, and only the first match adds a row. An id with no
            ' matching category adds nothing.
            Dim itemarray() As String = Split(itemlist, ",")
            For Each itemcat In itemarray
                For Each listCategorySelectedItem As DataRowView In lstCategory.Items
                    If itemcat = listCategorySelectedItem(0) Then
                        Dim row() As String = {listCategorySelectedItem(0), listCategorySelectedItem(1), printerSelectedItem}
                        dgwCategory.Rows.Add(row)
                        Exit For
                    End If
                Next
            Next
        Next

        'extract shift period
        If Not WELSALIXAdmin3x.varShiftPeriod = "" Then
            ' Each comma-separated entry is split on both "|" and " to ", so "X|a to b" becomes
            ' the three cells {"X","a","b"} in one grid row. An entry with a different shape gives
            ' a different number of cells.
            Dim getAllShiftPeriod As String() = Split(WELSALIXAdmin3x.varShiftPeriod, ",") 'seperate by comma
            For Each shiftperiod In getAllShiftPeriod
                Dim delimiters As String() = {"|", " to "} 'seperate by "|" and " to "
                Dim shiftperiods As String() = shiftperiod.Split(delimiters, StringSplitOptions.None)
                dgwShiftPeriod.Rows.Add(shiftperiods)
            Next
        End If


    End Sub

    Private Sub btnConfigureReceiptInfo_Click(sender As Object, e As EventArgs)
        frmReceiptConfig.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns usercode and adminuuid for admins of the current company. Val turns the argument
    ''' into a number, so "3" filters on that exact group, while "0", an empty value or non-numeric
    ''' text take the else branch and match every group above '0'.
    ''' </summary>
    Private Function populateAdmin(Optional groupPermissionID = "0") As DataTable
        Dim sqlWhere As String = ""
        If Val(groupPermissionID) > 0 Then
            sqlWhere = " grouppermissionid = @grouppermissionid "
        Else
            sqlWhere = " grouppermissionid > '0' "
        End If

        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "Select usercode, adminuuid From admin where " & sqlWhere & " And  company_id=@companyid;"
        Dim adp As SqlDataAdapter = getAdp(sql)
        ' The @grouppermissionid parameter is added on both branches, even when the SQL text does
        ' not reference it.
        adp.SelectCommand.Parameters.AddWithValue("@grouppermissionid", CStr(groupPermissionID))
        ' A Nothing companyid is sent as an empty string, which then matches only rows whose
        ' company_id equals "".
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(tbl)
        Return tbl
    End Function

    ''' <summary>
    ''' Depends on getCmd returning a command that already has a connection, since it is opened here
    ''' and closed after the scalar read.
    ''' </summary>
    Private Function getGroupPermissionID(adminuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' COALESCE turns a NULL grouppermissionid into ''. If no admin row matches the uuid,
        ' ExecuteScalar returns Nothing instead.
        cmd.CommandText = "Select COALESCE(grouppermissionid,'') from admin Where adminuuid = @adminuuid;"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        Dim groupPermissionID As String = ""
        groupPermissionID = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return groupPermissionID
    End Function


    ''' <summary>
    ''' Pushes the rewards and auto-discount globals into their controls. Assigning to a
    ''' NumericUpDown Value outside its Minimum to Maximum range throws ArgumentOutOfRangeException,
    ''' so the stored numbers must fit those ranges.
    ''' </summary>
    Private Sub LoadRewardsSetting()
        chkPartialRedemption.Checked = WELSALIXAdmin3x.varPartialRedemption
        chkSetRedeemExpiry.Checked = WELSALIXAdmin3x.varSetRedeemExpiry
        nuPointResetFre.Value = WELSALIXAdmin3x.varPointResetFre
        cboPointResetAge.Text = WELSALIXAdmin3x.varPointResetAge
        cboPointResetWeek.Text = WELSALIXAdmin3x.varPointResetWeek
        cboPointResetDay.Text = WELSALIXAdmin3x.varPointResetDay
        cboPointResetMonth.Text = WELSALIXAdmin3x.varPointResetMonth
        chkAutoDiscountMember.Checked = WELSALIXAdmin3x.varAutoDiscountMember
        chkAutoDiscountNonMember.Checked = WELSALIXAdmin3x.varAutoDiscountNonMember
        txtAutoDiscountMin.Text = WELSALIXAdmin3x.varAutoDiscountMin
        cboAutoDiscountRange.Text = WELSALIXAdmin3x.varAutoDiscountRange
        chkAutoDiscountIncludeCurrent.Checked = WELSALIXAdmin3x.varAutoDiscountIncludeCurrent
        cboAutoDiscountType.Text = WELSALIXAdmin3x.varAutoDiscountType
        txtAutoDiscountValue.Text = WELSALIXAdmin3x.varAutoDiscountValue
        nuAutoDiscCondBuyFr.Value = WELSALIXAdmin3x.varAutoDiscCondBuyFr
        nuAutoDiscCondBuyTo.Value = WELSALIXAdmin3x.varAutoDiscCondBuyTo
        nuAutoDiscCondDisc.Value = WELSALIXAdmin3x.varAutoDiscCondDisc
        cboAutoDiscCondType.Text = WELSALIXAdmin3x.varAutoDiscCondType
        cboAutoDiscCondItemCode.Text = WELSALIXAdmin3x.varAutoDiscCondItemCode
        chkCouponAttachOnly.Checked = WELSALIXAdmin3x.varCouponAttachOnly
        chkRedeemResetWhenMemberExpire.Checked = WELSALIXAdmin3x.varRedeemResetWhenMemberExpire
        chkAutoDisableExtraDiscCalc.Checked = WELSALIXAdmin3x.varAutoDisableExtraDiscCalc

        ' True selects rdoAllItemsFollow and anything else selects rdoOnlyOneItem.
        ' SetRewardsSetting maps these two radios back to True and False.
        If WELSALIXAdmin3x.varMinimumQtyCond = True Then
            rdoAllItemsFollow.Checked = True
        Else
            rdoOnlyOneItem.Checked = True
        End If

        If WELSALIXAdmin3x.varRewardPointAfterItemDiscount = True Then
            chkRewardPointAfterItemDiscount.Checked = True
        Else
            chkRewardPointAfterItemDiscount.Checked = False
        End If

        ' Only the exact text "desc" selects the first-level option. On save this is written back
        ' as "desc" or "", so any other stored text becomes "" after a round trip.
        If WELSALIXAdmin3x.varDiscCategoryItem = "desc" Then
            rdo1stLvlItem.Checked = True
        Else
            rdoAllLvlItem.Checked = True
        End If

        chkPrepaidChargeTax.Checked = WELSALIXAdmin3x.varPrepaidChargeTax
        chkRedeemChargeTax.Checked = WELSALIXAdmin3x.varRedeemChargeTax
        chkAllowVoidRedeemReceipt.Checked = WELSALIXAdmin3x.varAllowVoidReceiptPaidWithRedeemPoint
        cboActionAfterVoidRedeemReceipt.Text = WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt
        chkPosDiscountCentralize.Checked = WELSALIXAdmin3x.varPosDiscountCentralize
        chkRedeemNoDiscountsAllowed.Checked = WELSALIXAdmin3x.varRedeemNoDiscountsAllowed
        chkRedeemNotEarnedWithRedeemPay.Checked = WELSALIXAdmin3x.varRedeemNotEarnedWithRedeemPay
        chkRedeemDisabledExpiredMembership.Checked = WELSALIXAdmin3x.varRedeemDisabledExpiredMembership

    End Sub
    
    ''' <summary>
    ''' Reverse of LoadRewardsSetting: writes each control's value back to WELSALIXAdmin3x.
    ''' </summary>
    Private Sub SetRewardsSetting()
        WELSALIXAdmin3x.varPartialRedemption = chkPartialRedemption.Checked
        WELSALIXAdmin3x.varSetRedeemExpiry = chkSetRedeemExpiry.Checked
        WELSALIXAdmin3x.varPointResetFre = nuPointResetFre.Value
        WELSALIXAdmin3x.varPointResetAge = cboPointResetAge.Text
        WELSALIXAdmin3x.varPointResetWeek = cboPointResetWeek.Text
        WELSALIXAdmin3x.varPointResetDay = cboPointResetDay.Text
        WELSALIXAdmin3x.varPointResetMonth = cboPointResetMonth.Text
        WELSALIXAdmin3x.varAutoDiscountMember = chkAutoDiscountMember.Checked
        WELSALIXAdmin3x.varAutoDiscountNonMember = chkAutoDiscountNonMember.Checked
        WELSALIXAdmin3x.varAutoDiscountMin = txtAutoDiscountMin.Text
        WELSALIXAdmin3x.varAutoDiscountRange = cboAutoDiscountRange.Text
        WELSALIXAdmin3x.varAutoDiscountIncludeCurrent = chkAutoDiscountIncludeCurrent.Checked
        WELSALIXAdmin3x.varAutoDiscountType = cboAutoDiscountType.Text
        WELSALIXAdmin3x.varAutoDiscountValue = txtAutoDiscountValue.Text
        WELSALIXAdmin3x.varAutoDiscCondBuyFr = nuAutoDiscCondBuyFr.Value
        WELSALIXAdmin3x.varAutoDiscCondBuyTo = nuAutoDiscCondBuyTo.Value
        WELSALIXAdmin3x.varAutoDiscCondDisc = nuAutoDiscCondDisc.Value
        WELSALIXAdmin3x.varAutoDiscCondType = cboAutoDiscCondType.Text
        WELSALIXAdmin3x.varAutoDiscCondItemCode = cboAutoDiscCondItemCode.Text
        WELSALIXAdmin3x.varCouponAttachOnly = chkCouponAttachOnly.Checked
        WELSALIXAdmin3x.varRedeemResetWhenMemberExpire = chkRedeemResetWhenMemberExpire.Checked
        WELSALIXAdmin3x.varAutoDisableExtraDiscCalc = chkAutoDisableExtraDiscCalc.Checked

        ' The initial True is always overwritten. When neither radio is checked, the value stored
        ' is False.
        Dim tempMinimumQtyCond As Boolean = True
        If rdoAllItemsFollow.Checked Then
            tempMinimumQtyCond = True
        ElseIf rdoOnlyOneItem.Checked Then
            tempMinimumQtyCond = False
        Else
            tempMinimumQtyCond = False
        End If
        WELSALIXAdmin3x.varMinimumQtyCond = tempMinimumQtyCond

        If chkRewardPointAfterItemDiscount.Checked Then
            WELSALIXAdmin3x.varRewardPointAfterItemDiscount = True
        Else
            WELSALIXAdmin3x.varRewardPointAfterItemDiscount = False
        End If

        ' Mirrors the "desc" test in LoadRewardsSetting, so the two radios round-trip as "desc" or
        ' "".
        If rdo1stLvlItem.Checked Then
            WELSALIXAdmin3x.varDiscCategoryItem = "desc"
        Else
            WELSALIXAdmin3x.varDiscCategoryItem = ""
        End If

        WELSALIXAdmin3x.varPrepaidChargeTax = chkPrepaidChargeTax.Checked
        WELSALIXAdmin3x.varRedeemChargeTax = chkRedeemChargeTax.Checked
        WELSALIXAdmin3x.varAllowVoidReceiptPaidWithRedeemPoint = chkAllowVoidRedeemReceipt.Checked
        WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt = cboActionAfterVoidRedeemReceipt.Text
        WELSALIXAdmin3x.varPosDiscountCentralize = chkPosDiscountCentralize.Checked
        WELSALIXAdmin3x.varRedeemNoDiscountsAllowed = chkRedeemNoDiscountsAllowed.Checked
        WELSALIXAdmin3x.varRedeemNotEarnedWithRedeemPay = chkRedeemNotEarnedWithRedeemPay.Checked
        WELSALIXAdmin3x.varRedeemDisabledExpiredMembership = chkRedeemDisabledExpiredMembership.Checked

    End Sub

    ''' <summary>
    ''' populatePaymentTypeCbo runs before any control is set, so the payment-type list is filled
    ''' when the rest of the settings are applied.
    ''' </summary>
    Private Sub LoadPOSSetting()
        populatePaymentTypeCbo()

        If WELSALIXAdmin3x.varButtonImage = True Then
            chkBtnImage.Checked = True
        Else
            chkBtnImage.Checked = False
        End If

        nuRoundUp.Value = WELSALIXAdmin3x.varRoundUp
        cboRoundUpMethod.Text = WELSALIXAdmin3x.varRoundUpMethod

        ' The order, other and cash button flags are compared with the string "True", while
        ' varButtonImage above is compared with the Boolean True.
        If WELSALIXAdmin3x.varButtonOrder = "True" Then
            chkOrderBtn.Checked = True
        Else
            chkOrderBtn.Checked = False
        End If

        txtOrderText.Text = WELSALIXAdmin3x.varOrderText
        chkOrderConfirm.Checked = WELSALIXAdmin3x.varOrderConfirm
        chkOrderAllowZeroTrans.Checked = WELSALIXAdmin3x.varOrderAllowZeroTrans

        If WELSALIXAdmin3x.varButtonOther = "True" Then
            chkBtnOther.Checked = True
        Else
            chkBtnOther.Checked = False
        End If

        If WELSALIXAdmin3x.varButtonCash = "True" Then
            chkCashBtn.Checked = True
        Else
            chkCashBtn.Checked = False
        End If

        chkClearBtn.Checked = WELSALIXAdmin3x.varClearBtn
        chkExactConfirm.Checked = WELSALIXAdmin3x.varExactConfirm

        chkDisableNewOrder.Checked = WELSALIXAdmin3x.varDisableNewOrder
        chkHideAllCategories.Checked = WELSALIXAdmin3x.varHideAllCategories
        chkItemBtnShowDesc.Checked = WELSALIXAdmin3x.varItemBtnShowDesc
        nuItemBtnFontSize.Value = WELSALIXAdmin3x.varItemBtnFontSize
        nuItemBtnHeight.Value = WELSALIXAdmin3x.varItemBtnHeight
        nuItemBtnWidth.Value = WELSALIXAdmin3x.varItemBtnWidth
        nuItemPanelHeight.Value = WELSALIXAdmin3x.varItemPanelHeight
        chkItemBtnShowOnhand.Checked = WELSALIXAdmin3x.varItemBtnShowOnhand
        chkItemBtnShowPrice.Checked = WELSALIXAdmin3x.varItemBtnShowPrice
        chkItemBtnShowItemName.Checked = WELSALIXAdmin3x.varItemBtnShowItemName

        ' Rounding also decides whether the round-up amount and method controls can be edited, so
        ' they are greyed out whenever rounding is off.
        If WELSALIXAdmin3x.varRounding = True Then
            chkRounding.Checked = True
            nuRoundUp.Enabled = True
            cboRoundUpMethod.Enabled = True
        Else
            chkRounding.Checked = False
            nuRoundUp.Enabled = False
            cboRoundUpMethod.Enabled = False
        End If

        chkHideSetSidebar.Checked = WELSALIXAdmin3x.varHideSetSidebar
        chkDontFilterItemByVendor.Checked = WELSALIXAdmin3x.varDontFilterItemByVendor

        ' The scan-method list is comma-separated with no trimming. "Serial,Receipt" checks
        ' chkSMSerial and chkSMReceipt, but "Serial, Receipt" leaves " Receipt" unmatched.
        Dim masspickscanmethod As String = WELSALIXAdmin3x.varScanMethodList
        Dim strArr As Array
        Dim i As Object

        strArr = masspickscanmethod.Split(",")
        ' Only ticks boxes and never clears one, so boxes not named in the list keep their current
        ' state. Names that are not listed here are ignored.
        For Each i In strArr
            Select Case i
                Case "MFG Code"
                    chkSMMFGCode.Checked = True
                Case "Serial"
                    chkSMSerial.Checked = True
                Case "Customer Info"
                    chkSMCustomerInfo.Checked = True
                Case "Opened By"
                    chkSMOpenedby.Checked = True
                Case "Table No."
                    chkSMTableNo.Checked = True
                Case "Prepaid Credit"
                    chkSMPrepaidCredit.Checked = True
                Case "Receipt"
                    chkSMReceipt.Checked = True
                Case "Customer"
                    chkSMCustomer.Checked = True
                Case "Price Code"
                    chkSMPriceCode.Checked = True
                Case "Customer Receipt"
                    chkSMCustomerReceipt.Checked = True
                Case "Custom Member No. Receipt"
                    chkSMCustomMemberNoReceipt.Checked = True
                Case "MFG And Price Code"
                    chkSMMFGPriceCode.Checked = True
                Case "Price And MFG Code"
                    chkSMPriceMFGCode.Checked = True
                Case "Table Scan ID"
                    chkSMTableScanID.Checked = True
                Case "Receipt Attachments"
                    chkSMReceiptAttachments.Checked = True
            End Select
        Next

        ' Like the other NumericUpDown assignments, the stored limit must lie within the control's
        ' range or the assignment throws.
        nuCategoryItemLimit.Value = WELSALIXAdmin3x.varCategoryItemLimit
        chkDisableLayoutBtn.Checked = WELSALIXAdmin3x.varDisableLayoutBtn
        nuTransInfoCloseTimer.Value = WELSALIXAdmin3x.varTransInfoCloseTimer
        chkDisableTimer.Checked = WELSALIXAdmin3x.varDisableTimer
        chkDisableMembershipExpiryChecks.Checked = WELSALIXAdmin3x.varDisableMembershipExpiryChecks
        chkDisableComboboxContactUpdate.Checked = WELSALIXAdmin3x.varDisableComboboxContactUpdate
        chkDisableEventReminder.Checked = WELSALIXAdmin3x.varDisableEventReminder
        chkDisableInstallmentAlert.Checked = WELSALIXAdmin3x.varDisableInstallmentAlert
        chkDisableFTPUpload.Checked = WELSALIXAdmin3x.varDisableFTPUpload
        chkDisableReceiptAlert.Checked = WELSALIXAdmin3x.varDisableReceiptAlert
        chkDisableOnlineContactChecks.Checked = WELSALIXAdmin3x.varDisableOnlineContactChecks
        chkIncItemDescSearch.Checked = WELSALIXAdmin3x.varIncItemDescSearch
        chkIncItemPriceSearch.Checked = WELSALIXAdmin3x.varIncItemPriceSearch
        chkIncItemOnhandSearch.Checked = WELSALIXAdmin3x.varIncItemOnHandSearch
        chkWebcamSnapEnabled.Checked = WELSALIXAdmin3x.varWebcamSnapEnabled
        nuWebcamSnapDays.Value = WELSALIXAdmin3x.varWebcamSnapDays
        chkQtyByTimeFree10Min.Checked = WELSALIXAdmin3x.varQtyByTimeFree10Min

    End Sub

End Class
