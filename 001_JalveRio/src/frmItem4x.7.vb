' Handles the item form's toolbar and helper actions: creating a new inventory item, opening the
' transaction and receive dialogs, filtering keystrokes in the price and cost boxes, moving the
' item image to and from a server, and unlocking the item name. New-item creation checks the form,
' builds a clsInventory3x.item from the controls and the itemProp object, and can create GL
' accounts first. It then inserts the item through inventory3x_cls.newItem and either reloads the
' form on the new item or deletes the accounts it created. Most other actions read the form's item
' field, whose empty itemuuid means no item is loaded.
Imports ixlavel.WelsalixOnline
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraVerticalGrid
Imports MySql.Data.MySqlClient
Imports System.ComponentModel
Imports System.Data.SqlClient


Partial Public Class frmItem4x
    Inherits Form

    ''' <summary>
    ''' Creates a new item from the current form contents. Checks run in order and any failure stops
    ''' before anything is written. The order is expiry, manufacturer code, required combos,
    ''' confirmation, price versus cost, then GL and name-length rules. Any exception thrown after
    ''' the first check is caught at the end and shown as a message box.
    ''' </summary>
    Private Sub tsBtnNewItem_Click(sender As Object, e As EventArgs) Handles tsBtnNewItem.Click
        If expired = True Then

            clsTopMostMessageBox.Show("", "Your online account may be expired.", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Exit Sub
        End If
        txtMfgCode.Focus()
        Try

            ' Runs before the category and unit checks, so a duplicate code is reported first. The
            ' message says a prefix match also counts; that depends on checkDuplicateMfgCode.
            If WELSALIXAdmin3x.varUniqueManufacturerCode = True Then
                If inventory3x_cls.checkDuplicateMfgCode(txtMfgCode.Text, "") Then
                    clsTopMostMessageBox.Show("", "Manufacturer code or manufacturer code with " & txtMfgCode.Text & " as prefix existed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtMfgCode.Focus()
                    Exit Sub
                End If
            End If
            If cboCategory.Text = "" Then
                clsTopMostMessageBox.Show("", "Please select a category.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If cboUnit.Text = "" Then
                clsTopMostMessageBox.Show("", "Please select a unit.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If cbocosttype.Text = "" Then
                clsTopMostMessageBox.Show("", "Please select a cost type.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim msg = MsgBox("Confirm insert '" & txtItemName.Text & "' as new item?", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "New")

            ' A return of 2 is MsgBoxResult.Cancel, so Cancel aborts before anything is saved.
            If msg = 2 Then Exit Sub

            'check is price lower than cost
            If cbocosttype.Text <> "Percent Cost" Then
                If WELSALIXAdmin3x.varAlertPriceLessThanCost = True And Val(txtItemPrice.Text) < Val(txtcost.Text) Then
                    msg = MsgBox("Price is less than cost, continue?", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "New")
                    If msg = 2 Then Exit Sub
                End If
            End If

            ' Serial-controlled items drop any initial on-hand quantity and force physical_check
            ' on, so physicalCheck below becomes 1.
            If itemProp.serialControl = True Then
                txtInitialOnHand.Text = ""
                itemProp.physical_check = True
            End If

            If WELSALIXAdmin3x.varSelectSalesGL = True And leSalesGL.EditValue = "" Then
                clsTopMostMessageBox.Show("", "Please select Sales GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If WELSALIXAdmin3x.varSelectPurchaseGL = True And lePurchaseGL.EditValue = "" Then
                clsTopMostMessageBox.Show("", "Please select Inventory GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If


            If WELSALIXAdmin3x.varSelectCOGGL = True And leCogGL.EditValue = "" Then
                clsTopMostMessageBox.Show("", "Please select COG GL Account.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Only applies when getModule reports "post_sql_accounting" as 1. A 31-character name
            ' is then rejected.
            If SN3x.getModule("post_sql_accounting") = 1 And txtItemName.Text.Length > 30 Then
                clsTopMostMessageBox.Show("", "Only 30 characters in item name allowed to be imported into SQL Accounting.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim item As clsInventory3x.item = New clsInventory3x.item
            ' Name, nickname, description and remark pass through qualifySQL; the other text
            ' fields are copied as typed.
            item.name = qualifySQL(txtItemName.Text)
            item.nickname = qualifySQL(itemProp.nickname)
            item.desc = qualifySQL(txtDesc.Text)
            item.category = cboCategory.Text
            item.categoryuuid = cboCategory.SelectedValue
            Dim categoryuuid As String = item.categoryuuid
            ' An empty price box is stored as "0" rather than an empty string.
            item.price = If(txtItemPrice.Text = "", "0", txtItemPrice.Text)
            item.unitName = cboUnit.Text
            item.unituuid = cboUnit.SelectedValue
            item.onhand = txtonHand.Text
            ' Val followed by ToString turns "" into "0" and "7.5kg" into "7.5". After a
            ' serial-control item cleared the box above, this always gives "0".
            item.initialonhand = Val(txtInitialOnHand.Text).ToString
            item.mfgcode = txtMfgCode.Text
            item.costtype = cbocosttype.Text
            Dim tmpCost As String = "0"
            ' The local item shadows the form field, so Me.item here is the item currently loaded
            ' in the form. When the cost box shows "N/A", the new item takes that loaded item's
            ' stored cost.
            If txtcost.Text = "N/A" Then
                tmpCost = inventory3x_cls.getItemCost(Me.item.itemuuid).ToString
            Else
                tmpCost = txtcost.Text
            End If

            item.cost = If(tmpCost = "", "0", tmpCost)
            item.imgLoc = itemProp.img_loc
            item.pos_sequence = itemProp.pos_sequence
            item.reorder = itemProp.re_order
            item.max_level = itemProp.max_level
            item.remark = qualifySQL(txtRemark.Text)
            item.price_title = txtPriceTitle.Text
            ' SelectedValue is Nothing when no type is chosen; ToString then throws, and the catch
            ' stores an empty type.
            Try
                item.itemtypeuuid = cboType.SelectedValue.ToString
            Catch ex As Exception
                item.itemtypeuuid = ""
            End Try

            ' Each flag below starts at 1 and is reset to 0 when the matching itemProp option is
            ' False, giving the 0/1 integers the item record uses.
            item.physicalCheck = 1
            If itemProp.physical_check = False Then
                item.physicalCheck = 0
            End If
            item.display = 1
            If itemProp.display_at_posmarket = False Then
                item.display = 0
            End If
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
            item.payment_type = 0
            item.recurr_ini_act = ""
            item.recurr_expiry_act = ""
            item.recurr_memcat_uuid = ""
            item.tax_code = cboTaxCode.SelectedValue
            item.tax_code_input = cboTaxCodeInput.SelectedValue

            item.tax_type = cboTaxType.Text
            item.tax_type_input = cboTaxTypeInput.Text
            ' CDec throws on an empty or non-numeric input tax value. The outer catch then shows
            ' the error and no item is inserted.
            item.tax_amount_input = CDec(txtTaxValueInput.Text)
            If chkTaxEnabled.Checked = False Then
                item.tax_enabled = 0
            Else
                item.tax_enabled = 1
            End If
            If chkTaxEnabledInput.Checked = False Then
                item.tax_enabled_input = 0
            Else
                item.tax_enabled_input = 1
            End If

            item.barcodeSet = cboBarcodeSet.SelectedValue
            ' An unselected barcode set is stored as "" rather than Nothing.
            If item.barcodeSet Is Nothing Then
                item.barcodeSet = ""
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

            Try
                item.affiliate_model = cboAttachAffiliateModel.SelectedValue.ToString
            Catch ex As Exception
                item.affiliate_model = ""
            End Try
            item.batch = itemProp.batch
            ' A failed conversion is ignored, leaving propertiesid at whatever the new item object
            ' started with. saveProperties later receives that value.
            Try
                item.propertiesid = CInt(Val(cboProp.SelectedValue))
            Catch ex As Exception

            End Try

            item.min_price = Val(txtMinPrice.Text)

            ' With auto accounting on, three new GL accounts named from the item name are created
            ' before the insert, so their glaccuuid values can go into the item record. If the
            ' insert fails, the else branch further down deletes them.
            If chkAutoAcc.Checked Then
                Dim acc3x As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
                Dim salesGL As clsAccounting.accCode
                Dim purchaseGL As clsAccounting.accCode
                Dim cogGL As clsAccounting.accCode
                salesGL = acc3x.newSalesGLCode(item.name)
                item.salesgl = salesGL.glaccuuid
                purchaseGL = acc3x.newPurchaseGLCode(item.name)
                item.purchasegl = purchaseGL.glaccuuid
                cogGL = acc3x.newCOGGLCode(item.name)
                item.cogsgl = cogGL.glaccuuid
            Else
                item.salesgl = leSalesGL.EditValue
                item.purchasegl = lePurchaseGL.EditValue
                item.cogsgl = leCogGL.EditValue
            End If

            item.tax_gluuid = gleTaxGL.EditValue
            item.tax_gluuid_input = gleTaxGLInput.EditValue
            item.status = cboItemStatus.Text
            item.itemBtnColour = cboColour.Text

            If itemProp.customer_check Then
                item.customerCheck = 1
            Else
                item.customerCheck = 0
            End If

            If itemProp.calculate_quantity_from_receipt_issue_time Then
                item.qty_by_time = 1
            Else
                item.qty_by_time = 0
            End If

            If itemProp.auto_add_to_locker Then
                item.add_to_locker = 1
            Else
                item.add_to_locker = 0
            End If

            ' These flags start at 0 and become 1 only when the option is set, the reverse pattern
            ' of the earlier block; the result is the same 0/1 mapping.
            item.auto_pettycash_out = 0
            If itemProp.autopetty_cash_out_each_transaction Then item.auto_pettycash_out = 1
            item.non_profit = 0
            If itemProp.non_profit Then
                item.non_profit = 1
            End If
            item.auto_hide = 0
            If itemProp.auto_hide_enable_required Then item.auto_hide = 1
            item.options_limit = itemProp.options_limit
            item.must_service_by = 0
            If itemProp.must_insert_service_by_onthe_fly Then item.must_service_by = 1
            item.tourism_tax_enabled = 0
            If chkTourismTaxEnabled.Checked Then item.tourism_tax_enabled = 1
            item.tourism_tax_type = cboTourismTaxType.Text
            item.tourism_tax_amount = Val(txtTourismTaxValue.Text)
            item.tourism_tax_gluuid = ""
            item.add_to_locker_days = itemProp.provide_1st_level_employeecomm_value
            item.disc_qty_limit = itemProp.disc_qty_limit
            item.qty_limit = itemProp.qty_limit
            item.price_type = cboPriceType.Text
            item.price_type_amount = Val(txtPrice_type_amount.Text)
            item.weight_kg = itemProp.weight_kg
            item.length_m = itemProp.length_m
            item.height_m = itemProp.height_m
            item.width_m = itemProp.width_m
            item.shelf_life = itemProp.shelf_life
            If itemProp.auto_add_serv_by = True Then
                item.auto_add_serv_by = 1
            Else
                item.auto_add_serv_by = 0
            End If
            If itemProp.auto_get_weight Then
                item.auto_get_weight = 1
            Else
                item.auto_get_weight = 0
            End If
            item.website = itemProp.web_site
            If itemProp.uselater Then
                item.uselater = 1
            Else
                item.uselater = 0
            End If
            item.life_time_qty = itemProp.life_time_qty
            item.daily_qty = itemProp.daily_qty
            If itemProp.must_change_remark Then
                item.must_change_remark = 1
            Else
                item.must_change_remark = 0
            End If
            item.workmanship = itemProp.workmanship
            item.video_link = itemProp.video_link
            item.video_duration = itemProp.video_duration
            item.block_prepaid = 0
            If itemProp.block_from_prepaid = True Then
                item.block_prepaid = 1
            End If

            Dim newItemPrice As clsInventory3x.itemprice
            ' newItem returns the new itemuuid on success. On failure it returns either an empty
            ' string or a text containing "Error:", which is tested next.
            item.itemuuid = inventory3x_cls.newItem(item, False, newItemPrice)

            If item.itemuuid <> "" And item.itemuuid.Contains("Error:") = False Then

                ' Properties are saved only after the item exists, because they are keyed by the
                ' new itemuuid.
                saveProperties(item.propertiesid, item.itemuuid)
                Call SetMinLenMfgCode()

                ' Shows a short "New item added" notice whose Timer_autooff runs at 800 ms.
                Dim Frm As New frmTopMsgBox
                Frm.Timer_autooff.Interval = 800
                Frm.Timer_autooff.Enabled = True
                Frm.Label1.Text = "New item added"
                Frm.Label1.Visible = True
                Frm.ShowDialog()

                ' A non-empty uuid on the form's own item means the new record was created while
                ' another item was loaded. frmInventory3x is then told through duplicateItem.
                If Me.item.itemuuid <> "" Then
                    frmInventory3x.duplicateItem = True
                End If
                clearTextBox()

                ' The GL lookups are refilled so the accounts created above appear in their lists.
                If chkAutoAcc.Checked Then
                    Dim accXX As clsAccounting = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
                    accXX.populateGLAccLE(leSalesGL, "")
                    accXX.populateGLAccLE(lePurchaseGL, "")
                    accXX.populateGLAccLE(leCogGL, "")
                End If
                frmInventory3x.itemChanged = True
            Else
                ' Rolls back the GL accounts created for this attempt so a failed insert leaves no
                ' orphan accounts.
                If chkAutoAcc.Checked Then
                    Dim acc3x As clsAccounting = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
                    acc3x.deleteGLAcc(item.salesgl)
                    acc3x.deleteGLAcc(item.purchasegl)
                    acc3x.deleteGLAcc(item.cogsgl)
                End If
                ' A non-empty return here is the error text from newItem, shown as it came back.
                If item.itemuuid <> "" Then
                    clsTopMostMessageBox.Show("", item.itemuuid, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    clsTopMostMessageBox.Show("", "New item failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Sub
            End If

            ' Only the "Button" interface rebuilds the POS category buttons; "List" does nothing
            ' here.
            If WELSALIXAdmin3x.varInterface = "Button" Then
                frmPOS25x.populateCategoryButton(getPOSfrm.populatingCategory, frmPOS25x.genPanel)
            ElseIf WELSALIXAdmin3x.varInterface = "List" Then

            End If


            ' Selection state is set before the refresh calls, which read selectedItemuuid and
            ' selectedItemPriceuuid to load the new item back into the form.
            selectedItemPriceuuid = inventory3x_cls.getPriceUUID(item.itemuuid)
            selectedItemuuid = item.itemuuid

            updateOptionList()
            populateGridItem(selectedItemuuid)
            loaditem(item.itemuuid, selectedItemPriceuuid, Nothing)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the adjustment list for the loaded item, then re-reads on hand because adjustments
    ''' made in the dialog change it. It is rounded to four places, so 3.141592 shows as 3.1416.
    ''' Nothing happens when no item is loaded.
    ''' </summary>
    Private Sub tsBtnTransaction_Click(sender As Object, e As EventArgs) Handles tsBtnTransaction.Click
        If item.itemuuid <> "" Then
            frmAdjustmentList3x.sel_itemuuid = item.itemuuid

            frmAdjustmentList3x.ShowDialog()
            'populate the on hand pls
            txtonHand.Text = Math.Round(inventory3x_cls.getOnHand(item.itemuuid), 4).ToString
        End If
    End Sub

    ''' <summary>
    ''' Opens the receive dialog for the loaded item, telling it first whether the item is serial
    ''' controlled. The connection is opened only when an item is selected and is closed before the
    ''' dialog opens.
    ''' </summary>
    Private Sub tsBtnReceive_Click(sender As Object, e As EventArgs) Handles tsBtnReceive.Click
        Dim cmd As SqlCommand = getCmd()

        If item.itemuuid <> "" Then
            cmd.Connection.Open()
            ' COALESCE turns a null serial_ctrl into ''. With no matching row ExecuteScalar gives
            ' Nothing. In both cases the value is not "1", so the item is treated as not serial
            ' controlled.
            cmd.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
            cmd.Parameters.AddWithValue("@itemuuid", If(item.itemuuid, ""))
            Dim serialctrl As String = cmd.ExecuteScalar

            If serialctrl = "1" Then
                frmInventoryReceive3x.isSerialCtrl = True
                cmd.Connection.Close()
            Else
                frmInventoryReceive3x.isSerialCtrl = False
            End If
            cmd.Connection.Close()

            frmInventoryReceive3x.sel_itemuuid = item.itemuuid

            ' The dialog is placed 300 pixels right of this form's left edge and 200 pixels from
            ' the top of the screen.
            frmInventoryReceive3x.Location = New Point(Location.X + 300, 200)

            frmInventoryReceive3x.lblReceiveQty.Text = "Receive Qty"
            frmInventoryReceive3x.ShowDialog()
        Else
            MsgBox("Please select an item", MsgBoxStyle.OkOnly, "Select item")
        End If
    End Sub

    ''' <summary>
    ''' Unlike the normal receive, this runs without checking that an item is loaded.
    ''' If(item.itemuuid, "") only replaces a Nothing uuid, so the query then matches no row and the
    ''' quick receive opens.
    ''' </summary>
    Private Sub tsBtnQuickReceive_Click(sender As Object, e As EventArgs) Handles tsBtnQuickReceive.Click
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(item.itemuuid, ""))
        Dim serialctrl As String = cmd.ExecuteScalar

        ' Serial-controlled items are refused here, because quick receive does not collect serial
        ' numbers.
        If serialctrl = "1" Then
            MsgBox("Item is a serial control item.Please receive it at online.", MsgBoxStyle.OkOnly)
            cmd.Connection.Close()
            Exit Sub

        End If
        cmd.Connection.Close()

        frmQuickReceive3x.Location = New Point(Location.X + 300, 200)
        ' clear resets the shared dialog instance before it is shown, so values from an earlier
        ' quick receive do not carry over.
        frmQuickReceive3x.clear()
        frmQuickReceive3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Allows only digits (codes 48 to 57), the decimal point (46) and backspace (8). Typing "a"
    ''' (97) sets Handled and the key is dropped.
    ''' </summary>
    Private Sub txtcost_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtcost.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Same filter as the cost box, plus the minus sign (45), so a price can be entered as
    ''' negative.
    ''' </summary>
    Private Sub txtItemPrice_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtItemPrice.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 45 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Sends the file at itemProp.img_loc to the upload endpoint, identifying the item by its uuid
    ''' in the query string. Requires a loaded item.
    ''' </summary>
    Private Sub btnUpload_Click(sender As Object, e As EventArgs)
        If item.itemuuid <> "" Then
            WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file.php?itemuuid=" & item.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, itemProp.img_loc)
            MsgBox("Image Uploaded")
        End If
    End Sub

    ''' <summary>
    ''' Downloads the item's image into generalImgPath and points itemProp and the stored image path
    ''' at the new file. Clicking OK then saves the item through tsBtnSave_Click.
    ''' </summary>
    Private Sub btnDownload_Click(sender As Object, e As EventArgs)
        If item.itemuuid <> "" Then
            Dim imgLoc As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & item.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, item.itemuuid, generalImgPath, False)
            itemProp.img_loc = imgLoc

            ' The file is read into memory and the image built from a MemoryStream, so the Image
            ' object does not keep the downloaded file open.
            Dim thumbnailImage As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(imgLoc)))
            itemProp.photo = thumbnailImage


            WELSALIX3x.updateImagePath(imgLoc, item.itemuuid)

            Dim msg = MsgBox("Image downloaded", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Update")
            If msg = MsgBoxResult.Ok Then
                Call tsBtnSave_Click(sender, e)

            Else
                MsgBox("Image downloaded")
            End If


            ' Refreshes the property grid so the new photo and image location show without
            ' reloading the item.
            PropertyGridControl1.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Unlocks the name box only when isCleanAndOffline reports the item as neither synced nor
    ''' transacted. ItemNameEdited records the unlock. Any exception from the check is swallowed,
    ''' leaving the name locked.
    ''' </summary>
    Private Sub btnEditItemName_Click(sender As Object, e As EventArgs) Handles btnEditItemName.Click
        Try
            If inventory3x_cls.isCleanAndOffline(item.itemuuid) = True Then
                txtItemName.ReadOnly = False
                txtItemName.Enabled = True
                ItemNameEdited = True
            Else
                MsgBox("Item synced or transacted, name is read only")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Locks the menu and the item-level buttons while another operation is in progress;
    ''' enableAllbtn must list the same controls to undo it.
    ''' </summary>
    Private Sub disableAllbtn()
        MainMenuStrip.Enabled = False
        btnEditItemName.Enabled = False
        btnMemInsert.Enabled = False
        btnMemRemove.Enabled = False
        btnInsertSet.Enabled = False
        btnRemoveSet.Enabled = False
    End Sub
    ''' <summary>
    ''' Reverses disableAllbtn control for control; a control added to one list needs adding to the
    ''' other.
    ''' </summary>
    Private Sub enableAllbtn()
        MainMenuStrip.Enabled = True
        btnEditItemName.Enabled = True
        btnMemInsert.Enabled = True
        btnMemRemove.Enabled = True
        btnInsertSet.Enabled = True
        btnRemoveSet.Enabled = True
    End Sub

End Class
