' Builds the data that the report layer binds to. Each report has a pair of functions: the *_SQL
' one composes a query string, and the *_DB one runs it through getAdp and fills a DataTable or
' DataSet. Callers pass whereQ as a raw SQL fragment that is spliced in after each query's fixed
' filter on the offline flag. The receipt functions assemble multi-table DataSets, often adding a
' one-row "dateFromTo" table of From and To strings. getReceiptListWithOpening_DB also issues one
' parameterised stock query per distinct item to add opening, decrease and increase quantities.
Imports ixlavel
Imports DevExpress.XtraSplashScreen
Partial Public Class clsReportDB

    ''' <summary>
    ''' Returns a one-row, one-column table holding the bill total spelled out in English words by
    ''' JalveRio.Converter. The amount is read with a plain SqlDataReader rather than an adapter.
    ''' </summary>
    Private Function getVendorBillFooter(whereQ As String) As DataTable
        Dim c As New DataTable("vendorbill_footer")
        c.Columns.Add("vendorbill_total_text")

        ' whereQ is appended after the offline filter, so it must start with "and" or be empty.
        Dim SQL As String = "select v.totalamount from vendorbill v " &
            "where (v.offline != '3' or v.offline is null) " & whereQ & ";"
        ' The command from getCmd needs its connection opened before ExecuteReader. The reader is
        ' closed before the connection is closed.
        Dim cm As SqlClient.SqlCommand = modGlobals.getCmd()
        cm.Connection.Open()
        cm.CommandText = SQL
        Dim myReader As SqlClient.SqlDataReader = cm.ExecuteReader()
        Dim totalamount As Double = 0

        ' Every matching row overwrites totalamount, so with several matches the last row read
        ' wins. With no rows the total stays 0. Val reads the leading numeric text with a period
        ' as the decimal point, and a null database value becomes an empty string, which Val turns
        ' into 0.
        While myReader.Read = True
            totalamount = Val(myReader.Item("totalamount").ToString)
        End While
        myReader.Close()
        cm.Connection.Close()

        ' For example, a total of 0 still yields a row, containing whatever text the converter
        ' gives for zero.
        Dim converter As New JalveRio.Converter(totalamount, Converter.ConvertStyle.English)
        Dim result As String = converter.Convert

        Dim newRowx As String() = {result}
        c.Rows.Add(newRowx)

        Return c
    End Function


    ''' <summary>
    ''' Fills an unnamed DataTable from getVendorList_SQL, so the table's name comes from the
    ''' adapter's default.
    ''' </summary>
    Private Function getVendorList_DB(whereQ As String) As DataTable
        Dim SQL As String = getVendorList_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function

    ''' <summary>
    ''' Left joins keep vendors that have no contact, terms or GL account, leaving those columns
    ''' null. A vendor with several vendor_contacts rows appears once per contact.
    ''' </summary>
    Private Function getVendorList_SQL(whereQ As String) As String
        Dim result As String = "Select g.GLacc, v.vendor_uuid, v.vendorcode, v.paycomname, vc.phone_no, vc.email, vc.mobile_no, t.verbal, " &
            "t.disday, v.glaccuuid, v.payfname, v.vendortermsuuid From vendor v " &
            "Left Join vendor_contacts vc On vc.vduuid = v.vendor_uuid " &
            "Left Join vendorterms t On t.termuuid = v.vendortermsuuid " &
            "Left Join glacc g On g.glaccuuid = v.glaccuuid " &
            "where (v.offline <> '3' or v.offline is null) " & whereQ

        ' The composed query is passed through t_my_select before it is returned, as in most of
        ' the other *_SQL builders here.
        result = t_my_select(result)

        Return result
    End Function

    Private Function getVendorProductList_DB(whereQ As String) As DataTable
        Dim SQL As String = getVendorProductList_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function

    ''' <summary>
    ''' Groups by item so each inventory item gives exactly one row. Every other column is wrapped
    ''' in MAX, and null vendor-item text fields are turned into empty strings by COALESCE.
    ''' </summary>
    Private Function getVendorProductList_SQL(whereQ As String) As String
        Dim vendor_item_i_rule As String = ""
        Dim price_rule As String = " max(vi.price) as price, "
        Dim result As String

        ' When varDontFilterItemByVendor is set, the caller's filter is discarded and itemprice is
        ' joined in. The price then falls back to the item's own price when no positive vendor
        ' price exists.
        If WELSALIXAdmin3x.varDontFilterItemByVendor Then
            whereQ = ""
            vendor_item_i_rule = " left join itemprice p on p.itemuuid = i.itemuuid "
            ' For example, an item with no vendor_item row has max(vi.price) null, which COALESCE
            ' turns into 0. The price then comes from max(p.price). A vendor price of 12.50 would
            ' be used as is.
            price_rule = " case when coalesce(max(vi.price), 0) > 0 then max(vi.price) else max(p.price) end as price, "
        End If
        ' The offline condition on vi is placed in WHERE. Items with no vendor_item row pass it
        ' only through the "is null" branch, because the left join leaves vi.offline null.
        result = "Select coalesce(max(vi.vendoritemuuid), '') as vendoritemuuid, i.itemuuid, max(i.itemcode) as itemcode, max(i.itemdesc) as itemdesc, " &
            price_rule &
            " max(c.code) as code, coalesce(max(vi.fromdate), '') as fromdate, coalesce(max(vi.todate), '') as todate," &
            "max(i.salesgl) as salesgl, max(i.purchasegl) as purchasegl, max(i.salesdiscountgl) as salesdiscountgl, " &
            "max(i.purchasediscountgl) as purchasediscountgl, max(i.cogsgl) as cogsgl, max(taxcode.taxcode) as taxcode, " &
            "max(g.GLacc) as taxgl, " &
            "max(g.accdesc) as accdesc, max(taxcode.taxtype) as taxtype," &
            "max(taxcode.taxpercentage) as taxpercentage " &
                "From inventoryitem i " &
                "Left Join vendor_item vi On i.itemuuid = vi.itemuuid " &
                vendor_item_i_rule &
                " Left Join currencies c On c.currencies_uuid = vi.currencyuuid " &
                "Left Join taxcode On taxcode.taxcode = i.tax_code " &
                "Left Join glacc g On g.GLacc = taxcode.default_glacc" &
                " where (vi.offline != '3' or vi .offline is null) " &
                whereQ & " group by i.itemuuid"

        result = t_my_select(result)

        Return result
    End Function

    ''' <summary>
    ''' Runs the vehicle query and returns an unnamed DataTable with one row per vehicle.
    ''' </summary>
    Private Function getVehicleList_DB(whereQ As String) As DataTable
        Dim SQL As String = getVehicleList_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function

    Private Function getVehicleList_SQL(whereQ As String) As String
        ' The vehicle_doc join can give several rows per vehicle, so the query groups by vhcuuid
        ' and collapses each column with MAX. next_serv_date therefore comes out as the largest
        ' date among the vehicle's documents. The remark is cast to nvarchar(4000) before MAX,
        ' which cuts longer remarks at 4000 characters.
        Dim result As String = "Select v.vhcuuid, max(v.customeruuid) as customeruuid, max(c.comname) as comname, max(v.regno) as regno, " &
            "max(v.model)as model, max(v.maker)as maker, max(v.mileage) as mileage, max(v.color) as color, " &
            "max(v.vin) as vin, max(v.engine_no) as engine_no, coalesce(max(v.chassis_no), '') as chassis_no, " &
            "max(convert(nvarchar(4000), v.remark)) as remark, " &
            "max(v.buyingprice) as buyingprice, max(v.sellingprice) as sellingprice, " &
            "coalesce(max(v.road_tax_expiry), '') as road_tax_expiry, " &
            "coalesce(max(d.next_serv_date), '') As next_serv_date " &
        "From vehicle v " &
        "Left JOIN customer c On c.customeruuid = v.customeruuid " &
        "Left  JOIN vehicle_doc d On d.vhcuuid=v.vhcuuid " &
        "Left  JOIN pos p On p.posuuid=d.refuuid " &
        "Left  JOIN invoice i On i.invoiceuuid=d.refuuid " &
        "where (v.offline <> '3' or v.offline is null) " &
        "group by v.vhcuuid;"
        ' The string ends with ";" after GROUP BY, so nothing can be appended to it afterwards.
        result = t_my_select(result)
        Return result
    End Function
    ''' <summary>
    ''' Returns one row per vehicle document, joined with its vehicle's details.
    ''' </summary>
    Private Function getVehicleDocuments_DB(whereQ As String) As DataTable
        Dim SQL As String = getVehicleDocuments_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function
    Private Function getVehicleDocuments_SQL(whereQ As String) As String
        ' refuuid is matched against pos, invoice and quotation at once. A document linked to a
        ' POS sale gets transno filled and invoiceno null, and the reverse for an invoice. Unlike
        ' most builders here, this string is returned without t_my_select.
        Dim result As String = "SELECT " &
                                "v.vehicle__docuuid, " &
                                "v.vhcuuid, " &
                                "vhc.regno, " &
                                "vhc.model, " &
                                "vhc.maker, " &
                                "vhc.engine_no, " &
                                "vhc.vin, " &
                                "vhc.color, " &
                                "v.refuuid," &
                                "vhc.road_tax_expiry, " &
                                "v.mileage," &
                                "p.transno," &
                                "i.invoiceno," &
                                "v.created_date," &
                                "v.next_serv_date," &
                                "v.next_serv_remark, " &
                                "v.next_serv_mileage, " &
                                "vhc.chassis_no " &
                                "FROM vehicle_doc v " &
                                "left join pos p on p.posuuid = v.refuuid " &
                                "left join invoice i on i.invoiceuuid = v.refuuid " &
                                "left join quotation q on q.quoteuuid = v.refuuid " &
                                "left join vehicle vhc on vhc.vhcuuid = v.vhcuuid " &
                                "where (v.offline <> '3' or v.offline is null) " &
                                whereQ
        Return result
    End Function
    ''' <summary>
    ''' Returns voucher rows joined with their ledger lines.
    ''' </summary>
    Private Function getVendorPaymentVoucher_DB(whereQ As String) As DataTable
        Dim SQL As String = getVendorPaymentVoucher_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function
    Private Function getVendorPaymentVoucher_SQL(whereQ As String) As String
        ' This query has no WHERE of its own, so whereQ must supply the whole clause, starting
        ' with "where", or be empty to return every voucher. Because of the left join to
        ' generalledger, a voucher appears once per ledger line, and once with null ledger columns
        ' if it has none.
        Dim result As String = "SELECT vbv.voucheruuid, " &
            "vbv.companyid, " &
            "vbv.vouchertype, " &
            "vbv.branchuuid, " &
            "vbv.department_id, " &
            "vbv.section_id, " &
            "vbv.voucherno, " &
            "vbv.vendoruuid, " &
            "vbv.voucherdate, " &
            "vbv.remark, " &
            "vbv.paymentperson, " &
            "vbv.discountamount, " &
            "vbv.discountdate, " &
            "vbv.payment_type, " &
            "vbv.paymenttype, " &
            "vbv.totalamount, " &
            "vbv.totalpoints, " &
            "vbv.unappliedamount, " &
            "vbv.bankcode, " &
            "vbv.chequeno, " &
            "vbv.chequedate, " &
            "vbv.billdate, " &
            "vbv.glaccuuid, " &
            "vbv.glchargeuuid, " &
            "vbv.bank_charge, " &
            "vbv.bank_charge_tax_gluuid, " &
            "vbv.bank_charge_tax_amount, " &
            "vbv.bank_charge_tax_value, " &
            "vbv.acknowledged, " &
            "vbv.is_RCHQ, " &
            "vbv.RCHQdate, " &
            "vbv.datedelete, " &
            "vbv.datecreation, " &
            "vbv.dateupdate, " &
            "vbv.insertby, " &
            "vbv.insertbyuuid, " &
            "vbv.updateby, " &
            "vbv.updatebyuuid, " &
            "g.dr, " &
            "g.cr, " &
            "g.description, " &
            "g.qty, " &
            "g.uprice, " &
            "g.journaltype, " &
            "g.paidamount " &
            "FROM vendorbillvoucher vbv " &
            "LEFT JOIN generalledger g ON g.refuuid = vbv.voucheruuid " &
            whereQ

        Return result
    End Function

    ''' <summary>
    ''' Returns an unnamed DataTable of item codes.
    ''' </summary>
    Private Function getItemList_DB(whereQ As String) As DataTable
        Dim SQL As String = getItemList_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function

    ''' <summary>
    ''' Selects only items whose status is 'Active' and whose offline value is not 3 or is null. The
    ''' value is compared as a number here, not the quoted '3' used elsewhere.
    ''' </summary>
    Private Function getItemList_SQL(whereQ As String) As String
        Dim result As String = "Select i.itemcode, i.itemuuid, i.status " &
            "From inventoryitem i" &
            " where i.status = 'Active' and (i.offline !=3 or i.offline is null)"
        Return result
    End Function

    ''' <summary>
    ''' Returns the optional item-group memberships, one row per membership.
    ''' </summary>
    Private Function getItemOptionList_DB(whereQ As String) As DataTable
        Dim SQL As String = getItemOptionList_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function

    Private Function getItemOptionList_SQL(whereQ As String) As String
        ' Only rows flagged optional=1 with a non-empty group uuid are kept. Because the offline
        ' test on g sits in WHERE, rows whose group is missing still pass through its "is null"
        ' branch.
        Dim result As String = "SELECT gi.itemuuid, g.groupname, i.itemcode " &
            "FROM item_group_item gi " &
            "LEFT JOIN item_group g ON gi.item_groupuuid = g.itemgroupuuid " &
            "LEFT JOIN inventoryitem i ON i.itemuuid = gi.itemuuid " &
            "where (gi.offline !=3 or gi.offline is null) and (g.offline !=3 or g.offline is null) " &
            "and gi.optional=1 and gi.item_groupuuid != '' "

        Return result
    End Function

    ''' <summary>
    ''' Returns the full price-list table, one row per itemprice row after the joins.
    ''' </summary>
    Private Function getItemPrice_DB(whereQ As String) As DataTable
        Dim SQL As String = getItemPrice_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function

    Private Function getItemPrice_SQL(whereQ As String) As String
        ' Each itemprice row is joined to its item, unit, currency, location, category, sales GL
        ' account and on-hand cache. A price with several schedule_pay_date rows is repeated once
        ' per schedule. Null limits come back as -1 (disc_qty_limit2, qty_limit2), and most other
        ' nullable fields default to 0 or an empty string. The effective dates are formatted with
        ' SQL Server style 20 (yyyy-mm-dd hh:mi:ss). When they are null they fall back to the text
        ' from Date.Now.ToString, whose format string has no date specifiers, so it always gives
        ' the same fixed text rather than today's date. On-hand stock is read only for the
        ' location in WELSALIX3x.locuuid, and items with no cache row there show 0.
        Dim result As String = "Select p.priceuuid, p.itemuuid, i.itemcode, i.itemdesc, i.nickname, i.categoryuuid, i.max_commission, " &
            "p.reorder_level, coalesce(spd.membercat_uuid, '') as membercat_uuid, p.max_level, p.min_price, i.physicalcheck, i.mfgcode, i.serial_ctrl, i.serial_ctrl_online, i.mfg_expiry_ctrl, " &
            "i.must_change_price, i.must_change_qty, i.usageunituuid, i.display, i.batch, i.tax_code, i.inv_imagepath, " &
            "i.pos_sequence, i.typenote, " &
            "t.typename, t.typeuuid, i.consignment, i.standard_price, i.redeemable, i.affiliate_model, i.propertiesid, i.tax_type, i.tax_enabled, " &
            "i.tax_amount, i.salesgl, i.purchasegl, i.cogsgl, i.status, i.tax_gluuid, i.item_btn_colour, i.custom_expiry_ctrl, i.customer_check, " &
            "i.qty_by_time, i.add_to_locker, i.auto_pettycash_out, coalesce(i.disc_qty_limit, -1) as disc_qty_limit2, coalesce(i.qty_limit, -1) as qty_limit2, " &
            "i.non_profit, i.auto_hide, i.options_limit, i.must_service_by, i.tourism_tax_enabled, i.tourism_tax_type, i.tourism_tax_amount, " &
            "i.tourism_tax_gluuid, i.add_to_locker_days, i.status, " &
            "c.code as curr_code, p.price, p.cost, p.average_cost, " &
            "p.selling_unit, p.qty, p.qtyto, p.unit_price, " &
            "p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, " &
            "p.currency, p.membership_category_uuid, p.allbranch, p.allcategory, p.costtype, p.pricechangeable," &
            "CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & Date.Now.ToString("1999-01-01") & "'),20) as effective_fr," & vbCrLf &
            "CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & Date.Now.ToString("1999-01-01") & "'),20) as effective_to, " & vbCrLf &
            "p.sales_agent_comm_entitle, " &
            "unit.unitname, p.locuuid, " &
            " m.category_desc," &
            "coalesce(p.min_qty, 0) as min_qty, p.qty_change, " &
            "p.time_from, p.time_to, COALESCE(p.promo_time_type, '') as promo_time_type, p.membership_fixprice, p.membership_fixprice_enable, price_title, " &
            "coalesce(effective_weekdays, '') as effective_weekdays, " &
            "coalesce(spd.payment_type_id, 0) as payment_type_id, coalesce(spd.initiate_actuuid, '') as initiate_actuuid, " &
            "coalesce(expired_actuuid, '') as expired_actuuid, " &
            "coalesce(spd.day, 0) as recurday, coalesce(spd.month, 0) as recurmonth," &
            "il.locname, " &
            "coalesce(pricecode, '') as pricecode, ab.barcode_set_name, ab.barcodeuuid, " &
            "coalesce(i.price_type, '') as price_type, coalesce(i.price_type_amount, 0) as price_type_amount, " &
            "coalesce(i.weight_kg, 0) as weight_kg, coalesce(i.length_m, 0) as length_m, " &
            "coalesce(i.height_m, 0) as height_m, coalesce(i.width_m, 0) as width_m, " &
            "coalesce(ic.category, '') as category, coalesce(i.shelf_life, 0) as shelf_life, g.GLacc, " &
            "coalesce(i.auto_add_serv_by, 0) as auto_add_serv_by, coalesce(i.auto_get_weight, 0) as auto_get_weight, " &
            "coalesce(i.website, '') as website, coalesce(i.uselater, 0) as uselater, " &
            "coalesce(i.life_time_qty, 0) as life_time_qty, coalesce(i.daily_qty, 0) as daily_qty, " &
            "coalesce(ioc.onhand, 0) as onhand, coalesce(i.must_change_remark, 0) as must_change_remark, " &
            "coalesce(i.workmanship, 0) as workmanship, coalesce(i.video_link, '') as video_link, " &
            "coalesce(i.video_duration, 0) as video_duration, coalesce(i.max_commission_type, '') as max_commission_type, " &
            "coalesce(i.block_prepaid, 0) as block_prepaid, " &
            "coalesce(i.input_tax_enabled, 0) as input_tax_enabled, coalesce(i.input_tax_type, '') as input_tax_type, " &
            "coalesce(i.input_tax_amount, 0) as input_tax_amount, coalesce(i.input_tax_code, '') as input_tax_code, " &
            "coalesce(i.input_tax_gluuid, '') as input_tax_gluuid " &
            "From itemprice p " &
            "left join inventoryitem i on p.itemuuid = i.itemuuid " &
            "Left Join membership_category m On p.membership_category_uuid = m.membership_category_uuid " &
            "Left Join unit On p.selling_unit = unit.unituuid " &
            "Left Join currencies c On p.currency = c.currencies_id " &
            "left join schedule_pay_date spd on spd.priceuuid = p.priceuuid " &
            "Left Join itemtype t On i.inventory = t.typeuuid " &
            "Left Join a_barcode_setting ab On i.usage5unituuid = ab.barcodeuuid " &
            "left join inventorylocation il on p.locuuid = il.locuuid " &
            "left join itemcategory ic on ic.categoryuuid = i.categoryuuid " &
            "LEFT JOIN glacc g ON g.glaccuuid = i.salesgl " &
            "LEFT JOIN inventoryitem_onhand_cache ioc ON ioc.itemuuid = i.itemuuid and ioc.locuuid = '" & WELSALIX3x.locuuid & "' " &
            "where (p.offline !=3 or p.offline='' or p.offline is null) " & whereQ & ";"
        ' The query ends with ";" after whereQ, so whereQ must contain only extra conditions.
        result = t_my_select(result)
        Return result
    End Function

    ''' <summary>
    ''' Returns journal entries with a total per entry, newest first.
    ''' </summary>
    Private Function getJournalVoucherList_DB(whereQ As String) As DataTable
        Dim SQL As String = getJournalVoucherList_SQL(whereQ)
        Dim result As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)
        Return result
    End Function

    Private Function getJournalVoucherList_SQL(whereQ As String) As String
        ' totalamount is the sum of debits over the entry's ledger lines. For example, lines with
        ' dr 100 and dr 0 (the credit side) give 100. The ledger offline test sits in the join's
        ' ON clause, so an entry with no matching lines still appears, with a null total. Rows are
        ' grouped by jeuuid and refdate so refdate can be used in ORDER BY.
        Dim result As String = "Select je.jeuuid as jeuuid, max(je.refno) as refno, " &
            "max(je.refdate) as refdate, max(je.description) as description, sum(gl.dr) as totalamount, max(je.insertby) as insertby" &
            " from journal_entry je" &
            " left join generalledger gl on gl.refuuid = je.jeuuid and (gl.offline is null or gl.offline != '3')" &
            " where (je.offline != '3' or je.offline is null) " & whereQ & " group by jeuuid, je.refdate " &
            "ORDER BY je.refdate Desc;"

        Return result
    End Function

    ''' <summary>
    ''' Builds a two-table DataSet of receipt headers ("pos") and their lines ("posdetail"). The
    ''' same whereQ is applied to both queries.
    ''' </summary>
    Private Function getReceipt_DB(whereQ As String) As DataSet
        Dim SQL As String = getReceiptList_SQL(whereQ, "", "")
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        Dim pos As New DataTable("pos")
        adp.Fill(pos)

        ' The adapter variable is reused with a new query. Each Fill runs against its own getAdp
        ' result.
        SQL = getReceiptDetails_SQL(whereQ, "", "", "")
        adp = getAdp(SQL)
        Dim posdetail As New DataTable("posdetail")
        adp.Fill(posdetail)

        Dim result As New DataSet
        result.Tables.Add(pos)
        result.Tables.Add(posdetail)

        ' Adding the relation to the DataSet creates constraints by default. posuuid must be
        ' unique in "pos", and every "posdetail" row must have a matching header, or Relations.Add
        ' throws. The whereQ filter therefore has to select compatible rows in both tables.
        Dim rel1 As New DataRelation("pos_posdetail", pos.Columns("posuuid"), posdetail.Columns("posuuid"))

        result.Relations.Add(rel1)

        Return result
    End Function

    ''' <summary>
    ''' Returns the receipt lines plus a one-row "dateFromTo" table, which lets a report print the
    ''' requested period.
    ''' </summary>
    Private Function getReceiptList_DB(whereQ As String, Optional ByVal dateFromTo As DataTable = Nothing) As DataSet
        Dim SQL As String = getReceiptDetails_SQL(whereQ, "", "", "")
        Dim posdetail As New DataTable("posdetail")
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(posdetail)

        Dim result As New DataSet
        result.Tables.Add(posdetail)

        ' Without a caller-supplied period, both From and To are set to the current time as
        ' yyyy-MM-dd HH:mm:ss strings.
        If dateFromTo Is Nothing Then
            dateFromTo = New DataTable("dateFromTo")
            dateFromTo.Columns.Add("From")
            dateFromTo.Columns.Add("To")
            dateFromTo.Rows.Add(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        End If
        result.Tables.Add(dateFromTo)
        Return result
    End Function

    ''' <summary>
    ''' Like getReceiptList_DB, but limited to items with physicalcheck = '1'. When a period is
    ''' given, it also adds per-item opening stock and the quantity decreases and increases up to
    ''' the period end.
    ''' </summary>
    Private Function getReceiptListWithOpening_DB(whereQ As String, Optional ByVal dateFromTo As DataTable = Nothing) As DataSet
        Dim SQL As String = getReceiptDetails_SQL(whereQ, "", "", " and i.physicalcheck = '1' ")
        Dim posdetail As New DataTable("posdetail")
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        Dim tempdata As DataTable
        adp.Fill(posdetail)

        ' The three stock columns are typed Double. Without dateFromTo they stay DBNull for every
        ' row.
        posdetail.Columns.Add("opening", System.Type.GetType("System.Double"))
        posdetail.Columns.Add("qty_decrease", System.Type.GetType("System.Double"))
        posdetail.Columns.Add("qty_increase", System.Type.GetType("System.Double"))
        ' Records which items have already been queried. Only the first row of each item receives
        ' the stock figures, and later rows of the same item get 0, so summing a column across
        ' rows counts each item once.
        Dim itemuuid_openingHashTable As New Dictionary(Of String, String)

        If Not (dateFromTo Is Nothing) Then
            ' This issues one database round trip per distinct item. The wait form shows each item
            ' code as it is processed.
            For Each row In posdetail.Rows
                If Not itemuuid_openingHashTable.ContainsKey(row("itemuuid")) Then
                    SplashScreenManager.Default.SetWaitFormDescription(row("itemcode"))
                    ' opening is the cached current on-hand minus the sum of all movements dated
                    ' on or after dateFrom, giving stock at the start of the period. For example,
                    ' on-hand 50 with movements +25 and -5 since dateFrom gives 50 - 20 = 30.
                    ' qty_decrease and qty_increase count only movements up to dateTo. In the same
                    ' case they are -5 and 25 if both fall before dateTo.
                    SQL = "select (max(ioc.onhand) - sum(it.itemqty)) as opening, " &
                    "sum(case when it.itemqty < 0 and it.transactiondate <= @dateTo then it.itemqty else 0 end) as qty_decrease, " &
                    "sum(case when it.itemqty > 0 and it.transactiondate <= @dateTo then it.itemqty else 0 end) as qty_increase " &
                    "from inventoryitem_transaction it " &
                    "left join inventoryitem_onhand_cache ioc on ioc.itemuuid = it.itemuuid " &
                    "where it.itemuuid = @itemuuid and it.transactiondate >= " &
                    "@dateFrom and ioc.locuuid = @locuuid group by it.itemuuid;"
                    tempdata = New DataTable
                    adp = getAdp(SQL)
                    ' The period values are passed as parameters, taken from the first row of the
                    ' caller's dateFromTo table.
                    adp.SelectCommand.Parameters.AddWithValue("@dateTo", dateFromTo(0)("To"))
                    adp.SelectCommand.Parameters.AddWithValue("@dateFrom", dateFromTo(0)("From"))
                    adp.SelectCommand.Parameters.AddWithValue("@itemuuid", row("itemuuid"))
                    adp.SelectCommand.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
                    adp.Fill(tempdata)
                    ' An item with no transactions from dateFrom onward at this location returns
                    ' no row. All three figures are then set to 0.
                    If tempdata.Rows.Count > 0 Then
                        row("opening") = tempdata(0)("opening")
                        row("qty_decrease") = tempdata(0)("qty_decrease")
                        row("qty_increase") = tempdata(0)("qty_increase")
                        ' The dictionary key marks the item as done. The stored "~~"-joined text
                        ' holds the three figures as strings.
                        itemuuid_openingHashTable.Add(row("itemuuid"), tempdata(0)("opening") & "~~" & tempdata(0)("qty_decrease") & "~~" & tempdata(0)("qty_increase"))
                    Else
                        row("opening") = 0
                        row("qty_decrease") = 0
                        row("qty_increase") = 0
                        itemuuid_openingHashTable.Add(row("itemuuid"), "0~~0~~0")
                    End If
                Else
                    row("opening") = 0
                    row("qty_decrease") = 0
                    row("qty_increase") = 0
                End If
            Next
        End If
        Dim result As New DataSet
        result.Tables.Add(posdetail)

        ' The period table is added after the loop. A missing period is replaced by one with From
        ' and To both set to now, so the DataSet always has two tables.
        If dateFromTo Is Nothing Then
            dateFromTo = New DataTable("dateFromTo")
            dateFromTo.Columns.Add("From")
            dateFromTo.Columns.Add("To")
            dateFromTo.Rows.Add(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        End If
        result.Tables.Add(dateFromTo)
        Return result
    End Function

    ''' <summary>
    ''' Returns a DataTable named "customer" holding one customer, or every customer when the uuid
    ''' is empty.
    ''' </summary>
    Private Function getCustomer_DB(ByVal customeruuid As String) As DataTable
        Dim SQL As String = getCustomer_SQL(customeruuid)
        Dim result As New DataTable("customer")
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(result)

        Return result
    End Function

    Private Function getCustomer_SQL(ByVal customeruuid As String) As String
        Dim whereQ As String = ""
        ' An empty customeruuid leaves the query without a WHERE clause. Single quotes in the uuid
        ' are doubled before it is placed inside the quoted literal.
        If customeruuid <> "" Then
            whereQ = " where customeruuid = '" & Replace(customeruuid, "'", "''") & "' "
        End If

        ' Several columns are renamed for the report. For example, office_no is returned as
        ' mobile_no, sex as gender, and credit_balance_decimal as credit_balance.
        Dim result As String = "SELECT [customeruuid],[comname],[salutation]," &
            "[fname] as first_name,[mname] as middle_name,[lname] as last_name," &
        "[add1],[add2],[add3],[add4],[city],[state]," &
        "[postcode],[country],[webadd],[email],[office_no3],[office_no2],[office_no] as mobile_no,[fax_no]," &
        "[contact_person],[remark],[dob],[sex] as gender,[ic]," &
        "[nationality],[placeofbirth],[job_position],[job_company]," &
        "[job_field],[marital_status],[race],[custom_member_no],[gst_verified_on]," &
        "[gstno],[customerbrn],[credit_balance_decimal] as credit_balance" &
        " FROM [customer] " &
        whereQ & ";"

        result = t_my_select(result)
        Return result
    End Function

    ''' <summary>
    ''' Assembles four tables in this order: the receipt header from getReceiptHeader(""), the
    ''' QR-code table for the order, the "pos" row for posuuid, and a "dateFromTo" row set to now.
    ''' </summary>
    Private Function getOnlineOrderQR(ByVal posuuid As String, ByVal useIPAddress As String) As DataSet
        Dim ds As New DataSet
        Dim dh As DataTable = New DataTable("posheader")
        dh = getReceiptHeader("")

        Dim dqr As DataTable = New DataTable
        dqr = getOnlineOrderQrCode(posuuid, useIPAddress)

        ' Quotes in posuuid are doubled before they are spliced into the filter.
        Dim SQL As String = getReceiptList_SQL(" and p.posuuid = '" & Replace(posuuid, "'", "''") & "' ", "", "")
        SQL = t_my_select(SQL)
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        Dim dp As DataTable = New DataTable("pos")
        adp.Fill(dp)
        ds.Tables.Add(dh)
        ds.Tables.Add(dqr)
        ds.Tables.Add(dp)
        ' From and To are both the current time, matching the default used by the receipt list
        ' functions.
        Dim dateFromTo As DataTable = New DataTable("dateFromTo")
        dateFromTo.Columns.Add("From")
        dateFromTo.Columns.Add("To")
        dateFromTo.Rows.Add(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        ds.Tables.Add(dateFromTo)
        Return ds
    End Function

End Class
