Imports DevExpress.XtraSplashScreen

Partial Public Class frmInventory4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the stock list with the filters set on the ribbon. The query runs on its own thread
    ''' through fillItemToGV; tPopulateItem binds the grid once populatingStocks is cleared.
    ''' </summary>
    Sub populateStocksStr(Optional itemcode As String = "", Optional mfgcode As String = "", Optional additionalJoin As String = "", Optional additionalWhere As String = "", Optional stock_itemuuid As String = "")
        Try
            GridControl1.DataSource = Nothing
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            btnSearch.Enabled = False
            populatingStocks = True
            queryString = getQueryString(itemcode, mfgcode, additionalJoin, additionalWhere, stock_itemuuid)
            tPopulateItem.Enabled = True

            Dim workThread As New System.Threading.Thread(AddressOf populatingGridThnks)
            workThread.Start()
        Catch ex As Exception
            SplashScreenManager.CloseForm(False)
            btnSearch.Enabled = True
            populatingStocks = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub populatingGridThnks()
        fillItemToGV(queryString)
    End Sub

    ''' <summary>
    ''' The stock list query for the given filters and the ribbon's filter editors (status,
    ''' location, vendor, category, properties, slow moving, expiry and book fields). The stock
    ''' count over the terminal API reads the same list.
    ''' </summary>
    Public Function getQueryString(ByVal itemcode As String, ByVal mfgcode As String, ByVal additionalJoin As String, ByVal additionalWhere As String, ByVal stock_itemuuid As String) As String
        Dim add_where_txt As String = ""
        Dim add_group_by As String = ""
        Dim add_join As String = ""
        Dim locuuid As String = modGlobals.WELSALIX3x.locuuid
        Dim selectTxt As String
        Dim website_grc As String = ""
        website_grc = "coalesce(max(convert(nvarchar(4000), i.website)), '')"

        selectTxt = "i.itemcode, max(i.nickname) as nickname, max(i.itemdesc) as itemdesc, COALESCE(max(c.category),'') as cat, (case when max(up_net) = 0 or max(up_net) is null then max(p.price) else max(up_net) end) as price, coalesce(max(onhand),0) as onhand, max(i.mfgcode) as mfgcode, max(i.physicalcheck) as physicalcheck, max(i.serial_ctrl) as serial_ctrl, coalesce(max(i.usageunituuid),'') as usageunituuid, max(unit.unitname) as unitname, coalesce(max(c.categoryuuid),'') as categoryuuid, max(p.costtype) as costtype, case when max(p.costtype) = 'Average Cost' then max(p.average_cost) else max(p.cost) end as cost, max(i.display) as display, max(i.inv_imagepath) as inv_imagepath, max(i.pos_sequence) as pos_sequence, max(p.pricechangeable) as pricechangeable, CONVERT(nvarchar(50),COALESCE(max(P.effective_fr), '" & Date.Now.ToString("1999-MM-01") & "'),20) as efr, CONVERT(nvarchar(50), COALESCE(max(P.effective_to), '" & Date.Now.ToString("2999-MM-01") & "'),20) as eto, max(i.tax_amount) as tax_amount, max(i.typenote) as typenote, max(t.typename) as typename, max(i.inventory) as inventory, max(p.price_title) as price_title, max(COALESCE(p.payment_type_id, 0)) as payment_type_id, '' as initiate_actuuid, '' as expired_actuuid, '' as membercat_uuid, max(i.consignment) as consignment, max(abs.barcode_set_name) as barcode_set_name, max(abs.barcodeuuid) as barcodeuuid, max(p.allcategory) as allcategory, max(p.allbranch) as allbranch, max(p.sales_agent_comm_entitle) as sales_agent_comm_entitle, max(i.standard_price) as standard_price, max(i.redeemable) as redeemable, max(i.affiliate_model) as affiliate_model, max(i.propertiesid) as propertiesid, '0' AS StockValue, max(coalesce(reorder_level,0)) as reorderlevel, max(coalesce(max_level,0)) as maxlevel, max(i.tax_enabled) as tax_enabled, max(i.tax_type) as tax_type, coalesce(max(tc.taxcode), '') as tax_code, max(i.status) as status, max(L.locname) as locname, coalesce(max(category_desc), '') as category_desc, coalesce(max(P.discount), 0) as discount, coalesce(max(discounttype), '') as discounttype, CONVERT(nvarchar(50),COALESCE(max(P.time_from), '1900-01-01 00:00:00'),20) as time_from, CONVERT(nvarchar(50),COALESCE(max(P.time_to), '1900-01-01 00:00:00'),20) as time_to, coalesce(max(effective_weekdays), '') as effective_weekdays, coalesce(max(promo_time_type), '') as promo_time_type, coalesce(max(membership_fixprice_enable), 0) as membership_fixprice_enable, coalesce(max(membership_fixprice), 0) as membership_fixprice, coalesce(max(qty), 1) as qty, coalesce(max(qtyto), -1) as qtyto, coalesce(max(min_qty), 0) as min_qty, coalesce(max(qty_change), 0) as qty_change, coalesce(max(i.batch), '') as batch, coalesce(max(i.max_commission), '') as max_commission, coalesce(max(i.must_change_price), '') as must_change_price, coalesce(max(i.must_change_qty), '') as must_change_qty, coalesce(max(i.mfg_expiry_ctrl), '') as mfg_expiry_ctrl, coalesce(max(i.custom_expiry_ctrl), '') as custom_expiry_ctrl, coalesce(max(i.add_to_locker), '') as add_to_locker, coalesce(max(i.auto_pettycash_out), '') as auto_pettycash_out, coalesce(max(i.disc_qty_limit), '') as disc_qty_limit, coalesce(max(i.qty_limit), '') as qty_limit, coalesce(max(i.non_profit), '') as non_profit, coalesce(max(i.serial_ctrl_online), '') as serial_ctrl_online, coalesce(max(i.qty_by_time), '') as qty_by_time, coalesce(max(i.customer_check), '') as customer_check, coalesce(max(p.min_price), '') as min_price, coalesce(max(model_name), '') as model_name, coalesce(max(ip.typename), '') as properties_name, coalesce(max(i.item_btn_colour), '') as item_btn_colour, coalesce(max(i.auto_hide), '') as auto_hide, coalesce(max(i.options_limit), '') as options_limit, coalesce(max(i.must_service_by), '') as must_service_by, coalesce(max(i.tourism_tax_enabled), '') as tourism_tax_enabled, coalesce(max(i.tourism_tax_type), '') as tourism_tax_type, coalesce(max(i.tourism_tax_amount), '') as tourism_tax_amount, coalesce(max(sgl.glacc), '') as salesglacc, coalesce(max(sgl.accdesc), '') as salesglaccdesc, coalesce(max(i.add_to_locker_days), '') as add_to_locker_days, coalesce(max(P.pricecode), '') as pricecode, max(p.price) as oriprice, coalesce(max(i.datecreation), '1900-01-01 00:00:00') as datecreation, coalesce(max(i.price_type), '') as price_type, coalesce(max(i.price_type_amount), 0) as price_type_amount, coalesce(max(i.weight_kg), 0) as weight_kg, coalesce(max(i.length_m), 0) as length_m, coalesce(max(i.height_m), 0) as height_m, coalesce(max(i.width_m), 0) as width_m, coalesce(max(onhand),0) as onhand2, 0 as count, 0 - coalesce(max(onhand),0) as diff, coalesce(max(i.shelf_life), 0) as shelf_life, coalesce(max(i.auto_add_serv_by), 0) as auto_add_serv_by, coalesce(max(i.auto_get_weight), 0) as auto_get_weight, " & website_grc & " as website, coalesce(max(i.uselater), 0) as uselater, coalesce(max(i.life_time_qty), 0) as life_time_qty, coalesce(max(i.daily_qty), 0) as daily_qty, coalesce(max(i.must_change_remark), 0) as must_change_remark, coalesce(max(i.workmanship), 0) as workmanship "

        ' The GL, video, input tax, commission, prepaid and marketplace columns the list layout (layoutInv2) shows.
        selectTxt &= ", coalesce(max(pgl.glacc), '') as purchaseglacc, coalesce(max(cgl.glacc), '') as cogsglacc, coalesce(max(convert(nvarchar(4000), i.video_link)), '') as video_link, coalesce(max(i.video_duration), 0) as video_duration, coalesce(max(i.max_commission_type), '') as max_commission_type, coalesce(max(i.block_prepaid), 0) as block_prepaid, coalesce(max(i.input_tax_enabled), 0) as input_tax_enabled, coalesce(max(i.input_tax_type), '') as input_tax_type, coalesce(max(i.input_tax_amount), '') as input_tax_amount, coalesce(max(i.input_tax_code), '') as input_tax_code, coalesce(max(i.input_tax_gluuid), '') as input_tax_gluuid, coalesce(max(i.tax_gluuid), '') as tax_gluuid, coalesce(max(lp.laz_onhand), 0) as laz_onhand, coalesce(max(lp.shopee_onhand), 0) as shopee_onhand"

        Dim status As String = "Active"
        If Not barItemStatus.EditValue Is Nothing AndAlso barItemStatus.EditValue.ToString <> "" Then status = barItemStatus.EditValue.ToString

        If itemcode <> "" Then
            add_where_txt = " and i.itemcode like N'%" & itemcode.Replace("'", "''") & "%'"
        End If
        If mfgcode <> "" Then
            add_where_txt &= " and i.mfgcode='" & mfgcode.Replace("'", "''") & "'"
        End If

        ' Book properties: each filled editor narrows the list on its column.
        Dim bookColumn() As String = {"[(NOR)Author]", "[(NOR)Co_Author]", "[(NOR)Excerpt]", "[(NOR)Desc]", "[(ENM)Language]", "[(UID)Publisher]"}
        Dim bookItem() As DevExpress.XtraBars.BarEditItem = {barBookAuthor, barBookCoAuthor, barBookExcerpt, barBookDesc, barBookLang, barBookPublisher}
        Dim bookJoin As Boolean = False
        For b As Integer = 0 To bookItem.Length - 1
            If Not bookItem(b).EditValue Is Nothing AndAlso bookItem(b).EditValue.ToString <> "" Then
                add_where_txt &= " and ipro." & bookColumn(b) & " like '%" & bookItem(b).EditValue.ToString.Replace("'", "''") & "%'"
                bookJoin = True
            End If
        Next
        If bookJoin Then add_join &= " left join inventoryproperties_book ipro on ipro.itemuuid = i.itemuuid "

        If additionalWhere <> "" Then
            add_where_txt &= additionalWhere
        End If

        ' Categories ticked in the category list.
        If Not BarEditItem4.EditValue Is Nothing AndAlso BarEditItem4.EditValue.ToString <> "" Then
            Dim str As String = ""
            For Each cat As String In BarEditItem4.EditValue.ToString.Split(","c)
                If cat.Trim = "" Then Continue For
                If str <> "" Then str &= ","
                str &= "'" & cat.Trim.Replace("'", "''") & "'"
            Next
            If str <> "" Then add_where_txt &= " and i.categoryuuid IN (" & str & ")"
        End If

        If Not barProp.EditValue Is Nothing AndAlso barProp.EditValue.ToString <> "" Then
            add_where_txt &= " and i.propertiesid = '" & barProp.EditValue.ToString.Replace("'", "''") & "'"
        End If

        If additionalJoin <> "" Then
            add_join &= " " & additionalJoin
        End If

        Dim get_redemption_itm As String = modGlobals.WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        If get_redemption_itm <> "" And barChkShowAllItems.Checked = False Then
            add_where_txt &= " and i.itemuuid <> '" & get_redemption_itm & "' "
        End If
        Dim prepaid_item As String = modGlobals.WELSALIX3x.getConfigPara("PREPAID_ITEM")
        If prepaid_item <> "" And barChkShowAllItems.Checked = False Then
            add_where_txt &= " and i.itemuuid <> '" & prepaid_item & "' "
        End If

        If Not barInvLoc.EditValue Is Nothing AndAlso barInvLoc.EditValue.ToString <> "" Then
            locuuid = barInvLoc.EditValue.ToString.Replace("'", "''")
        End If

        If CBool(If(barShowAllPrice.EditValue, False)) = False Then
            add_group_by = " group by i.itemuuid, i.itemcode"
            selectTxt &= ", i.itemuuid"
            selectTxt &= ", max(p.priceuuid) as priceuuid"
        Else
            add_group_by = " group by i.itemcode, p.priceuuid"
            selectTxt &= ", max(i.itemuuid) as itemuuid"
            selectTxt &= ", p.priceuuid"
        End If

        If barChkOptionOnly.Checked Then
            add_join &= " left join (select gi.itemuuid, count(gi.itemuuid) as option_count from item_group_item gi where (gi.offline!=3 or gi.offline is null) group by gi.itemuuid) as opt_q on opt_q.itemuuid = i.itemuuid "
            add_where_txt &= " And opt_q.option_count > 0 "
        End If

        Dim slowDays As Double = Val(If(barSlowMoving.EditValue, "").ToString)
        If slowDays > 0 Then
            add_join &= " LEFT JOIN (SELECT d.itemuuid, max(p.transdate) as transdate" & vbTab &
                "FROM posdetail d INNER JOIN pos p ON d.posuuid = p.posuuid WHERE (d.parent_itemuuid = '' OR d.parent_itemuuid IS NULL) AND (p.offline = 2 OR p.offline = 1)" & vbTab &
                "GROUP BY d.itemuuid, p.transdate) AS posd_q2 ON posd_q2.itemuuid = i.itemuuid "
            add_join &= " LEFT JOIN (SELECT tr.itemuuid, max(tr.transactiondate) as transdate" & vbTab &
                "FROM inventoryitem_transaction tr GROUP BY tr.itemuuid) AS trans_q2 ON trans_q2.itemuuid = i.itemuuid "
            Dim new_dt As Date = DateTime.Today.AddDays(slowDays * -1)
            add_where_txt &= " And ((posd_q2.transdate <= '" & new_dt.ToString("yyyy-MM-dd 00:00:00") & "' or posd_q2.transdate is null) and "
            add_where_txt &= " (trans_q2.transdate <= '" & new_dt.ToString("yyyy-MM-dd 00:00:00") & "' or trans_q2.transdate is null)) "
            selectTxt &= ", max(posd_q2.transdate) as postransdate"
            selectTxt &= ", max(trans_q2.transdate) as invtransdate"
        Else
            selectTxt &= ", '' as postransdate"
            selectTxt &= ", '' as invtransdate"
        End If

        If Not barVendor.EditValue Is Nothing AndAlso barVendor.EditValue.ToString <> "" Then
            add_join &= " Left Join (select vitm.itemuuid, vd.vendor_uuid, vd.vendorcode, glacc.glacc from vendor_item as vitm left join vendor vd on vitm.vendoruuid = vd.vendor_uuid LEFT JOIN glacc ON vd.glaccuuid = glacc.glaccuuid where (vitm.offline != '3' or vitm.offline is null) Group by vitm.itemuuid, vd.vendor_uuid, vd.vendorcode, glacc.glacc) As vdr on vdr.itemuuid = i.itemuuid "
            add_where_txt &= " And vdr.vendor_uuid = '" & barVendor.EditValue.ToString.Replace("'", "''") & "' "
            selectTxt &= ", max(vdr.vendorcode) AS VendorName"
            selectTxt &= ", max(vdr.glacc) As VendorCode"
        Else
            selectTxt &= ", '' AS VendorName"
            selectTxt &= ", '' As VendorCode"
        End If

        If Val(If(barRecurr.EditValue, "").ToString) > 0 Then
            add_where_txt &= " and sc.payment_type_id = '" & Val(barRecurr.EditValue.ToString).ToString & "' "
            add_join &= " LEFT JOIN schedule_pay_date sc ON p.priceuuid = sc.priceuuid "
        End If

        If barChkShowAllItems.Checked = False Then
            add_where_txt &= " and (L.locuuid='" & locuuid & "' or p.allbranch=1) and (p.offline <> '3' or p.offline is null) "
        End If

        If CBool(If(barShowSetItemOnly.EditValue, False)) Then
            add_join &= " left join item_set iset on iset.itemuuid = i.itemuuid "
            add_where_txt &= " and iset.itemuuid is not null "
        End If

        If stock_itemuuid <> "" Then
            add_where_txt &= " and i.itemuuid = '" & stock_itemuuid.Replace("'", "''") & "'"
        End If
        If Not barMfgExp.EditValue Is Nothing Or Not barCustomExp.EditValue Is Nothing Then
            If Not barMfgExp.EditValue Is Nothing Then
                add_where_txt &= " and ib.mfg_expiry_date <= '" & CDate(barMfgExp.EditValue).ToString("yyyy-MM-dd") & "' "
            End If
            If Not barCustomExp.EditValue Is Nothing Then
                add_where_txt &= " and  ib.expiry_date <= '" & CDate(barCustomExp.EditValue).ToString("yyyy-MM-dd") & "' "
            End If
            add_join &= " left join inventoryitem_balance ib on ib.itemuuid = i.itemuuid "
        End If

        Dim query As String = "Select " & selectTxt &
            " From inventoryitem i " &
            " Left Join itemcategory c On i.categoryuuid = c.categoryuuid" &
            " Left Join  itemprice p On i.itemuuid = p.itemuuid" &
            " Left Join inventorylocation L On p.locuuid = L.locuuid" &
            " Left Join  unit On i.usageunituuid = unit.unituuid Left Join itemtype t On i.inventory = t.typeuuid " &
            " Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid " &
            " left join taxcode tc on tc.taxcodeuuid = i.tax_code " &
            " left join inventoryitem_onhand_cache ioc on ioc.itemuuid = i.itemuuid and ioc.locuuid = '" & locuuid & "' " &
            " left join membership_category mc on mc.membership_category_uuid = P.membership_category_uuid " &
            " left join affiliate_model m on m.model_uuid = i.affiliate_model " &
            " left join inventoryProperties ip on ip.typeid = i.propertiesid " &
            " left join glacc sgl on sgl.glaccuuid = i.salesgl " &
            " left join glacc pgl on pgl.glaccuuid = i.purchasegl left join glacc cgl on cgl.glaccuuid = i.cogsgl left join lazada_product lp on lp.itemuuid = i.itemuuid and lp.priceuuid = p.priceuuid " &
            add_join &
            " where i.status = '" & status.Replace("'", "''") & "' and i.companyid=" & modGlobals.WELSALIX3x.companyid & " " &
            add_where_txt & add_group_by & " order by i.itemcode;"
        Return ixlavel.tsql_mysql.t_my_select(query)
    End Function

    Private Sub resetColumns_Click(ByVal sender As Object, ByVal e As EventArgs)
        resetColumns()
    End Sub

    ''' <summary>
    ''' Fills the weekly and monthly sales averages and the batch expiry list beside the grid for
    ''' the selected item.
    ''' </summary>
    Private Sub btnInfoclick(ByVal sender As Object, ByVal e As EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            Dim dr As DataRow = GridView1.GetDataRow(GridView1.GetSelectedRows()(0))
            averagedays(dr("itemuuid").ToString, dr("priceuuid").ToString)
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select an item.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class
