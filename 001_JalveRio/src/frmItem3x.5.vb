' Loads an inventory item into the item form, saves type-specific property data, and resets the
' form for a new item. populateTextBoxes copies each item field into text boxes and combos, into
' the itemProp object shown in PropertyGridControl1, and into the price object held by the
' propPrice grid. Only after all values are set does it redraw the grids. clearTextBox swaps
' itemProp and itemProp2 for fresh instances, rebinds both grids to them and applies the admin
' defaults. saveProperties sends only book-type items on to saveProperty_book; every other
' property type listed is accepted and does nothing.
Imports System.Data.OleDb
Imports JalveRio.clsInventory3x
Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Transactions
Imports devPlus
Imports MySql.Data.MySqlClient


Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from the item. It writes straight into itemProp and into the price grid's
    ''' selected object, so both must already exist before this runs.
    ''' </summary>
    Private Sub populateTextBoxes(ByVal i As clsInventory3x.item)
        ' The price grid's current object is the target for every price field. If the grid holds
        ' anything other than a clsItemPriceProperties, this conversion fails at run time.
        Dim itemPrice As clsItemPriceProperties = propPrice.SelectedObject

        itemProp.itemuuid = i.itemuuid

        Me.txtItemName.Text = i.name
        txtDesc.Text = i.desc
        cboCategory.Text = i.category
        ' Text is set first and SelectedValue second, so when the uuid matches a bound entry, that
        ' entry decides what the combo finally shows.
        cboCategory.SelectedValue = i.categoryuuid
        txtItemPrice.Text = i.price
        itemPrice.totalPrice = i.price
        cboUnit.Text = i.unitName
        cboUnit.SelectedValue = i.unituuid
        itemPrice.unit = i.unituuid
        ' Val reads the leading number in the value, and the result is rounded to four places,
        ' e.g. 12.345678 shows as "12.3457". The value is replaced a few lines down by the stock
        ' figure.
        txtonHand.Text = Math.Round(Val(i.onhand), 4).ToString
        txtMfgCode.Text = i.mfgcode
        itemProp.nickname = i.nickname


        itemProp.physical_check = i.physicalCheck
        itemProp.price_changeable = i.price_changable

        txtcost.Text = i.cost
        ' Without the cost permission, the real cost is overwritten with "N/A" after being loaded.
        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) Then
            txtcost.Text = "N/A"
        End If
        Try
            ' Each cost type name maps to a fixed combo position (0 to 3), so these indexes must
            ' match the order of the combo's items. Any other name clears the selection, and an
            ' index error is swallowed by the Try.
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


        ' This is the flag pattern used throughout: only the value 1 turns the option on, and any
        ' other value, including 0 or a missing one, turns it off.
        If i.display = 1 Then
            itemProp.display_at_posmarket = True
        Else
            itemProp.display_at_posmarket = False
        End If

        ' And does not short-circuit, so isImageFile is called even for an empty path. The file
        ' bytes are read fully into memory first, which means the Bitmap depends on the
        ' MemoryStream and not on the open file.
        If i.imgLoc <> "" And inventory3x_cls.isImageFile(i.imgLoc) Then
            itemProp.img_loc = i.imgLoc
            Dim tempImage As Bitmap = Image.FromStream(New MemoryStream(IO.File.ReadAllBytes(i.imgLoc)))

            itemProp.photo = tempImage
        Else
            ' Items with no usable image path show the built-in no-photo picture.
            itemProp.photo = My.Resources.noPhoto
        End If

        itemProp.pos_sequence = i.pos_sequence
        'get from itemstock
        i.onhand = inventory3x_cls.getOnHand(i.itemuuid)
        txtonHand.Text = Math.Round(Val(i.onhand), 4).ToString
        Try
            ' Tax type names map to combo positions 0 to 3 in this order; an unknown name leaves
            ' nothing selected.
            If (i.tax_type = "Percentage") Then
                cboTaxType.SelectedIndex = 0
            ElseIf (i.tax_type = "Amount") Then
                cboTaxType.SelectedIndex = 1
            ElseIf (i.tax_type = "Inclusive Percentage") Then
                cboTaxType.SelectedIndex = 2
            ElseIf (i.tax_type = "Inclusive Amount") Then
                cboTaxType.SelectedIndex = 3
            Else
                cboTaxType.SelectedIndex = -1
            End If
        Catch ex As Exception

        End Try

        txtTaxValue.Text = i.tax_amount
        txtPriceTitle.Text = i.price_title
        If i.tax_enabled = 1 Then
            chkTaxEnabled.Checked = True
        Else
            chkTaxEnabled.Checked = False
        End If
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
        itemProp.re_order = i.reorder
        itemProp.max_level = i.max_level
            txtRemark.Text = i.remark
            ' If either promo date cannot be assigned, both dates fall back to 1900-01-01
            ' together.
            Try
                itemPrice.promoStartDatetime = i.promoFr
                itemPrice.promoEndDatetime = i.promoTo
            Catch ex As Exception
                itemPrice.promoStartDatetime = Date.Parse("1900-01-01")
                itemPrice.promoEndDatetime = Date.Parse("1900-01-01")
            End Try

            ' Any start year before 1900, such as DateTime.MinValue's year 1, resets both dates to
            ' 1900-01-01. This keeps start and end consistent.
            If itemPrice.promoStartDatetime.Year < 1900 Then
                itemPrice.promoStartDatetime = Date.Parse("1900-01-01")
                itemPrice.promoEndDatetime = Date.Parse("1900-01-01")
            End If
            ' These promo settings are not read from the item; they are always reset to these
            ' fixed defaults on load.
            itemPrice.promoTimeType = "Time Range"
            itemPrice.discType = "Percentage"
            itemPrice.paymentType = "0"
            itemPrice.membershipCutOffDay = 1
            itemPrice.membershipCutOffMonth = 1

        ' Member category, price title and price code are cleared rather than loaded from the
        ' item.
        itemPrice.memberCat = ""
        itemPrice.priceTitle = ""
        itemPrice.priceCode = ""


        cboBarcodeSet.Text = i.barcodeSetName
        cboBarcodeSet.SelectedValue = i.barcodeSet

        cboType.SelectedText = i.itemtype
        cboType.SelectedValue = i.itemtypeuuid

        cboTaxCode.SelectedValue = i.tax_code
        txtStandardPrice.Text = i.reloadCredit

        If i.redeemable = 1 Then
            itemProp.redeemable_using_points = True
        Else
            itemProp.redeemable_using_points = False
        End If

        cboAttachAffiliateModel.SelectedValue = i.affiliate_model


        Try   'Temporary fix first
            cboProp.SelectedValue = i.propertiesid
        Catch ex As Exception

        End Try


        ' The property type is locked once a positive id other than 5 is set. For example, id 3
        ' disables the combo, while 0, negative ids and 5 leave it editable.
        If i.propertiesid > 0 And i.propertiesid <> 5 Then
            cboProp.Enabled = False
        Else
            cboProp.Enabled = True
        End If

        If i.serialctrl = 1 Then
            itemProp.serialControl = True
        Else
            itemProp.serialControl = False
        End If
        If i.serialctrlOnline = 1 Then
            itemProp.serial_Ctrl_online = True
        Else
            itemProp.serial_Ctrl_online = False
        End If

        ' These four flags are compared with the string "1", unlike the numeric comparisons around
        ' them.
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
        Me.txtMinPrice.Text = i.min_price

        Me.leSalesGL.EditValue = i.salesgl
        Me.lePurchaseGL.EditValue = i.purchasegl
        Me.leCogGL.EditValue = i.cogsgl
        Me.gleTaxGL.EditValue = i.tax_gluuid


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
        ' With no minimum price the label is blanked. Otherwise the label shows the discount that
        ' takes the price down to the minimum: price 50 and minimum 40 give (50-40)/50*100 = "Max
        ' Discount: 20.00%".
        If i.min_price = 0 Then
            Me.lblMaxDiscount.Text = ""
        Else
            Me.lblMaxDiscount.Text = "Max Discount: " & (((Val(Me.txtItemPrice.Text) - i.min_price) / Val(Me.txtItemPrice.Text)) * 100).ToString("0.00") & "%"
        End If


        ' All promo weekdays start unticked on every load.
        itemPrice.promoMonday = False
            itemPrice.promoTuesday = False
            itemPrice.promoWednesday = False
            itemPrice.promoThursday = False
            itemPrice.promoFriday = False
            itemPrice.promoSaturday = False
            itemPrice.promoSunday = False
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
        If i.tourism_tax_enabled = 1 Then
            Me.chkTourismTaxEnabled.Checked = True
        Else
            Me.chkTourismTaxEnabled.Checked = False
        End If

        ' Only "Amount" selects a tourism tax type (index 0); any other stored value leaves the
        ' combo text empty.
        If i.tourism_tax_type = "Amount" Then
            Me.cboTourismTaxType.SelectedIndex = 0
        Else
            Me.cboTourismTaxType.Text = ""
        End If
        Me.txtTourismTaxValue.Text = i.tourism_tax_amount
        Me.cboTourismTaxGL.SelectedValue = i.tourism_tax_gluuid
        itemProp.auto_add_to_locker_number = i.add_to_locker_days

        ' populate price
        Me.cboPriceType.Text = i.price_type
        ' The price type amount is converted to text for display, while the price type itself is
        ' matched by its text.
        Me.txtPrice_type_amount.Text = i.price_type_amount.ToString


        itemProp.weight_kg = i.weight_kg
        itemProp.length_m = i.length_m
        itemProp.height_m = i.height_m
        itemProp.width_m = i.width_m
        itemProp.shelf_life = i.shelf_life

        If i.auto_add_serv_by = 1 Then
            itemProp.auto_add_serv_by = True
        Else
            itemProp.auto_add_serv_by = False
        End If

        If i.auto_get_weight = 1 Then
            itemProp.auto_get_weight = True
        Else
            itemProp.auto_get_weight = False
        End If
        itemProp.web_site = i.website
        If i.uselater = 1 Then
            itemProp.uselater = True
        Else
            itemProp.uselater = False
        End If

        itemProp.life_time_qty = i.life_time_qty
        itemProp.daily_qty = i.daily_qty
        If i.must_change_remark = 1 Then
            itemProp.must_change_remark = True
        Else
            itemProp.must_change_remark = False
        End If


        itemProp.workmanship = i.workmanship

        ' The property grid is refreshed and laid out only after every itemProp field is set, so
        ' the layout sees the loaded values.
        PropertyGridControl1.Refresh()
        itemProp.layout(PropertyGridControl1)

        ' The price grid is redrawn here, with the time range enabled, only when populateItemPrice
        ' returns False. When it returns True this block is skipped.
        If populateItemPrice() = False Then
            Me.propPrice.Refresh()
            itemPrice.layout(Me.propPrice)
            itemPrice.timeRange_enable(True, Me.propPrice)
            itemPrice.chkMemberFixPriceCheckChange()
        End If

    End Sub

    ''' <summary>
    ''' Builds a book property record from the book tab controls and hands it to setPropBook.
    ''' crmuuid and pubname are always sent empty, and the year is sent as the spin box value in
    ''' text form.
    ''' </summary>
    Private Sub saveProperty_book(ByVal itemuuid As String)

        Dim prop_book As clsInventory3x.prop_book

        prop_book.itemuuid = itemuuid
        prop_book.crmuuid = ""
        prop_book.author = Me.book_txtAuthor.Text
        prop_book.co_author = Me.book_txtCoAuthor.Text
        prop_book.publisher = book_cboPublisher.SelectedValue
        prop_book.year = book_nuYear.Value.ToString
        prop_book.language = Me.book_cboLang.SelectedValue
        prop_book.desc = Me.book_txtDesc.Text
        prop_book.excerpt = Me.book_txtExcerpt.Text
        prop_book.pubname = ""
        inventory3x_cls.setPropBook(prop_book)
    End Sub

    ''' <summary>
    ''' Routes saving by property type id. Only book does any work; every other listed type, and any
    ''' id not listed, falls through without saving.
    ''' </summary>
    Private Sub saveProperties(ByVal itemPropertyid As Integer, ByVal itemuuid As String)
        Select Case itemPropertyid
            Case itemPropViewsEnum.book
                saveProperty_book(itemuuid)
            Case itemPropViewsEnum.desserts
            Case itemPropViewsEnum.drinks
            Case itemPropViewsEnum.DVD
            Case itemPropViewsEnum.electronic_item
            Case itemPropViewsEnum.Hardware
            Case itemPropViewsEnum.Medicare
            Case itemPropViewsEnum.Noodles
            Case itemPropViewsEnum.Photo
            Case itemPropViewsEnum.playstation_game
            Case itemPropViewsEnum.restaurant
            Case itemPropViewsEnum.Salon
            Case itemPropViewsEnum.Service
            Case itemPropViewsEnum.Ticket
            Case itemPropViewsEnum.book_ticket
            Case itemPropViewsEnum.yamaha
            Case itemPropViewsEnum.steak
            Case itemPropViewsEnum.hair_color
            Case itemPropViewsEnum.hair_wash
            Case itemPropViewsEnum.hair_cut
            Case itemPropViewsEnum.facial
            Case itemPropViewsEnum.membership
            Case itemPropViewsEnum.jasper
            Case itemPropViewsEnum.dress
        End Select

    End Sub


    ''' <summary>
    ''' Resets the form for a new item. Both property objects are replaced and rebound first, so
    ''' every default below lands in the new instances the grids now show.
    ''' </summary>
    Public Sub clearTextBox()
        itemProp = Nothing
        itemProp = New clsItemProperties
        itemProp2 = Nothing
        itemProp2 = New clsItemProperties2
        PropertyGridControl1.SelectedObject = itemProp
        PropertyGridControl2.SelectedObject = itemProp2

        txtItemName.Text = ""

        txtDesc.Text = ""
        cboCategory.Text = ""
        cboCategory.SelectedIndex = -1
        txtItemPrice.Text = ""
        ' Unit and cost type start from the admin defaults instead of being blank.
        cboUnit.SelectedValue = WELSALIXAdmin3x.varDefaultUnit
        cbocosttype.Text = WELSALIXAdmin3x.varDefaultCostType
        txtonHand.Text = ""
        txtMfgCode.Text = ""
        txtPriceTitle.Text = ""

        ' The form's current item is replaced by a new record with an empty name.
        item = New clsInventory3x.item
        item.name = ""

        txtcost.Text = ""
        txtInitialOnHand.Text = ""

        itemProp.re_order = 0
        txtRemark.Text = ""
        cboType.Text = ""
        cboType.SelectedIndex = -1

        cboTaxCode.Text = ""
        cboTaxCode.SelectedIndex = -1



        ' New items start with batch set to "Ignore".
        itemProp.batch = "Ignore"

        ' The admin tax type names differ from the combo's entries: "Inclusive Percent" becomes
        ' "Inclusive Percentage" and "Per Item" becomes "Percentage", and any other name is used
        ' as is.
        Dim tmpTaxType As String = WELSALIXAdmin3x.varTaxType
        If tmpTaxType = "Inclusive Percent" Then
            tmpTaxType = "Inclusive Percentage"
        ElseIf tmpTaxType = "Per Item" Then
            tmpTaxType = "Percentage"
        End If
        cboTaxType.Text = tmpTaxType
        txtTaxValue.Text = WELSALIXAdmin3x.varTaxAmount
        chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled


        ' The tax code default is applied after the combo was cleared above, so the admin code
        ' wins when it matches an entry.
        cboTaxCode.SelectedValue = WELSALIXAdmin3x.varTaxCode
        cboBarcodeSet.Text = ""
        ' The barcode set is cleared by setting its value to -1 as well as blanking its text.
        cboBarcodeSet.SelectedValue = -1
        txtStandardPrice.Text = "0"
        cboAttachAffiliateModel.SelectedIndex = -1
        cboProp.SelectedIndex = -1

        Me.leSalesGL.EditValue = ""
        Me.lePurchaseGL.EditValue = ""
        Me.leCogGL.EditValue = ""
        Me.gleTaxGL.EditValue = ""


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



        ' Both quantity limits start at -1 rather than 0, unlike the other numeric defaults here.
        itemProp.disc_qty_limit = -1
        itemProp.qty_limit = -1
        itemProp.web_site = ""
        itemProp.uselater = False
        itemProp.life_time_qty = 0
        itemProp.daily_qty = 0
        itemProp.must_change_remark = False
        itemProp.workmanship = 0


        chkTourismTaxEnabled.Checked = False

        ' Tourism tax defaults to "Amount" with value "0", which matches the only type
        ' populateTextBoxes recognises.
        Me.cboTourismTaxType.Text = "Amount"
        Me.txtTourismTaxValue.Text = "0"
        Me.cboTourismTaxGL.SelectedIndex = -1

        ' The item set grid loses its data source, and the set name, status, colour and sequence
        ' are blanked.
        Me.gcItemSetItem.DataSource = Nothing
        Me.gcItemSetItem.Refresh()
        Me.txtSetName.Text = ""

        Me.cboSetStatus.SelectedIndex = -1
        Me.cboColour.Text = ""
        Me.nudSequence.Value = 0

        ' Both grids are refreshed and laid out last, once all defaults are in place.
        PropertyGridControl1.Refresh()
        itemProp.layout(PropertyGridControl1)


        PropertyGridControl2.Refresh()
        itemProp2.layout(PropertyGridControl2)

    End Sub


End Class
