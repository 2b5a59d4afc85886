' Handles the Save button on the item edit form. It runs a chain of guard clauses that check
' account state, configuration flags and lookups, and asks the user to confirm the update. It then
' copies the form controls and the itemProp settings onto the shared item object and passes it to
' inventory3x_cls.updateItem. Each failed check shows a message and exits before updateItem is
' reached. On success it also creates or updates the item's set record, briefly shows a notice,
' marks the inventory form as changed and reloads the item.
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlServerCe

Partial Public Class frmItem3x
	Inherits System.Windows.Forms.Form

#Region "Save"

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        ' The expired-account check comes first, so nothing else runs for an expired account, not
        ' even the confirmation prompt.
        If expired Then
            clsTopMostMessageBox.Show("", "Your online account may be expired.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        txtMfgCode.Focus()
        ' The duplicate manufacturer code lookup only runs when unique manufacturer codes are
        ' turned on. The item's own uuid is passed along with the code.
        If WELSALIXAdmin3x.varUniqueManufacturerCode AndAlso inventory3x_cls.checkDuplicateMfgCode(txtMfgCode.Text, item.itemuuid) Then
            clsTopMostMessageBox.Show("", "Manufacturer code existed.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            txtMfgCode.Focus()
            Exit Sub
        End If

        ' On edit, any text in the initial on-hand box blocks the save. Stock changes for an
        ' existing item have to be made through an adjustment.
        If txtInitialOnHand.Text <> "" Then
            clsTopMostMessageBox.Show("", "No initial onhand qty can be saved when edit. Please make adjustment.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        If cboUnit.Text = "" Then
            clsTopMostMessageBox.Show("", "Please select a unit.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        ' And does not short-circuit, so IsItemCodeDuplicate is called on every save. Its result
        ' only blocks the save when ItemNameEdited is set.
        If ItemNameEdited And inventory3x_cls.IsItemCodeDuplicate(item.itemuuid, qualifySQL(txtItemName.Text)) Then
            clsTopMostMessageBox.Show("", "Item name duplicated.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If

        Dim strMsg, x As String
        Dim g As MsgBoxResult
        strMsg = "Confirm update " & txtItemName.Text & "?"
        x = "Update"
        ' The user confirms here, before the price and GL checks. A confirmed update can still be
        ' stopped by those checks.
        g = MsgBox(strMsg, MsgBoxStyle.OkCancel + MsgBoxStyle.Information, x)
        If g = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' Val parses leading digits, and text with no number gives 0. For example, price "9.50"
        ' and cost "10" give 9.5 < 10. With alerts on, the reject flag decides between blocking
        ' the save and asking the user again. With alerts off, a below-cost price is still
        ' recorded as an alert without asking.
        If WELSALIXAdmin3x.varAlertPriceLessThanCost And Val(txtItemPrice.Text) < Val(txtcost.Text) Then
            If WELSALIXAdmin3x.varRejectPriceLessThanCost Then
                clsTopMostMessageBox.Show("", "Price is less than cost, please correct the error and try again.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            Else
                strMsg = "Price is less than cost, continue?"
                x = "New"
                g = MsgBox(strMsg, MsgBoxStyle.OkCancel + MsgBoxStyle.Information, x)
                If g = MsgBoxResult.Cancel Then
                    Exit Sub
                Else
                    ' The alert is inserted right away, before the GL and name-length checks
                    ' below. If one of those checks exits, the alert is already stored.
                    alert_dll.insertAlert("", "", "", "User allow price less than cost. Item name is " & txtItemName.Text & ". Price = " & txtItemPrice.Text & " Cost = " & txtcost.Text, clsAlert3x.alertType.others, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            End If
        Else
            If Val(txtItemPrice.Text) < Val(txtcost.Text) Then
                alert_dll.insertAlert("", "", "", "User set price less than cost intentionally. Item name is " & txtItemName.Text & ". Price = " & txtItemPrice.Text & " Cost = " & txtcost.Text, clsAlert3x.alertType.others, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        End If
        ' Each GL account is required only when its matching configuration flag is set.
        If WELSALIXAdmin3x.varSelectSalesGL And leSalesGL.EditValue = "" Then
            clsTopMostMessageBox.Show("", "Please select Sales GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        If WELSALIXAdmin3x.varSelectPurchaseGL And lePurchaseGL.EditValue = "" Then
            clsTopMostMessageBox.Show("", "Please select Purchase GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        If WELSALIXAdmin3x.varSelectCOGGL And leCogGL.EditValue = "" Then
            clsTopMostMessageBox.Show("", "Please select COG GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        ' The 30-character limit applies only when the post_sql_accounting module returns 1. For
        ' example, a 31-character name is blocked only in that case.
        If SN3x.getModule("post_sql_accounting") = 1 And txtItemName.Text.Length > 30 Then
            clsTopMostMessageBox.Show("", "Only 30 characters in item name allowed to be imported into SQL Accounting.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        ' The name is passed through qualifySQL before the empty check. An item with no itemuuid
        ' has never been saved, so it cannot be updated here and must be saved as new.
        item.name = qualifySQL(txtItemName.Text)
        If item.name = "" Or item.itemuuid = "" Then
            MessageBox.Show("No Item to update, please save as new item.")
            Exit Sub
        End If
        ' Only name, nickname, description and remark go through qualifySQL. The other text fields
        ' are copied as typed.
        item.nickname = qualifySQL(itemProp.nickname)
        item.desc = qualifySQL(txtDesc.Text)
        item.imgLoc = itemProp.img_loc
        item.category = cboCategory.Text
        item.categoryuuid = cboCategory.SelectedValue
        item.price = txtItemPrice.Text
        item.costtype = cbocosttype.Text
        item.unitName = cboUnit.Text
        item.unituuid = cboUnit.SelectedValue  'returns the value of the member field, instead of the displayed item
        item.cost = txtcost.Text
        item.onhand = txtonHand.Text
        item.mfgcode = txtMfgCode.Text
        item.pos_sequence = itemProp.pos_sequence
        item.reorder = itemProp.re_order
        item.max_level = itemProp.max_level
        item.remark = qualifySQL(txtRemark.Text)
        item.price_title = txtPriceTitle.Text
        ' The location uuid comes from the item's existing priceuuid, not from a control on the
        ' form.
        item.locuuid = inventory3x_cls.getItemLocUUID(item.priceuuid)
        ' Payment type and the recurrence fields are reset to fixed values on every update.
        item.payment_type = 0
        item.recurr_ini_act = ""
        item.recurr_expiry_act = ""
        item.recurr_memcat_uuid = ""
        item.barcodeSet = cboBarcodeSet.SelectedValue
        item.tax_code = cboTaxCode.SelectedValue
        item.disc_qty_limit = itemProp.disc_qty_limit
        item.qty_limit = itemProp.qty_limit
        ' SelectedValue is Nothing when no barcode set is selected, so it is changed to an empty
        ' string.
        If item.barcodeSet Is Nothing Then
            item.barcodeSet = ""
        End If
        item.tax_type = cboTaxType.Text
        ' A blank tax value is stored as 0.
        If txtTaxValue.Text <> "" Then
            item.tax_amount = txtTaxValue.Text
        Else
            item.tax_amount = 0
        End If
        If chkTaxEnabled.Checked = False Then
            item.tax_enabled = 0
        Else
            item.tax_enabled = 1
        End If
        ' If no type is selected, SelectedValue is Nothing and ToString throws. The catch then
        ' stores an empty type uuid.
        Try
            item.itemtypeuuid = cboType.SelectedValue.ToString
        Catch ex As Exception
            item.itemtypeuuid = ""
        End Try
        ' From here on, Boolean settings from itemProp are turned into 0 or 1 for the item record.
        If itemProp.price_changeable = False Then
            item.price_changable = 0
        Else
            item.price_changable = 1
        End If
        If itemProp.consignment_product = False Then
            item.consignment = 0
        Else
            item.consignment = 1
        End If
        If itemProp.available_to_all_member_categories = False Then
            item.allCategories = 0
        Else
            item.allCategories = 1
        End If
        If itemProp.available_to_all_branches = False Then
            item.allBranches = 0
        Else
            item.allBranches = 1
        End If
        If itemProp.provide_1st_level_employeecomm = False Then
            item.salesAgentComm = 0
        Else
            item.salesAgentComm = 1
        End If
        item.max_commission = itemProp.provide_1st_level_employeecomm_value
        If itemProp.physical_check = False Then
            item.physicalCheck = 0
        Else
            item.physicalCheck = 1
        End If
        If itemProp.display_at_posmarket = False Then
            item.display = 0
        Else
            item.display = 1
        End If
        item.reloadCredit = txtStandardPrice.Text
        If itemProp.redeemable_using_points = False Then
            item.redeemable = 0
        Else
            item.redeemable = 1
        End If
        If itemProp.serialControl = False Then
            item.serialctrl = 0
        Else
            item.serialctrl = 1
        End If
        If itemProp.serial_Ctrl_online = False Then
            item.serialctrlOnline = 0
        Else
            item.serialctrlOnline = 1
        End If
        If itemProp.mfg_expiry_control = False Then
            item.MfgExpiryCtrl = 0
        Else
            item.MfgExpiryCtrl = 1
        End If
        If itemProp.custom_expiry_control = False Then
            item.CustomExpiryCtrl = 0
        Else
            item.CustomExpiryCtrl = 1
        End If
        If itemProp.must_change_price_on_the_fly = False Then
            item.must_change_price = 0
        Else
            item.must_change_price = 1
        End If
        If itemProp.must_change_quantity_on_the_fly = False Then
            item.must_change_qty = 0
        Else
            item.must_change_qty = 1
        End If
        item.batch = itemProp.batch
        Try
            item.affiliate_model = cboAttachAffiliateModel.SelectedValue.ToString
        Catch ex As Exception
            item.affiliate_model = ""
        End Try
        ' Any exception from reading cboProp or from saveProperties is swallowed, so the update
        ' goes ahead. Properties are saved here, before updateItem runs, so they are written even
        ' if the update below fails.
        Try  'ver 1.4.20  - to allow save with a new product type has not been created
            item.propertiesid = cboProp.SelectedValue
            saveProperties(item.propertiesid, item.itemuuid)
        Catch ex As Exception

        End Try

        ' A non-numeric minimum price becomes 0 through Val.
        item.min_price = Val(txtMinPrice.Text)
        item.salesgl = leSalesGL.EditValue
        item.purchasegl = lePurchaseGL.EditValue
        item.cogsgl = leCogGL.EditValue
        item.tax_gluuid = gleTaxGL.EditValue
        item.status = cboItemStatus.Text
        item.itemBtnColour = cboColour.Text
        ' From here the flags start at 0 and become 1 only when the setting is True. This gives
        ' the same result as the If/Else blocks above.
        item.customerCheck = 0
        If itemProp.customer_check = True Then
            item.customerCheck = 1
        End If
        item.qty_by_time = 0
        If itemProp.calculate_quantity_from_receipt_issue_time = True Then
            item.qty_by_time = 1
        End If
        item.add_to_locker = 0
        If itemProp.auto_add_to_locker = True Then
            item.add_to_locker = 1
        End If
        item.auto_pettycash_out = 0
        If itemProp.autopetty_cash_out_each_transaction = True Then
            item.auto_pettycash_out = 1
        End If
        item.non_profit = 0
        If itemProp.non_profit = True Then
            item.non_profit = 1
        End If
        item.auto_hide = 0
        If itemProp.auto_hide_enable_required = True Then
            item.auto_hide = 1
        End If
        item.options_limit = itemProp.options_limit
        item.must_service_by = 0
        If itemProp.must_insert_service_by_onthe_fly = True Then
            item.must_service_by = 1
        End If
        item.tourism_tax_enabled = 0
        If chkTourismTaxEnabled.Checked = True Then
            item.tourism_tax_enabled = 1
        End If
        item.tourism_tax_type = cboTourismTaxType.Text
        item.tourism_tax_amount = Val(txtTourismTaxValue.Text)
        ' The tourism tax GL is always cleared on update.
        item.tourism_tax_gluuid = ""
        item.add_to_locker_days = itemProp.auto_add_to_locker_number
        item.setname = txtSetName.Text
        item.set_status = cboSetStatus.Text
        ' The set colour comes from the same combo box as the item button colour.
        item.item_set_colour = cboColour.Text
        item.item_set_sequence = Convert.ToInt32(nudSequence.Value)
        item.price_type = cboPriceType.Text
        item.price_type_amount = Val(txtPrice_type_amount.Text)
        item.weight_kg = itemProp.weight_kg
        item.length_m = itemProp.length_m
        item.height_m = itemProp.height_m
        item.width_m = itemProp.width_m
        item.shelf_life = itemProp.shelf_life
        item.auto_add_serv_by = 0
        If itemProp.auto_add_serv_by = True Then
            item.auto_add_serv_by = 1
        End If
        item.auto_get_weight = 0
        If itemProp.auto_get_weight = True Then
            item.auto_get_weight = 1
        End If
        item.uselater = 0
        If itemProp.uselater = True Then
            item.uselater = 1
        End If
        item.life_time_qty = itemProp.life_time_qty
        item.daily_qty = itemProp.daily_qty
        item.must_change_remark = 0
        If itemProp.must_change_remark = True Then
            item.must_change_remark = 1
        End If
        item.workmanship = itemProp.workmanship
        item.website = itemProp.web_site
        ' Everything after this depends on updateItem returning True. On False the form keeps the
        ' edited values and only shows a failure message.
        If inventory3x_cls.updateItem(item, False, Nothing) Then
            ' The minimum manufacturer code length is refreshed after a successful update.
            SetMinLenMfgCode()
            Dim itemsetuuid As String
            ' Set handling runs only when a set name is entered. With no itemsetuuid,
            ' insertEditAsSet creates the set. Otherwise the existing set row is updated with the
            ' set fields copied above.
            If txtSetName.Text <> "" Then
                If item.itemsetuuid = "" Then
                    itemsetuuid = insertEditAsSet(item)
                Else
                    inventory3x_cls.updateItemSet(item.setname, item.itemsetuuid, item.itemuuid, item.priceuuid, item.set_status, "", item.item_set_colour, item.item_set_sequence)
                End If
            End If

            ' The notice closes itself on an 800 ms timer. ShowDialog blocks until it closes, so
            ' the reload below waits for it.
            Dim frmTopMsgBox1 As New frmTopMsgBox
            With frmTopMsgBox1
                .Timer_autooff.Interval = 800
                .Timer_autooff.Enabled = True
                .Label1.Text = "Item Updated"
                .Label1.Visible = True
            End With
            frmTopMsgBox1.ShowDialog()
            ' itemChanged tells the inventory form that an item was modified. loaditem then
            ' reloads this item and its selected price from storage, so the form shows the saved
            ' values.
            frmInventory3x.itemChanged = True
            loaditem(Nothing, item.itemuuid, selectedItemPriceuuid, Nothing)
        Else
            clsTopMostMessageBox.Show("", "Item update failed", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
    End Sub
#End Region

End Class
