' Builds an inventory item object for an invoice line from one row of item data, optionally taking
' description, price and quantity from a quotation or member consignment instead. Most fields are
' copied straight from the row, with Val turning empty or non-numeric text into zero. Some fields
' need extra work: a percentage-of-total price is recalculated from the invoice's grand total,
' cost and on-hand quantity can come from inventory helpers, an image not yet stored locally is
' downloaded, and a barcode image is drawn from the manufacturer code. A last database query
' attaches item set details before the item is returned. Because the percentage price calls
' getGrandTotalBeforeExtraDiscount, the result depends on what that method returns at the moment
' of the call.
Imports ixlavel
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports System.Math
Imports System.Web.HttpUtility

Partial Public Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The quotation is checked before the consignment, so a quotation with any non-Nothing item
    ''' code decides the source of description, price and quantity, and the consignment is then
    ''' never read.
    ''' </summary>
    Private Function populateItem(ByVal dr As DataRowView, Optional ByVal quotationValue As quotationValue = Nothing, Optional ByVal memberConsignmentValue As memberConsignmentValue = Nothing) As clsInventory3x.item
        populateItem = New clsInventory3x.item
        ' A quotation item code that is set but empty still enters this branch and takes the row
        ' values, so the consignment branch is skipped in that case as well.
        If quotationValue.itemcode IsNot Nothing Then
            If Not quotationValue.itemcode = "" Then
                populateItem.desc = quotationValue.itemdesc
                populateItem.qty = quotationValue.itemqty
                populateItem.price = quotationValue.itemprice
                ' Only the quotation path sets discount and discount type; the other paths leave
                ' them at the item object's defaults.
                populateItem.discount = quotationValue.discount
                populateItem.discounttype = quotationValue.discounttype
                populateItem.up_net = quotationValue.up_net
            Else
                populateItem.desc = dr("itemdesc").ToString
                populateItem.price = dr("price").ToString
                populateItem.qty = dr("qty")
                ' Val makes an empty up_net value 0, while qty is assigned without conversion and
                ' takes the column's value as it is.
                populateItem.up_net = Val(dr("up_net").ToString)
            End If
        ElseIf memberConsignmentValue.itemcode IsNot Nothing Then
            If Not memberConsignmentValue.itemcode = "" Then
                populateItem.desc = memberConsignmentValue.itemdesc
                populateItem.price = memberConsignmentValue.itemprice
                populateItem.qty = memberConsignmentValue.itemqty
                populateItem.up_net = memberConsignmentValue.up_net
            Else
                populateItem.desc = dr("itemdesc").ToString
                populateItem.price = dr("price").ToString
                populateItem.qty = dr("qty")
                populateItem.up_net = Val(dr("up_net").ToString)
            End If
        Else
            populateItem.desc = dr("itemdesc").ToString
            populateItem.price = dr("price").ToString
            populateItem.qty = dr("qty")
            populateItem.up_net = Val(dr("up_net").ToString)
        End If

        populateItem.name = dr("itemcode").ToString
        populateItem.nickname = dr("nickname").ToString
        populateItem.categoryuuid = dr("categoryuuid").ToString
        populateItem.itemuuid = dr("itemuuid").ToString
        populateItem.price_type = dr("price_type").ToString
        populateItem.price_type_amount = Val(dr("price_type_amount").ToString)
        ' A percentage price replaces the price set above, including a quotation price; with
        ' price_type_amount 10 and a grand total of 250 the price becomes 250 * 10 / 100 = 25.
        If populateItem.price_type = "Percentage of Total" Then
            Dim total As Double
            total = getGrandTotalBeforeExtraDiscount()
            populateItem.price = total * populateItem.price_type_amount / 100

        End If
        populateItem.priceuuid = dr("priceuuid").ToString
        populateItem.costtype = dr("costtype").ToString
        populateItem.price_changable = Val(dr("pricechangeable").ToString)
        populateItem.price_title = dr("price_title").ToString
        ' Average cost is looked up for the location held in WELSALIX3x.locuuid, not for the row's
        ' own locuuid, which is read further down.
        If populateItem.costtype = "Average Cost" Then
            populateItem.cost = inventory3x_cls.getAverageCost(populateItem.itemuuid, WELSALIX3x.locuuid)
        Else
            populateItem.cost = dr("cost").ToString
        End If
        populateItem.payment_type = Val(dr("payment_type_id").ToString)
        populateItem.recurr_ini_act = dr("initiate_actuuid").ToString
        populateItem.recurr_expiry_act = dr("expired_actuuid").ToString
        populateItem.recurr_memcat_uuid = dr("membercat_uuid").ToString
        populateItem.allCategories = Val(dr("allcategory").ToString)
        populateItem.allBranches = Val(dr("allbranch").ToString)
        populateItem.salesAgentComm = Val(dr("sales_agent_comm_entitle").ToString)
        populateItem.max_commission = Val(dr("max_commission").ToString)
        populateItem.reorder = Val(dr("reorder_level").ToString)
        populateItem.max_level = Val(dr("max_level").ToString)
        populateItem.min_price = Val(dr("min_price").ToString)
        populateItem.physicalCheck = Val(dr("physicalcheck").ToString)
        populateItem.onhand = 0
        ' On-hand stock is only fetched when physicalCheck is exactly 1; any other value leaves
        ' onhand at 0.
        If populateItem.physicalCheck = 1 Then
            populateItem.onhand = inventory3x_cls.getOnHand(populateItem.itemuuid)
        End If
        populateItem.mfgcode = dr("mfgcode").ToString
        populateItem.serialctrl = Val(dr("serial_ctrl").ToString)
        populateItem.serialctrlOnline = Val(dr("serial_ctrl_online").ToString)
        populateItem.MfgExpiryCtrl = Val(dr("mfg_expiry_ctrl").ToString)
        populateItem.must_change_price = Val(dr("must_change_price").ToString)
        populateItem.must_change_qty = Val(dr("must_change_qty").ToString)
        populateItem.unituuid = dr("usageunituuid").ToString
        populateItem.unitName = dr("unitname").ToString
        populateItem.display = Val(dr("display").ToString)
        populateItem.batch = dr("batch").ToString
        populateItem.tax_code = dr("tax_code").ToString
        ' imgLoc starts as an empty string so the Contains test further down always works on a
        ' string, even when the image column is null.
        populateItem.imgLoc = ""
        If Not IsDBNull(dr("inv_imagepath")) Then
            populateItem.imgLoc = dr("inv_imagepath").ToString
        End If
        populateItem.pos_sequence = Val(dr("pos_sequence").ToString)
        populateItem.remark = dr("typenote").ToString
        populateItem.itemtype = dr("typename").ToString
        populateItem.itemtypeuuid = dr("typeuuid").ToString
        populateItem.consignment = Val(dr("consignment").ToString)
        populateItem.reloadCredit = Val(dr("standard_price").ToString)
        populateItem.redeemable = Val(dr("redeemable").ToString)
        populateItem.affiliate_model = dr("affiliate_model").ToString
        populateItem.propertiesid = Val(dr("propertiesid").ToString)
        populateItem.tax_type = dr("tax_type").ToString
        populateItem.tax_enabled = Val(dr("tax_enabled").ToString)
        populateItem.tax_amount = Val(dr("tax_amount").ToString)

        populateItem.barcodeSetName = dr("barcode_set_name").ToString
        populateItem.barcodeSet = dr("barcodeuuid").ToString
        populateItem.salesgl = dr("salesgl").ToString
        populateItem.GLacc = dr("GLacc").ToString
        populateItem.purchasegl = dr("purchasegl").ToString
        populateItem.cogsgl = dr("cogsgl").ToString
        populateItem.status = dr("status").ToString
        populateItem.tax_gluuid = dr("tax_gluuid").ToString
        populateItem.itemBtnColour = dr("item_btn_colour").ToString
        populateItem.CustomExpiryCtrl = dr("custom_expiry_ctrl").ToString
        populateItem.customerCheck = Val(dr("customer_check").ToString)
        populateItem.qty_by_time = Val(dr("qty_by_time").ToString)
        populateItem.add_to_locker = Val(dr("add_to_locker").ToString)
        populateItem.auto_pettycash_out = Val(dr("auto_pettycash_out").ToString)

        populateItem.disc_qty_limit = Val(dr("disc_qty_limit2").ToString)
        populateItem.qty_limit = Val(dr("qty_limit2").ToString)

        populateItem.non_profit = Val(dr("non_profit").ToString)
        populateItem.auto_hide = Val(dr("auto_hide").ToString)
        populateItem.options_limit = Val(dr("options_limit").ToString)
        populateItem.must_service_by = Val(dr("must_service_by").ToString)
        populateItem.tourism_tax_enabled = Val(dr("tourism_tax_enabled").ToString)
        populateItem.tourism_tax_type = dr("tourism_tax_type").ToString
        populateItem.tourism_tax_amount = Val(dr("tourism_tax_amount").ToString)
        populateItem.tourism_tax_gluuid = dr("tourism_tax_gluuid").ToString

        populateItem.add_to_locker_days = Val(dr("add_to_locker_days").ToString)
        populateItem.price_type = dr("price_type").ToString
        populateItem.price_type_amount = Val(dr("price_type_amount").ToString)

        ' An item row with no status is treated as Active.
        If populateItem.status = "" Then populateItem.status = "Active"
        ' A non-empty path without "\img\" counts as not yet stored locally: the file is
        ' downloaded through the API by item uuid and API key, and the returned path is saved with
        ' updateImagePath, so the next load of this item finds a local path and does not download
        ' again.
        If Not populateItem.imgLoc.Contains("\img\") And Not populateItem.imgLoc = "" Then
            Dim imgpath As String
            imgpath = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_inv_file.php?itemuuid=" + populateItem.itemuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, populateItem.itemuuid, generalImgPath, False)
            WELSALIX3x.updateImagePath(imgpath, populateItem.itemuuid)
            populateItem.imgLoc = imgpath
        End If
        populateItem.curr_code = dr("curr_code").ToString

        ' Empty text, which includes a null column, becomes 0; any other value is assigned without
        ' conversion. unit_price below follows the same rule.
        If dr("average_cost").ToString = "" Then
            populateItem.average_cost = 0
        Else
            populateItem.average_cost = dr("average_cost")
        End If
        populateItem.selling_unit = dr("selling_unit").ToString
        populateItem.qtyto = dr("qtyto")

        If dr("unit_price").ToString = "" Then
            populateItem.unit_price = 0
        Else
            populateItem.unit_price = dr("unit_price")
        End If
        populateItem.currency = dr("currency").ToString
        populateItem.membership_category_uuid = dr("membership_category_uuid").ToString
        ' These columns are assigned without ToString or Val, so their values reach the item
        ' fields through the language's implicit conversion from the column type.
        populateItem.allbranch = dr("allbranch")
        populateItem.allcategory = dr("allcategory")
        populateItem.pricechangeable = dr("pricechangeable")
        populateItem.effective_fr = dr("effective_fr")
        populateItem.effective_to = dr("effective_to")
        populateItem.sales_agent_comm_entitle = dr("sales_agent_comm_entitle")
        populateItem.category_desc = dr("category_desc").ToString
        populateItem.min_qty = dr("min_qty")
        populateItem.qty_change = dr("qty_change")
        populateItem.promo_time_type = dr("promo_time_type")
        populateItem.membership_fixprice = dr("membership_fixprice")
        populateItem.membership_fixprice_enable = dr("membership_fixprice_enable")
        populateItem.effective_weekdays = dr("effective_weekdays")
        populateItem.payment_type_id = dr("payment_type_id")
        populateItem.initiate_actuuid = dr("initiate_actuuid").ToString
        populateItem.expired_actuuid = dr("expired_actuuid").ToString
        populateItem.recurday = dr("recurday")
        populateItem.recurmonth = dr("recurmonth")
        populateItem.locname = dr("locname").ToString
        populateItem.pricecode = dr("pricecode").ToString
        populateItem.barcode_set_name = dr("barcode_set_name").ToString
        populateItem.barcodeuuid = dr("barcodeuuid").ToString
        populateItem.barcodeImage = Nothing
        ' A barcode image is only drawn when there is a manufacturer code; if drawing fails the
        ' user sees an error, barcodeImage stays Nothing and the item is still returned.
        If Not populateItem.mfgcode = "" Then
            Try
                populateItem.barcodeImage = inventory3x_cls.returnBarcodeFormatImage(populateItem.mfgcode, 70, 0)
            Catch ex As Exception
                WelsalixOnline.clsTopMostMessageBox.Show("", "Invalid characters detected for selected barcode format.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        populateItem.locuuid = dr("locuuid").ToString

        Dim command As SqlCommand
        Dim reader As SqlDataReader

        ' Each call gets its own command from getCmd and opens its connection here; the connection
        ' is closed after the reader.
        command = getCmd()
        command.Connection.Open()
        ' coalesce turns a null item_set_sequence into 0; the other selected columns are read as
        ' they come.
        command.CommandText = "Select s.itemsetuuid, s.setname, s.priceuuid,s.status, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From  item_set s where s.itemuuid = @itemuuid"
        command.Parameters.AddWithValue("@itemuuid", populateItem.itemuuid)
        reader = command.ExecuteReader
        ' When several sets belong to the item, each row overwrites the one before, so the last
        ' row read decides the set fields; with no rows they keep their defaults.
        While reader.Read
            populateItem.itemsetuuid = reader("itemsetuuid")
            populateItem.setname = reader("setname")
            populateItem.item_set_colour = reader("item_set_colour")
            populateItem.item_set_sequence = reader("item_set_sequence")
            populateItem.set_status = reader("status")
        End While
        reader.Close()
        command.Connection.Close()

    End Function
End Class
