' Reads and edits item price records. updateMemDisc rewrites one itemprice row, touches its
' inventory item and inserts or updates the matching schedule_pay_date row. removeMemDisc sets
' offline to 3 on those rows, and getAverageCost and getFixCost skip rows marked that way.
' getItemViaUUID_DB builds an item from one report row and calls getAverageCost for average-costed
' items. Each method gets a command from getCmd, opens its connection and closes it before
' returning; rows that are written are tagged offline 2, and newly inserted schedule rows offline
' 1.
Imports ixlavel
Partial Public Class clsInventory3x
#Region "Variable General"
#End Region

    Function updateMemDisc(ByVal priceuuid As String, ByVal itemuuid As String, ByVal price As String, ByVal membership_category_uuid As String, ByVal discount As String, ByVal discounttype As String, ByVal unituuid As String, ByVal promoFrom As Date, ByVal promoto As Date, ByVal minqty As Double, ByVal costtype As String, ByVal cost As String, ByVal qtyChangable As String, ByVal timeFrom As Date, ByVal timeTo As Date, ByVal timeType As String, ByVal membershipFixPrice As String, ByVal membershipFixPriceEnable As Boolean, ByVal priceTitle As String, ByVal allBranch As Boolean, ByVal allCat As Boolean, ByVal itemQty As Double, ByVal itemQtyTo As Double, ByVal promoWeek As String, ByVal recurPaymentType As String, ByVal recurInitiateAction As String, ByVal recurExpiredAction As String, ByVal recurDay As String, ByVal recurMonth As String, ByVal priceCode As String, ByVal pricechangeable As Boolean) As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The net unit price is stored beside the raw discount. For price "50" and discount "10",
        ' Percentage gives 50 - 5 = 45 and Amount gives 50 - 10 = 40. Any other discounttype
        ' leaves it at 50. Val reads non-numeric text as 0.
        Dim up_net As Double = Val(price)
        If discounttype = "Percentage" Then
            up_net = Val(price) - (Val(price) * Val(discount) / 100)
        ElseIf discounttype = "Amount" Then
            up_net = Val(price) - Val(discount)
        End If
        ' Maps the text choice to a code: "Increase Only" is 1, "Decrease Only" is 2 and "None" is
        ' 3. Unrecognised text stays 0. The quoted digits are converted implicitly to Integer.
        Dim qtychangeable As Integer = 0
        If qtyChangable = "Increase Only" Then
            qtychangeable = "1"
        ElseIf qtyChangable = "Decrease Only" Then
            qtychangeable = "2"
        ElseIf qtyChangable = "None" Then
            qtychangeable = "3"
        End If
        Dim fix As Integer = 0
        If membershipFixPriceEnable Then
            fix = 1
        End If
        ' The cost column is written only when the user holds the cost permission. Otherwise the
        ' fragment stays empty, @cost is never added and the stored cost is left as it was.
        Dim costString As String = ""
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) Then
            costString &= ", cost = @cost "
            cmd.Parameters.AddWithValue("@cost", If(cost, ""))
        End If
        cmd.CommandText = "update itemprice set price = @price, membership_category_uuid = @membership_category_uuid, discount = @discount, discounttype = @discounttype, up_net = @up_net, effective_fr = @effective_fr, effective_to = @effective_to, min_qty = @min_qty, costtype = @costtype, qty_change = @qty_change, time_from = @time_from, time_to = @time_to, promo_time_type = @promo_time_type, membership_fixprice = @membership_fixprice, membership_fixprice_enable = @membership_fixprice_enable, price_title = @price_title, allcategory = @allcategory, allbranch = @allbranch, selling_unit = @selling_unit, qty = @qty, qtyto = @qtyto, effective_weekdays = @effective_weekdays, pricecode = @pricecode, pricechangeable = @pricechangeable, payment_type_id = @payment_type_id, offline = '2' " & costString & " where priceuuid = @priceuuid"
        cmd.Parameters.AddWithValue("@price", If(price, ""))
        cmd.Parameters.AddWithValue("@membership_category_uuid", If(membership_category_uuid, ""))
        cmd.Parameters.AddWithValue("@discount", If(discount, ""))
        cmd.Parameters.AddWithValue("@discounttype", If(discounttype, ""))
        cmd.Parameters.AddWithValue("@up_net", up_net.ToString)
        ' The start is truncated to the minute (:00) and the end is padded to :59, so the final
        ' minute of the period is included. For example, a promoto of 14:30 becomes "...
        ' 14:30:59".
        cmd.Parameters.AddWithValue("@effective_fr", promoFrom.ToString("yyyy-MM-dd HH:mm:00"))
        cmd.Parameters.AddWithValue("@effective_to", promoto.ToString("yyyy-MM-dd HH:mm:59"))
        cmd.Parameters.AddWithValue("@min_qty", CStr(minqty))
        cmd.Parameters.AddWithValue("@costtype", If(costtype, ""))
        cmd.Parameters.AddWithValue("@qty_change", CStr(qtychangeable))
        ' Only the time of day is kept, and it is fixed to the date 1900-01-01 so that stored
        ' times compare by clock time alone. The seconds follow the same :00 and :59 rule as the
        ' effective dates.
        cmd.Parameters.AddWithValue("@time_from", "1900-01-01 " & timeFrom.ToString("HH:mm:00"))
        cmd.Parameters.AddWithValue("@time_to", "1900-01-01 " & timeTo.ToString("HH:mm:59"))
        cmd.Parameters.AddWithValue("@promo_time_type", If(timeType, ""))
        cmd.Parameters.AddWithValue("@membership_fixprice", If(membershipFixPrice, ""))
        cmd.Parameters.AddWithValue("@membership_fixprice_enable", CStr(fix))
        cmd.Parameters.AddWithValue("@price_title", If(priceTitle, ""))
        cmd.Parameters.AddWithValue("@allcategory", CStr(If(allCat, 1, 0)))
        cmd.Parameters.AddWithValue("@allbranch", CStr(If(allBranch, 1, 0)))
        cmd.Parameters.AddWithValue("@selling_unit", If(unituuid, ""))
        cmd.Parameters.AddWithValue("@qty", CStr(itemQty))
        cmd.Parameters.AddWithValue("@qtyto", CStr(itemQtyTo))
        cmd.Parameters.AddWithValue("@effective_weekdays", If(promoWeek, ""))
        cmd.Parameters.AddWithValue("@pricecode", If(priceCode, ""))
        cmd.Parameters.AddWithValue("@pricechangeable", If(pricechangeable, "1", "0"))
        ' A recurring payment type of "-1" is saved as "0" on the price row. The schedule_pay_date
        ' handling further down is skipped for that value.
        cmd.Parameters.AddWithValue("@payment_type_id", If(recurPaymentType = "-1", "0", If(recurPaymentType, "")))
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.ExecuteNonQuery()

        ' When isOldPriceFormatExist reports False for the item, every price row of the item gets
        ' this selling unit. The inventory item's usageunituuid is then set to it through the
        ' extra fragment.
        Dim oldPriceFormatNotExists As Boolean = Not isOldPriceFormatExist(itemuuid)
        Dim updateInvItem As String = ""
        If oldPriceFormatNotExists Then
            cmd.CommandText = "update itemprice set selling_unit = @selling_unit where itemuuid = @itemuuid;"
            cmd.ExecuteNonQuery()
            updateInvItem = " , usageunituuid = @selling_unit "
        End If
        ' The inventory item is always tagged offline 2 after a price edit, whichever branch ran
        ' above.
        cmd.CommandText = "update inventoryitem set offline='2' " & updateInvItem & " where itemuuid=@itemuuid"
        cmd.ExecuteNonQuery()

        If recurPaymentType = "-1" Then
            'no action
        Else
            Dim recurUUID As String
            ' If no schedule row exists, ExecuteScalar returns Nothing. Assigned to a String,
            ' Nothing compares equal to "" in VB, so the insert branch runs. An existing row
            ' yields at least "0" through COALESCE, so the update branch runs.
            cmd.CommandText = "Select COALESCE(payment_type_id,0) from schedule_pay_date where priceuuid=@priceuuid"
            recurUUID = cmd.ExecuteScalar

            ' These recurrence parameters are added only here. They must come before the INSERT or
            ' UPDATE text below, which refers to them.
            cmd.Parameters.AddWithValue("@recurPaymentType", If(recurPaymentType, ""))
            cmd.Parameters.AddWithValue("@recurInitiateAction", If(recurInitiateAction, ""))
            cmd.Parameters.AddWithValue("@recurExpiredAction", If(recurExpiredAction, ""))
            cmd.Parameters.AddWithValue("@recurDay", If(recurDay, ""))
            cmd.Parameters.AddWithValue("@recurMonth", If(recurMonth, ""))
            If recurUUID = "" Then
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                ' A new schedule row takes its item, price and membership category from parameters
                ' added earlier. The alert type is fixed at '1' and the row is tagged offline '1'.
                cmd.CommandText = "INSERT INTO schedule_pay_date(payment_type_id, itemuuid, companyid, priceuuid, pay_alert_type_id, initiate_actuuid,expired_actuuid, membercat_uuid, [day], [month], offline) values (@recurPaymentType,@itemuuid,@companyid,@priceuuid,'1',@recurInitiateAction,@recurExpiredAction,@membership_category_uuid, @recurDay, @recurMonth, '1')"
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            Else
                ' An existing row is rewritten in place, matched by priceuuid, and tagged offline
                ' '2' like the price row.
                cmd.CommandText = "UPDATE schedule_pay_date set payment_type_id = @recurPaymentType, itemuuid=@itemuuid, pay_alert_type_id='1', initiate_actuuid=@recurInitiateAction,expired_actuuid=@recurExpiredAction, membercat_uuid=@membership_category_uuid, [day] = @recurDay, [month] = @recurMonth, offline = '2' where priceuuid=@priceuuid"
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            End If
            cmd.ExecuteNonQuery()
        End If


        cmd.Connection.Close()
        Return 0
    End Function

    ''' <summary>
    ''' Returns 0 after marking the price row and its schedule rows offline 3, or returns -1 and
    ''' changes nothing. The priceuuid must match an itemprice row, because the first row of the
    ''' result is read without a count check.
    ''' </summary>
    Function removeMemDisc(ByVal priceuuid As String) As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim itemuuid As String = getItemUUIDviaPriceuuid(priceuuid)
        ' Missing values are turned into '' or 0 by COALESCE, so the test below compares plain
        ' values. The query passes through tsql_mysql.t_my_select before use.
        Dim query As String = "select coalesce(membership_category_uuid, '') as membership_category_uuid, coalesce(min_qty, 0) as min_qty, COALESCE(DATEPART(year,effective_fr), '0') as fr_year from itemprice where priceuuid=@priceuuid"
        query = tsql_mysql.t_my_select(query)
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp(query)
        da.SelectCommand.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
        da.Fill(dt)
        ' Removal is allowed only when the price has a membership category, a minimum quantity
        ' above 0, or an effective-from year after 2010. For example, a category of "", min_qty 0
        ' and fr_year 1900 return -1.
        If dt(0)("membership_category_uuid") <> "" Or Val(dt(0)("min_qty")) > 0 Or Val(dt(0)("fr_year")) > 2010 Then
            cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
            ' The price row is not deleted, only tagged 3. The cost lookups in this class exclude
            ' rows with that tag.
            cmd.CommandText = "update itemprice set offline =3 where priceuuid=@priceuuid"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "update schedule_pay_date set offline =3 where priceuuid=@priceuuid"
            cmd.ExecuteNonQuery()
        Else
            cmd.Connection.Close()
            Return -1
        End If
        cmd.Connection.Close()

        Return 0
    End Function

    ''' <summary>
    ''' Returns the itemuuid of the price row, or "" when the column is null. When no row matches,
    ''' ExecuteScalar returns Nothing.
    ''' </summary>
    Function getItemUUIDviaPriceuuid(ByVal priceuuid As String) As String
        Dim itemuuid As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(itemuuid,'') From itemprice where priceuuid=@priceuuid"
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
        itemuuid = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return itemuuid
    End Function

    ''' <summary>
    ''' Stores a new image path for the item and tags the item offline 2. A null path is stored as
    ''' "".
    ''' </summary>
    Sub updateItemImage(ByVal itemuuid As String, ByVal imgPath As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "UPDATE inventoryitem set inv_imagepath=@imgPath,offline=2 where itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@imgPath", If(imgPath, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns the average cost for the item at a location, rounded to 4 places. Rows for that
    ''' location and rows flagged allbranch both qualify.
    ''' </summary>
    Function getAverageCost(ByVal itemuuid As String, ByVal locuuid As String) As Decimal
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(p.average_cost,0), p.itemuuid,p.priceuuid,p.locuuid From itemprice p where (locuuid=@locuuid or allbranch = '1') and itemuuid = @itemuuid and (offline is null or offline != '3');"
        cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim avgCost As Decimal = 0
        ' ExecuteScalar reads only the first column of the first row. When a location row and an
        ' all-branch row both match, the value comes from whichever the server returns first. With
        ' no rows, Nothing is assigned to the Decimal, which gives 0.
        Dim objCost As Object = cmd.ExecuteScalar()
        If Not IsDBNull(objCost) Then
            avgCost = objCost
        End If
        cmd.Connection.Close()
        ' Rounding keeps four decimals, so 12.345678 becomes 12.3457.
        avgCost = Decimal.Round(avgCost, 4)
        Return avgCost
    End Function

    ''' <summary>
    ''' Returns the stored fixed cost. Unlike getAverageCost, only rows for the exact location
    ''' count, all-branch rows are ignored and the value is not rounded.
    ''' </summary>
    Function getFixCost(ByVal itemuuid As String, ByVal locuuid As String) As Decimal
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(p.cost,0), p.itemuuid,p.priceuuid,p.locuuid From itemprice p where locuuid=@locuuid and itemuuid = @itemuuid and (offline is null or offline != '3')"
        cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim fixCost As Decimal = 0
        Dim objCost As Object = cmd.ExecuteScalar()
        If Not IsDBNull(objCost) Then
            fixCost = objCost
        End If
        cmd.Connection.Close()
        Return fixCost
    End Function


    ''' <summary>
    ''' Collects the typeid of every company_prop row of the current company. Val turns a
    ''' non-numeric typeid into 0.
    ''' </summary>
    Function getProperties() As List(Of Integer)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select comp_prop_id, companyid, typeid From company_prop where companyid=" & WELSALIX3x.companyid
        Dim sdr As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim comp As New List(Of comboItem)
        Dim itemProperties As New List(Of Integer)
        While sdr.Read
            Dim propId As Integer = Val(sdr("typeid").ToString)
            itemProperties.Add(propId)
        End While
        sdr.Close()
        cmd.Connection.Close()

        Return itemProperties
    End Function

    ''' <summary>
    ''' Fills an item only when the "Item Price List" report returns exactly one row for the price
    ''' and item pair. With zero or several rows, the returned item keeps its default field values.
    ''' </summary>
    Function getItemViaUUID_DB(ByVal itemuuid As String, ByVal priceuuid As String) As item
        Dim clsr As New clsReportDB
        Dim dtitem As DataTable = clsr.getReportDataSource("Item Price List", " and p.priceuuid ='" & priceuuid & "' and i.itemuuid='" & itemuuid & "'", "", Nothing, "")

        Dim itm As New item
        If dtitem.Rows.Count = 1 Then
            itm.name = dtitem.Rows(0)("itemcode").ToString
            itm.nickname = dtitem.Rows(0)("nickname").ToString
            itm.desc = dtitem.Rows(0)("itemdesc").ToString
            itm.categoryuuid = dtitem.Rows(0)("categoryuuid").ToString
            itm.itemuuid = dtitem.Rows(0)("itemuuid").ToString

            ' Nullable columns come back as DBNull, whose ToString is "". Val then reads "" as 0,
            ' so missing flags and amounts become 0.
            itm.price = dtitem.Rows(0)("price").ToString
            itm.priceuuid = dtitem.Rows(0)("priceuuid").ToString
            itm.costtype = dtitem.Rows(0)("costtype").ToString
            itm.price_changable = Val(dtitem.Rows(0)("pricechangeable").ToString)
            itm.price_title = dtitem.Rows(0)("price_title").ToString
            ' For average-costed items, the cost is taken live for the current location through
            ' getAverageCost. Other items use the cost stored on the report row.
            If itm.costtype = "Average Cost" Then
                itm.cost = getAverageCost(itm.itemuuid, WELSALIX3x.locuuid)
            Else
                itm.cost = dtitem.Rows(0)("cost").ToString
            End If

            itm.payment_type = Val(dtitem.Rows(0)("payment_type_id").ToString)
            itm.recurr_ini_act = dtitem.Rows(0)("initiate_actuuid").ToString
            itm.recurr_expiry_act = dtitem.Rows(0)("expired_actuuid").ToString
            itm.recurr_memcat_uuid = dtitem.Rows(0)("membercat_uuid").ToString

            itm.allCategories = Val(dtitem.Rows(0)("allcategory").ToString)
            itm.allBranches = Val(dtitem.Rows(0)("allbranch").ToString)

            itm.salesAgentComm = Val(dtitem.Rows(0)("sales_agent_comm_entitle").ToString)
            itm.max_commission = Val(dtitem.Rows(0)("max_commission").ToString)
            itm.max_commission_type = dtitem.Rows(0)("max_commission_type").ToString
            itm.reorder = Val(dtitem.Rows(0)("reorder_level").ToString)
            itm.max_level = Val(dtitem.Rows(0)("max_level").ToString)
            itm.min_price = Val(dtitem.Rows(0)("min_price").ToString)
            itm.physicalCheck = Val(dtitem.Rows(0)("physicalcheck").ToString)

            itm.onhand = 0
            ' On-hand quantity is looked up only for items with physicalCheck set to 1. Other
            ' items report 0.
            If itm.physicalCheck = 1 Then
                itm.onhand = getOnHand(itemuuid)
            End If

            itm.mfgcode = dtitem.Rows(0)("mfgcode").ToString
            itm.serialctrl = Val(dtitem.Rows(0)("serial_ctrl").ToString)
            itm.serialctrlOnline = Val(dtitem.Rows(0)("serial_ctrl_online").ToString)
            itm.MfgExpiryCtrl = Val(dtitem.Rows(0)("mfg_expiry_ctrl").ToString)

            itm.must_change_price = Val(dtitem.Rows(0)("must_change_price").ToString)
            itm.must_change_qty = Val(dtitem.Rows(0)("must_change_qty").ToString)

            itm.unituuid = dtitem.Rows(0)("usageunituuid").ToString
            itm.unitName = dtitem.Rows(0)("unitname").ToString
            itm.display = Val(dtitem.Rows(0)("display").ToString)
            itm.batch = dtitem.Rows(0)("batch").ToString

            itm.tax_code = dtitem.Rows(0)("tax_code").ToString

            itm.imgLoc = ""
            If Not IsDBNull(dtitem.Rows(0)("inv_imagepath")) Then
                itm.imgLoc = dtitem.Rows(0)("inv_imagepath").ToString
            End If
            itm.pos_sequence = Val(dtitem.Rows(0)("pos_sequence").ToString)
            itm.remark = dtitem.Rows(0)("typenote").ToString
            itm.itemtype = dtitem.Rows(0)("typename").ToString
            itm.itemtypeuuid = dtitem.Rows(0)("typeuuid").ToString

            itm.consignment = Val(dtitem.Rows(0)("consignment").ToString)
            itm.reloadCredit = Val(dtitem.Rows(0)("standard_price").ToString)
            itm.redeemable = Val(dtitem.Rows(0)("redeemable").ToString)
            itm.affiliate_model = dtitem.Rows(0)("affiliate_model").ToString

            itm.propertiesid = dtitem.Rows(0)("propertiesid").ToString
            itm.tax_type = dtitem.Rows(0)("tax_type").ToString
            itm.tax_enabled = Val(dtitem.Rows(0)("tax_enabled").ToString)
            itm.tax_amount = Val(dtitem.Rows(0)("tax_amount").ToString)
            itm.barcodeSetName = dtitem.Rows(0)("barcode_set_name").ToString
            itm.barcodeSet = dtitem.Rows(0)("barcodeuuid").ToString

            itm.salesgl = dtitem.Rows(0)("salesgl").ToString
            itm.purchasegl = dtitem.Rows(0)("purchasegl").ToString
            itm.cogsgl = dtitem.Rows(0)("cogsgl").ToString

            itm.status = dtitem.Rows(0)("status").ToString
            itm.tax_gluuid = dtitem.Rows(0)("tax_gluuid").ToString
            itm.itemBtnColour = dtitem.Rows(0)("item_btn_colour").ToString
            itm.CustomExpiryCtrl = dtitem.Rows(0)("custom_expiry_ctrl").ToString
            itm.customerCheck = Val(dtitem.Rows(0)("customer_check").ToString)
            itm.qty_by_time = Val(dtitem.Rows(0)("qty_by_time").ToString)
            itm.add_to_locker = Val(dtitem.Rows(0)("add_to_locker").ToString)
            itm.auto_pettycash_out = Val(dtitem.Rows(0)("auto_pettycash_out").ToString)
            itm.disc_qty_limit = Val(dtitem.Rows(0)("disc_qty_limit2").ToString)
            itm.qty_limit = Val(dtitem.Rows(0)("qty_limit2").ToString)
            itm.non_profit = Val(dtitem.Rows(0)("non_profit").ToString)
            itm.auto_hide = Val(dtitem.Rows(0)("auto_hide").ToString)

            itm.options_limit = Val(dtitem.Rows(0)("options_limit").ToString)
            itm.must_service_by = Val(dtitem.Rows(0)("must_service_by").ToString)
            itm.tourism_tax_enabled = Val(dtitem.Rows(0)("tourism_tax_enabled").ToString)
            itm.tourism_tax_type = dtitem.Rows(0)("tourism_tax_type").ToString
            itm.tourism_tax_amount = Val(dtitem.Rows(0)("tourism_tax_amount").ToString)
            itm.tourism_tax_gluuid = dtitem.Rows(0)("tourism_tax_gluuid").ToString

            itm.add_to_locker_days = Val(dtitem.Rows(0)("add_to_locker_days").ToString)
            itm.price_type = dtitem.Rows(0)("price_type").ToString
            itm.price_type_amount = Val(dtitem.Rows(0)("price_type_amount").ToString)

            itm.weight_kg = Val(dtitem.Rows(0)("weight_kg").ToString)
            itm.length_m = Val(dtitem.Rows(0)("length_m").ToString)
            itm.height_m = Val(dtitem.Rows(0)("height_m").ToString)
            itm.width_m = Val(dtitem.Rows(0)("width_m").ToString)

            itm.shelf_life = Val(dtitem.Rows(0)("shelf_life").ToString)
            itm.auto_add_serv_by = Val(dtitem.Rows(0)("auto_add_serv_by").ToString)
            itm.auto_get_weight = Val(dtitem.Rows(0)("auto_get_weight").ToString)
            itm.website = dtitem.Rows(0)("website").ToString
            itm.uselater = Val(dtitem.Rows(0)("uselater").ToString)
            itm.life_time_qty = Val(dtitem.Rows(0)("life_time_qty").ToString)
            itm.daily_qty = Val(dtitem.Rows(0)("daily_qty").ToString)
            itm.must_change_remark = Val(dtitem.Rows(0)("must_change_remark").ToString)
            itm.workmanship = Val(dtitem.Rows(0)("workmanship").ToString)

            itm.video_link = dtitem.Rows(0)("video_link").ToString
            itm.video_duration = Val(dtitem.Rows(0)("video_duration").ToString)
            itm.block_prepaid = Val(dtitem.Rows(0)("block_prepaid").ToString)
            itm.tax_enabled_input = Val(dtitem.Rows(0)("tax_enabled_input").ToString)
            itm.tax_type_input = Val(dtitem.Rows(0)("tax_type_input").ToString)
            itm.tax_amount_input = Val(dtitem.Rows(0)("tax_amount_input").ToString)
            itm.tax_code_input = Val(dtitem.Rows(0)("tax_code_input").ToString)
            itm.tax_gluuid_input = Val(dtitem.Rows(0)("tax_gluuid_input").ToString)

            ' An empty status is shown as "Active".
            If itm.status = "" Then itm.status = "Active"

            ' A non-empty image path without "\img\" is treated as not yet local. The file is
            ' downloaded through the API by itemuuid, the new path is saved through
            ' WELSALIX3x.updateImagePath, and the item uses that path.
            If Not itm.imgLoc.Contains("\img\") And Not itm.imgLoc = "" Then
                Dim imgPath As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & itm.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, itm.itemuuid, generalImgPath, False)
                WELSALIX3x.updateImagePath(imgPath, itm.itemuuid)
                itm.imgLoc = imgPath
            End If

            itm.barcodeImage = Nothing
            ' A barcode image is drawn only when mfgcode is set. If drawing fails, the user is
            ' told and barcodeImage stays Nothing.
            If Not itm.mfgcode = "" Then
                Try
                    itm.barcodeImage = returnBarcodeFormatImage(itm.mfgcode, 70, 0)
                Catch ex As Exception
                    MsgBox("Invalid characters detected for selected barcode format")
                End Try
            End If

            Dim cmd2 As SqlClient.SqlCommand = getCmd()
            cmd2.Connection.Open()
            cmd2.CommandText = "Select s.itemsetuuid, s.setname, s.priceuuid,s.status, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From  item_set s where s.itemuuid = @itemuuid"
            cmd2.Parameters.AddWithValue("@itemuuid", If(itm.itemuuid, ""))

            Dim sdr2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
            ' Each item_set row overwrites the set fields, so when the item has several sets the
            ' last row read is kept.
            While sdr2.Read
                itm.itemsetuuid = sdr2("itemsetuuid")
                itm.setname = sdr2("setname")
                itm.item_set_colour = sdr2("item_set_colour")
                itm.item_set_sequence = sdr2("item_set_sequence")
                itm.set_status = sdr2("status")
            End While
            sdr2.Close()
            cmd2.Connection.Close()
        End If


        Dim cmd3 As SqlClient.SqlCommand = getCmd()
        cmd3.Connection.Open()

        Dim reader As SqlClient.SqlDataReader

        cmd3.CommandText = "Select i.*, ab.barcode_set_name, ab.barcodeuuid, u.unitname, t.typename, t.typeuuid, coalesce(i.disc_qty_limit, -1) as disc_qty_limit2, coalesce(i.qty_limit, -1) as qty_limit2 From inventoryitem i Left Join a_barcode_setting ab On i.usage5unituuid = ab.barcodeuuid Left Join unit u On i.usageunituuid = u.unituuid Left Join itemtype t On i.inventory = t.typeuuid where i.itemuuid=@itemuuid"
        cmd3.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        reader = cmd3.ExecuteReader
        While reader.Read
        End While
        reader.Close()
        cmd3.Connection.Close()

        ' Returns the item as filled above, or a blank item when the report did not give exactly
        ' one row.
        Return itm
    End Function

End Class
