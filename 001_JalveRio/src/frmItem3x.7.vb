' Event handlers for the item maintenance form. They create a new inventory item, open the
' adjustment and receive dialogs, filter keystrokes in the cost and price boxes, upload and
' download the item image through the web API, unlock the item name and attach item sets. A new
' item is built in this order: validate, confirm, copy the controls and the property grid object
' itemProp into a clsInventory3x.item, optionally create GL accounts, then call
' inventory3x_cls.newItem. On success the form saves properties and the set, clears, and reloads
' the new item. On failure it deletes any GL accounts it auto-created. Most handlers work on the
' form-level item, which is the item currently loaded.
Imports System.Data.SqlClient
Imports System.IO
Imports ixlavel.WelsalixOnline

Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

#Region "Form Function"

    Private Sub tsBtnNewItem_Click(sender As Object, e As EventArgs) Handles tsBtnNewItem.Click

        ' An expired account blocks item creation before any validation or database access.
        If expired = True Then

            clsTopMostMessageBox.Show("", "Your online account may be expired.", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Exit Sub

        End If

        ' Focus moves to the manufacturer code box before validation, so a duplicate code message
        ' leaves the cursor where the fix is needed.
        txtMfgCode.Focus()

        Try

            ' The duplicate check runs only when unique manufacturer codes are switched on. An
            ' empty second argument is passed to the check.
            If WELSALIXAdmin3x.varUniqueManufacturerCode = True Then

                If inventory3x_cls.checkDuplicateMfgCode(txtMfgCode.Text, "") = True Then
                    clsTopMostMessageBox.Show("", "Manufacturer code existed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtMfgCode.Focus()

                    Exit Sub

                End If

            End If

            ' Category, unit and cost type are tested by their displayed text. An empty combo box
            ' stops the insert before the user is asked to confirm.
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


            ' The confirmation comes after the required-field checks but before the price, GL and
            ' name-length checks. A confirmed insert can still be stopped below.
            Dim msgresult As MsgBoxResult = MsgBox("Confirm insert '" & txtItemName.Text & "' as new item?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "New")

            If msgresult = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            ' The price-below-cost alert is skipped when the cost type is "Percent Cost".
            ' Otherwise Val compares the two boxes. For example, price "5" and cost "7.5" give 5 <
            ' 7.5 and prompt the user. Non-numeric text counts as 0.
            If cbocosttype.Text <> "Percent Cost" Then

                If WELSALIXAdmin3x.varAlertPriceLessThanCost = True Then
                    If Val(txtItemPrice.Text) < Val(txtcost.Text) Then
                        msgresult = MsgBox("Price is less than cost, continue?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "New")
                        If msgresult = MsgBoxResult.Cancel Then Exit Sub


                    End If

                End If

            End If

            ' For serial-controlled items the initial on-hand is blanked, so Val("") stores "0"
            ' further down. Physical check is forced on in the property object.
            If itemProp.serialControl Then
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

            ' The 30-character name limit applies only when the post_sql_accounting module returns
            ' 1.
            If SN3x.getModule("post_sql_accounting") = 1 And txtItemName.Text.Length > 30 Then

                clsTopMostMessageBox.Show("", "Only 30 characters in item name allowed to be imported into SQL Accounting.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If

            ' This local item shadows the form-level item. Me.item below still means the item that
            ' was loaded when the button was pressed.
            Dim item As New clsInventory3x.item   'create item

            'read general info 
            item.name = qualifySQL(txtItemName.Text)
            ' qualifySQL is applied to name, nickname, description and remark. The other text
            ' fields are copied as typed.
            item.nickname = qualifySQL(itemProp.nickname)
            item.desc = qualifySQL(txtDesc.Text)
            item.category = cboCategory.Text
            item.categoryuuid = cboCategory.SelectedValue
            Dim catuuid As String = item.categoryuuid

            Dim price As String
            ' An empty price box is stored as "0". Any other text is passed through unchanged.
            If txtItemPrice.Text = "" Then
                price = "0"
            Else
                price = txtItemPrice.Text
            End If
            item.price = price

            item.unitName = cboUnit.Text
            item.unituuid = cboUnit.SelectedValue

            item.onhand = txtonHand.Text
            ' Val then ToString normalises the initial on-hand. For example, "12abc" gives "12"
            ' and "" gives "0".
            item.initialonhand = Val(txtInitialOnHand.Text).ToString
            item.mfgcode = txtMfgCode.Text
            item.costtype = cbocosttype.Text

            Dim cost As String = "0"

            ' "N/A" in the cost box means the cost is taken from getItemCost for the currently
            ' loaded item (Me.item), not the one being created.
            If txtcost.Text = "N/A" Then 'get calculate cost
            
                Dim costdou As Double = inventory3x_cls.getItemCost(Me.item.itemuuid)
                cost = costdou.ToString
            Else
                cost = txtcost.Text
            End If

            ' An empty cost is stored as "0", so the item never gets a blank cost.
            If cost = "" Then
                item.cost = "0"
            Else
                item.cost = cost
            End If

            item.imgLoc = itemProp.img_loc
            item.pos_sequence = itemProp.pos_sequence
            item.reorder = itemProp.re_order
            item.max_level = itemProp.max_level
            item.remark = qualifySQL(txtRemark.Text)
            item.price_title = txtPriceTitle.Text
            ' If no type is selected, SelectedValue is Nothing and ToString throws. The catch then
            ' stores an empty type.
            Try
                item.itemtypeuuid = cboType.SelectedValue.ToString
            Catch ex As Exception
                item.itemtypeuuid = ""
            End Try
            ' Each boolean property becomes a 1/0 column value. The default is 1 and it is cleared
            ' to 0 when the flag is False.
            item.physicalCheck = 1
            If itemProp.physical_check = False Then item.physicalCheck = 0

            item.display = 1
            If itemProp.display_at_posmarket = False Then item.display = 0

            item.price_changable = 1
            If itemProp.price_changeable = False Then item.price_changable = 0

            item.consignment = 1
            If itemProp.consignment_product = False Then item.consignment = 0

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

            ' Payment type and the recurring fields are fixed to 0 and empty strings for every new
            ' item created here.
            item.payment_type = 0

            item.recurr_ini_act = ""
            item.recurr_expiry_act = ""
            item.recurr_memcat_uuid = ""

            item.tax_code = cboTaxCode.SelectedValue
            item.tax_type = cboTaxType.Text
            item.tax_amount = txtTaxValue.Text

            If chkTaxEnabled.Checked = False Then
                item.tax_enabled = 0
            Else
                item.tax_enabled = 1
            End If

            item.barcodeSet = cboBarcodeSet.SelectedValue
            ' No barcode set selection is stored as an empty string rather than Nothing.
            If item.barcodeSet Is Nothing Then
                item.barcodeSet = ""
            End If

            item.reloadCredit = txtStandardPrice.Text

            If itemProp.redeemable_using_points = False Then
                item.redeemable = 0
            Else
                item.redeemable = 1
            End If

            If itemProp.serialControl = False Then ' Serial Ctrl
                item.serialctrl = 0
            Else
                item.serialctrl = 1
            End If

            If itemProp.serial_Ctrl_online = False Then ' Serial Ctrl online
                item.serialctrlOnline = 0
            Else
                item.serialctrlOnline = 1
            End If

            If itemProp.mfg_expiry_control = False Then ' Mfg expiry Ctrl
                item.MfgExpiryCtrl = 0
            Else
                item.MfgExpiryCtrl = 1
            End If

            If itemProp.custom_expiry_control = False Then ' custom expiry Ctrl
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
            ' If the property selection cannot be converted, the exception is swallowed and
            ' propertiesid keeps whatever value the new item already had.
            Try
                item.propertiesid = Val(cboProp.SelectedValue)
            Catch ex As Exception

            End Try

            item.min_price = Val(txtMinPrice.Text)

            ' With auto accounting, three new GL accounts (sales, purchase, COG) are created and
            ' named after the item before the insert. Their glaccuuid values are stored on the
            ' item, and the failure branch deletes them again.
            If chkAutoAcc.Checked = True Then
                Dim acc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, _
                                             WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

                Dim salesGLacc As clsAccounting.accCode = acc.newSalesGLCode(item.name)
                item.salesgl = salesGLacc.glaccuuid

                Dim purchaseGLacc As clsAccounting.accCode = acc.newPurchaseGLCode(item.name)
                item.purchasegl = purchaseGLacc.glaccuuid

                Dim cogGLacc As clsAccounting.accCode = acc.newCOGGLCode(item.name)
                item.cogsgl = cogGLacc.glaccuuid

            Else
                ' Without auto accounting, the GL accounts come from the lookup edits checked
                ' earlier.
                item.salesgl = leSalesGL.EditValue
                item.purchasegl = lePurchaseGL.EditValue
                item.cogsgl = leCogGL.EditValue

            End If
            item.tax_gluuid = gleTaxGL.EditValue
            item.status = cboItemStatus.Text
            item.itemBtnColour = cboColour.Text

            If itemProp.customer_check = True Then
                item.customerCheck = 1
            Else
                item.customerCheck = 0
            End If

            If itemProp.calculate_quantity_from_receipt_issue_time = True Then
                item.qty_by_time = 1
            Else
                item.qty_by_time = 0
            End If

            If itemProp.auto_add_to_locker = True Then
                item.add_to_locker = 1
            Else
                item.add_to_locker = 0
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
            If chkTourismTaxEnabled.Checked = True Then item.tourism_tax_enabled = 1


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

            If itemProp.auto_get_weight = True Then
                item.auto_get_weight = 1
            Else
                item.auto_get_weight = 0
            End If

            item.website = itemProp.web_site

            If itemProp.uselater = True Then
                item.uselater = 1
            Else
                item.uselater = 0
            End If
            item.life_time_qty = itemProp.life_time_qty
            item.daily_qty = itemProp.daily_qty

            If itemProp.must_change_remark = True Then
                item.must_change_remark = 1
            Else
                item.must_change_remark = 0
            End If

            item.workmanship = itemProp.workmanship
            ' item_price is passed in as Nothing. newItem returns the new item uuid, or empty or
            ' text containing "Error:" when the insert fails, and the next test relies on that.
            Dim item_price As clsInventory3x.itemprice = Nothing
            item.itemuuid = inventory3x_cls.newItem(item, False, item_price) 'create new item

            'item set
            item.setname = txtSetName.Text
            ' The set fields are filled after the insert. They are only read by insertEditAsSet
            ' when a set name was entered.
            item.set_status = cboSetStatus.Text
            item.item_set_colour = cboColour.Text
            item.item_set_sequence = Convert.ToInt32(nudSequence.Value)
            'item set

            If item.itemuuid <> "" And Not item.itemuuid.Contains("Error:") Then 'create new item Sucessed

                ' Properties are saved under the uuid returned by newItem, so this must follow the
                ' insert.
                saveProperties(item.propertiesid, item.itemuuid)

                Call SetMinLenMfgCode()

                Dim topmsg As New frmTopMsgBox
                ' The confirmation popup closes itself after 800 ms through its timer. ShowDialog
                ' blocks until then.
                topmsg.Timer_autooff.Interval = 800
                topmsg.Timer_autooff.Enabled = True
                topmsg.Label1.Text = "New item added"
                topmsg.Label1.Visible = True
                topmsg.ShowDialog()

                ' A non-empty Me.item uuid means another item was loaded when this one was
                ' created, and the inventory form is flagged.
                If Me.item.itemuuid <> "" Then
                    frmInventory3x.duplicateItem = True
                End If

                'item set
                If txtSetName.Text <> "" Then
                    ' The set is created before clearTextBox runs, because clearing would lose the
                    ' set name and values.
                    insertEditAsSet(item)
                End If
                'item set
                clearTextBox()

                ' The GL lookups are repopulated so the accounts just created for this item appear
                ' in them.
                If chkAutoAcc.Checked = True Then
                    Dim accLE As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, _
                                                 WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
                    accLE.populateGLAccLE(leSalesGL, "")
                    accLE.populateGLAccLE(lePurchaseGL, "")
                    accLE.populateGLAccLE(leCogGL, "")
                End If

                frmInventory3x.itemChanged = True

            Else

                ' On failure the GL accounts auto-created above are deleted, so no orphan accounts
                ' remain.
                If chkAutoAcc.Checked = True Then

                    Dim acc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, _
                            WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

                    acc.deleteGLAcc(item.salesgl)
                    acc.deleteGLAcc(item.purchasegl)
                    acc.deleteGLAcc(item.cogsgl)
                End If

                ' A non-empty uuid on this branch is the error text from newItem and is shown as
                ' is. An empty one gets a generic message.
                If item.itemuuid <> "" Then
                    clsTopMostMessageBox.Show("", item.itemuuid, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                Else
                    clsTopMostMessageBox.Show("", "New item failed", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                End If
            End If

            ' POS category buttons are rebuilt only for the "Button" interface. The "List"
            ' interface needs nothing here.
            If WELSALIXAdmin3x.varInterface = "Button" Then

                frmPOS25x.populateCategoryButton(getPOSfrm.populatingCategory, frmPOS25x.genPanel)
            ElseIf WELSALIXAdmin3x.varInterface = "List" Then

            End If

            ' The new item is reloaded with its price uuid, which makes it the form's current
            ' item.
            selectedItemPriceuuid = inventory3x_cls.getPriceUUID(item.itemuuid)

            Call loaditem(Nothing, item.itemuuid, selectedItemPriceuuid, Nothing)

        Catch ex As Exception

            ' Any exception from validation, accounting or the insert ends here as a plain message
            ' box.
            MsgBox(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Opens the adjustment list for the loaded item. After the dialog closes, on-hand is re-read
    ''' and rounded to 4 decimals, for example 3.14159 shows as 3.1416.
    ''' </summary>
    Private Sub tsBtnTransaction_Click(sender As Object, e As EventArgs) Handles tsBtnTransaction.Click

        If item.itemuuid <> "" Then

            frmAdjustmentList3x.sel_itemuuid = item.itemuuid
            frmAdjustmentList3x.ShowDialog()

            txtonHand.Text = Math.Round(inventory3x_cls.getOnHand(item.itemuuid), 4).ToString
        End If

    End Sub

    Private Sub tsBtnReceive_Click(sender As Object, e As EventArgs) Handles tsBtnReceive.Click

        ' The serial control flag is read with a parameterised scalar query. COALESCE turns NULL
        ' into '', so only the string "1" counts as serial controlled.
        Dim cmd As SqlCommand = getCmd()

        If item.itemuuid <> "" Then

            ' checking serial control
            cmd.Connection.Open()
            cmd.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@itemuuid", item.itemuuid)
            Dim serial_ctrl As String = cmd.ExecuteScalar
            If serial_ctrl = "1" Then
                ' The flag is set on the receive form before it is shown, so the dialog can adapt
                ' to serial-controlled items.
                frmInventoryReceive3x.isSerialCtrl = True
                cmd.Connection.Close()
            Else
                frmInventoryReceive3x.isSerialCtrl = False
            End If
            cmd.Connection.Close()
            ' end serial control checking 

            frmInventoryReceive3x.sel_itemuuid = item.itemuuid
            ' The receive dialog opens 300 pixels right of this form, at a fixed vertical position
            ' of 200.
            frmInventoryReceive3x.Location = New Point(Me.Location.X + 300, 200)
            frmInventoryReceive3x.lblReceiveQty.Text = "Receive Qty"
            frmInventoryReceive3x.ShowDialog()

        Else
            MsgBox("Please select an item", vbOKOnly, "Select item")

        End If

    End Sub

    ''' <summary>
    ''' Quick receive refuses serial-controlled items and closes the connection before leaving.
    ''' Otherwise the quick receive form is cleared and shown.
    ''' </summary>
    Private Sub tsBtnQuickReceive_Click(sender As Object, e As EventArgs) Handles tsBtnQuickReceive.Click

        Dim cmd As SqlCommand = getCmd()
        ' checking serial control
        cmd.Connection.Open()
        cmd.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", item.itemuuid)
        Dim serial_ctrl As String = cmd.ExecuteScalar
        If serial_ctrl = "1" Then
            MsgBox("Item is a serial control item.Please receive it at online.")
            cmd.Connection.Close()
            Exit Sub
        End If
        cmd.Connection.Close()
        ' end serial control checking

        frmQuickReceive3x.Location = New Point(Me.Location.X + 300, 200)
        frmQuickReceive3x.clear()
        frmQuickReceive3x.ShowDialog()

    End Sub

    Private Sub txtcost_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtcost.KeyPress

        ' Only digits (48–57), the decimal point (46) and backspace (8) are accepted in the cost
        ' box. Every other key is swallowed by setting Handled, so minus signs cannot be typed.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And _
                Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub


    Private Sub txtItemPrice_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtItemPrice.KeyPress

        ' Same filter as the cost box but also allows the minus sign (45), so negative prices can
        ' be typed.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And _
                Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 45 Then
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub


    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click

        If item.itemuuid <> "" Then
            ' Sends the local image at itemProp.img_loc to the upload endpoint. The item uuid and
            ' the API key go in the query string.
            WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file.php?itemuuid=" & item.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, itemProp.img_loc)
            MsgBox("Image Uploaded")
        End If

    End Sub

    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click

        If item.itemuuid <> "" Then
            ' download_file saves the image under generalImgPath and returns the local file name,
            ' which becomes the item's image location.
            Dim filename As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & item.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, item.itemuuid, generalImgPath, False)
            itemProp.img_loc = filename
            ' The bytes are read fully into a MemoryStream before the image is built, so the image
            ' does not depend on the file staying open.
            itemProp.photo = System.Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(filename)))

            WELSALIX3x.updateImagePath(filename, item.itemuuid)
            ' OK saves the item through the save handler. Cancel only repeats the message, but the
            ' image path was already updated above.
            If MsgBox("Image downloaded", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Update") = MsgBoxResult.Ok Then
                tsBtnSave_Click(sender, e)
            Else
                MsgBox("Image downloaded")
            End If

            PropertyGridControl1.Refresh()

            ' The grid is refreshed and laid out again so the new photo shows in the property
            ' grid.
            itemProp.layout(PropertyGridControl1)

        End If

    End Sub

    Private Sub btnEditItemName_Click(sender As Object, e As EventArgs) Handles btnEditItemName.Click

        Try

            ' The name becomes editable only when isCleanAndOffline reports True. ItemNameEdited
            ' records that it was unlocked. Exceptions are swallowed and the name stays read-only.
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

#Region "disable button"

    ''' <summary>
    ''' disableAllbtn and enableAllbtn toggle the same set of controls. A control added to one
    ''' should be added to the other.
    ''' </summary>
    Private Sub disableAllbtn()

        MainMenuStrip.Enabled = False
        btnDownload.Enabled = False
        btnEditItemName.Enabled = False
        btnUpload.Enabled = False
        btnMemInsert.Enabled = False
        btnMemRemove.Enabled = False
        btnInsertSet.Enabled = False
        btnRemoveSet.Enabled = False

    End Sub

    Private Sub enableAllbtn()

        MainMenuStrip.Enabled = True
        btnDownload.Enabled = True
        btnEditItemName.Enabled = True
        btnUpload.Enabled = True
        btnMemInsert.Enabled = True
        btnMemRemove.Enabled = True
        btnInsertSet.Enabled = True
        btnRemoveSet.Enabled = True


    End Sub

#End Region

    Private Sub btnInsertSet_Click(sender As Object, e As EventArgs) Handles btnInsertSet.Click

        ' A set is attached only when one is selected, with the quantity from nuSetQty. Both set
        ' lists are repopulated either way, and population errors are shown as messages.
        If cboAvailableSets.SelectedValue <> "" Then
            inventory3x_cls.addItemSet(item.itemuuid, cboAvailableSets.SelectedValue, nuSetQty.Value)
            MsgBox("Set added.")
        End If

        Try
            inv_frm_cls.populateSets(cboAvailableSets, item.itemuuid)
            inv_frm_cls.populateSetsDataGrid(dgwItemSetsList, item.itemuuid)
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try


    End Sub

#End Region

End Class
