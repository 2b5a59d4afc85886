' Loads the inventory grid by building one grouped SELECT over inventoryitem and handing it to a
' background thread. populateStocksStr first clears the grid, shows the busy label, enables
' tPopulateItem, sets populatingStocks and disables btnSearch. It then adds join and filter
' fragments taken from its arguments and from the form's search controls. The finished text goes
' through ixlavel.tsql_mysql.t_my_select into the form-level queryString field, which is assigned
' before populatingGridThnks is started on a new thread. The method therefore returns before the
' grid is filled.
Imports System.Data.SqlServerCe
Imports System.Drawing.Color
Imports CommonTools
Imports MySql.Data.MySqlClient
Imports System.Data
Imports DevExpress.XtraGrid.Views.Grid
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.BandedGrid
Partial Public Class frmInventory3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every optional argument left empty adds no filter. itemcode is a substring match, while
    ''' mfgcode and stock_itemuuid are exact matches. additionalJoin and additionalWhere are
    ''' appended as given, so additionalWhere must begin with its own " and" to join the WHERE
    ''' chain.
    ''' </summary>
    Sub populateStocksStr(Optional itemcode As String = "", Optional mfgcode As String = "", Optional additionalJoin As String = "", Optional additionalWhere As String = "", Optional stock_itemuuid As String = "")
        ' Detaching the data source keeps the grid from showing the previous result while the new
        ' load runs.
        GridControl1.DataSource = Nothing
        lblPopulatingItems.Visible = True
        lblPopulatingItems.Text = "Populating Items."
        tPopulateItem.Enabled = True
        ' The busy flag and the disabled Search button stop a second search from starting during
        ' this one. Nothing in this method sets them back.
        populatingStocks = True
        btnSearch.Enabled = False
        Dim add_where_txt As String = ""
        Dim add_group_by As String = ""
        Dim add_join As String = ""
        ' This starts as the global location and is replaced by the cboInvLoc selection further
        ' down. The onhand cache join in the final query still uses the global value.
        Dim locuuid As String = modGlobals.WELSALIX3x.locuuid
        Dim selectTxt As String
        Dim website_grc As String = ""
        ' The website value is converted to nvarchar(4000) so MAX can aggregate it. Text longer
        ' than 4000 characters comes back cut to that length.
        website_grc = "coalesce(max(convert(nvarchar(4000), i.website)), '')"

        ' Every column is wrapped in max() or is a constant because the query is grouped. price
        ' uses up_net unless it is 0 or null, and then falls back to p.price. cost is average_cost
        ' when costtype is 'Average Cost'. The efr/eto defaults keep the current month with a
        ' fixed year, so in March they become 1999-03-01 and 2999-03-01. count starts at 0 and
        ' diff at -onhand, so an item with 12 on hand shows diff -12.
        selectTxt = "i.itemcode, max(i.nickname) as nickname, max(i.itemdesc) as itemdesc, COALESCE(max(c.category),'') as cat, (case when max(up_net) = 0 or max(up_net) is null then max(p.price) else max(up_net) end) as price, coalesce(max(onhand),0) as onhand, max(i.mfgcode) as mfgcode, max(i.physicalcheck) as physicalcheck, max(i.serial_ctrl) as serial_ctrl, coalesce(max(i.usageunituuid),'') as usageunituuid, max(unit.unitname) as unitname, coalesce(max(c.categoryuuid),'') as categoryuuid, max(p.costtype) as costtype, case when max(p.costtype) = 'Average Cost' then max(p.average_cost) else max(p.cost) end as cost, max(i.display) as display, max(i.inv_imagepath) as inv_imagepath, max(i.pos_sequence) as pos_sequence, max(p.pricechangeable) as pricechangeable, CONVERT(nvarchar(50),COALESCE(max(P.effective_fr), '" & Date.Now.ToString("1999-MM-01") & "'),20) as efr, CONVERT(nvarchar(50), COALESCE(max(P.effective_to), '" & Date.Now.ToString("2999-MM-01") & "'),20) as eto, max(i.tax_amount) as tax_amount, max(i.typenote) as typenote, max(t.typename) as typename, max(i.inventory) as inventory, max(p.price_title) as price_title, max(COALESCE(p.payment_type_id, 0)) as payment_type_id, '' as initiate_actuuid, '' as expired_actuuid, '' as membercat_uuid, max(i.consignment) as consignment, max(abs.barcode_set_name) as barcode_set_name, max(abs.barcodeuuid) as barcodeuuid, max(p.allcategory) as allcategory, max(p.allbranch) as allbranch, max(p.sales_agent_comm_entitle) as sales_agent_comm_entitle, max(i.standard_price) as standard_price, max(i.redeemable) as redeemable, max(i.affiliate_model) as affiliate_model, max(i.propertiesid) as propertiesid, '0' AS StockValue, max(coalesce(reorder_level,0)) as reorderlevel, max(coalesce(max_level,0)) as maxlevel, max(i.tax_enabled) as tax_enabled, max(i.tax_type) as tax_type, coalesce(max(tc.taxcode), '') as tax_code, max(i.status) as status, max(L.locname) as locname, coalesce(max(category_desc), '') as category_desc, coalesce(max(P.discount), 0) as discount, coalesce(max(discounttype), '') as discounttype, CONVERT(nvarchar(50),COALESCE(max(P.time_from), '1900-01-01 00:00:00'),20) as time_from, CONVERT(nvarchar(50),COALESCE(max(P.time_to), '1900-01-01 00:00:00'),20) as time_to, coalesce(max(effective_weekdays), '') as effective_weekdays, coalesce(max(promo_time_type), '') as promo_time_type, coalesce(max(membership_fixprice_enable), 0) as membership_fixprice_enable, coalesce(max(membership_fixprice), 0) as membership_fixprice, coalesce(max(qty), 1) as qty, coalesce(max(qtyto), -1) as qtyto, coalesce(max(min_qty), 0) as min_qty, coalesce(max(qty_change), 0) as qty_change, coalesce(max(i.batch), '') as batch, coalesce(max(i.max_commission), '') as max_commission, coalesce(max(i.must_change_price), '') as must_change_price, coalesce(max(i.must_change_qty), '') as must_change_qty, coalesce(max(i.mfg_expiry_ctrl), '') as mfg_expiry_ctrl, coalesce(max(i.custom_expiry_ctrl), '') as custom_expiry_ctrl, coalesce(max(i.add_to_locker), '') as add_to_locker, coalesce(max(i.auto_pettycash_out), '') as auto_pettycash_out, coalesce(max(i.disc_qty_limit), '') as disc_qty_limit, coalesce(max(i.qty_limit), '') as qty_limit, coalesce(max(i.non_profit), '') as non_profit, coalesce(max(i.serial_ctrl_online), '') as serial_ctrl_online, coalesce(max(i.qty_by_time), '') as qty_by_time, coalesce(max(i.customer_check), '') as customer_check, coalesce(max(p.min_price), '') as min_price, coalesce(max(model_name), '') as model_name, coalesce(max(ip.typename), '') as properties_name, coalesce(max(i.item_btn_colour), '') as item_btn_colour, coalesce(max(i.auto_hide), '') as auto_hide, coalesce(max(i.options_limit), '') as options_limit, coalesce(max(i.must_service_by), '') as must_service_by, coalesce(max(i.tourism_tax_enabled), '') as tourism_tax_enabled, coalesce(max(i.tourism_tax_type), '') as tourism_tax_type, coalesce(max(i.tourism_tax_amount), '') as tourism_tax_amount, coalesce(max(sgl.glacc), '') as salesglacc, coalesce(max(sgl.accdesc), '') as salesglaccdesc, coalesce(max(i.add_to_locker_days), '') as add_to_locker_days, coalesce(max(P.pricecode), '') as pricecode, max(p.price) as oriprice, coalesce(max(i.datecreation), '1900-01-01 00:00:00') as datecreation, coalesce(max(i.price_type), '') as price_type, coalesce(max(i.price_type_amount), 0) as price_type_amount, coalesce(max(i.weight_kg), 0) as weight_kg, coalesce(max(i.length_m), 0) as length_m, coalesce(max(i.height_m), 0) as height_m, coalesce(max(i.width_m), 0) as width_m, coalesce(max(onhand),0) as onhand2, 0 as count, 0 - coalesce(max(onhand),0) as diff, coalesce(max(i.shelf_life), 0) as shelf_life, coalesce(max(i.auto_add_serv_by), 0) as auto_add_serv_by, coalesce(max(i.auto_get_weight), 0) as auto_get_weight, " & website_grc & " as website, coalesce(max(i.uselater), 0) as uselater, coalesce(max(i.life_time_qty), 0) as life_time_qty, coalesce(max(i.daily_qty), 0) as daily_qty, coalesce(max(i.must_change_remark), 0) as must_change_remark, coalesce(max(i.workmanship), 0) as workmanship "


        ' The WHERE clause compares i.status to this text, so an empty combo is filled with Active
        ' and the visible selection changes too.
        If cboStatus.Text = "" Then
            cboStatus.Text = "Active"
        End If

        ' Single quotes are doubled so the literal stays closed. For example, AB'C becomes like
        ' N'%AB''C%'. The N prefix keeps Unicode item codes intact.
        If itemcode <> "" Then
            add_where_txt = " and i.itemcode like N'%" & itemcode.Replace("'", "''") & "%'"
        End If
        If mfgcode <> "" Then
            add_where_txt &= " and i.mfgcode='" & mfgcode.Replace("'", "''") & "'"
        End If
        ' Every book condition refers to ipro, so the inventoryproperties_book join below is added
        ' exactly when at least one book field or combo is set.
        If txtSearchBookAuthor.Text <> "" Or
            txtSearchBookCoAuthor.Text <> "" Or
            txtSearchBookExcerpt.Text <> "" Or
            txtSearckBookDesc.Text <> "" Or
            cboSearchBookLang.SelectedIndex <> -1 Or
            cboSearchBookPublisher.SelectedIndex <> -1 Or
            txtSearchBookYear.Text <> "" Then

            If txtSearchBookAuthor.Text <> "" Then
                add_where_txt &= " and ipro.[(NOR)Author] like '%" & txtSearchBookAuthor.Text.Replace("'", "''") & "%'"
            End If
            If txtSearchBookCoAuthor.Text <> "" Then
                add_where_txt &= " and ipro.[(NOR)Co_Author] like '%" & txtSearchBookCoAuthor.Text.Replace("'", "''") & "%'"
            End If
            If txtSearchBookExcerpt.Text <> "" Then
                add_where_txt &= " and ipro.[(NOR)Excerpt] like '%" & txtSearchBookExcerpt.Text.Replace("'", "''") & "%'"
            End If
            If txtSearckBookDesc.Text <> "" Then
                add_where_txt &= " and ipro.[(NOR)Desc] like '%" & txtSearckBookDesc.Text.Replace("'", "''") & "%'"
            End If
            ' Language and publisher match the combo's SelectedValue exactly. An index of -1 means
            ' nothing is chosen and no filter is added.
            If cboSearchBookLang.SelectedIndex <> -1 Then
                add_where_txt = add_where_txt + " and ipro.[(ENM)Language] = '" + cboSearchBookLang.SelectedValue + "'"
            End If
            If cboSearchBookPublisher.SelectedIndex <> -1 Then
                add_where_txt = add_where_txt + " and ipro.[(UID)Publisher] = '" + cboSearchBookPublisher.SelectedValue + "'"
            End If
            If txtSearchBookYear.Text <> "" Then
                add_where_txt &= " and ipro.[(NOR)Year] = '" & txtSearchBookYear.Text.Replace("'", "''") & "'"
            End If
            add_join &= " left join inventoryproperties_book ipro on ipro.itemuuid = i.itemuuid "
        End If

        If additionalWhere <> "" Then
            add_where_txt &= additionalWhere
        End If

        ' This collects the first column of each selected group row into a quoted list. Two
        ' selected rows with ids A and B give 'A','B'.
        Dim str As String
        str = ""
        For Each it As DataRowView In lstList.SelectedItems
            Dim cur_str As String = it(0).ToString
            If str = "" Then
                str = "'" & cur_str & "'"
            Else
                str &= ",'" & cur_str & "'"
            End If
        Next
        ' The IN condition on gi makes the left join behave as an inner join. An item in two
        ' selected groups produces two joined rows, which the GROUP BY folds back into one.
        If str <> "" Then
            add_join &= " Left Join item_group_item gi On i.itemuuid = gi.itemuuid "
            add_where_txt &= " and gi.item_groupuuid IN (" & str & ")"
        End If

        If additionalJoin <> "" Then
            add_join &= " " & additionalJoin
        End If

        ' Any other text in cboSchConsign, including empty, applies no consignment filter.
        If cboSchConsign.Text = "Consignment" Then
            add_where_txt &= " and i.consignment = 1"
        ElseIf cboSchConsign.Text = "Non-consignment" Then
            add_where_txt &= " and i.consignment = 0"
        End If

        ' Unless Show All is ticked, the configured redemption item is hidden. An empty config
        ' value excludes nothing.
        Dim get_redemption_itm As String = modGlobals.WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        If get_redemption_itm <> "" And chkShowAllItems.Checked = False Then
            add_where_txt &= " and i.itemuuid <> '" & get_redemption_itm & "' "
        End If

        'Filter Prepaid item
        Dim prepaid_item As String = modGlobals.WELSALIX3x.getConfigPara("PREPAID_ITEM")
        ' Same exclusion rule as the redemption item, applied to the configured prepaid item.
        If prepaid_item <> "" And
            chkShowAllItems.Checked = False Then
            add_where_txt &= " and i.itemuuid <> '" & prepaid_item & "' "
        End If

        ' A selected location replaces the global one for the location filter.
        If cboInvLoc.SelectedValue <> "" Then
            locuuid = cboInvLoc.SelectedValue
        End If

        Dim add_vendor_grp As String
        Dim add_vendor_slt As String
        add_vendor_grp = ""
        add_vendor_slt = ""


        ' Without All Price, the query returns one row per item, and priceuuid is whichever is
        ' largest. With All Price, it returns one row per item code and price. An item with three
        ' price rows therefore shows 1 row or 3 rows. itemuuid and priceuuid swap between being
        ' grouped and being aggregated so the select list stays valid for each grouping.
        If chkAllPrice.Checked = False Then
            add_group_by = " group by i.itemuuid, i.itemcode"
            selectTxt &= ", i.itemuuid"
            selectTxt &= ", max(p.priceuuid) as priceuuid"
        Else
            add_group_by = " group by i.itemcode, p.priceuuid"
            selectTxt &= ", max(i.itemuuid) as itemuuid"
            selectTxt &= ", p.priceuuid"
        End If

        If chkOptionOnly.Checked Then
            add_where_txt &= " And opt_q.option_count > 0 "
        End If


        ' Two derived tables give each item's latest POS sale date (top-level lines only, offline
        ' 1 or 2) and its latest inventory transaction date. An item is kept only when both dates
        ' are on or before the cutoff or absent, so a never-sold item counts as slow moving. The
        ' vbTab characters act as whitespace inside the SQL text.
        If chkSlowMove.Checked Then
            add_join &= " LEFT JOIN (SELECT d.itemuuid, max(p.transdate) as transdate" & vbTab &
                "FROM posdetail d INNER JOIN pos p ON d.posuuid = p.posuuid WHERE (d.parent_itemuuid = '' OR d.parent_itemuuid IS NULL) AND (p.offline = 2 OR p.offline = 1)" & vbTab &
                "GROUP BY d.itemuuid, p.transdate) AS posd_q2 ON posd_q2.itemuuid = i.itemuuid "
            add_join &= " LEFT JOIN (SELECT tr.itemuuid, max(tr.transactiondate) as transdate" & vbTab &
                "FROM inventoryitem_transaction tr GROUP BY tr.itemuuid) AS trans_q2 ON trans_q2.itemuuid = i.itemuuid "
            ' The cutoff is midnight nupSlowMoveDay days before today. With 30, anything dated
            ' after midnight 30 days ago disqualifies the item.
            Dim test_dt As Date = DateTime.Today
            Dim new_dt As Date = test_dt.AddDays(nupSlowMoveDay.Value * -1)
            add_where_txt &= " And ((posd_q2.transdate <= '" & new_dt.ToString("yyyy-MM-dd 00:00:00") & "' or posd_q2.transdate is null) and "
            add_where_txt &= " (trans_q2.transdate <= '" & new_dt.ToString("yyyy-MM-dd 00:00:00") & "' or trans_q2.transdate is null)) "
            selectTxt &= ", max(posd_q2.transdate) as postransdate"
            selectTxt &= ", max(trans_q2.transdate) as invtransdate"
        Else
            ' Both branches add postransdate and invtransdate, so the result always has the same
            ' column set.
            selectTxt &= ", '' as postransdate"
            selectTxt &= ", '' as invtransdate"
        End If



        ' The vendor derived table is joined only when a vendor or GL filter is typed. Its columns
        ' are added to the GROUP BY, so an item linked to several matching vendors returns one row
        ' per vendor. Both filters are substring matches on trimmed, quote-doubled text.
        If Trim(txtVendorName.Text) <> "" Or Trim(txtGLAcc.Text) <> "" Then
            add_join &= " Left Join (select vitm.itemuuid, vd.vendorcode, glacc.glacc from vendor_item as vitm left join vendor vd on vitm.vendoruuid = vd.vendor_uuid LEFT JOIN glacc ON vd.glaccuuid = glacc.glaccuuid where (vitm.offline != '3' or vitm.offline is null) Group by vitm.itemuuid, vd.vendorcode, glacc.glacc) As vdr on vdr.itemuuid = i.itemuuid "
            add_group_by &= ", vdr.vendorcode, vdr.vendorcode, vdr.glacc "
            If Trim(txtVendorName.Text) <> "" Then
                add_where_txt &= " And vdr.vendorcode like '%" & Trim(txtVendorName.Text).Replace("'", "''") & "%' "
            End If
            If Trim(txtGLAcc.Text) <> "" Then
                add_where_txt &= " And vdr.glacc like '%" & Trim(txtGLAcc.Text).Replace("'", "''") & "%' "
            End If
            ' By these aliases, the VendorName column carries the vendor code and the VendorCode
            ' column carries the vendor's GL account.
            selectTxt &= ", max(vdr.vendorcode) AS VendorName"
            selectTxt &= ", max(vdr.glacc) As VendorCode"
        Else
            selectTxt &= ", '' AS VendorName"
            selectTxt &= ", '' As VendorCode"
        End If

        ' A recurrence choice joins schedule_pay_date by price and keeps only prices whose
        ' payment_type_id equals the combo's SelectedValue.
        If cboRecurr.Text <> "" Then
            add_where_txt = add_where_txt & " and sc.payment_type_id = '" & cboRecurr.SelectedValue & "' "
            add_join &= " LEFT JOIN schedule_pay_date sc ON p.priceuuid = sc.priceuuid "
        End If

        ' This applies only when not showing all. Prices for the chosen location, or prices marked
        ' allbranch=1, pass. Price rows with offline '3' are dropped, while null offline is kept.
        If chkShowAllItems.Checked = False Then
            add_where_txt &= " and (L.locuuid='" & locuuid & "' or p.allbranch=1) and (p.offline <> '3' or p.offline is null) "
        End If

        Dim add_item_set As String
        add_item_set = ""

        'including set item captain
        If chkShowSetOnly.Checked Then
            add_join &= " left join item_set iset on iset.itemuuid = i.itemuuid "
            add_where_txt &= " and iset.itemuuid is not null "
        End If

        ' This narrows the result to one item by its uuid, in addition to any other filters.
        If stock_itemuuid <> "" Then
            add_where_txt &= " and i.itemuuid = '" & stock_itemuuid.Replace("'", "''") & "'"
        End If
        ' The expiry filters join inventoryitem_balance. An item passes if any of its balance rows
        ' has an expiry on or before the picked date. When both boxes are ticked, both conditions
        ' must hold on the same balance row.
        If chkMfgExDate.Checked Or
            chkCustomExDate.Checked Then
            If chkMfgExDate.Checked Then
                add_where_txt &= " and ib.mfg_expiry_date <= '" & dtpMfgExDate.Value.ToString("yyyy-MM-dd") & "' "
            End If
            If chkCustomExDate.Checked Then
                add_where_txt &= " and  ib.expiry_date <= '" & dtpCustomExDate.Value.ToString("yyyy-MM-dd") & "' "
            End If

            add_join &= " left join inventoryitem_balance ib on ib.itemuuid = i.itemuuid "
        End If

        Dim add_onhand_select As String = "Select  itemuuid, COALESCE((oh.onhand), 0) as onhand From inventoryitem_onhand_cache oh Where oh.locuuid = '" & locuuid & "' "

        Dim add_target_qty As String
        Dim add_receive_qty As String
        Dim add_pos_qty As String
        Dim add_inv_qty As String
        Dim add_comp_qty As String
        Dim add_option_qty As String
        Dim add_expired_qty As String
        Dim add_membership_cat As String
        Dim add_item_set_qty As String

        add_receive_qty = "Select i.itemuuid, COALESCE(sum(i.itemqty),0) as received from invreceive i where i.companyid=" & modGlobals.WELSALIX3x.companyid & " and i.offline=1 group by i.itemuuid"
        add_pos_qty = "Select d.itemuuid, COALESCE(Sum(d.itemqty), 0) as sold From posdetail d Inner Join pos p On d.posuuid = p.posuuid Where " &
" d.companyid = " & modGlobals.WELSALIX3x.companyid & " and (d.parent_itemuuid='' or  d.parent_itemuuid is null ) and (p.offline=2 or p.offline=1) " &
" group by d.itemuuid"
        add_inv_qty = "SELECT t.itemuuid, COALESCE(sum(t.itemqty),0) as qty FROM inventoryitem_transaction t WHERE t.locuuid='" & locuuid & "' group by t.itemuuid"
        add_comp_qty = "SELECT ic.itemuuid, count(ic.itemuuid) as comp from inventoryitem_component ic group by ic.itemuuid"
        add_option_qty = "select gi.itemuuid, count(gi.itemuuid) as option_count from item_group_item gi where (gi.offline!=3 or gi.offline is null) group by gi.itemuuid"
        add_target_qty = "Select priceuuid,max(sc.initiate_actuuid) as initiate_actuuid from schedule_pay_date sc group by sc.priceuuid"
        add_expired_qty = "Select priceuuid,max(sc.expired_actuuid) as expired_actuuid from schedule_pay_date sc group by sc.priceuuid"
        add_membership_cat = "Select priceuuid,max(sc.membercat_uuid) as membercat_uuid from schedule_pay_date sc group by sc.priceuuid"
        add_item_set_qty = "SELECT s.itemuuid, COALESCE(count(s.itemuuid),0) as set_count from item_set s where (s.offline != '3' or s.offline is null) group by s.itemuuid"


        ' Base joins are fixed, and then the optional joins are appended. The WHERE clause always
        ' restricts by status and company before the optional conditions, which is why every
        ' optional condition starts with "and". Rows are ordered by itemcode.
        queryString = "Select " & selectTxt &
            " From inventoryitem i " &
            " Left Join itemcategory c On i.categoryuuid = c.categoryuuid" &
            " Left Join  itemprice p On i.itemuuid = p.itemuuid" &
            " Left Join inventorylocation L On p.locuuid = L.locuuid" &
            " Left Join  unit On i.usageunituuid = unit.unituuid Left Join itemtype t On i.inventory = t.typeuuid " &
            " Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid " &
            " left join taxcode tc on tc.taxcodeuuid = i.tax_code " &
            " left join inventoryitem_onhand_cache ioc on ioc.itemuuid = i.itemuuid and ioc.locuuid = '" & modGlobals.WELSALIX3x.locuuid & "' " &
            " left join membership_category mc on mc.membership_category_uuid = P.membership_category_uuid " &
            " left join affiliate_model m on m.model_uuid = i.affiliate_model " &
            " left join inventoryProperties ip on ip.typeid = i.propertiesid " &
            " left join glacc sgl on sgl.glaccuuid = i.salesgl " &
            add_join &
            " where i.status = '" & cboStatus.Text.Replace("'", "''") & "' and i.companyid=" & modGlobals.WELSALIX3x.companyid & " " &
            add_where_txt & add_group_by & add_item_set & " order by i.itemcode;"
        ' queryString is replaced by the text t_my_select returns for this T-SQL statement.
        queryString = ixlavel.tsql_mysql.t_my_select(queryString)


        Dim workThread As System.Threading.Thread

        ' queryString is already assigned at this point, and the thread runs populatingGridThnks
        ' off the UI thread, so populateStocksStr returns while the grid is still loading.
        workThread = New System.Threading.Thread(AddressOf populatingGridThnks)
        workThread.Start()
        If stock_itemuuid = "" Then
        End If

    End Sub
End Class
