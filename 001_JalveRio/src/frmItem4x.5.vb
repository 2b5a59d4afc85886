' Moves one inventory item between a clsInventory3x.item record and the form's edit controls.
' populateTextBoxes copies a loaded record into text boxes, combo boxes, GL lookups, the shared
' itemProp object and the clsItemPriceProperties object shown in propPrice. clearTextBox resets
' the same controls and itemProp to admin defaults and replaces the item field with an empty
' record. saveProperties routes a property id to a type-specific saver, and only the book case
' writes anything. populateTextBoxes needs propPrice.SelectedObject to hold a
' clsItemPriceProperties before it runs, because it writes price, promo and unit values straight
' into that object.
Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every field of i into the UI. Flag fields arrive as numbers or "1" strings and become
    ''' booleans on itemProp. Promo and price-rule fields on x are then forced to fixed defaults,
    ''' and the price grid is rewired only when populateItemPrice returns False.
    ''' </summary>
    Private Sub populateTextBoxes(ByVal i As clsInventory3x.item)
        Dim x As clsItemPriceProperties = propPrice.SelectedObject
        itemProp.itemuuid = i.itemuuid
        txtItemName.Text = i.name
        txtDesc.Text = i.desc
        cboCategory.Text = i.category
        ' The name goes into Text before the uuid goes into SelectedValue, so a uuid that matches
        ' a bound row decides the final selection.
        cboCategory.SelectedValue = i.categoryuuid

        txtItemPrice.Text = i.price
        x.totalPrice = i.price
        cboUnit.Text = i.unitName
        cboUnit.SelectedValue = i.unituuid
        x.unit = i.unituuid
        ' Val turns a non-numeric on-hand value into 0, and the result is rounded to four places,
        ' so "12.345678" shows as 12.3457. The record is refreshed from inventory3x_cls further
        ' down and this display is overwritten.
        txtonHand.Text = System.Math.Round(Val(i.onhand), 4).ToString
        txtMfgCode.Text = i.mfgcode

        itemProp.nickname = i.nickname
        itemProp.physical_check = i.physicalCheck
        itemProp.price_changeable = i.price_changable
        txtcost.Text = i.cost

        ' The cost is written first and then hidden as "N/A" for users without the perm_Cost
        ' permission.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) = False Then
            txtcost.Text = "N/A"
        End If

        Try
            ' Each cost type text maps to a fixed index, so the combo's items must stay in this
            ' order. Unknown text clears the selection, and any exception from setting the index
            ' is swallowed.
            If i.costtype = "Fix Cost" Then
                cbocosttype.SelectedIndex = 0
            ElseIf i.costtype = "Average Cost" Then
                cbocosttype.SelectedIndex = 1
            ElseIf i.costtype = "Percent Cost" Then
                cbocosttype.SelectedIndex = 2
            ElseIf i.costtype = "Fix Profit" Then
                cbocosttype.SelectedIndex = 3
            Else
                cbocosttype.SelectedIndex = -1
            End If
        Catch ex As Exception
        End Try

        If i.display = 1 Then
            itemProp.display_at_posmarket = True
        Else
            itemProp.display_at_posmarket = False
        End If

        ' The path must be non-empty and pass isImageFile. The non-short-circuit And still calls
        ' isImageFile for an empty path. Reading the bytes into a MemoryStream builds the Image
        ' without keeping the file open.
        If i.imgLoc <> "" And inventory3x_cls.isImageFile(i.imgLoc) Then
            itemProp.img_loc = i.imgLoc
            Dim img As Image
            Dim bytes As Byte() = IO.File.ReadAllBytes(i.imgLoc)
            img = Image.FromStream(New IO.MemoryStream(bytes))
            itemProp.photo = img
        Else
            ' Items without a usable image path get the noPhoto resource, so photo is never left
            ' unset here.
            itemProp.photo = My.Resources.noPhoto
        End If

        itemProp.pos_sequence = i.pos_sequence

        ' Replaces the record's stored on-hand with the current figure from inventory3x_cls,
        ' rounded to four places as before.
        i.onhand = inventory3x_cls.getOnHand(i.itemuuid)
        txtonHand.Text = System.Math.Round(Val(i.onhand), 4).ToString

        Try
            ' Uses the same four-way mapping as the input tax combo below, so both combos need the
            ' same item order: Percentage, Amount, Inclusive Percentage, Inclusive Amount.
            If i.tax_type = "Percentage" Then
                cboTaxType.SelectedIndex = 0
            ElseIf i.tax_type = "Amount" Then
                cboTaxType.SelectedIndex = 1
            ElseIf i.tax_type = "Inclusive Percentage" Then
                cboTaxType.SelectedIndex = 2
            ElseIf i.tax_type = "Inclusive Amount" Then
                cboTaxType.SelectedIndex = 3
            Else
                cboTaxType.SelectedIndex = -1
            End If
        Catch ex As Exception
        End Try

        Try
            If i.tax_type_input = "Percentage" Then
                cboTaxTypeInput.SelectedIndex = 0
            ElseIf i.tax_type_input = "Amount" Then
                cboTaxTypeInput.SelectedIndex = 1
            ElseIf i.tax_type_input = "Inclusive Percentage" Then
                cboTaxTypeInput.SelectedIndex = 2
            ElseIf i.tax_type_input = "Inclusive Amount" Then
                cboTaxTypeInput.SelectedIndex = 3
            Else
                cboTaxTypeInput.SelectedIndex = -1
            End If
        Catch ex As Exception
        End Try

        txtTaxValue.Text = i.tax_amount
        txtTaxValueInput.Text = i.tax_amount_input
        txtPriceTitle.Text = i.price_title
        If i.tax_enabled = 1 Then
            chkTaxEnabled.Checked = True
        Else
            chkTaxEnabled.Checked = False
        End If

        If i.tax_enabled_input = 1 Then
            chkTaxEnabledInput.Checked = True
        Else
            chkTaxEnabledInput.Checked = False
        End If

        ' Each flag is True only when the record holds exactly 1, and any other value, including
        ' 0, gives False.
        If i.consignment = 1 Then
            itemProp.consignment_product = True
        Else
            itemProp.consignment_product = False
        End If
        If i.allCategories = 1 Then
            itemProp.available_to_all_member_categories = True
        Else
            itemProp.available_to_all_member_categories = False
        End If
        If i.allBranches = 1 Then
            itemProp.available_to_all_branches = True
        Else
            itemProp.available_to_all_branches = False
        End If
        If i.salesAgentComm = 1 Then
            itemProp.provide_1st_level_employeecomm = True
        Else
            itemProp.provide_1st_level_employeecomm = False
        End If
        itemProp.provide_1st_level_employeecomm_value = i.max_commission
        itemProp.max_commission_type = i.max_commission_type
        itemProp.re_order = i.reorder
        itemProp.max_level = i.max_level
        txtRemark.Text = i.remark

        ' If reading either promo date throws, both dates fall back to 1900-01-01. A start year
        ' below 1900, such as year 1 from Date.MinValue, resets both dates the same way.
        Try
            x.promoStartDatetime = i.promoFr
            x.promoEndDatetime = i.promoTo
        Catch ex As Exception
            x.promoStartDatetime = Date.Parse("1900-01-01")
            x.promoEndDatetime = Date.Parse("1900-01-01")
        End Try

        If x.promoStartDatetime.Year < 1900 Then
            x.promoStartDatetime = Date.Parse("1900-01-01")
            x.promoEndDatetime = Date.Parse("1900-01-01")
        End If
        ' These price-rule fields always start from fixed values, whatever the record holds.
        ' populateItemPrice may then fill them in.
        x.promoTimeType = "Time Range"
        x.discType = "Percentage"
        x.paymentType = "0"
        x.membershipCutOffDay = 1
        x.membershipCutOffMonth = 1
        x.memberCat = ""
        x.priceTitle = ""
        x.priceCode = ""

        cboBarcodeSet.Text = i.barcodeSetName
        cboBarcodeSet.SelectedValue = i.barcodeSet

        cboType.SelectedText = i.itemtype
        cboType.SelectedValue = i.itemtypeuuid

        cboTaxCode.SelectedValue = i.tax_code
        cboTaxCodeInput.SelectedValue = i.tax_code_input

        txtStandardPrice.Text = i.reloadCredit
        If i.redeemable = 1 Then
            itemProp.redeemable_using_points = True
        Else
            itemProp.redeemable_using_points = False
        End If
        cboAttachAffiliateModel.SelectedValue = i.affiliate_model
        ' A propertiesid with no matching row leaves the combo as it is, because any exception is
        ' ignored.
        Try
            cboProp.SelectedValue = i.propertiesid
        Catch ex As Exception
        End Try

        ' The property type is locked when the id is positive and not 5. For example, id 1 (book)
        ' locks it, while 0 or 5 leave it editable.
        If i.propertiesid > 0 And i.propertiesid <> 5 Then
            cboProp.Enabled = False
        Else
            cboProp.Enabled = True
        End If

        If i.serialctrl = 1.0 Then
            itemProp.serialControl = True
        Else
            itemProp.serialControl = False
        End If
        If i.serialctrlOnline = 1.0 Then
            itemProp.serial_Ctrl_online = True
        Else
            itemProp.serial_Ctrl_online = False
        End If

        ' The expiry and must-change flags are compared with the string "1", unlike the numeric
        ' flags above.
        If i.MfgExpiryCtrl = "1" Then
            itemProp.mfg_expiry_control = True
        Else
            itemProp.mfg_expiry_control = False
        End If

        If i.CustomExpiryCtrl = "1" Then
            itemProp.custom_expiry_control = True
        Else
            itemProp.custom_expiry_control = False
        End If

        If i.must_change_price = "1" Then
            itemProp.must_change_price_on_the_fly = True
        Else
            itemProp.must_change_price_on_the_fly = False
        End If

        If i.must_change_qty = "1" Then
            itemProp.must_change_quantity_on_the_fly = True
        Else
            itemProp.must_change_quantity_on_the_fly = False
        End If

        If i.auto_pettycash_out = 1 Then
            itemProp.autopetty_cash_out_each_transaction = True
        Else
            itemProp.autopetty_cash_out_each_transaction = False
        End If

        itemProp.batch = i.batch
        txtMinPrice.Text = i.min_price
        leSalesGL.EditValue = i.salesgl
        lePurchaseGL.EditValue = i.purchasegl
        leCogGL.EditValue = i.cogsgl
        gleTaxGL.EditValue = i.tax_gluuid
        gleTaxGLInput.EditValue = i.tax_gluuid_input

        Me.cboItemStatus.Text = i.status
        Me.cboColour.Text = i.itemBtnColour

        If i.customerCheck = 1 Then
            itemProp.customer_check = True
        Else
            itemProp.customer_check = False
        End If

        If i.qty_by_time = 1 Then
            itemProp.calculate_quantity_from_receipt_issue_time = True
        Else
            itemProp.calculate_quantity_from_receipt_issue_time = False
        End If

        If i.add_to_locker = 1 Then
            itemProp.auto_add_to_locker = True
        Else
            itemProp.auto_add_to_locker = False
        End If

        ' Max discount is (price - min_price) / price × 100, using the price text already shown. A
        ' price of 50 with a minimum of 40 gives "Max Discount: 20.00%". A min_price of 0 hides
        ' the label.
        If i.min_price = 0 Then
            lblMaxDiscount.Text = ""
        Else

            lblMaxDiscount.Text = "Max Discount: " & ((Val(txtItemPrice.Text) - i.min_price) / Val(txtItemPrice.Text) * 100).ToString("0.00") & "%"
        End If

        ' All seven promo weekdays start unticked for every item loaded.
        x.promoMonday = False
        x.promoTuesday = False
        x.promoWednesday = False
        x.promoThursday = False
        x.promoFriday = False
        x.promoSaturday = False
        x.promoSunday = False

        itemProp.disc_qty_limit = i.disc_qty_limit
        itemProp.qty_limit = i.qty_limit
        itemProp.non_profit = i.non_profit

        If i.auto_hide = 1 Then
            itemProp.auto_hide_enable_required = True
        Else
            itemProp.auto_hide_enable_required = False
        End If

        itemProp.options_limit = i.options_limit

        If i.must_service_by = 1 Then
            itemProp.must_insert_service_by_onthe_fly = True
        Else
            itemProp.must_insert_service_by_onthe_fly = False
        End If

        'Tourism Tax
        If i.tourism_tax_enabled = 1 Then
            chkTourismTaxEnabled.Checked = True
        Else
            chkTourismTaxEnabled.Checked = False
        End If

        ' Only "Amount" selects index 0. Any other tourism tax type clears the combo text.
        If i.tourism_tax_type = "Amount" Then
            cboTourismTaxType.SelectedIndex = 0
        Else
            cboTourismTaxType.Text = ""
        End If

        txtTourismTaxValue.Text = i.tourism_tax_amount

        cboTourismTaxGL.SelectedValue = i.tourism_tax_gluuid
        itemProp.auto_add_to_locker_number = i.add_to_locker_days
        cboPriceType.Text = i.price_type
        txtPrice_type_amount.Text = i.price_type_amount.ToString

        ' FormatNumber keeps ten decimal places, and its fifth argument turns digit grouping off,
        ' so 1234.5 becomes "1234.5000000000" with no group separator.
        itemProp.weight_kg = FormatNumber(i.weight_kg, 10, , , TriState.False)
        itemProp.length_m = i.length_m
        itemProp.height_m = i.height_m
        itemProp.width_m = i.width_m

        itemProp.shelf_life = i.shelf_life
        ' The flags below use the same rule: a value of 1 gives True, and anything else gives
        ' False.
        If i.auto_add_serv_by = 1 Then itemProp.auto_add_serv_by = True Else itemProp.auto_add_serv_by = False
        If i.auto_get_weight = 1 Then itemProp.auto_get_weight = True Else itemProp.auto_get_weight = False
        itemProp.web_site = i.website
        If i.uselater = 1 Then itemProp.uselater = True Else itemProp.uselater = False
        itemProp.life_time_qty = i.life_time_qty
        itemProp.daily_qty = i.daily_qty
        If i.must_change_remark = 1 Then itemProp.must_change_remark = True Else itemProp.must_change_remark = False
        itemProp.workmanship = i.workmanship
        itemProp.video_link = i.video_link
        itemProp.video_duration = i.video_duration
        If i.block_prepaid = 1 Then itemProp.block_from_prepaid = True Else itemProp.block_from_prepaid = False

        ' Only when populateItemPrice returns False is the grid refreshed and handed to x. After
        ' that, the time range fields are enabled and the member fix price check runs.
        If populateItemPrice() = False Then
            propPrice.Refresh()
            x._propgrid = propPrice
            x.timeRange_enable(True, propPrice)
            x.chkMemberFixPriceCheckChange()
        End If
    End Sub

    ''' <summary>
    ''' Builds a book property record from the book_ controls and stores it through setPropBook.
    ''' crmuuid and pubname are always sent blank. The publisher and language come from the combos'
    ''' SelectedValue, and the year is the numeric control's value as text.
    ''' </summary>
    Private Sub saveProperty_book(ByVal itemuuid As String)
        Dim prop_book As New clsInventory3x.prop_book
        prop_book.itemuuid = itemuuid
        prop_book.crmuuid = ""

        prop_book.author = book_txtAuthor.Text
        prop_book.co_author = book_txtCoAuthor.Text
        prop_book.publisher = book_cboPublisher.SelectedValue
        prop_book.year = book_nuYear.Value.ToString
        prop_book.language = book_cboLang.SelectedValue
        prop_book.desc = book_txtDesc.Text
        prop_book.excerpt = book_txtExcerpt.Text
        prop_book.pubname = ""
        inventory3x_cls.setPropBook(prop_book)
    End Sub

    ''' <summary>
    ''' Only id 1 (book) saves anything. Every other listed id, and any id not listed, falls through
    ''' without action.
    ''' </summary>
    Private Sub saveProperties(ByVal itemPropertyid As Integer, ByVal itemuuid As String)
        Select Case itemPropertyid
            Case 1 'book
                saveProperty_book(itemuuid)
            Case 2
            Case 3
            Case 5
            Case 7
            Case 13
            Case 15
            Case 17
            Case 19
            Case 21
            Case 23
            Case 25
            Case 26
            Case 27
            Case 28
            Case 29
            Case 30
            Case 31
            Case 35
            Case 36
            Case 37
        End Select
    End Sub

    ''' <summary>
    ''' Clears every field and applies the shop defaults from WELSALIXAdmin3x, ready for a new item.
    ''' </summary>
    Public Sub clearTextBox()
        ' itemProp.reset runs first, so the explicit assignments below override whatever reset
        ' leaves.
        itemProp.reset()

        Me.txtItemName.Text = ""
        Me.txtDesc.Text = ""
        Me.cboCategory.Text = ""
        Me.cboCategory.SelectedIndex = -1
        Me.txtItemPrice.Text = ""
        Me.cboUnit.SelectedValue = WELSALIXAdmin3x.varDefaultUnit
        Me.cbocosttype.Text = WELSALIXAdmin3x.varDefaultCostType
        Me.txtonHand.Text = ""
        Me.txtMfgCode.Text = ""
        Me.txtPriceTitle.Text = ""
        ' Replaces the form's item field with a fresh record whose name starts as an empty string.
        item = New clsInventory3x.item
        item.name = ""
        Me.txtcost.Text = ""
        Me.txtInitialOnHand.Text = ""
        itemProp.re_order = 0
        Me.txtRemark.Text = ""
        cboType.Text = ""
        cboType.SelectedIndex = -1
        cboTaxCode.Text = ""
        cboTaxCode.SelectedIndex = -1
        itemProp.batch = "Ignore"

        ' Admin tax type names are mapped to the combo's wording: "Inclusive Percent" becomes
        ' "Inclusive Percentage" and "Per Item" becomes "Percentage". Other values pass through
        ' unchanged.
        Dim tt As String = WELSALIXAdmin3x.varTaxType
        If (tt = "Inclusive Percent") Then
            tt = "Inclusive Percentage"
        ElseIf (tt = "Per Item") Then
            tt = "Percentage"
        End If
        cboTaxType.Text = tt
        txtTaxValue.Text = WELSALIXAdmin3x.varTaxAmount.ToString
        chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled
        cboTaxCode.SelectedValue = WELSALIXAdmin3x.varTaxCode
        ' The input-side tax starts disabled with a value of "0" and no type. It shares the admin
        ' default tax code with the output side.
        cboTaxTypeInput.Text = ""
        txtTaxValueInput.Text = "0"
        chkTaxEnabledInput.Checked = False
        cboTaxCodeInput.SelectedValue = WELSALIXAdmin3x.varTaxCode
        cboBarcodeSet.Text = ""
        cboBarcodeSet.SelectedValue = -1
        txtStandardPrice.Text = "0"
        cboAttachAffiliateModel.SelectedIndex = -1
        cboProp.SelectedIndex = -1
        leSalesGL.EditValue = ""
        lePurchaseGL.EditValue = ""
        leCogGL.EditValue = ""
        gleTaxGL.EditValue = ""
        gleTaxGLInput.EditValue = ""
        Me.cboItemStatus.Text = "Active"
        Me.cboColour.SelectedIndex = -1

        itemProp.options_limit = 0
        itemProp.weight_kg = 0
        itemProp.length_m = 0
        itemProp.height_m = 0
        itemProp.width_m = 0
        itemProp.shelf_life = 0
        itemProp.auto_add_serv_by = False
        itemProp.auto_get_weight = False

        ' Both quantity limits start at -1, not 0.
        itemProp.disc_qty_limit = -1
        itemProp.qty_limit = -1

        itemProp.web_site = ""
        itemProp.uselater = False

        itemProp.life_time_qty = 0
        itemProp.daily_qty = 0

        itemProp.must_change_remark = False
        itemProp.workmanship = 0
        itemProp.video_link = ""
        itemProp.video_duration = 0
        itemProp.max_commission_type = "Percentage"
        ' When the admin default ticks physical check, batch changes from "Ignore" to "Auto Fifo".
        ' The two defaults therefore move together.
        itemProp.physical_check = WELSALIXAdmin3x.varAutoCheckPhysicalCheck
        itemProp.redeemable_using_points = WELSALIXAdmin3x.varAutoCheckRedeemable
        If WELSALIXAdmin3x.varAutoCheckPhysicalCheck Then
            itemProp.batch = "Auto Fifo"
        End If

        chkTourismTaxEnabled.Checked = False
        ' Tourism tax defaults to the "Amount" type with value "0", disabled and with no GL
        ' selected.
        cboTourismTaxType.Text = "Amount"
        txtTourismTaxValue.Text = "0"
        cboTourismTaxGL.SelectedIndex = -1

        Me.cboColour.Text = ""
        ' itemProp is attached to PropertyGridControl1 only after all its defaults are set, so the
        ' grid shows the final values.
        itemProp.setPropGrid(PropertyGridControl1)
    End Sub

End Class
