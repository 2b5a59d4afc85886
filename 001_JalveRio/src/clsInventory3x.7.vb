' Partial class methods that save an inventory item's master row and its itemprice row to SQL
' Server, and answer flag lookups on inventoryitem. updateItem first confirms the item exists. It
' then updates the price row one changed column at a time, or inserts a new price row when the
' item has no priceuuid. After that it rewrites the inventoryitem row in full. updateItemPrice is
' a narrower path that touches only price and the offline marker. Each method opens and closes its
' own connection on the command from getCmd, so no open state is shared between calls.
Imports System.Data.SqlClient
Partial Public Class clsInventory3x

#Region "Item & Itemprive"
    ''' <summary>
    ''' Returns False without writing when name or itemuuid is empty, or when the stored itemcode is
    ''' blank; otherwise it writes and returns True. When haveItemprice is True, itemprice must be
    ''' supplied, because its members are read without a Nothing check.
    ''' </summary>
    Public Function updateItem(invItem As item, Optional haveItemprice As Boolean = False, Optional itemprice As itemprice = Nothing) As Boolean
        If invItem.name = "" Or invItem.itemuuid = "" Then Return False

        Dim cmd As SqlCommand = getCmd()
        Dim itemuuid As String
        cmd.Connection.Open()
        cmd.CommandText = "Select itemcode,offline from inventoryitem where itemuuid= '" & invItem.itemuuid & "'"
        Dim rs As SqlDataReader = cmd.ExecuteReader
        ' The result of Read is not checked; if no row matches itemuuid, reading the column below
        ' throws instead of returning False.
        rs.Read()
        If rs.Item("itemcode").ToString = "" Then
            rs.Close()
            cmd.Connection.Close()
            Return False
        End If
        ' The value "2" is written to the offline column of every row this method updates, both
        ' itemprice and inventoryitem.
        Dim online As String = "2"
        rs.Close()
        ' Set only when costtype changes to "Average Cost". It triggers the average-cost
        ' recalculation after both price updates have run.
        Dim avgCostExist As Boolean = False
        If invItem.priceuuid <> "" Then
            Dim priceuuid = invItem.priceuuid
            ' COALESCE turns a null price into '' and a null up_net into 0, so a missing value
            ' compares as empty rather than failing.
            cmd.CommandText = "Select COALESCE(price, '') as price, COALESCE(up_net,0) as up_net from itemprice where priceuuid= '" & priceuuid & "'"
            Dim costtype As String
            Dim price As String = ""
            Dim up_net As Double = 0
            rs = cmd.ExecuteReader
            ' The loop keeps the last row read. With no matching row, price stays "" and up_net
            ' stays 0, so any incoming price counts as changed.
            While rs.Read
                price = rs.Item("price").ToString
                up_net = Val(rs.Item("up_net").ToString)
            End While
            rs.Close()
            ' curr_price collects SET fragments for the update scoped to priceuuid. curr_others
            ' collects those applied to all of the item's price rows, optionally filtered by
            ' location.
            Dim curr_price As String = ""
            Dim curr_others As String = ""
            ' "N/A" means leave the price unchanged. The comparison is on text: stored "10.50"
            ' against incoming "10.5" counts as a change and writes price='10.5'.
            If price <> invItem.price And invItem.price <> "N/A" Then
                curr_price = curr_price & " , price='" & invItem.price & "' "
                ' up_net follows the new price only when its stored value is positive; a zero or
                ' null up_net is left alone.
                If up_net > 0 Then
                    curr_price = curr_price & " , up_net='" & invItem.price & "' "
                End If
            End If
            cmd.CommandText = "Select COALESCE(reorder_level,'') from itemprice where priceuuid= '" & priceuuid & "'"
            ' A null reorder_level becomes '' and then 0 through Val, so an item with reorder 0
            ' sees no change against a null column.
            Dim reorderlvl As Integer = CInt(Val(cmd.ExecuteScalar.ToString))
            If reorderlvl <> invItem.reorder Then
                curr_others = curr_others & " , reorder_level='" & invItem.reorder.ToString & "' "
            End If
            cmd.CommandText = "Select COALESCE(max_level,'') from itemprice where priceuuid= '" & priceuuid & "'"
            Dim max_lvl As Integer = CInt(Val(cmd.ExecuteScalar.ToString))
            If max_lvl <> invItem.max_level Then
                curr_others = curr_others & " , max_level='" & invItem.max_level.ToString & "' "
            End If
            cmd.CommandText = "Select COALESCE(cost,'') from itemprice where priceuuid= '" & priceuuid & "'"
            ' Cost is compared as trimmed text, and "N/A" skips it, the same way price does.
            Dim costprice As String = Trim(cmd.ExecuteScalar.ToString)
            If costprice <> invItem.cost And invItem.cost <> "N/A" Then
                curr_price = curr_price & " , cost='" & invItem.cost & "' "
            End If
            cmd.CommandText = "Select COALESCE(price_title,'') from itemprice where priceuuid= '" & priceuuid & "'"
            Dim price_title_name As String = Trim(cmd.ExecuteScalar.ToString)
            If price_title_name <> invItem.price_title Then
                curr_price = curr_price & " , price_title='" & invItem.price_title & "' "
            End If
            cmd.CommandText = "Select COALESCE(pricechangeable,0) from itemprice where priceuuid= '" & priceuuid & "'"
            Dim pricechangeable As Integer = CInt(Val(cmd.ExecuteScalar.ToString))
            If pricechangeable <> invItem.price_changable Then
                curr_price = curr_price & " , pricechangeable = '" & invItem.price_changable & "' "
            End If
            cmd.CommandText = "Select COALESCE(discounttype,'') from itemprice where priceuuid= '" & priceuuid & "'"
            Dim discountType As String = cmd.ExecuteScalar.ToString
            ' A Nothing discounttype on the item leaves the stored value alone, even when the
            ' stored value is non-empty.
            If discountType <> invItem.discounttype AndAlso invItem.discounttype IsNot Nothing Then
                curr_price = curr_price & " , discounttype = '" & invItem.discounttype.ToString & "' "
            End If
            cmd.CommandText = "Select COALESCE(discount,0) from itemprice where priceuuid= '" & priceuuid & "'"
            Dim discount As Double = Val(cmd.ExecuteScalar.ToString)
            If discount <> invItem.discount Then
                cmd.CommandText = "UPDATE itemprice set discount = '" & invItem.discount.ToString & "',offline=" & online & " where  priceuuid ='" & invItem.priceuuid & "' "
                cmd.ExecuteNonQuery()
                curr_price = curr_price & " , discount = '" & invItem.discount.ToString & "' "
            End If
            cmd.CommandText = "Select COALESCE(discount1,0) from itemprice where priceuuid= '" & priceuuid & "'"
            Dim dis1 = Val(cmd.ExecuteScalar.ToString)
            If dis1 <> invItem.discount1 Then
                curr_price = curr_price & " , discount1 = '" & invItem.discount1.ToString & "' "
            End If
            cmd.CommandText = "Select COALESCE(discount2,0) from itemprice where priceuuid= '" & priceuuid & "'"
            Dim dis2 = Val(cmd.ExecuteScalar.ToString)
            If dis2 <> invItem.discount2 Then
                curr_price = curr_price & " , discount2 = '" & invItem.discount2.ToString & "' "
            End If
            cmd.CommandText = "Select COALESCE(costtype,'') from itemprice where priceuuid= '" & priceuuid & "'"
            costtype = Trim(cmd.ExecuteScalar.ToString)
            ' Any costtype difference is written. Only a change to exactly "Average Cost" sets the
            ' recalculation flag.
            If costtype <> invItem.costtype Then
                curr_price = curr_price & " , costtype = '" & invItem.costtype.ToString & "' "
                If invItem.costtype.ToString = "Average Cost" Then
                    avgCostExist = True
                End If
            End If
            ' When locuuid is empty, the item-wide update below touches every price row of the
            ' item. Otherwise it touches only the rows for that location.
            Dim locAndPriceuuid As String = ""
            If invItem.locuuid <> "" Then
                locAndPriceuuid = " and locuuid ='" & invItem.locuuid & "' "
            End If

            ' Two updates with different scope. This one applies the agent commission and the
            ' reorder/max levels by itemuuid, and by location when given. The next one applies the
            ' remaining fields and every curr_price change only to the row with this priceuuid.
            cmd.CommandText = "UPDATE itemprice set sales_agent_comm_entitle = '" & invItem.salesAgentComm & "', dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' " & curr_others & " where itemuuid ='" & invItem.itemuuid & "' " & locAndPriceuuid & ";"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE itemprice set allcategory = '" & invItem.allCategories & "', allbranch = '" & invItem.allBranches & "', min_price = '" & invItem.min_price & "', offline=" & online & ", dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' " & curr_price & " where priceuuid ='" & invItem.priceuuid & "' "
            cmd.ExecuteNonQuery()

            ' Runs after both updates, so any stored costtype it reads is already "Average Cost".
            If avgCostExist = True Then invItem_dll.recalculateAVGCost(invItem.itemuuid)

            ' The existing priceuuid is passed as the first argument, together with fixed "-1" and
            ' empty-string arguments.
            If haveItemprice = True Then
                updateMemDisc(invItem.priceuuid, itemprice.itemuuid, itemprice.price.ToString, itemprice.membership_category_uuid, itemprice.discount.ToString, itemprice.discounttype, invItem.unituuid, itemprice.effective_fr, itemprice.effective_to, itemprice.min_qty, invItem.costtype, invItem.cost, CStr(itemprice.qty_change), itemprice.time_from, itemprice.time_to, itemprice.promo_time_type, itemprice.membership_fixprice.ToString, itemprice.membership_fixprice_enable <> 0, itemprice.price_title, invItem.allBranches <> 0, invItem.allCategories <> 0, itemprice.qty, itemprice.qtyto, itemprice.effective_weekdays, "-1", "", "", "", "", itemprice.pricecode, itemprice.pricechangeable = 1)

            End If
        Else
            ' The new GUID held in the local itemuuid becomes the priceuuid of the inserted row.
            ' The item's own uuid goes into the itemuuid column.
            itemuuid = Guid.NewGuid.ToString()


            ' An empty, non-numeric, zero or negative selling quantity becomes 1; for example ""
            ' gives Val 0 and is stored as 1.
            If Val(invItem.sellingqty) <= 0 Then
                invItem.sellingqty = 1
            End If
            ' Price and cost pass through Val, so "N/A" or "" is stored as 0. Location and company
            ' come from WELSALIX3x, and qtyto and min_qty are fixed at -1.
            cmd.CommandText = "INSERT INTO itemprice(priceuuid,itemid,itemuuid,locuuid,price,companyid,qty,selling_unit,pricechangeable,currency,price_agent,payment_type_id,pay_alert,membership_category_uuid,allbranch,allcategory,cost,costtype,reorder_level,price_title,sales_agent_comm_entitle,discounttype,discount,discount1,discount2,min_price,datecreation,qtyto,min_qty,max_level) VALUES('" & itemuuid & "',NULL,'" & invItem.itemuuid & "','" & WELSALIX3x.locuuid & "','" & Val(invItem.price).ToString & "'," & WELSALIX3x.companyid & ",'" & invItem.sellingqty.ToString & "','" & invItem.unituuid & "','" & invItem.price_changable & "',NULL,NULL,'" & invItem.payment_type & "',NULL,NULL,'" & invItem.allBranches.ToString & "','" & invItem.allCategories.ToString & "','" & Val(invItem.cost).ToString & "','" & invItem.costtype & "','" & invItem.reorder.ToString & "',N'" & invItem.price_title.ToString & "', '" & invItem.salesAgentComm.ToString & "','" & invItem.discounttype & "','" & invItem.discount & "','" & invItem.discount1 & "','" & invItem.discount2 & "','" & invItem.min_price & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','-1','-1','" & invItem.max_level & "')"
            cmd.ExecuteNonQuery()
            If haveItemprice = True Then
                ' The same call as in the update branch, but keyed by the newly created price
                ' uuid.
                updateMemDisc(itemuuid, itemprice.itemuuid, itemprice.price.ToString, itemprice.membership_category_uuid, itemprice.discount.ToString, itemprice.discounttype, invItem.unituuid, itemprice.effective_fr, itemprice.effective_to, itemprice.min_qty, invItem.costtype, invItem.cost, CStr(itemprice.qty_change), itemprice.time_from, itemprice.time_to, itemprice.promo_time_type, itemprice.membership_fixprice.ToString, itemprice.membership_fixprice_enable <> 0, itemprice.price_title, invItem.allBranches <> 0, invItem.allCategories <> 0, itemprice.qty, itemprice.qtyto, itemprice.effective_weekdays, "-1", "", "", "", "", itemprice.pricecode, itemprice.pricechangeable = 1)

            End If
        End If

        Dim propID As String = ""

        ' Zero or negative propertiesid is stored as "0".
        If invItem.propertiesid > 0 Then propID = invItem.propertiesid.ToString Else propID = "0"

        ' imgLoc collects optional SET fragments for the image path and the GL columns, each added
        ' only when non-empty, so an empty value keeps the stored column. Only the image path goes
        ' through qualifySQL.
        Dim imgLoc As String = ""
        If invItem.imgLoc <> "" Then imgLoc = imgLoc & ", inv_imagepath='" & qualifySQL(invItem.imgLoc) & "' "
        If invItem.salesgl <> "" Then imgLoc = imgLoc & ", salesgl='" & invItem.salesgl & "' "
        If invItem.purchasegl <> "" Then imgLoc = imgLoc & ", purchasegl='" & invItem.purchasegl & "' "
        If invItem.cogsgl <> "" Then imgLoc = imgLoc & ", cogsgl='" & invItem.cogsgl & "' "
        If invItem.tax_gluuid <> "" Then imgLoc = imgLoc & ", tax_gluuid='" & invItem.tax_gluuid & "' "
        Dim uselater As String = "0"
        ' Only a uselater of exactly 1 stores "1"; every other value stores "0".
        If invItem.uselater = 1 Then uselater = "1"


        ' Runs in both branches and overwrites every listed column every time, unlike the price
        ' row, which changes per column. Text columns carry the N prefix; barcodeSet is stored in
        ' usage5unituuid and reloadCredit in standard_price.
        cmd.CommandText = "UPDATE inventoryitem set itemcode = N'" & invItem.name & "', nickname = N'" & invItem.nickname & "', itemdesc=N'" & invItem.desc & "', usageunituuid='" & invItem.unituuid & "',categoryuuid='" & invItem.categoryuuid & "', mfgcode='" & invItem.mfgcode & "', pos_sequence='" & invItem.pos_sequence.ToString & "', display='" & invItem.display.ToString & "', typenote='" & invItem.remark.ToString & "', inventory='" & invItem.itemtypeuuid.ToString & "', offline='" & online & "', consignment='" & invItem.consignment.ToString & "', tax_type='" & invItem.tax_type.ToString & "', tax_enabled='" & invItem.tax_enabled.ToString & "', tax_amount='" & invItem.tax_amount.ToString & "', usage5unituuid='" & invItem.barcodeSet.ToString & "', standard_price='" & invItem.reloadCredit.ToString & "', redeemable='" & invItem.redeemable.ToString & "', propertiesid='" & propID & "', affiliate_model='" & invItem.affiliate_model.ToString & "', mfg_expiry_ctrl='" & invItem.MfgExpiryCtrl.ToString & "', tax_code='" & invItem.tax_code & "', must_change_price='" & invItem.must_change_price & "', must_change_qty='" & invItem.must_change_qty & "', dateupdate='" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', status='" & invItem.status & "', item_btn_colour='" & invItem.itemBtnColour & "', custom_expiry_ctrl='" & invItem.CustomExpiryCtrl & "', customer_check='" & invItem.customerCheck.ToString & "', qty_by_time='" & invItem.qty_by_time.ToString & "', add_to_locker='" & invItem.add_to_locker.ToString & "', max_commission='" & invItem.max_commission.ToString & "', auto_pettycash_out='" & invItem.auto_pettycash_out.ToString & "', disc_qty_limit='" & invItem.disc_qty_limit.ToString & "', qty_limit='" & invItem.qty_limit.ToString & "', non_profit='" & invItem.non_profit.ToString & "', auto_hide='" & invItem.auto_hide.ToString & "', options_limit='" & invItem.options_limit.ToString & "', must_service_by='" & invItem.must_service_by.ToString & "', tourism_tax_enabled='" & invItem.tourism_tax_enabled.ToString & "', tourism_tax_type='" & invItem.tourism_tax_type.ToString & "', tourism_tax_amount='" & invItem.tourism_tax_amount.ToString & "', tourism_tax_gluuid='" & invItem.tourism_tax_gluuid.ToString & "', add_to_locker_days='" & invItem.add_to_locker_days.ToString & "', price_type='" & invItem.price_type.ToString & "', price_type_amount='" & invItem.price_type_amount.ToString & "', weight_kg='" & invItem.weight_kg.ToString & "', length_m='" & invItem.length_m.ToString & "', height_m='" & invItem.height_m.ToString & "', width_m='" & invItem.width_m.ToString & "', shelf_life='" & invItem.shelf_life.ToString & "', website='" & invItem.website.ToString & "', uselater='" & uselater & "', auto_add_serv_by='" & invItem.auto_add_serv_by.ToString & "', auto_get_weight='" & invItem.auto_get_weight.ToString & "', life_time_qty='" & invItem.life_time_qty.ToString & "', daily_qty='" & invItem.daily_qty.ToString & "', must_change_remark='" & invItem.must_change_remark.ToString & "', workmanship='" & invItem.workmanship.ToString & "', video_link='" & invItem.video_link.ToString & "', video_duration='" & invItem.video_duration.ToString & "', max_commission_type='" & invItem.max_commission_type.ToString & "', block_prepaid='" & invItem.block_prepaid.ToString & "', input_tax_enabled='" & invItem.tax_enabled_input.ToString & "', input_tax_type='" & invItem.tax_type_input.ToString & "', input_tax_amount='" & invItem.tax_amount_input.ToString & "', input_tax_code='" & invItem.tax_code_input.ToString & "', input_tax_gluuid='" & invItem.tax_gluuid_input.ToString & "' " & imgLoc & " where itemuuid='" & invItem.itemuuid & "'"
        cmd.ExecuteNonQuery()
        ' When isOldPriceFormatExist is False, the selling unit of all the item's price rows is
        ' brought in line with the item's usage unit.
        Dim isNewMasterprice = Not isOldPriceFormatExist(invItem.itemuuid)

        If isNewMasterprice = True Then
            cmd.CommandText = "update itemprice set selling_unit = '" & invItem.unituuid & "' where itemuuid = '" & invItem.itemuuid & "';"
            cmd.ExecuteNonQuery()
        End If

        ' The connection is closed only on this path and on the early-return path; an exception
        ' leaves it to the caller.
        cmd.Connection.Close()

        Return True
    End Function
    ''' <summary>
    ''' Returns False on an empty name, a blank itemcode or any exception; the exception message is
    ''' shown in a message box. An empty itemuuid is not rejected up front.
    ''' </summary>
    Public Function updateItemPrice(invItem As item) As Boolean
        If invItem.name = "" Then Return False

        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select itemcode,offline from inventoryitem where itemuuid= '" & invItem.itemuuid & "'"
            Dim rs As SqlDataReader = cmd.ExecuteReader
            rs.Read()
            If rs.Item("itemcode").ToString = "" Then
                rs.Close()
                cmd.Connection.Close()
                Return False
            End If
            rs.Close()

            Dim online As String = "2"

            If invItem.priceuuid <> "" Then
                Dim curr_price As String = ""
                cmd.CommandText = "Select COALESCE(price,'') from itemprice where priceuuid= '" & invItem.priceuuid & "'"
                Dim price As String = Trim(cmd.ExecuteScalar.ToString)
                ' Price is rewritten when it differs from the stored value as trimmed text and
                ' cost is not "N/A". up_net is reset to 0 along with it.
                If price <> invItem.price And invItem.cost <> "N/A" Then
                    curr_price = curr_price & " , price='" & invItem.price & "', up_net = '0' "
                End If
                ' offline and dateupdate are written even when the price did not change, because
                ' curr_price may be empty.
                cmd.CommandText = "UPDATE itemprice set offline=" & online & ", dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' " & curr_price & " where priceuuid ='" & invItem.priceuuid & "' "
                cmd.ExecuteNonQuery()
            End If

            ' The item row is marked even when there is no priceuuid and no price row was touched.
            cmd.CommandText = "UPDATE inventoryitem set offline='" & online & "' where itemuuid='" & invItem.itemuuid & "'"
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when another item's mfgcode starts with the given code. An empty code returns
    ''' False without querying.
    ''' </summary>
    Public Function checkDuplicateMfgCode(mfgCode As String, Optional itemuuid As String = "") As Boolean
        If mfgCode = "" Then Return False

        Dim cmd As SqlCommand

        Dim query As String = ""
        ' Passing itemuuid excludes that item's own row, so re-saving an item does not count it as
        ' its own duplicate.
        If itemuuid <> "" Then
            query = " And itemuuid <> @itemuuid "
        End If

        cmd = getCmd()
        cmd.Connection.Open()

        ' This is a prefix match through LIKE: the code "AB" matches stored "AB12" and "ABX", and
        ' empty stored codes are ignored.
        cmd.CommandText = "Select count(mfgcode) from inventoryitem Where mfgcode like @mfgcode + '%' And mfgcode <> '' " & query & ";"
        cmd.Parameters.AddWithValue("@mfgcode", mfgCode)
        If itemuuid <> "" Then cmd.Parameters.AddWithValue("@itemuuid", itemuuid)

        Dim sCount As String = ""

        sCount = CStr(cmd.ExecuteScalar)
        cmd.Connection.Close()
        ' The count comes back as text and is parsed. Any positive count means a duplicate exists.
        If CDbl(sCount) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Scoped to the class's companyid. A null column gives 0, so the result is False; with no
    ''' matching row ExecuteScalar yields Nothing, and CBool also gives False.
    ''' </summary>
    Public Function isPhysicalCheck(itemuuid As String) As Boolean

        Dim cmd = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select COALESCE(i.physicalcheck,0) From inventoryitem i where i.companyid=" & companyid & " and i.itemuuid='" & itemuuid & "'"
        ' Any non-zero stored value counts as True.
        Dim ischeck As Boolean = CBool(cmd.ExecuteScalar)

        cmd.Connection.Close()

        Return ischeck
    End Function
    ''' <summary>
    ''' The same lookup pattern as isPhysicalCheck, applied to the serial_ctrl column.
    ''' </summary>
    Public Function isSerialControl(itemuuid As String) As Boolean

        Dim cmd = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select COALESCE(i.serial_ctrl,0) From inventoryitem i where i.companyid=" & companyid & " and i.itemuuid='" & itemuuid & "'"
        Dim ischeck As Boolean = CBool(cmd.ExecuteScalar)

        cmd.Connection.Close()

        Return ischeck
    End Function
    ''' <summary>
    ''' Returns the stored integer itself, not a Boolean. It is 0 when the column is null or no row
    ''' matches, because CInt of Nothing is 0.
    ''' </summary>
    Public Function isSerialControlOnline(itemuuid As String) As Integer

        Dim cmd = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select COALESCE(i.serial_ctrl_online,0) From inventoryitem i where i.companyid=" & companyid & " and i.itemuuid='" & itemuuid & "'"
        Dim serialOnline As Integer = CInt(cmd.ExecuteScalar)

        cmd.Connection.Close()

        Return serialOnline
    End Function
#End Region

End Class
