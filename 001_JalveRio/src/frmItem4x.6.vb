' Saves the edits to an existing inventory item when the toolbar Save button is clicked. The
' handler first runs a fixed chain of checks and stops at the first one that fails: manufacturer
' code, initial on-hand, unit, item name, user confirmation, price against cost, GL accounts and
' name length. It then copies the form controls and the itemProp property object into the shared
' item object, turning booleans into 1/0 integers. It passes item to inventory3x_cls.updateItem.
' Only when that returns True does it refresh the manufacturer-code and option data, show a brief
' notice, flag frmInventory3x and reload the item into the form.
Imports ixlavel

Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form

#Region "control"
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        Me.txtMfgCode.Focus()
        ' The duplicate manufacturer-code check runs only when the unique-code setting is on. Both
        ' the typed code and the current item's uuid are passed. A True result blocks the save and
        ' puts focus back on the code box.
        If WELSALIXAdmin3x.varUniqueManufacturerCode Then
            If inventory3x_cls.checkDuplicateMfgCode(txtMfgCode.Text, item.itemuuid) = True Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "Manufacturer code or manufacturer code with " & txtMfgCode.Text & " as prefix existed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtMfgCode.Focus()
                Exit Sub
            End If
        End If

        ' Any text in the initial on-hand box blocks the save, even "0". On-hand quantity cannot
        ' be changed through this edit path.
        If txtInitialOnHand.Text <> "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "No initial onhand qty can be saved when edit. Please make adjustment.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If cboUnit.Text = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please select a unit.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The name lookup runs only when ItemNameEdited is True, so saving with an unchanged name
        ' skips it. The name is passed through modGlobals.qualifySQL, the same way item.name is
        ' set further down.
        If ItemNameEdited = True And inventory3x_cls.IsItemCodeDuplicate(item.itemuuid, modGlobals.qualifySQL(txtItemName.Text)) Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Item name duplicated.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim result As MsgBoxResult
        ' If the user cancels here, the handler ends before any alert is logged or data is
        ' written. Checks after this point can still stop the save even after the user confirms.
        result = MsgBox("Confirm update " & txtItemName.Text & "?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Update")
        If result = vbCancel Then
            Exit Sub
        End If
        ' Val turns the text into numbers, and text that is not numeric becomes 0. For example,
        ' price "8" against cost "10" gives 8 < 10 and takes this branch. With the reject setting
        ' on, the save stops. Otherwise the user is asked, and if they continue an alert is logged
        ' under the current admin.
        If WELSALIXAdmin3x.varAlertPriceLessThanCost = True And Val(txtItemPrice.Text) < Val(txtcost.Text) Then
            If WELSALIXAdmin3x.varRejectPriceLessThanCost = True Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "Price is less than cost, please correct the error and try again.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                result = MsgBox("Price is less than cost, continue?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "New")
                If result = vbCancel Then
                    Exit Sub
                Else
                    alert_dll.insertAlert("", "", "", "User allow price less than cost. Item name is " & txtItemName.Text & ". Price = " & txtItemPrice.Text & " Cost = " & txtcost.Text, 0, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            End If
        ElseIf Val(txtItemPrice.Text) < Val(txtcost.Text) Then
            ' When the alert setting is off, a price below cost is still logged, but the user is
            ' not asked.
            alert_dll.insertAlert("", "", "", "User set price less than cost intentionally. Item name is " & txtItemName.Text & ". Price = " & txtItemPrice.Text & " Cost = " & txtcost.Text, 0, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If

        ' Each GL account check applies only when its matching setting is on. An empty EditValue
        ' means no account was picked.
        If WELSALIXAdmin3x.varSelectSalesGL And leSalesGL.EditValue = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please select Sales GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If WELSALIXAdmin3x.varSelectPurchaseGL And lePurchaseGL.EditValue = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please select Purchase GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If WELSALIXAdmin3x.varSelectCOGGL And leCogGL.EditValue = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please select COG GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' This limit applies only when the post_sql_accounting module returns 1. For example, a
        ' 31-character name is rejected and a 30-character name passes.
        If SN3x.getModule("post_sql_accounting") = 1 And txtItemName.Text.Length > 30 Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Only 30 characters in item name allowed to be imported into SQL Accounting.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        item.name = modGlobals.qualifySQL(txtItemName.Text)
        ' An empty name or an empty itemuuid means no stored item is loaded in the form, so there
        ' is nothing to update.
        If item.name = "" Or item.itemuuid = "" Then
            MessageBox.Show("No Item to update, please save as new item.")
            Exit Sub
        End If

        item.nickname = modGlobals.qualifySQL(itemProp.nickname)
        item.desc = modGlobals.qualifySQL(txtDesc.Text)
        item.imgLoc = itemProp.img_loc
        item.category = cboCategory.Text
        item.categoryuuid = cboCategory.SelectedValue
        item.price = txtItemPrice.Text
        item.costtype = cbocosttype.Text
        item.unitName = cboUnit.Text
        item.unituuid = cboUnit.SelectedValue
        item.cost = txtcost.Text
        item.onhand = txtonHand.Text
        item.mfgcode = txtMfgCode.Text
        item.pos_sequence = itemProp.pos_sequence
        item.reorder = itemProp.re_order
        item.max_level = itemProp.max_level
        item.remark = modGlobals.qualifySQL(txtRemark.Text)
        item.price_title = txtPriceTitle.Text
        ' The location is looked up from item.priceuuid. This handler does not set that field, so
        ' it keeps the value from when the item was loaded.
        item.locuuid = inventory3x_cls.getItemLocUUID(item.priceuuid)
        ' The payment type and the recurrence fields are reset to fixed values on every edit.
        item.payment_type = 0
        item.recurr_ini_act = ""
        item.recurr_expiry_act = ""
        item.recurr_memcat_uuid = ""
        item.barcodeSet = cboBarcodeSet.SelectedValue
        item.tax_code = cboTaxCode.SelectedValue
        item.tax_code_input = cboTaxCodeInput.SelectedValue
        item.disc_qty_limit = itemProp.disc_qty_limit
        item.qty_limit = itemProp.qty_limit
        ' When the barcode-set combo has no selection, SelectedValue can be Nothing. It is stored
        ' as "" instead.
        If item.barcodeSet Is Nothing Then
            item.barcodeSet = ""
        End If
        item.tax_type = cboTaxType.Text
        item.tax_type_input = cboTaxTypeInput.Text
        ' An empty tax value is saved as 0, and the same holds for the input-tax value below.
        If txtTaxValue.Text <> "" Then
            item.tax_amount = txtTaxValue.Text
        Else
            item.tax_amount = 0
        End If
        If txtTaxValueInput.Text <> "" Then
            item.tax_amount_input = txtTaxValueInput.Text
        Else
            item.tax_amount_input = 0
        End If
        ' Each flag starts at 1 and drops to 0 when its checkbox or property is False. updateItem
        ' receives integers, not booleans.
        item.tax_enabled = 1
        If chkTaxEnabled.Checked = False Then
            item.tax_enabled = 0
        End If
        item.tax_enabled_input = 1
        If chkTaxEnabledInput.Checked = False Then
            item.tax_enabled_input = 0
        End If
        Try
            ' When nothing is selected, SelectedValue is Nothing, so ToString throws. The Catch
            ' then stores an empty type uuid.
            item.itemtypeuuid = cboType.SelectedValue.ToString
        Catch ex As Exception
            item.itemtypeuuid = ""
        End Try
        item.price_changable = 1
        If itemProp.price_changeable = False Then
            item.price_changable = 0
        End If
        item.consignment = 1
        If itemProp.consignment_product = False Then
            item.consignment = 0
        End If
        item.allCategories = 1
        If itemProp.available_to_all_member_categories = False Then
            item.allCategories = 0
        End If
        item.allBranches = 1
        If itemProp.available_to_all_branches = False Then
            item.allBranches = 0
        End If
        item.salesAgentComm = 1
        If itemProp.provide_1st_level_employeecomm = False Then
            item.salesAgentComm = 0
        End If
        item.max_commission = itemProp.provide_1st_level_employeecomm_value
        item.max_commission_type = itemProp.max_commission_type
        item.physicalCheck = 1
        If itemProp.physical_check = False Then
            item.physicalCheck = 0
        End If
        item.display = 1
        If itemProp.display_at_posmarket = False Then
            item.display = 0
        End If
        item.reloadCredit = txtStandardPrice.Text
        item.redeemable = 1
        If itemProp.redeemable_using_points = False Then
            item.redeemable = 0
        End If
        item.serialctrl = 1
        If itemProp.serialControl = False Then
            item.serialctrl = 0
        End If
        item.serialctrlOnline = 1
        If itemProp.serial_Ctrl_online = False Then
            item.serialctrlOnline = 0
        End If
        item.MfgExpiryCtrl = 1
        If itemProp.mfg_expiry_control = False Then
            item.MfgExpiryCtrl = 0
        End If
        item.CustomExpiryCtrl = 1
        If itemProp.custom_expiry_control = False Then
            item.CustomExpiryCtrl = 0
        End If
        item.must_change_price = 1
        If itemProp.must_change_price_on_the_fly = False Then
            item.must_change_price = 0
        End If
        item.must_change_qty = 1
        If itemProp.must_change_quantity_on_the_fly = False Then
            item.must_change_qty = 0
        End If
        item.batch = itemProp.batch
        Try
            item.affiliate_model = cboAttachAffiliateModel.SelectedValue.ToString
        Catch ex As Exception
            item.affiliate_model = ""
        End Try
        Try
            ' The properties are saved here, before updateItem runs. Any exception from the
            ' selection or from saveProperties is ignored, and the save goes on.
            item.propertiesid = cboProp.SelectedValue
            saveProperties(item.propertiesid, item.itemuuid)
        Catch ex As Exception
        End Try
        ' Val makes an empty or non-numeric minimum price 0.
        item.min_price = Val(txtMinPrice.Text)
        item.salesgl = leSalesGL.EditValue
        item.purchasegl = lePurchaseGL.EditValue
        item.cogsgl = leCogGL.EditValue
        item.tax_gluuid = gleTaxGL.EditValue
        item.tax_gluuid_input = gleTaxGLInput.EditValue
        item.status = cboItemStatus.Text
        item.itemBtnColour = cboColour.Text
        ' These flags start at 0 and become 1 only when the property is True. For a boolean this
        ' gives the same 1/0 mapping as the earlier flags.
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
        ' The tourism-tax GL is always cleared on edit, whatever else is chosen on the form.
        item.tourism_tax_gluuid = ""
        item.add_to_locker_days = itemProp.auto_add_to_locker_number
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
        item.video_link = itemProp.video_link
        item.video_duration = itemProp.video_duration

        item.block_prepaid = 0
        If itemProp.block_from_prepaid = True Then
            item.block_prepaid = 1
        End If
        item.website = itemProp.web_site

        ' itemprice is declared here and passed to updateItem, but this handler does not read it
        ' afterwards.
        Dim itemprice As clsInventory3x.itemprice
        If inventory3x_cls.updateItem(item, False, itemprice) = True Then
            ' The manufacturer-code length and the option list are refreshed only after a
            ' successful update.
            SetMinLenMfgCode()
            updateOptionList()
            Dim x As New frmTopMsgBox
            ' The notice form has its Timer_autooff enabled at 800 ms. ShowDialog blocks the
            ' handler until that form closes.
            x.Timer_autooff.Interval = 800
            x.Timer_autooff.Enabled = True
            x.Label1.Text = "Item Updated"
            x.Label1.Visible = True
            x.ShowDialog()
            ' The change is recorded on frmInventory3x before the item is reloaded. The form then
            ' shows the stored values for the same price entry.
            frmInventory3x.itemChanged = True
            loaditem(item.itemuuid, selectedItemPriceuuid, Nothing)
        Else
            ' When updateItem returns False, only an error is shown. The fields already copied
            ' into item stay as they are, and the form is not reloaded.
            WelsalixOnline.clsTopMostMessageBox.Show("", "Item update failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
#End Region
End Class
