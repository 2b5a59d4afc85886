' Builds filtered item and customer lookups against the database and returns them as flat
' delimited text, not objects. Each function takes optional filter strings and adds a where-clause
' condition for each non-empty one, with a matching named parameter. It passes the finished
' statement through tsql_mysql.t_my_select, then reads each row into a string: fields are joined
' by "~~" and rows by "(^v^)". The company from WELSALIX3x restricts every query, and the item
' queries are also limited to WELSALIX3x.locuuid. Each call opens, uses and closes its own command
' from getCmd, so no state is shared between calls.
Imports System.Data.SqlClient
Imports ixlavel
Partial Public Class clsTcpAPI3x
    ''' <summary>
    ''' Searches items and returns one "~~"-joined row per item code and price record, with rows
    ''' joined by "(^v^)". It returns at most 200 rows, ordered by item code. Every filter argument
    ''' is optional, and an empty string leaves that condition out. withImages adds a base64 JPEG
    ''' field for images stored under an "\img\" path. An empty result gives "". If an exception
    ''' occurs while reading, the exception message is returned instead of rows.
    ''' </summary>
    Public Function getItemList(ByVal itemcode As String, ByVal mfgcode As String, _
                                ByVal withImages As Boolean, ByVal categoryuuid As String, _
                                ByVal description As String, ByVal priceFr As String, _
                                ByVal priceTo As String, ByVal balFr As String, _
                                ByVal balTo As String, ByVal isSet As String, ByVal itemStatus As String) As String

        ' Holds the where-clause conditions. Each one starts with " and " because the base query
        ' already supplies "where i.companyid=..." for them to attach to.
        Dim sqlstr As String = ""
        Dim sqljoin As String = ""
        Dim sqlgroup As String = ""
        Dim sqlon As String = ""
        Dim locuuid As String = WELSALIX3x.locuuid
        Dim onhandCache As New clsListControl
        Dim newitems As String = ""
        Dim top200 As String = ""
        ' Items named by the REDEMPTION_ITEM and PREPAID_ITEM settings are excluded from the
        ' result whenever those settings are non-empty.
        Dim limititem As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        If limititem <> "" Then
            sqlstr &= " and i.itemuuid <> '" & limititem & "' "
        End If

        Dim prepaiditem As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        If prepaiditem <> "" Then
            sqlstr &= " and i.itemuuid <> '" & prepaiditem & "' "
        End If


        ' Text filters use LIKE, and the value is wrapped in % signs when its parameter is added
        ' below. For example, itemcode "AB" matches "XAB1" as well as "AB".
        If itemcode <> "" Then
            sqlstr &= " and i.itemcode like @itemcode "
        End If
        If mfgcode <> "" Then
            sqlstr &= " and i.mfgcode like @mfgcode "
        End If
        ' Category is an exact match on the uuid, not a partial one.
        If categoryuuid <> "" Then
            sqlstr &= " and i.categoryuuid = @categoryuuid "
        End If
        If description <> "" Then
            sqlstr &= " and i.itemdesc like @description "
        End If
        ' The filter applies only when isSet is exactly "1". The left join plus "is not null"
        ' keeps only items that have a row in item_set, and the group by below folds any duplicate
        ' joined rows back together.
        If isSet = "1" Then
            sqljoin &= " left join item_set iset on iset.itemuuid = i.itemuuid "
            sqlstr &= " and iset.itemuuid is not null "
        End If

        'Price range
        If priceFr <> "" And priceTo = "" Then
            ' The effective price is up_net unless up_net is 0 or null, in which case p.price is
            ' used; for example, up_net 0 with price 12.50 gives 12.50. With only priceFr, the
            ' price must equal it exactly. With both values, the price must lie between them
            ' inclusive. priceTo on its own adds nothing, because both branches require priceFr.
            sqlstr &= " and (case when (up_net) = 0 Or (up_net) Is null then (p.price) else (up_net) end) = @priceFr "
        ElseIf priceFr <> "" And priceTo <> "" Then
            sqlstr &= " and (case when (up_net) = 0 Or (up_net) Is null then (p.price) else (up_net) end) >= @priceFr and (case when (up_net) = 0 Or (up_net) Is null then (p.price) else (up_net) end) <= @priceTo "
        End If


        ' The stock balance follows the same pattern, with a missing onhand treated as 0. balFr
        ' "5" alone keeps only items with exactly 5 on hand, balFr "0" with balTo "10" keeps 0
        ' through 10, and balTo alone adds no condition.
        If balFr <> "" And balTo = "" Then
            sqlstr &= " and coalesce(onhand, 0) = @balFr "
        ElseIf balFr <> "" And balTo <> "" Then
            sqlstr &= " and coalesce(onhand, 0) >= @balFr and coalesce(onhand, 0) <= @balTo "
        End If

        ' Status is compared exactly against i.status. An empty itemStatus lists items of every
        ' status.
        If itemStatus <> "" Then
            sqlstr &= " and i.status = @itemStatus "
        End If

        ' TOP(200) together with the order by clause returns only the first 200 rows by item code;
        ' later matches are not returned.
        top200 = " top(200) "

        Dim newFields As String = ""
        Dim newGroup As String = ""
        Dim newOnhand As String = ""
        Dim newSet As String = ""

        ' Grouping by item code and price uuid gives one row per price record, so an item with two
        ' qualifying prices appears twice. Every other selected column is therefore wrapped in
        ' max().
        newGroup = " group by i.itemcode, p.priceuuid"
        newFields = "max(i.itemuuid) as itemuuid"
        newOnhand = "p.priceuuid"

        Dim sqlinsert As String = ""
        sqlinsert &= " ,'' as postransdate, '' as invtransdate "
        sqlinsert &= " ,max(coalesce(reorder_level,0)) as reorderlevel ,max(coalesce(max_level,0)) as maxlevel, max(i.tax_enabled) as tax_enabled,  max(i.tax_type) as tax_type, coalesce(max(tc.taxcode), '') as tax_code, max(i.status) as status "



        ' These conditions test columns of the left-joined itemprice and inventorylocation tables
        ' inside the where clause. An item with no price row fails them and drops out, so only
        ' priced items appear. A price qualifies if it belongs to the current location or has
        ' allbranch=1, and price rows with offline '3' are excluded.
        sqlstr &= " and (L.locuuid='" & locuuid & "' or p.allbranch=1) and (p.offline <> '3' or p.offline is null) "


        Dim sqlonhand As String = "Select  itemuuid, COALESCE((oh.onhand), 0) as onhand From inventoryitem_onhand_cache oh Where oh.locuuid = '" & locuuid & "' "

        Dim sqlreceive As String = "Select i.itemuuid, COALESCE(sum(i.itemqty),0) as received from invreceive i where i.companyid=" & WELSALIX3x.companyid & " and i.offline=1 group by i.itemuuid"

        Dim sqlSold As String = "Select d.itemuuid, COALESCE(Sum(d.itemqty), 0) as sold From posdetail d Inner Join pos p On d.posuuid = p.posuuid Where  d.companyid = " & WELSALIX3x.companyid & " and (d.parent_itemuuid='' or  d.parent_itemuuid is null ) and (p.offline=2 or p.offline=1)  group by d.itemuuid"


        Dim sqlTrans As String = "SELECT t.itemuuid, COALESCE(sum(t.itemqty),0) as qty FROM inventoryitem_transaction t WHERE t.locuuid='" & locuuid & "' group by t.itemuuid"
        Dim sqlcom As String = "SELECT ic.itemuuid, count(ic.itemuuid) as comp from inventoryitem_component ic group by ic.itemuuid"
        Dim sqlOption As String = "select gi.itemuuid, count(gi.itemuuid) as option_count from item_group_item gi where (gi.offline!=3 or gi.offline is null) group by gi.itemuuid"
        Dim sqlpaydateINI As String = "Select priceuuid,max(sc.initiate_actuuid) as initiate_actuuid from schedule_pay_date sc group by sc.priceuuid"
        Dim sqlpaydateEXP As String = "Select priceuuid,max(sc.expired_actuuid) as expired_actuuid from schedule_pay_date sc group by sc.priceuuid"
        Dim sqlpaydateMEM As String = "Select priceuuid,max(sc.membercat_uuid) as membercat_uuid from schedule_pay_date sc group by sc.priceuuid"
        Dim sqlset As String = "SELECT s.itemuuid, COALESCE(count(s.itemuuid),0) as set_count from item_set s where (s.offline != '3' or s.offline is null) group by s.itemuuid"
        ' Several columns are literal constants: '' for VendorCode, VendorName, membercat_uuid,
        ' expired_actuuid, initiate_actuuid, invtransdate and postransdate, and '0' for
        ' StockValue. Those output fields are therefore always blank or 0. CONVERT style 23 keeps
        ' only the date part, 108 only the time part, and 20 both, which is why time_to and
        ' time_to2 differ. Null dates and times fall back to fixed literals.
        Dim newSelect As String = "i.itemcode,max(i.itemdesc) as itemdesc,COALESCE(max(c.category),'') as cat, (case when max(up_net) = 0 Or max(up_net) Is null then max(p.price) else max(up_net) end) as price, coalesce(max(onhand),0) as onhand,max(i.mfgcode) as mfgcode,max(i.physicalcheck) as physicalcheck, max(i.serial_ctrl) as serial_ctrl,max(comp_q.comp) as comp,max(opt_q.option_count) as option_count, max(i.display) as display,max(i.inv_imagepath) as inv_imagepath,max(i.pos_sequence) as pos_sequence,max(i.inventory) as inventory,max(i.tax_amount) as tax_amount,max(p.price_title) as price_title,max(p.allcategory) as allcategory,max(p.pricechangeable) as pricechangeable,max(coalesce(reorder_level,0)) as reorderlevel,max(coalesce(max_level,0)) as maxlevel,max(set_q.set_count) as set_count,max(i.status) as status, max(L.locname) as locname,coalesce(max(i.tourism_tax_amount), '') as tourism_tax_amount,coalesce(max(i.tourism_tax_type), '') as tourism_tax_type,coalesce(max(i.tourism_tax_enabled), '') as tourism_tax_enabled,coalesce(max(i.must_service_by), '') as must_service_by,coalesce(max(i.options_limit), '') as options_limit,coalesce(max(i.auto_hide), '') as auto_hide,coalesce(max(i.item_btn_colour), '') as item_btn_colour,coalesce(max(ip.typename), '') as properties_name,coalesce(max(model_name), '') as model_name,coalesce(max(p.min_price), '') as min_price,coalesce(max(i.customer_check), '') as customer_check,coalesce(max(i.qty_by_time), '') as qty_by_time,coalesce(max(i.serial_ctrl_online), '') as serial_ctrl_online,coalesce(max(i.non_profit), '') as non_profit,coalesce(max(i.qty_limit), '') as qty_limit,coalesce(max(i.disc_qty_limit), '') as disc_qty_limit,coalesce(max(i.auto_pettycash_out), '') as auto_pettycash_out,coalesce(max(i.add_to_locker), '') as add_to_locker,coalesce(max(i.custom_expiry_ctrl), '') as custom_expiry_ctrl,coalesce(max(i.mfg_expiry_ctrl), '') as mfg_expiry_ctrl,coalesce(max(i.must_change_qty), '') as must_change_qty,coalesce(max(i.must_change_price), '') as must_change_price,coalesce(max(i.max_commission), '') as max_commission,coalesce(max(i.batch), '') as batch,coalesce(max(qty_change), 0) as qty_change,coalesce(max(min_qty), 0) as min_qty,coalesce(max(qtyto), -1) as qtyto,coalesce(max(qty), 1) as qty,coalesce(max(membership_fixprice), 0) as membership_fixprice,coalesce(max(membership_fixprice_enable), 0) as membership_fixprice_enable,coalesce(max(promo_time_type), '') as promo_time_type,coalesce(max(effective_weekdays), '') as effective_weekdays,CONVERT(nvarchar(50),COALESCE(max(P.time_to), '1900-01-01 00:00:00'),23) as time_to, " & Chr(13) & Chr(10) & "CONVERT(nvarchar(50),COALESCE(max(P.time_from), '1900-01-01 00:00:00'),23) as time_from, " & Chr(13) & Chr(10) & "coalesce(max(discounttype), '') as discounttype,coalesce(max(P.discount), 0) as discount,coalesce(max(category_desc), '') as category_desc,'' As VendorCode,'' AS VendorName,coalesce(max(tc.taxcode), '') as tax_code,max(i.tax_type) as tax_type,max(i.tax_enabled) as tax_enabled,'' as invtransdate,'' as postransdate,'0' AS StockValue,max(itmg.groupname) AS ItemOption,max(i.propertiesid) as propertiesid,max(i.affiliate_model) as affiliate_model,max(i.redeemable) as redeemable,max(i.standard_price) as standard_price,max(p.sales_agent_comm_entitle) as sales_agent_comm_entitle,max(p.allbranch) as allbranch,max(abs.barcodeuuid) as barcodeuuid,max(abs.barcode_set_name) as barcode_set_name,max(i.consignment) as consignment" & _
        ",'' as membercat_uuid,'' as expired_actuuid,'' as initiate_actuuid,max(COALESCE(p.payment_type_id, 0)) as payment_type_id,max(t.typename) as typename,max(i.typenote) as typenote " & _
        ",CONVERT(nvarchar(50), COALESCE(max(P.effective_to), '2999-10-04'),23) as eto, " & Chr(13) & Chr(10) & "CONVERT(nvarchar(50), COALESCE(max(P.effective_fr), '1999-10-04'),23) as efr, " & Chr(13) & Chr(10) & "max(p.cost) as cost,max(p.costtype) as costtype,coalesce(max(c.categoryuuid),'') as categoryuuid,max(unit.unitname) as unitname,coalesce(max(i.usageunituuid),'') as usageunituuid,p.priceuuid,max(i.itemuuid) as itemuuid,max(i.nickname) as nickname" & _
        ", coalesce(max(i.price_type), '') as price_type, coalesce(max(i.price_type_amount), 0) as price_type_amount, CONVERT(nvarchar(50),COALESCE(max(P.time_to), '1900-01-01 00:00:00'),108) as time_to2, " & Chr(13) & Chr(10) & "CONVERT(nvarchar(50),COALESCE(max(P.time_from), '1900-01-01 00:00:00'),108) as time_from2, " & Chr(13) & Chr(10) & "CONVERT(nvarchar(50), COALESCE(max(P.effective_to), '2999-10-04 00:00:00'),20) as eto2, " & Chr(13) & Chr(10) & "CONVERT(nvarchar(50), COALESCE(max(P.effective_fr), '1999-10-04 00:00:00'),20) as efr2, " & Chr(13) & Chr(10) & "max(p.price) as oriprice, max(p.membership_category_uuid) as membership_category_uuid" & _
        ", coalesce(max(i.video_link), '') as video_link, coalesce(max(i.video_duration), 0) as video_duration "
        ' Component, option and set counts come from grouped subqueries joined on itemuuid, so
        ' they are null for items that have no such rows. The onhand cache join is limited to the
        ' current location, so onhand reflects that location's stock only.
        Dim sql As String = "Select " & top200 & " " & newSelect & " From inventoryitem i  Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join  itemprice p On i.itemuuid = p.itemuuid Left Join inventorylocation L On p.locuuid = L.locuuid Left Join  unit On i.usageunituuid = unit.unituuid Left Join itemtype t On i.inventory = t.typeuuid  left join (" & sqlcom & ") as comp_q on comp_q.itemuuid= i.itemuuid  left join (" & sqlOption & ") as opt_q on opt_q.itemuuid= i.itemuuid  left join (" & sqlset & ") as set_q on set_q.itemuuid= i.itemuuid  Left Join (select igi.itemuuid, ig.groupname from item_group_item igi Left Join item_group ig on ig.itemgroupuuid = igi.item_groupuuid Group by igi.itemuuid, ig.groupname) As itmg on itmg.itemuuid = i.itemuuid  Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid  left join taxcode tc on tc.taxcodeuuid = i.tax_code  left join inventoryitem_onhand_cache ioc on ioc.itemuuid = i.itemuuid and ioc.locuuid = '" & WELSALIX3x.locuuid & "'  left join membership_category mc on mc.membership_category_uuid = P.membership_category_uuid  left join affiliate_model m on m.model_uuid = i.affiliate_model  left join inventoryProperties ip on ip.typeid = i.propertiesid " & sqljoin & " where i.companyid=" & WELSALIX3x.companyid & " " & sqlstr & newGroup & " order by i.itemcode;"
        ' The T-SQL text is passed through tsql_mysql.t_my_select, and its return value is the
        ' statement that actually runs.
        sql = tsql_mysql.t_my_select(sql)

        newitems = ""
        ' The connection is opened outside the Try block, so a failure to open it is not caught
        ' here and goes straight to the caller.
        Dim newconn As SqlCommand = getCmd()
        newconn.Connection.Open()
        newconn.CommandText = sql
        ' A parameter is added only when the matching argument is non-empty, mirroring the
        ' placeholders added above. A placeholder left without its parameter would make the query
        ' fail, while an extra parameter with no placeholder, such as priceTo on its own, is
        ' ignored.
        If itemcode <> "" Then newconn.Parameters.AddWithValue("@itemcode", "%" & itemcode & "%")
        If mfgcode <> "" Then newconn.Parameters.AddWithValue("@mfgcode", "%" & mfgcode & "%")
        If categoryuuid <> "" Then newconn.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        If description <> "" Then newconn.Parameters.AddWithValue("@description", "%" & description & "%")
        If priceFr <> "" Then newconn.Parameters.AddWithValue("@priceFr", priceFr)
        If priceTo <> "" Then newconn.Parameters.AddWithValue("@priceTo", priceTo)
        If balFr <> "" Then newconn.Parameters.AddWithValue("@balFr", balFr)
        If balTo <> "" Then newconn.Parameters.AddWithValue("@balTo", balTo)
        If itemStatus <> "" Then newconn.Parameters.AddWithValue("@itemStatus", itemStatus)
        Dim newrow As String = ""
        Dim returnstr As String = ""
        Dim readerCfg As SqlClient.SqlDataReader
        Try
            readerCfg = newconn.ExecuteReader()
            While readerCfg.Read()
                ' The stored image path is written unchanged into its own field below, whether or
                ' not image bytes are produced.
                Dim photopath As String = readerCfg("inv_imagepath").ToString

                Dim photobyte As Byte() = Nothing
                ' Image bytes are built only when withImages is True and the path contains
                ' "\img\". The image goes through resizePhoto with 100, is saved as JPEG to the
                ' fixed file "tmp" in generalImgPath, and is read back as bytes. Every row reuses
                ' that same file, so each save must be read before the next row overwrites it. A
                ' missing or unreadable image throws, and the Catch then replaces the whole result
                ' with the exception message.
                If photopath.Contains("\img\") And withImages = True Then
                    Dim newImg As Image = resizePhoto(Image.FromFile(photopath), 100)
                    newImg.Save(generalImgPath & "\tmp", Imaging.ImageFormat.Jpeg)
                    photopath = generalImgPath & "\tmp"
                    photobyte = ConvertImageFiletoBytes(photopath)
                End If

                Dim photostring As String = ""

                ' Rows without image bytes carry an empty string in that field, so every row keeps
                ' the same number of fields.
                If photobyte IsNot Nothing Then
                    photostring = Convert.ToBase64String(photobyte)
                End If

                ' Fields are positional, so reordering, inserting or removing one shifts every
                ' later field. Some differ from the select order: time_from2 comes before
                ' time_to2, efr2 before eto2, and the base64 image sits between eto2 and oriprice.
                ' "STATUS" and "TypeName" still resolve because the reader falls back to a
                ' case-insensitive name match. Null values become empty strings through ToString.
                newrow = readerCfg("itemcode").ToString & "~~" & readerCfg("itemdesc").ToString & _
                "~~" & readerCfg("cat").ToString & "~~" & readerCfg("price").ToString & _
                "~~" & readerCfg("onhand").ToString & "~~" & readerCfg("mfgcode").ToString & _
                "~~" & readerCfg("physicalcheck").ToString & "~~" & readerCfg("serial_ctrl").ToString & _
                "~~" & readerCfg("comp").ToString & "~~" & readerCfg("option_count").ToString & _
                "~~" & readerCfg("display").ToString & "~~" & readerCfg("inv_imagepath").ToString & _
                "~~" & readerCfg("pos_sequence").ToString & "~~" & readerCfg("inventory").ToString & _
                "~~" & readerCfg("tax_amount").ToString & "~~" & readerCfg("price_title").ToString & _
                "~~" & readerCfg("allcategory").ToString & "~~" & readerCfg("pricechangeable").ToString & _
                "~~" & readerCfg("reorderlevel").ToString & "~~" & readerCfg("maxlevel").ToString & _
                "~~" & readerCfg("set_count").ToString & "~~" & readerCfg("STATUS").ToString & _
                "~~" & readerCfg("locname").ToString & "~~" & readerCfg("tourism_tax_amount").ToString & _
                "~~" & readerCfg("tourism_tax_type").ToString & "~~" & readerCfg("tourism_tax_enabled").ToString & _
                "~~" & readerCfg("must_service_by").ToString & "~~" & readerCfg("options_limit").ToString & _
                "~~" & readerCfg("auto_hide").ToString & "~~" & readerCfg("item_btn_colour").ToString & _
                "~~" & readerCfg("properties_name").ToString & "~~" & readerCfg("model_name").ToString & _
                "~~" & readerCfg("min_price").ToString & "~~" & readerCfg("customer_check").ToString & _
                "~~" & readerCfg("qty_by_time").ToString & "~~" & readerCfg("serial_ctrl_online").ToString & _
                "~~" & readerCfg("non_profit").ToString & "~~" & readerCfg("qty_limit").ToString & _
                "~~" & readerCfg("disc_qty_limit").ToString & "~~" & readerCfg("auto_pettycash_out").ToString & _
                "~~" & readerCfg("add_to_locker").ToString & "~~" & readerCfg("custom_expiry_ctrl").ToString & _
                "~~" & readerCfg("mfg_expiry_ctrl").ToString & "~~" & readerCfg("must_change_qty").ToString & _
                "~~" & readerCfg("must_change_price").ToString & "~~" & readerCfg("max_commission").ToString & _
                "~~" & readerCfg("batch").ToString & "~~" & readerCfg("qty_change").ToString & _
                "~~" & readerCfg("min_qty").ToString & "~~" & readerCfg("qtyto").ToString & _
                "~~" & readerCfg("qty").ToString & "~~" & readerCfg("membership_fixprice").ToString & _
                "~~" & readerCfg("membership_fixprice_enable").ToString & "~~" & readerCfg("promo_time_type").ToString & _
                "~~" & readerCfg("effective_weekdays").ToString & "~~" & readerCfg("time_to").ToString & _
                "~~" & readerCfg("time_from").ToString & "~~" & readerCfg("discounttype").ToString & _
                "~~" & readerCfg("discount").ToString & "~~" & readerCfg("category_desc").ToString & _
                "~~" & readerCfg("VendorCode").ToString & "~~" & readerCfg("VendorName").ToString & _
                "~~" & readerCfg("tax_code").ToString & "~~" & readerCfg("tax_type").ToString & _
                "~~" & readerCfg("tax_enabled").ToString & "~~" & readerCfg("invtransdate").ToString & _
                "~~" & readerCfg("postransdate").ToString & "~~" & readerCfg("StockValue").ToString & _
                "~~" & readerCfg("ItemOption").ToString & "~~" & readerCfg("propertiesid").ToString & _
                "~~" & readerCfg("affiliate_model").ToString & "~~" & readerCfg("redeemable").ToString & _
                "~~" & readerCfg("standard_price").ToString & "~~" & readerCfg("sales_agent_comm_entitle").ToString & _
                "~~" & readerCfg("allbranch").ToString & "~~" & readerCfg("barcodeuuid").ToString & _
                "~~" & readerCfg("barcode_set_name").ToString & "~~" & readerCfg("consignment").ToString & _
                "~~" & readerCfg("membercat_uuid").ToString & "~~" & readerCfg("expired_actuuid").ToString & _
                "~~" & readerCfg("initiate_actuuid").ToString & "~~" & readerCfg("payment_type_id").ToString & _
                "~~" & readerCfg("TypeName").ToString & "~~" & readerCfg("typenote").ToString & _
                "~~" & readerCfg("eto").ToString & "~~" & readerCfg("efr").ToString & _
                "~~" & readerCfg("cost").ToString & "~~" & readerCfg("costtype").ToString & _
                "~~" & readerCfg("categoryuuid").ToString & "~~" & readerCfg("unitname").ToString & _
                "~~" & readerCfg("usageunituuid").ToString & "~~" & readerCfg("priceuuid").ToString & _
                "~~" & readerCfg("itemuuid").ToString & "~~" & readerCfg("nickname").ToString & _
                "~~" & readerCfg("price_type").ToString & "~~" & readerCfg("price_type_amount").ToString & _
                "~~" & readerCfg("time_from2").ToString & "~~" & readerCfg("time_to2").ToString & _
                "~~" & readerCfg("efr2").ToString & "~~" & readerCfg("eto2").ToString & _
                "~~" & photostring & "~~" & readerCfg("oriprice").ToString & _
                "~~" & readerCfg("membership_category_uuid").ToString & _
                "~~" & readerCfg("video_link").ToString & _
                "~~" & readerCfg("video_duration").ToString

                ' Rows are joined with "(^v^)" and no trailing separator. A single row therefore
                ' has no separator, and no rows leave newitems as "".
                If newitems = "" Then
                    newitems = newrow
                Else
                    newitems = newitems & "(^v^)" & newrow
                End If
            End While

            ' The reader is closed before its connection. These closes run only on the success
            ' path; the Catch closes the connection itself.
            readerCfg.Close()
            newconn.Connection.Close()
        Catch ex As Exception
            ' The message replaces any rows already gathered, so the caller gets either the full
            ' row text or the error text, never a mix.
            newitems = ex.Message
            newconn.Connection.Close()
        End Try

        Return newitems
    End Function

    ''' <summary>
    ''' Returns a lighter item list of itemuuid, itemcode and mfgcode per item code, "~~" between
    ''' fields and "(^v^)" between rows, at most 200 rows. It applies the same excluded-item
    ''' settings, LIKE filters and location and price conditions as getItemList. It covers only
    ''' items whose status is 'Active' and has no price, stock or image fields.
    ''' </summary>
    Public Function getItemListSimple(ByVal itemcode As String, ByVal mfgcode As String, ByVal categoryuuid As String) As String

        Dim sqlstr As String = ""
        Dim sqljoin As String = ""
        Dim sqlgroup As String = ""
        Dim sqlon As String = ""
        Dim locuuid As String = WELSALIX3x.locuuid
        Dim onhandCache As New clsListControl
        Dim newitems As String = ""
        Dim top200 As String = ""
        Dim limititem As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        If limititem <> "" Then
            sqlstr &= " and i.itemuuid <> '" & limititem & "' "
        End If

        Dim prepaiditem As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        If prepaiditem <> "" Then
            sqlstr &= " and i.itemuuid <> '" & prepaiditem & "' "
        End If

        If itemcode <> "" Then
            sqlstr &= " and i.itemcode like @itemcode "
        End If
        If mfgcode <> "" Then
            sqlstr &= " and i.mfgcode like @mfgcode "
        End If
        If categoryuuid <> "" Then
            sqlstr &= " and i.categoryuuid = @categoryuuid "
        End If

        top200 = " top(200) "

        ' Grouping by item code alone gives one row per code even when the code has several price
        ' rows. itemuuid and mfgcode are taken with max(), so if several items shared a code, only
        ' the largest values would come back.
        sqlgroup = " group by i.itemcode"

        ' As in getItemList, these where-clause tests on the left-joined price and location tables
        ' remove items that have no qualifying price row.
        sqlstr &= " and (L.locuuid='" & locuuid & "' or p.allbranch=1) and (p.offline <> '3' or p.offline is null) "

        Dim sqlfield As String = "max(i.itemuuid) as itemuuid, i.itemcode,max(i.mfgcode) as mfgcode "


        ' The 'Active' status condition is fixed here rather than passed in, unlike the itemStatus
        ' argument of getItemList.
        Dim sql As String = "Select " & top200 & " " & sqlfield & " From inventoryitem i  Left Join itemprice p On i.itemuuid = p.itemuuid " & _
                            " Left Join inventorylocation L On p.locuuid = L.locuuid " & _
                            " where i.status = 'Active' and i.companyid=" & WELSALIX3x.companyid & " " & sqlstr & sqlgroup & " order by i.itemcode;"
        sql = tsql_mysql.t_my_select(sql)

        newitems = ""
        Dim newconn As SqlCommand = getCmd()
        newconn.Connection.Open()
        newconn.CommandText = sql
        ' Each partial-match value is wrapped in % signs, so mfgcode "12" matches any code
        ' containing "12".
        If itemcode <> "" Then newconn.Parameters.AddWithValue("@itemcode", "%" & itemcode & "%")
        If mfgcode <> "" Then newconn.Parameters.AddWithValue("@mfgcode", "%" & mfgcode & "%")
        If categoryuuid <> "" Then newconn.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        Dim newrow As String = ""
        Dim returnstr As String = ""
        Dim readerCfg As SqlClient.SqlDataReader
        Try
            readerCfg = newconn.ExecuteReader()
            While readerCfg.Read()

                ' Each row has exactly three fields, in the order uuid, code, manufacturer code.
                newrow = readerCfg("itemuuid").ToString & "~~" & _
                         readerCfg("itemcode").ToString & "~~" & _
                         readerCfg("mfgcode").ToString

                If newitems = "" Then
                    newitems = newrow
                Else
                    newitems = newitems & "(^v^)" & newrow
                End If
            End While

            readerCfg.Close()
            newconn.Connection.Close()
        Catch ex As Exception
            ' On failure, the exception message is returned in place of any rows gathered so far.
            newitems = ex.Message
            newconn.Connection.Close()
        End Try

        Return newitems
    End Function

    ''' <summary>
    ''' Searches customers of the current company by partial name, email or office number, each
    ''' optional. It returns up to 200 rows ordered by name. Each condition and its parameter are
    ''' added in the same step. An error is shown in a message box rather than returned as the
    ''' result.
    ''' </summary>
    Public Function getContactList(ByVal contact_name As String, ByVal email As String, ByVal telno As String) As String

        Dim cmd As SqlCommand = getCmd()

        ' The connection is opened before the Try block, so a connection failure goes straight to
        ' the caller.
        cmd.Connection.Open()
        Dim sqlstr As String = ""
        Dim returnstr As String = ""

        Dim newitems As String = ""
        Dim newrow As String = ""

        Dim top200 As String = ""

        If contact_name <> "" Then
            ' Each filter wraps its value in % signs for a contains match; for example, telno
            ' "555" matches "0125551234".
            sqlstr &= " and c.comname like @contact_name"
            cmd.Parameters.AddWithValue("@contact_name", "%" & contact_name & "%")
        End If

        If email <> "" Then
            sqlstr &= " and email like @email"
            cmd.Parameters.AddWithValue("@email", "%" & email & "%")
        End If

        If telno <> "" Then
            sqlstr &= " and c.office_no like @telno"
            cmd.Parameters.AddWithValue("@telno", "%" & telno & "%")
        End If

        top200 = " top(200) "

        Dim readerCfg As SqlClient.SqlDataReader
        Try
            ' The recurrence subquery reduces each customer's recurrence_item rows to the earliest
            ' startdate and latest enddate, formatted with CONVERT style 20. A customer with no
            ' recurrence row, category or status gets nulls from the left joins, and ToString
            ' turns these into empty fields. office_no is returned under the name mobileno.
            cmd.CommandText = "Select " & top200 & " c.comname, c.customeruuid, COALESCE(m.category_desc, '') As category_desc, COALESCE(m.membership_category_uuid, '') As membership_category_uuid, c.office_no as mobileno, ms.status_name ,CONVERT(nvarchar(50),r.startdate, 20) as startdate ,CONVERT(nvarchar(50),r.enddate, 20) as enddate ,job_position,job_field,job_company,email" & _
                            " From customer c" & _
                            " Left Join membership_category m On c.membership_category_uuid = m.membership_category_uuid" & _
                            " Left Join member_status ms On c.member_status = ms.status_id" & _
                            " left join (SELECT min(r.startdate) as startdate, max(r.enddate) as enddate, customeruuid FROM recurrence_item r group by customeruuid) r on r.customeruuid = c.customeruuid" & _
                            " where c.companyid=" & WELSALIX3x.companyid & " " & sqlstr & _
                            " Order By c.comname"

            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            readerCfg = cmd.ExecuteReader()
            While readerCfg.Read()

                ' Nine fields in fixed order: name, customer uuid, category description, category
                ' uuid, office number, status name, start, end and email.
                newrow = readerCfg("comname").ToString & _
                       "~~" & readerCfg("customeruuid").ToString & _
                       "~~" & readerCfg("category_desc").ToString & _
                       "~~" & readerCfg("membership_category_uuid").ToString & _
                       "~~" & readerCfg("mobileno").ToString & _
                       "~~" & readerCfg("status_name").ToString & _
                       "~~" & readerCfg("startdate").ToString & _
                       "~~" & readerCfg("enddate").ToString & _
                       "~~" & readerCfg("email").ToString

                If newitems = "" Then
                    newitems = newrow
                Else
                    newitems = newitems & "(^v^)" & newrow
                End If
            End While

            readerCfg.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            cmd.Connection.Close()
            ' After the message box, the function still returns whatever rows were appended before
            ' the failure. That may be "" or a partial list.
            MsgBox(ex.Message)
        End Try


        Return newitems
    End Function
End Class
