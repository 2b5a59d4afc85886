' Creates inventory items in the database and supplies helpers that turn a positional string array
' into an item, look up unit and price identifiers, and add or rename units. newItem opens one
' command's connection and runs three inserts on it in order: inventoryitem, then itemprice, then
' schedule_pay_date. The inventoryitem and itemprice rows are tied together by a freshly generated
' itemuuid, and the itemprice and schedule_pay_date rows by a new priceuuid. After that it may
' hand the new price row to updateMemDisc and an opening quantity to inventory3x_cls.receiveItem.
' Each lookup helper gets its own command from getCmd, opens it, runs one statement and closes it.
' insertItemUnit relies on getItemUnitUUID to decide whether a new unit row is needed.
Imports JalveRio.modGlobals
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class clsInventory3x

    ''' <summary>
    ''' Returns the new itemuuid on success, or a string starting with "Error: " on any handled
    ''' failure, so callers must test the prefix. The itemprice argument is read only when
    ''' haveItemprice is True, so in that case it must not be Nothing; otherwise the member access
    ''' throws and the Catch turns it into an error string.
    ''' </summary>
    Public Function newItem(ByVal invItem As item, Optional ByVal haveItemprice As Boolean = False, Optional ByVal itemprice As itemprice = Nothing) As String
        Dim cmd As SqlCommand
        cmd = getCmd()
        ' Open is outside the Try, so a failure to connect propagates to the caller as an
        ' exception instead of becoming an "Error: " string.
        cmd.Connection.Open()
        Try

            ' In VB a Nothing string compares equal to "", so a missing name is rejected here too,
            ' before any query runs.
            If invItem.name = "" Then
                ' There is no Finally block, so every early return has to close the connection
                ' itself.
                cmd.Connection.Close()
                Return "Error: Item name is empty."
            End If

            'Check if item exists
            If getItemExist(invItem.name) = True Then
                ' An existing item with the same name, as reported by getItemExist, stops the
                ' insert before any row is written.
                cmd.Connection.Close()
                Return "Error: Item exists, insert failed."
            End If

            ' Generated here so the same value can be written to inventoryitem and itemprice and
            ' returned to the caller.
            Dim itemuuid As String = Guid.NewGuid.ToString
            Dim priceuuid As String

            ' Sent below as the @inventory parameter, so the item type identifier ends up in the
            ' inventory column.
            Dim typeuuid As String = invItem.itemtypeuuid.ToString
            ' Both values default to "0" and are only replaced by the checks below.
            Dim propertiesid As String = "0"
            Dim uselater As String = "0"

            ' Only positive ids are kept; for example, propertiesid -3 or 0 is written as "0".
            If invItem.propertiesid > 0 Then
                propertiesid = invItem.propertiesid.ToString
            End If

            ' Only the value 1 maps to "1"; any other value, for example 2, is stored as "0".
            If invItem.uselater = 1 Then
                uselater = "1"
            End If

            'insert into inventoryitem
            cmd.CommandText = "INSERT INTO inventoryitem(" & _
                            "itemuuid," & _
                            "companyid, " & _
                            "itemcode, " & _
                            "itemdesc, " & _
                            "salesgl," & _
                            "purchasegl,salesdiscountgl, " & _
                            "purchasediscountgl,cogsgl,usageunituuid,usageqty,categoryuuid,insertby,reorderlevel," & _
                            "physicalcheck, " & _
                            "sellable," & _
                            "asset," & _
                            "serial_ctrl," & _
                            "on_demand, force_serial_inv, force_serial_cs," & _
                            "mfgcode, inv_imagepath, inv_imagepath2, inv_imagepath3,inv_imagepath4," & _
                            "usageqty3,usageqty4,usageqty5," & _
                            "propertiesid,affiliate_model," & _
                            "force_remark,API, " & _
                            "service_charge,service_charge_by,service_charge_enable, partial_delivery, realtimepack, unpack," & _
                            "offline,display,pos_sequence,typenote,inventory,consignment,tax_type,tax_enabled,tax_amount," & _
                            "usage5unituuid,standard_price,redeemable,mfg_expiry_ctrl,must_change_price,serial_ctrl_online," & _
                            "batch,tax_code,datecreation,status,tax_gluuid,item_btn_colour,custom_expiry_ctrl,nickname," & _
                            "customer_check,qty_by_time,add_to_locker,max_commission,must_change_qty,auto_pettycash_out," & _
                            "disc_qty_limit,qty_limit,non_profit,auto_hide,options_limit,must_service_by," & _
                            "tourism_tax_enabled,tourism_tax_type,tourism_tax_amount,tourism_tax_gluuid," & _
                            "add_to_locker_days, price_type, price_type_amount, weight_kg, length_m, height_m, width_m, " & _
                            "shelf_life, auto_add_serv_by, auto_get_weight, website, uselater, life_time_qty, daily_qty, " & _
                            "must_change_remark, workmanship, video_link, video_duration, max_commission_type, block_prepaid," & _
                            "input_tax_enabled,input_tax_type,input_tax_amount,input_tax_code,input_tax_gluuid" & _
                            ")" & _
                            "VALUES('" & itemuuid & "','" & _
                            WELSALIX3x.companyid & "',@itemcode,@itemdesc," & _
                            "@salesgl,@purchasegl,'',''," & _
                            "@cogsgl,@unituuid,'1',@categoryuuid,'" & WELSALIX3x.currentAdminID & "','0','" & _
                            invItem.physicalCheck.ToString & "','1','0',@serial_ctrl,0,'0','0',@mfgcode,'" & _
                            qualifySQL(invItem.imgLoc) & "','','','','','','','" & propertiesid & "',@affiliate_model," & _
                            "'0','','0','0','0','0', '0', '0',1,'" & invItem.display & "','" & invItem.pos_sequence.ToString & "',@typenote,@inventory" & _
                                ", '" & invItem.consignment.ToString & "', @tax_type, '" & invItem.tax_enabled.ToString & "', '" & invItem.tax_amount.ToString & _
                            "',@usage5unituuid, @standard_price, '" & invItem.redeemable.ToString & "', @mfg_expiry_ctrl" & _
                                ", @must_change_price, @serial_ctrl_online, @batch, @tax_code,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "',@status,@tax_gluuid, " & _
                            "@item_btn_colour, @custom_expiry_ctrl, @nickname, '" & invItem.customerCheck.ToString & "', '" & invItem.qty_by_time.ToString & _
                                "', '" & invItem.add_to_locker.ToString & "', @max_commission, @must_change_qty, '" & invItem.auto_pettycash_out.ToString & _
                                "', '" & invItem.disc_qty_limit.ToString & "','" & _
                            invItem.qty_limit.ToString & "','" & invItem.non_profit.ToString & "','" & invItem.auto_hide.ToString & "','" & invItem.options_limit.ToString & "','" & invItem.must_service_by.ToString & "','" & _
                            invItem.tourism_tax_enabled.ToString & "',@tourism_tax_type, '" & invItem.tourism_tax_amount.ToString & "',@tourism_tax_gluuid,'" & invItem.add_to_locker_days.ToString & "',@price_type,'" & _
                                invItem.price_type_amount.ToString & "', '" & invItem.weight_kg.ToString & "', '" & invItem.length_m.ToString & "', '" & invItem.height_m.ToString & "', '" & invItem.width_m.ToString & _
                                "', '" & invItem.shelf_life.ToString & "', '" & invItem.auto_add_serv_by.ToString & "', '" & invItem.auto_get_weight.ToString & "',@website,'" & uselater & "', '" & invItem.life_time_qty.ToString & "', '" & invItem.daily_qty.ToString & _
                                "', '" & invItem.must_change_remark.ToString & "', '" & invItem.workmanship.ToString & "', @video_link, '" & invItem.video_duration.ToString & "', @max_commission_type, '" & invItem.block_prepaid.ToString & "', '" & invItem.tax_enabled_input.ToString & "', @input_tax_type, '" & invItem.tax_amount_input.ToString & "', @input_tax_code, @input_tax_gluuid);"
            ' The INSERT text mixes inline literals with @ placeholders. Each placeholder needs
            ' exactly one AddWithValue call in this block, and the column list and VALUES list
            ' must stay position-aligned. Adding a column therefore means editing both lists and,
            ' if it is parameterised, adding a value here.
            cmd.Parameters.AddWithValue("@itemcode", invItem.name)
            ' If(x, "") replaces Nothing with an empty string, because ADO.NET treats a parameter
            ' whose Value is Nothing as not supplied and the command fails.
            cmd.Parameters.AddWithValue("@itemdesc", If(invItem.desc, ""))
            ' textValue maps Nothing to "" and converts any other value with CStr, for fields that
            ' may be unset.
            cmd.Parameters.AddWithValue("@salesgl", textValue(invItem.salesgl))
            cmd.Parameters.AddWithValue("@purchasegl", textValue(invItem.purchasegl))
            cmd.Parameters.AddWithValue("@cogsgl", textValue(invItem.cogsgl))
            cmd.Parameters.AddWithValue("@unituuid", textValue(invItem.unituuid))
            cmd.Parameters.AddWithValue("@categoryuuid", textValue(invItem.categoryuuid))
            cmd.Parameters.AddWithValue("@serial_ctrl", textValue(invItem.serialctrl))
            cmd.Parameters.AddWithValue("@mfgcode", If(invItem.mfgcode, ""))
            cmd.Parameters.AddWithValue("@affiliate_model", invItem.affiliate_model.ToString)
            ' ToString is called directly here, so a Nothing remark throws and the Catch returns
            ' an error string instead of inserting.
            cmd.Parameters.AddWithValue("@typenote", invItem.remark.ToString)
            cmd.Parameters.AddWithValue("@inventory", typeuuid)
            cmd.Parameters.AddWithValue("@tax_type", invItem.tax_type.ToString)
            ' The column names differ from the item fields: barcodeSet is stored in
            ' usage5unituuid, and reloadCredit goes to standard_price on the next line. Keep these
            ' pairings when editing.
            cmd.Parameters.AddWithValue("@usage5unituuid", invItem.barcodeSet.ToString)
            cmd.Parameters.AddWithValue("@standard_price", invItem.reloadCredit.ToString)
            cmd.Parameters.AddWithValue("@mfg_expiry_ctrl", invItem.MfgExpiryCtrl.ToString)
            cmd.Parameters.AddWithValue("@must_change_price", invItem.must_change_price.ToString)
            cmd.Parameters.AddWithValue("@serial_ctrl_online", textValue(invItem.serialctrlOnline))
            cmd.Parameters.AddWithValue("@batch", textValue(invItem.batch))
            cmd.Parameters.AddWithValue("@tax_code", textValue(invItem.tax_code))
            cmd.Parameters.AddWithValue("@status", textValue(invItem.status))
            cmd.Parameters.AddWithValue("@tax_gluuid", textValue(invItem.tax_gluuid))
            cmd.Parameters.AddWithValue("@item_btn_colour", textValue(invItem.itemBtnColour))
            cmd.Parameters.AddWithValue("@custom_expiry_ctrl", textValue(invItem.CustomExpiryCtrl))
            cmd.Parameters.AddWithValue("@nickname", If(invItem.nickname, ""))
            cmd.Parameters.AddWithValue("@max_commission", invItem.max_commission.ToString)
            cmd.Parameters.AddWithValue("@must_change_qty", invItem.must_change_qty.ToString)
            cmd.Parameters.AddWithValue("@tourism_tax_type", invItem.tourism_tax_type.ToString)
            cmd.Parameters.AddWithValue("@tourism_tax_gluuid", invItem.tourism_tax_gluuid.ToString)
            cmd.Parameters.AddWithValue("@price_type", textValue(invItem.price_type))
            cmd.Parameters.AddWithValue("@website", If(invItem.website, ""))
            cmd.Parameters.AddWithValue("@video_link", invItem.video_link.ToString)
            cmd.Parameters.AddWithValue("@max_commission_type", invItem.max_commission_type.ToString)
            cmd.Parameters.AddWithValue("@input_tax_type", invItem.tax_type_input.ToString)
            cmd.Parameters.AddWithValue("@input_tax_code", invItem.tax_code_input.ToString)
            cmd.Parameters.AddWithValue("@input_tax_gluuid", invItem.tax_gluuid_input.ToString)

            ' Writes the inventoryitem row. The itemprice insert that follows references the same
            ' itemuuid.
            cmd.ExecuteNonQuery()
            ' The same command object is reused for the next statements, so its parameters are
            ' cleared; adding a name that is already present would create a duplicate.
            cmd.Parameters.Clear()

            'insert into itemprice
            priceuuid = Guid.NewGuid.ToString
            ' Val gives 0 for "" or non-numeric text, so a blank or zero selling quantity, for
            ' example "", is stored as 1.
            If Val(invItem.sellingqty) <= 0 Then
                invItem.sellingqty = 1
            End If
            ' Builds the price row for the new item at WELSALIX3x.locuuid, with itemid NULL and
            ' qtyto and min_qty fixed at -1. The generated priceuuid is reused by the
            ' schedule_pay_date insert and the optional price update below.
            cmd.CommandText = "INSERT INTO itemprice(priceuuid,itemid,itemuuid,locuuid,price,companyid,qty,selling_unit,pricechangeable," & _
                                "currency,price_agent,payment_type_id,pay_alert,membership_category_uuid,allbranch,allcategory,cost,costtype,reorder_level,price_title," & _
                                "sales_agent_comm_entitle,discounttype,discount,discount1,discount2,min_price,datecreation,qtyto,min_qty,max_level) " & _
                                "VALUES('" & priceuuid & "',NULL,'" & itemuuid & "','" & WELSALIX3x.locuuid & "',@price" & _
                                "," & WELSALIX3x.companyid & ",'" & invItem.sellingqty.ToString & "',@selling_unit,'" & invItem.price_changable & "',NULL,NULL,'" & invItem.payment_type & "',NULL,NULL,'" & invItem.allBranches.ToString & "','" & invItem.allCategories.ToString & "',@cost,@costtype,'" & _
                                invItem.reorder.ToString & "',@price_title, '" & invItem.salesAgentComm.ToString & "',@discounttype,'" & invItem.discount & "','" & invItem.discount1 & "','" & invItem.discount2 & "','" & invItem.min_price & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','-1','-1','" & invItem.max_level & "')"
            cmd.Parameters.AddWithValue("@price", textValue(invItem.price))
            ' The selling unit is the same unituuid that was written as the usage unit in
            ' inventoryitem.
            cmd.Parameters.AddWithValue("@selling_unit", textValue(invItem.unituuid))
            cmd.Parameters.AddWithValue("@cost", textValue(invItem.cost))
            cmd.Parameters.AddWithValue("@costtype", textValue(invItem.costtype))
            cmd.Parameters.AddWithValue("@price_title", invItem.price_title.ToString)
            cmd.Parameters.AddWithValue("@discounttype", textValue(invItem.discounttype))
            ' Parameters are cleared again after this insert so the schedule_pay_date statement
            ' starts with an empty parameter set.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Links the item's payment type to the new priceuuid, with pay_alert_type_id fixed at
            ' 1. The three action and category values come from the item's recurr_ fields.
            cmd.CommandText = "INSERT INTO schedule_pay_date(payment_type_id, itemuuid, companyid, priceuuid, pay_alert_type_id, initiate_actuuid,expired_actuuid, membercat_uuid) values ('" &
                              invItem.payment_type.ToString & "'," &
                              "@itemuuid,'" &
                              WELSALIX3x.companyid & "','" &
                              priceuuid & "'," &
                              "1," &
                              "@initiate_actuuid," &
                              "@expired_actuuid," &
                              "@membercat_uuid)"
            cmd.Parameters.AddWithValue("@itemuuid", textValue(invItem.itemuuid))
            cmd.Parameters.AddWithValue("@initiate_actuuid", textValue(invItem.recurr_ini_act))
            cmd.Parameters.AddWithValue("@expired_actuuid", textValue(invItem.recurr_expiry_act))
            cmd.Parameters.AddWithValue("@membercat_uuid", textValue(invItem.recurr_memcat_uuid))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


            '*************************** NOW update into itemprice *************************
            If haveItemprice = True Then
                ' Stores the new priceuuid on the item so that updateMemDisc works on the
                ' itemprice row inserted above.
                invItem.priceuuid = priceuuid
                ' Combines values from the optional itemprice with the item's unit, cost and
                ' branch and category flags. The final argument becomes True only when
                ' pricechangeable equals 1.
                updateMemDisc(invItem.priceuuid, itemprice.itemuuid, itemprice.price.ToString, itemprice.membership_category_uuid, itemprice.discount.ToString, itemprice.discounttype, invItem.unituuid, itemprice.effective_fr, itemprice.effective_to, itemprice.min_qty, invItem.costtype, invItem.cost, itemprice.qty_change, itemprice.time_from, itemprice.time_to, itemprice.promo_time_type, itemprice.membership_fixprice.ToString, itemprice.membership_fixprice_enable, itemprice.price_title, invItem.allBranches, invItem.allCategories, itemprice.qty, itemprice.qtyto, itemprice.effective_weekdays, "-1", "", "", "", "", itemprice.pricecode, itemprice.pricechangeable = 1)
            End If

            ' Stock is received only for a positive opening quantity. The value is cost times
            ' quantity, for example cost "2.50" and initialonhand "4" give 10.
            If Val(invItem.initialonhand) > 0 Then
                inventory3x_cls.receiveItem(itemuuid, WELSALIX3x.locuuid, invItem.initialonhand, Val(invItem.cost) * Val(invItem.initialonhand), "Initial on hand quantity", Date.MinValue, Date.MinValue, "", "", "", "", Date.MinValue, 0, "", "", "", "", Date.MinValue, "", "", Date.MinValue, "", "", Date.MinValue, "")
            End If

            cmd.Connection.Close()

            ' This is the only success return, and it gives back the generated itemuuid.
            Return itemuuid

        Catch ex As Exception
            cmd.Connection.Close()
            ' Uses the same "Error: " prefix as the early returns, so callers can treat both kinds
            ' of failure alike.
            Return "Error: " & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Fills the ByRef item from fixed array positions 0 to 88, so the array needs at least 89
    ''' elements. A shorter array, or text that the Int32 or Decimal helpers cannot parse, ends in
    ''' the Catch, which returns the message with the item only partly filled. On success the
    ''' function reaches End Function without a Return and so yields Nothing.
    ''' </summary>
    Public Function convertStringToItem(ByVal itemString() As String, ByRef item As item) As String
        Try
            item.name = itemString(0)  '0
            item.nickname = itemString(1) '1
            item.imgLoc = itemString(2)
            item.desc = itemString(3)
            item.desc2 = itemString(4)
            item.mfgcode = itemString(5)
            item.categoryuuid = itemString(6)
            item.category = itemString(7)
            item.unituuid = itemString(8)
            item.price = itemString(9)
            item.priceuuid = itemString(10)
            item.onhand = itemString(11)
            item.initialonhand = itemString(12)
            item.itemuuid = itemString(13)
            ' convertStringToInt32 turns "" into 0 but throws on text such as "1.5" or "abc", and
            ' that exception is caught below.
            item.physicalCheck = convertStringToInt32(itemString(14))
            item.unitName = itemString(15)
            item.cost = itemString(16)
            item.costtype = itemString(17)
            item.display = convertStringToInt32(itemString(18))
            item.pos_sequence = convertStringToInt32(itemString(19))
            item.price_changable = convertStringToInt32(itemString(20))
            ' Val is more forgiving than the Int32 helper: "abc" gives 0 and "12abc" gives 12,
            ' with no exception.
            item.sellingqty = Val(itemString(21))
            item.discount = Val(itemString(22))
            item.discount1 = Val(itemString(23))
            item.discount2 = Val(itemString(24))
            item.discounttype = itemString(25)
            ' Positions 26 and 27 are not read; the promotion dates are always reset to Nothing.
            item.promoFr = Nothing
            item.promoTo = Nothing
            item.tax_type = itemString(28)
            item.tax_enabled = convertStringToInt32(itemString(29))
            item.tax_amount = convertStringToDecimal(itemString(30))
            item.reorder = convertStringToInt32(itemString(31))
            item.serialctrl = itemString(32)
            item.serialctrlOnline = itemString(33)
            item.batch = itemString(34)
            item.MfgExpiryCtrl = itemString(35)
            item.CustomExpiryCtrl = itemString(36)
            item.must_change_price = itemString(37)
            item.must_change_qty = itemString(38)
            item.remark = itemString(39)
            item.itemtype = itemString(40)
            item.itemtypeuuid = itemString(41)
            item.price_title = itemString(42)
            item.payment_type = convertStringToInt32(itemString(43))
            item.pay_alert = convertStringToInt32(itemString(44))
            item.recurr_ini_act = itemString(45)
            item.recurr_expiry_act = itemString(46)
            item.recurr_memcat_uuid = itemString(47)
            item.consignment = convertStringToInt32(itemString(48))
            item.barcodeSet = itemString(49)
            item.barcodeSetName = itemString(50)
            ' Position 51 is not read either, and the image is cleared.
            item.barcodeImage = Nothing
            item.allCategories = convertStringToInt32(itemString(52))
            item.allBranches = convertStringToInt32(itemString(53))
            item.salesAgentComm = convertStringToInt32(itemString(54))
            item.max_commission = itemString(55)
            item.reloadCredit = itemString(56)
            item.redeemable = convertStringToInt32(itemString(57))
            item.affiliate_model = itemString(58)
            item.propertiesid = convertStringToInt32(itemString(59))
            item.weight_kg = Val(itemString(60))
            item.length_m = Val(itemString(61))
            item.height_m = Val(itemString(62))
            item.width_m = Val(itemString(63))
            item.locuuid = itemString(64)
            item.tax_code = itemString(65)
            item.min_price = Val(itemString(66))
            item.salesgl = itemString(67)
            item.purchasegl = itemString(68)
            item.cogsgl = itemString(69)
            item.status = itemString(70)
            item.tax_gluuid = itemString(71)
            item.custom_expiry_on_the_fly = convertStringToInt32(itemString(72))
            item.itemBtnColour = itemString(73)
            item.customerCheck = convertStringToInt32(itemString(74))
            item.qty_by_time = convertStringToInt32(itemString(75))
            item.add_to_locker = convertStringToInt32(itemString(76))
            item.max_level = convertStringToInt32(itemString(77))
            item.auto_pettycash_out = convertStringToInt32(itemString(78))
            item.disc_qty_limit = Val(itemString(79))
            item.qty_limit = Val(itemString(80))
            item.non_profit = convertStringToInt32(itemString(81))
            item.auto_hide = convertStringToInt32(itemString(82))
            item.options_limit = convertStringToInt32(itemString(83))
            item.must_service_by = convertStringToInt32(itemString(84))
            item.tourism_tax_enabled = convertStringToInt32(itemString(85))
            item.tourism_tax_type = itemString(86)
            item.tourism_tax_amount = Val(itemString(87))
            item.tourism_tax_gluuid = itemString(88)
            ' The fields from here on are not taken from the array. Each is reset to a fixed
            ' default, so any earlier values on the passed item are overwritten.
            item.add_to_locker_days = 0
            item.price_type = ""
            item.price_type_amount = 0
            item.shelf_life = 0
            item.auto_add_serv_by = 0
            item.auto_get_weight = 0
            item.website = ""
            item.uselater = 0
            item.life_time_qty = 0
            item.daily_qty = 0
            item.must_change_remark = 0
            item.workmanship = 0
            item.video_link = ""
            item.video_duration = 0
            ' The commission type defaults to the text "Percentage", not to an empty string.
            item.max_commission_type = "Percentage"
            item.block_prepaid = 0
            item.tax_enabled_input = 0
            item.tax_type_input = ""
            item.tax_amount_input = 0
            item.tax_code_input = ""
            item.tax_gluuid_input = ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' A Nothing or empty string gives 0. Other text must be a whole number in Int32 range, or
    ''' Convert.ToInt32 throws.
    ''' </summary>
    Private Function convertStringToInt32(ByVal value As String) As Int32
        If value <> "" Then
            Return Convert.ToInt32(value)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Guards only against Nothing. CStr of DBNull.Value throws InvalidCastException, so database
    ''' nulls must be handled before calling this.
    ''' </summary>
    Private Function textValue(ByVal value As Object) As String
        If value Is Nothing Then
            Return ""
        End If
        Return CStr(value)
    End Function
    ''' <summary>
    ''' Uses the same empty-gives-0 rule as the Int32 helper. Non-empty text is parsed by
    ''' Convert.ToDecimal with the current culture.
    ''' </summary>
    Private Function convertStringToDecimal(ByVal value As String) As Decimal
        If value <> "" Then
            Return Convert.ToDecimal(value)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when no unit matches, because ExecuteScalar then has no row. COALESCE only
    ''' covers a NULL unituuid in a matching row, which keeps DBNull out of the String assignment.
    ''' </summary>
    Public Function getItemUnitUUID(ByVal itemUnitName As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(unituuid,'') from unit where unitname=@unitname and companyid=" + companyid
        cmd.Parameters.AddWithValue("@unitname", If(itemUnitName, ""))
        Dim uuid As String = cmd.ExecuteScalar

        cmd.Connection.Close()
        Return uuid

    End Function

    ''' <summary>
    ''' Returns the priceuuid of the first row that ExecuteScalar reads, even when the item has
    ''' several price rows. A missing row is turned into "" here.
    ''' </summary>
    Public Function getPriceUUID(ByVal itemuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select priceuuid from itemprice where itemuuid=@itemuuid and companyid=" + companyid
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim uuid As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        If uuid Is Nothing Then
            Return ""
        End If
        Return uuid
    End Function
    ''' <summary>
    ''' Unlike getPriceUUID, this returns Nothing rather than "" when no price row matches.
    ''' </summary>
    Public Function getPriceTitle(ByVal priceuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select price_title from itemprice where priceuuid=@priceuuid and companyid=" + companyid
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
        Dim title As String = cmd.ExecuteScalar
        cmd.Connection.Close()

        Return title

    End Function

    ''' <summary>
    ''' Returns the new unit's uuid only when a row was inserted; an existing unit gives "", not its
    ''' uuid. The check works for a Nothing lookup result as well, because VB compares Nothing equal
    ''' to "".
    ''' </summary>
    Public Function insertItemUnit(ByVal itemUnitName As String) As String
        Dim uuid As String = getItemUnitUUID(itemUnitName)
        insertItemUnit = ""
        If uuid = "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            uuid = Guid.NewGuid.ToString()

            ' New units are written with unitid '0' and offline 1, while renames in updateItemUnit
            ' set offline to 2.
            cmd.CommandText = "INSERT into unit (unitid, unituuid, unitname, companyid,offline) values ('0','" + uuid + "',@unitname,'" + WELSALIX3x.companyid + "',1)"
            cmd.Parameters.AddWithValue("@unitname", If(itemUnitName, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            insertItemUnit = uuid
        End If
    End Function

    ''' <summary>
    ''' Does nothing when unituuid is empty, and returns True whenever it returns normally, so the
    ''' result does not show whether any row was updated.
    ''' </summary>
    Public Function updateItemUnit(ByVal itemUnitName As String, ByVal unituuid As String) As Boolean
        If unituuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update unit set unitname=@unitname, offline=2 where unituuid=@unituuid"
            cmd.Parameters.AddWithValue("@unitname", If(itemUnitName, ""))
            cmd.Parameters.AddWithValue("@unituuid", unituuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
        Return True

    End Function


End Class
