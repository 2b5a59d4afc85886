' Copies one receipt, selected by its posuuid, from the live pos tables into matching dummy
' tables. The copy covers the header, detail, detail-extension, payment, payment-history,
' doc_option and doc_service_by rows. Each set is read into one shared DataTable and re-inserted
' row by row through a single command on one open connection. The copy gets a fresh posuuid, and
' each detail row gets a fresh posdetailuuid. A dictionary built while copying details maps each
' original detail uuid to its new one, so later child rows point at the copied details. Details
' must therefore be copied before the three detail-keyed tables, because that pass builds both the
' mapping and the IN list used to find them.
Imports System.Data.SqlClient
Imports ixlavel.tsql_mysql

Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Takes the original receipt's posuuid and returns nothing; the generated dummy uuid is not
    ''' exposed, so a caller cannot locate the copy from this call. Quotes in posuuid are doubled
    ''' before it is placed in each WHERE clause.
    ''' </summary>
    Sub copyReceiptToDummy(ByVal posuuid As String)

        Dim dt As DataTable
        ' Maps each original posdetailuuid to the uuid given to its copy, e.g. a1 -> new1. It is
        ' filled in the detail loop and read by the extension, doc_option and doc_service_by
        ' loops.
        Dim data As Dictionary(Of String, String)
        ' pointer accumulates the original detail uuids as a quoted, comma-separated list for the
        ' IN clauses; it stays empty when the receipt has no detail rows.
        Dim pointer, sql, dummyPosUuid, detailUuid, newDetailUuid, serviceDetailUuid As String
        ' One counter per loop, so no pass depends on a counter left by an earlier one.
        Dim n, k, l, m, o, p, q As Integer
        ' The single command used for every insert; only its CommandText changes between
        ' statements.
        Dim cmd As SqlCommand = getCmd()

        ' Opened once and held for every insert. No transaction wraps the inserts, so a failure
        ' partway leaves the rows already written in the dummy tables, and the Close at the end is
        ' then never reached.
        cmd.Connection.Open()

        ' One new uuid for the whole copy: the header, detail, payment and payment-history rows
        ' all receive it in place of the original posuuid.
        dummyPosUuid = Guid.NewGuid().ToString()

        ' NULLs become 0, '' or the 1900-01-01 00:00:00 sentinel, and datetimes are converted with
        ' style 20 to yyyy-mm-dd hh:mi:ss text. That lets every value be placed between quotes in
        ' the insert, but it also means the dummy row holds the sentinel rather than NULL.
        sql = "SELECT coalesce([posid], 0) as posid, coalesce([posuuid], '') as posuuid, coalesce([companyid], 0) as companyid, coalesce([branchuuid], '') as branchuuid, coalesce([transno], '') as transno, coalesce([personid], 0) as personid, coalesce([customerid], 0) as customerid, coalesce([custname], '') as custname, coalesce([custcontact], '') as custcontact, convert(nvarchar(50), coalesce([datecreation], '1900-01-01 00:00:00'), 20) as datecreation, coalesce([insertby], 0) as insertby, convert(nvarchar(50), coalesce([transdate], '1900-01-01 00:00:00'), 20) as transdate, coalesce([void], 0) as void, coalesce([offline], 0) as offline, coalesce([customeruuid], '') as customeruuid, coalesce([tableno], 0) as tableno, convert(nvarchar(50), coalesce([duedate], '1900-01-01 00:00:00'), 20) as duedate, convert(nvarchar(50), coalesce([warrantydate], '1900-01-01 00:00:00'), 20) as warrantydate, convert(nvarchar(50), coalesce([servicedate], '1900-01-01 00:00:00'), 20) as servicedate, coalesce([status], '') as status, convert(nvarchar(50), coalesce([voiddate], '1900-01-01 00:00:00'), 20) as voiddate, coalesce([refund], 0) as refund, convert(nvarchar(50), coalesce([updatedate], '1900-01-01 00:00:00'), 20) as updatedate, coalesce([adminuuid], '') as adminuuid, coalesce([personuuid], '') as personuuid, coalesce([installment], '0') as installment, coalesce([installment_remind_fre], '0') as installment_remind_fre, convert(nvarchar(50), coalesce([installment_next_reminder], '1900-01-01 00:00:00'), 20) as installment_next_reminder, convert(nvarchar(50), coalesce([pickup_donedate], '1900-01-01 00:00:00'), 20) as pickup_donedate, convert(nvarchar(50), coalesce([warranty_donedate], '1900-01-01 00:00:00'), 20) as warranty_donedate, convert(nvarchar(50), coalesce([service_donedate], '1900-01-01 00:00:00'), 20) as service_donedate, convert(nvarchar(50), coalesce([alert1], '1900-01-01 00:00:00'), 20) as alert1, convert(nvarchar(50), coalesce([alert2], '1900-01-01 00:00:00'), 20) as alert2, convert(nvarchar(50), coalesce([alert3], '1900-01-01 00:00:00'), 20) as alert3, coalesce([pos_headeruuid], '') as pos_headeruuid, coalesce([currency], '') as currency, coalesce([posted_mall], 0) as posted_mall, coalesce([dbver], 0) as dbver, convert(nvarchar(50), coalesce([post_date], '1900-01-01 00:00:00'), 20) as post_date, coalesce([currencyRate], 0) as currencyRate, coalesce([do_no], '') as do_no, coalesce([do_uuid], '') as do_uuid, coalesce([void_reason], '') as void_reason, coalesce([terminal_no], 0) as terminal_no FROM [pos] where [posuuid] = '" & Replace(posuuid, "'", "''") & "';"

        ' The statement actually run is whatever t_my_select returns, not the text built above;
        ' every select and insert below goes through the same t_my_select or t_my_insert step.
        sql = t_my_select(sql)

        ' getAdp receives the translated statement; da is replaced by a new adapter for each later
        ' select.
        Dim da As SqlDataAdapter = getAdp(sql)

        ' This one DataTable is reused by every later query, emptied before each fill.
        dt = New DataTable()

        da.Fill(dt)

        ' Every row matching posuuid is copied, and if several matched all copies would share
        ' dummyPosUuid. If none match, no header is written but the detail and payment passes
        ' still run.
        For n = 0 To dt.Rows.Count - 1

            ' Ids such as posid, companyid and personid keep their original values. posuuid
            ' becomes dummyPosUuid, and updatedate is set to the local time of the copy formatted
            ' as yyyy-MM-dd HH:mm:ss. Every value, numeric ones included, is written as a quoted
            ' literal.
            sql = "insert into pos_dummy ([posid], [posuuid], [companyid], [branchuuid], [transno], [personid], [customerid], [custname], [custcontact], [datecreation], [insertby], [transdate], [void], [offline], [customeruuid], [tableno], [duedate], [warrantydate], [servicedate], [status], [voiddate], [refund], [updatedate], [adminuuid], [personuuid], [installment], [installment_remind_fre], [installment_next_reminder], [pickup_donedate], [warranty_donedate], [service_donedate], [alert1], [alert2], [alert3], [pos_headeruuid], [currency], [posted_mall], [dbver], [post_date], [currencyRate], [do_no], [do_uuid], [void_reason], [terminal_no]) values('" & dt(n).Item("posid") & "', '" & dummyPosUuid & "', '" & dt(n).Item("companyid") & "', '" & dt(n).Item("branchuuid") & "', " & "'" & dt(n).Item("transno") & "', '" & dt(n).Item("personid") & "', '" & dt(n).Item("customerid") & "', '" & dt(n).Item("custname") & "', " & "'" & dt(n).Item("custcontact") & "', '" & dt(n).Item("datecreation") & "', '" & dt(n).Item("insertby") & "', '" & dt(n).Item("transdate") & "', " & "'" & dt(n).Item("void") & "', '" & dt(n).Item("offline") & "', '" & dt(n).Item("customeruuid") & "', '" & dt(n).Item("tableno") & "', " & "'" & dt(n).Item("duedate") & "', '" & dt(n).Item("warrantydate") & "', '" & dt(n).Item("servicedate") & "', '" & dt(n).Item("status") & "', " & "'" & dt(n).Item("voiddate") & "', '" & dt(n).Item("refund") & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & dt(n).Item("adminuuid") & "', " & "'" & dt(n).Item("personuuid") & "', '" & dt(n).Item("installment") & "', '" & dt(n).Item("installment_remind_fre") & "', '" & dt(n).Item("installment_next_reminder") & "', " & "'" & dt(n).Item("pickup_donedate") & "', '" & dt(n).Item("warranty_donedate") & "', '" & dt(n).Item("service_donedate") & "', '" & dt(n).Item("alert1") & "', " & "'" & dt(n).Item("alert2") & "', '" & dt(n).Item("alert3") & "', '" & dt(n).Item("pos_headeruuid") & "', '" & dt(n).Item("currency") & "', " & "'" & dt(n).Item("posted_mall") & "', '" & dt(n).Item("dbver") & "', '" & dt(n).Item("post_date") & "', '" & dt(n).Item("currencyRate") & "', " & "'" & dt(n).Item("do_no") & "', '" & dt(n).Item("do_uuid") & "', '" & dt(n).Item("void_reason") & "', '" & dt(n).Item("terminal_no") & _
         "');"

            sql = t_my_insert(sql)

            ' Each statement replaces the previous CommandText and runs at once, so rows are
            ' written one at a time as the loop advances.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

        Next

        ' Detail rows are found by the original posuuid, the same key as the header.
        sql = "SELECT coalesce([posdetailid], 0) as posdetailid, coalesce([posid], 0) as posid, coalesce([posuuid], '') as posuuid, coalesce([companyid], 0) as companyid, coalesce([itemid], 0) as itemid, coalesce([itemuuid], '') as itemuuid, coalesce([remark], '') as remark, coalesce([itemid2], 0) as itemid2, coalesce([itemid_drink], 0) as itemid_drink, coalesce([setid], 0) as setid, coalesce([elementlist], '') as elementlist, coalesce([transno], '') as transno, coalesce([price], 0) as price, coalesce([itemqty], 0) as itemqty, coalesce([discount], 0) as discount, coalesce([service_charge_enable], '') as service_charge_enable, coalesce([service_charge_by], '') as service_charge_by, coalesce([service_charge], 0) as service_charge, coalesce([locid], 0) as locid, coalesce([locuuid], '') as locuuid, coalesce([balanceuuid], '') as balanceuuid, coalesce([serial_id], 0) as serial_id, convert(nvarchar(50), coalesce([datecreation], '1900-01-01 00:00:00'), 20) as datecreation, coalesce([insertby], 0) as insertby, coalesce([propheaderid], 0) as propheaderid, coalesce([propdetailid], 0) as propdetailid, coalesce([serialno], '') as serialno, coalesce([itemcost], 0) as itemcost, coalesce([parent_itemuuid], '') as parent_itemuuid, coalesce([posdetailuuid], '') as posdetailuuid, coalesce([chk], 0) as chk, coalesce([unituuid], '') as unituuid, coalesce([itemcode], '') as itemcode, coalesce([sequence], 0) as sequence, coalesce([distri_extra_disc], 0) as distri_extra_disc, coalesce([distri_extra_disc_pct], 0) as distri_extra_disc_pct, coalesce([distri_extra_disc_ttl], 0) as distri_extra_disc_ttl, coalesce([distri_srvc_charge], 0) as distri_srvc_charge, coalesce([distri_srvc_pct], 0) as distri_srvc_pct, coalesce([distri_srvc_ttl], 0) as distri_srvc_ttl, coalesce([distri_tax_ttl], 0) as distri_tax_ttl, coalesce([distri_tax], 0) as distri_tax, coalesce([distri_tax_pct], 0) as distri_tax_pct, coalesce([dtl_status_uuid], '') as dtl_status_uuid, coalesce([itemcount], 0) as itemcount FROM [posdetail] where [posuuid] = '" & Replace(posuuid, "'", "''") & "';"

        sql = t_my_select(sql)

        da = getAdp(sql)

        ' Columns are cleared as well as rows because each query returns a different schema.
        ' Otherwise the next Fill would leave the previous query's columns in place beside the new
        ' ones.
        dt.Rows.Clear()
        dt.Columns.Clear()

        da.Fill(dt)

        ' Reset before the detail loop. The later guards depend on it being empty exactly when no
        ' detail row was read.
        pointer = ""
        data = New Dictionary(Of String, String)

        For k = 0 To dt.Rows.Count - 1

            ' Each detail copy gets its own new posdetailuuid, so no copied detail shares a uuid
            ' with its original.
            newDetailUuid = Guid.NewGuid().ToString

            ' Only remark and itemcode pass through qualifySQL before being quoted. posuuid is
            ' written as dummyPosUuid and posdetailuuid as newDetailUuid, while posdetailid and
            ' the other columns keep their original values.
            sql = "insert into posdetail_dummy([posdetailid], [posid], [posuuid], [companyid], [itemid], [itemuuid], [remark], [itemid2], [itemid_drink], [setid], [elementlist], [transno], [price], [itemqty], [discount], [service_charge_enable], [service_charge_by], [service_charge], [locid], [locuuid], [balanceuuid], [serial_id], [datecreation], [insertby], [propheaderid], [propdetailid], [serialno], [itemcost], [parent_itemuuid], [posdetailuuid], [chk], [unituuid], [itemcode], [sequence], [distri_extra_disc], [distri_extra_disc_pct], [distri_extra_disc_ttl], [distri_srvc_charge], [distri_srvc_pct], [distri_srvc_ttl], [distri_tax_ttl], [distri_tax], [distri_tax_pct], [dtl_status_uuid], [itemcount]) values('" & dt(k).Item("posdetailid") & "', '" & dt(k).Item("posid") & "', '" & dummyPosUuid & "', '" & dt(k).Item("companyid") & "', " & "'" & dt(k).Item("itemid") & "', '" & dt(k).Item("itemuuid") & "', '" & qualifySQL(dt(k).Item("remark")) & "', '" & dt(k).Item("itemid2") & "', " & "'" & dt(k).Item("itemid_drink") & "', '" & dt(k).Item("setid") & "', '" & dt(k).Item("elementlist") & "', '" & dt(k).Item("transno") & "', " & "'" & dt(k).Item("price") & "', '" & dt(k).Item("itemqty") & "', '" & dt(k).Item("discount") & "', '" & dt(k).Item("service_charge_enable") & "', " & "'" & dt(k).Item("service_charge_by") & "', '" & dt(k).Item("service_charge") & "', '" & dt(k).Item("locid") & "', '" & dt(k).Item("locuuid") & "', " & "'" & dt(k).Item("balanceuuid") & "', '" & dt(k).Item("serial_id") & "', '" & dt(k).Item("datecreation") & "', '" & dt(k).Item("insertby") & "', " & _
             "'" & dt(k).Item("propheaderid") & "', '" & dt(k).Item("propdetailid") & "', '" & dt(k).Item("serialno") & "', '" & dt(k).Item("itemcost") & "', " & "'" & dt(k).Item("parent_itemuuid") & "', '" & newDetailUuid & "', '" & dt(k).Item("chk") & "', '" & dt(k).Item("unituuid") & "', " & "'" & qualifySQL(dt(k).Item("itemcode")) & "', '" & dt(k).Item("sequence") & "', '" & dt(k).Item("distri_extra_disc") & "', '" & dt(k).Item("distri_extra_disc_pct") & "', " & "'" & dt(k).Item("distri_extra_disc_ttl") & "', '" & dt(k).Item("distri_srvc_charge") & "', '" & dt(k).Item("distri_srvc_pct") & "', '" & dt(k).Item("distri_srvc_ttl") & "', " & "'" & dt(k).Item("distri_tax_ttl") & "', '" & dt(k).Item("distri_tax") & "', '" & dt(k).Item("distri_tax_pct") & "', '" & dt(k).Item("dtl_status_uuid") & "', " & "'" & dt(k).Item("itemcount") & "');"

            ' The insert goes through t_my_insert before execution, as with every other copy
            ' statement.
            sql = t_my_insert(sql)

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Worked example: details with uuids a1 and b2 give pointer = 'a1' after the first row
            ' and 'a1','b2' after the second, ready for IN ( ... ).
            If pointer = "" Then

                pointer = "'" & dt(k).Item("posdetailuuid") & "'"

            Else

                pointer = pointer & ",'" & dt(k).Item("posdetailuuid") & "'"

            End If

            ' Dictionary.Add throws on a key already present. Two detail rows with the same
            ' posdetailuuid, including two that were NULL and coalesced to '', stop the copy here
            ' after both have been inserted.
            data.Add(dt(k).Item("posdetailuuid"), newDetailUuid)

        Next

        ' Skipped when no details were read, which also keeps an empty IN () list from being sent.
        If pointer <> "" Then

            ' Extension rows are matched on posdtluuid against the original detail uuids collected
            ' in pointer.
            sql = "SELECT coalesce([posdtlexid], 0) as posdtlexid, coalesce([companyid], 0) as companyid, coalesce([posdtluuid], '') as posdtluuid, coalesce([tax_type], '') as tax_type, coalesce([tax_amount], 0) as tax_amount, coalesce([adminuuid], '') as adminuuid, coalesce([ccardChargeType], '') as ccardChargeType, coalesce([ccardChargeAmt], 0) as ccardChargeAmt, coalesce([autoDiscChargeType], '') as autoDiscChargeType, coalesce([autoDiscChargeAmt], 0) as autoDiscChargeAmt, coalesce([priceuuid], '') as priceuuid, coalesce([uuid1], '') as uuid1, coalesce([uuid2], '') as uuid2, coalesce([uuid3], '') as uuid3, coalesce([int1], 0) as [int1], coalesce([int2], 0) as [int2], coalesce([int3], 0) as [int3], coalesce([tax_code], '') as tax_code, convert(nvarchar(50), coalesce([complete_date], '1900-01-01 00:00:00'), 20) as complete_date FROM [pos_detail_ext] where [posdtluuid] in (" & pointer & ");"

            sql = t_my_select(sql)

            da = getAdp(sql)

            dt.Rows.Clear()
            dt.Columns.Clear()

            da.Fill(dt)

            ' One dummy extension row is written per original extension row; several may belong to
            ' the same detail.
            For l = 0 To dt.Rows.Count - 1

                ' Starts from the original uuid and swaps in the mapped one when present.
                ' Dictionary lookup is case-sensitive by default, so a uuid whose letter case
                ' differs from the posdetail row keeps its original value.
                detailUuid = dt(l).Item("posdtluuid")

                If data.ContainsKey(dt(l).Item("posdtluuid")) = True Then

                    detailUuid = data.Item(dt(l).Item("posdtluuid"))

                End If

                ' posdtlexid and every other column are copied unchanged; only posdtluuid is
                ' redirected to the copied detail.
                sql = "insert into pos_detail_ext_dummy([posdtlexid], [companyid], [posdtluuid], [tax_type], [tax_amount], [adminuuid], [ccardChargeType], [ccardChargeAmt], [autoDiscChargeType], [autoDiscChargeAmt], [priceuuid], [uuid1], [uuid2], [uuid3], [int1], [int2], [int3], [tax_code], [complete_date]) values('" & dt(l).Item("posdtlexid") & "', '" & dt(l).Item("companyid") & "', '" & detailUuid & "', '" & dt(l).Item("tax_type") & "', " & "'" & dt(l).Item("tax_amount") & "', '" & dt(l).Item("adminuuid") & "', '" & dt(l).Item("ccardChargeType") & "', '" & dt(l).Item("ccardChargeAmt") & "', " & "'" & dt(l).Item("autoDiscChargeType") & "', '" & dt(l).Item("autoDiscChargeAmt") & "', '" & dt(l).Item("priceuuid") & "', '" & dt(l).Item("uuid1") & "', " & "'" & dt(l).Item("uuid2") & "', '" & dt(l).Item("uuid3") & "', '" & dt(l).Item("int1") & "', '" & dt(l).Item("int2") & "', " & "'" & dt(l).Item("int3") & "', '" & dt(l).Item("tax_code") & "', '" & dt(l).Item("complete_date") & _
             "');"

                sql = t_my_insert(sql)

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next

        End If

        ' Payment rows are keyed by the receipt rather than by details, so they are read by
        ' posuuid and need no pointer guard.
        sql = "SELECT coalesce([pos_payment_id], 0) as pos_payment_id, coalesce([transno], '') as transno, coalesce([companyid], 0) as companyid, coalesce([posid], 0) as posid, coalesce([posuuid], '') as posuuid, coalesce([payment_type], 0) as payment_type, coalesce([amount], 0) as amount, coalesce([paidamount], 0) as paidamount, coalesce([cc_no], '') as cc_no, coalesce([card_type], '') as card_type, coalesce([bank_name], '') as bank_name, coalesce([check_no], '') as check_no, coalesce([cc_code], '') as cc_code, convert(nvarchar(50), coalesce([cc_expiration], '1900-01-01 00:00:00'), 20) as cc_expiration, coalesce([cc_fname], '') as cc_fname, coalesce([cc_lname], '') as cc_lname, coalesce([cc_authorization], '') as cc_authorization, coalesce([insertby], 0) as insertby, convert(nvarchar(50), coalesce([insertdate], '1900-01-01 00:00:00'), 20) as insertdate, coalesce([discount], 0) as discount, coalesce([voucher], 0) as voucher, coalesce([otax_type], '') as otax_type, coalesce([otax_amount], 0) as otax_amount, coalesce([s_charge_type], '') as s_charge_type, coalesce([s_charge_amount], 0) as s_charge_amount, coalesce([custom_voucher_no], '') as custom_voucher_no, coalesce([custom_voucher_value], 0) as custom_voucher_value, coalesce([otax_value], 0) as otax_value, coalesce([s_charge_value], 0) as s_charge_value, coalesce([coupon_value], 0) as coupon_value, coalesce([third_voucher_value], 0) as third_voucher_value, coalesce([rounding_adjustment], 0) as rounding_adjustment, coalesce([prepaid_value], 0) as prepaid_value, coalesce([redeem_value], 0) as redeem_value FROM [pos_payment] where [posuuid] = '" & Replace(posuuid, "'", "''") & "';"

        sql = t_my_select(sql)

        da = getAdp(sql)

        dt.Rows.Clear()
        dt.Columns.Clear()

        da.Fill(dt)

        ' Runs even when the header pass found nothing, so payments can be copied without a copied
        ' header.
        For m = 0 To dt.Rows.Count - 1

            ' posuuid becomes dummyPosUuid, while pos_payment_id, amounts and card fields are
            ' copied as read.
            sql = "insert into pos_payment_dummy([pos_payment_id], [transno], [companyid], [posid], [posuuid], [payment_type], [amount], [paidamount], [cc_no], [card_type], [bank_name], [check_no], [cc_code], [cc_expiration], [cc_fname], [cc_lname], [cc_authorization], [insertby], [insertdate], [discount], [voucher], [otax_type], [otax_amount], [s_charge_type], [s_charge_amount], [custom_voucher_no], [custom_voucher_value], [otax_value], [s_charge_value], [coupon_value], [third_voucher_value], [rounding_adjustment], [prepaid_value], [redeem_value]) values('" & dt(m).Item("pos_payment_id") & "', '" & dt(m).Item("transno") & "', '" & dt(m).Item("companyid") & "', '" & dt(m).Item("posid") & "', " & "'" & dummyPosUuid & "', '" & dt(m).Item("payment_type") & "', '" & dt(m).Item("amount") & "', '" & dt(m).Item("paidamount") & "', " & "'" & dt(m).Item("cc_no") & "', '" & dt(m).Item("card_type") & "', '" & dt(m).Item("bank_name") & "', '" & dt(m).Item("check_no") & "', " & "'" & dt(m).Item("cc_code") & "', '" & dt(m).Item("cc_expiration") & "', '" & dt(m).Item("cc_fname") & "', '" & dt(m).Item("cc_lname") & "', " & "'" & dt(m).Item("cc_authorization") & "', '" & dt(m).Item("insertby") & "', '" & dt(m).Item("insertdate") & "', '" & dt(m).Item("discount") & "', " & "'" & dt(m).Item("voucher") & "', '" & dt(m).Item("otax_type") & "', '" & dt(m).Item("otax_amount") & "', '" & dt(m).Item("s_charge_type") & "', " & "'" & dt(m).Item("s_charge_amount") & "', '" & dt(m).Item("custom_voucher_no") & "', '" & dt(m).Item("custom_voucher_value") & "', '" & dt(m).Item("otax_value") & "', " & "'" & dt(m).Item("s_charge_value") & "', '" & dt(m).Item("coupon_value") & "', '" & dt(m).Item("third_voucher_value") & "', '" & dt(m).Item("rounding_adjustment") & "', " & "'" & dt(m).Item("prepaid_value") & "', '" & dt(m).Item("redeem_value") & _
             "');"

            sql = t_my_insert(sql)

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

        Next

        ' Same key as the payment pass; history rows are likewise copied whether or not details
        ' exist.
        sql = "SELECT coalesce([pos_payment_hist_id], 0) as pos_payment_hist_id, coalesce([pos_payment_hist_uuid], '') as pos_payment_hist_uuid, coalesce([transno], '') as transno, coalesce([companyid], 0) as companyid, coalesce([posid], 0) as posid, coalesce([posuuid], '') as posuuid, coalesce([payment_type], 0) as payment_type, coalesce([amount], 0) as amount, coalesce([paidamount], 0) as paidamount, coalesce([tendered], 0) as tendered, coalesce([cc_no], '') as cc_no, coalesce([card_type], '') as card_type, coalesce([bank_name], '') as bank_name, coalesce([check_no], '') as check_no, coalesce([cc_code], '') as cc_code, convert(nvarchar(50), coalesce([cc_expiration], '1900-01-01 00:00:00'), 20) as cc_expiration, coalesce([cc_fname], '') as cc_fname, coalesce([cc_lname], '') as cc_lname, coalesce([cc_authorization], '') as cc_authorization, coalesce([insertby], 0) as insertby, convert(nvarchar(50), coalesce([insertdate], '1900-01-01 00:00:00'), 20) as insertdate, coalesce([discount], 0) as discount, coalesce([voucher], 0) as voucher, coalesce([otax_type], '') as otax_type, coalesce([otax_amount], 0) as otax_amount, coalesce([s_charge_type], '') as s_charge_type, coalesce([s_charge_amount], 0) as s_charge_amount, coalesce([remark], '') as remark, coalesce([offline], 0) as offline, coalesce([allowance_employee_uuid], '') as allowance_employee_uuid, coalesce([room_no], '') as room_no, coalesce([privilege_card_no], '') as privilege_card_no, coalesce([payment_type_name], '') as payment_type_name, coalesce([cc_service_percent], 0) as cc_service_percent, coalesce([cc_service_amount], 0) as cc_service_amount, coalesce([cc_trace_no], '') as cc_trace_no, coalesce([cc_approval_code], '') as cc_approval_code FROM [pos_payment_hist] where [posuuid] = '" & Replace(posuuid, "'", "''") & "'"

        sql = t_my_select(sql)

        da = getAdp(sql)

        dt.Rows.Clear()
        dt.Columns.Clear()

        da.Fill(dt)

        For o = 0 To dt.Rows.Count - 1

            ' pos_payment_hist_uuid is copied unchanged, unlike posdetailuuid, so each dummy
            ' history row carries the same uuid as its original. Only posuuid is replaced.
            sql = "insert into pos_payment_hist_dummy([pos_payment_hist_id], [pos_payment_hist_uuid], [transno], [companyid], [posid], [posuuid], [payment_type], [amount], [paidamount], [tendered], [cc_no], [card_type], [bank_name], [check_no], [cc_code], [cc_expiration], [cc_fname], [cc_lname], [cc_authorization], [insertby], [insertdate], [discount], [voucher], [otax_type], [otax_amount], [s_charge_type], [s_charge_amount], [remark], [offline], [allowance_employee_uuid], [room_no], [privilege_card_no], [payment_type_name], [cc_service_percent], [cc_service_amount], [cc_trace_no], [cc_approval_code]) values('" & dt(o).Item("pos_payment_hist_id") & "', '" & dt(o).Item("pos_payment_hist_uuid") & "', '" & dt(o).Item("transno") & "', '" & dt(o).Item("companyid") & "', " & "'" & dt(o).Item("posid") & "', '" & dummyPosUuid & "', '" & dt(o).Item("payment_type") & "', '" & dt(o).Item("amount") & "', " & "'" & dt(o).Item("paidamount") & "', '" & dt(o).Item("tendered") & "', '" & dt(o).Item("cc_no") & "', '" & dt(o).Item("card_type") & "', " & "'" & dt(o).Item("bank_name") & "', '" & dt(o).Item("check_no") & "', '" & dt(o).Item("cc_code") & "', '" & dt(o).Item("cc_expiration") & "', " & "'" & dt(o).Item("cc_fname") & "', '" & dt(o).Item("cc_lname") & "', '" & dt(o).Item("cc_authorization") & "', '" & dt(o).Item("insertby") & "', " & "'" & dt(o).Item("insertdate") & "', '" & dt(o).Item("discount") & "', '" & dt(o).Item("voucher") & "', '" & dt(o).Item("otax_type") & "', " & "'" & dt(o).Item("otax_amount") & "', '" & dt(o).Item("s_charge_type") & "', '" & dt(o).Item("s_charge_amount") & "', '" & dt(o).Item("remark") & "', " & "'" & dt(o).Item("offline") & "', '" & dt(o).Item("allowance_employee_uuid") & "', '" & dt(o).Item("room_no") & "', '" & dt(o).Item("privilege_card_no") & "', " & "'" & dt(o).Item("payment_type_name") & "', '" & dt(o).Item("cc_service_percent") & "', '" & dt(o).Item("cc_service_amount") & "', '" & dt(o).Item("cc_trace_no") & "', " & "'" & dt(o).Item("cc_approval_code") & "');"

            sql = t_my_insert(sql)

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

        Next

        ' Both remaining tables are keyed by detail uuid, so they share this guard and the same IN
        ' list.
        If pointer <> "" Then

            ' doc_option links to a detail through docuuid, which is compared with the original
            ' posdetailuuids.
            sql = "SELECT coalesce([doc_op_id], 0) as doc_op_id, coalesce([doc_op_uuid], '') as doc_op_uuid, coalesce([companyid], 0) as companyid, coalesce([docuuid], '') as docuuid, coalesce([itemgroupuuid], '') as itemgroupuuid, coalesce([offline], 0) as offline FROM [doc_option] where [docuuid] in (" & pointer & ");"

            sql = t_my_select(sql)

            da = getAdp(sql)

            dt.Rows.Clear()
            dt.Columns.Clear()

            da.Fill(dt)

            For p = 0 To dt.Rows.Count - 1

                ' Same remap as the extension pass: the mapped uuid when the dictionary holds it,
                ' otherwise the original docuuid.
                detailUuid = dt(p).Item("docuuid")

                If data.ContainsKey(dt(p).Item("docuuid")) = True Then

                    detailUuid = data.Item(dt(p).Item("docuuid"))

                End If

                ' doc_op_uuid is kept; only docuuid is redirected to the copied detail.
                sql = "insert into doc_option_dummy([doc_op_id], [doc_op_uuid], [companyid], [docuuid], [itemgroupuuid], [offline]) values('" & dt(p).Item("doc_op_id") & "', " & "'" & dt(p).Item("doc_op_uuid") & "', '" & dt(p).Item("companyid") & "', " & "'" & detailUuid & "', '" & dt(p).Item("itemgroupuuid") & "', " & "'" & dt(p).Item("offline") & "');"

                sql = t_my_insert(sql)

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next

            ' Unlike the other selects, this one applies no coalesce or date conversion, so values
            ' are inserted as the adapter returns them.
            sql = "SELECT [doc_service_by_id], [docsrvcbyuuid], [companyid], [posdtluuid], [adminuuid], [commission], [offline] FROM [doc_service_by] where [posdtluuid] in (" & pointer & ");"

            sql = t_my_select(sql)

            da = getAdp(sql)

            dt.Rows.Clear()
            dt.Columns.Clear()

            da.Fill(dt)

            For q = 0 To dt.Rows.Count - 1

                ' Remaps posdtluuid to the copied detail's uuid when the dictionary has it,
                ' otherwise keeps the original.
                serviceDetailUuid = dt(q).Item("posdtluuid")

                If data.ContainsKey(dt(q).Item("posdtluuid")) = True Then

                    serviceDetailUuid = data.Item(dt(q).Item("posdtluuid"))

                End If

                ' docsrvcbyuuid, adminuuid and commission are copied unchanged; only posdtluuid
                ' points at the copy.
                sql = "insert into doc_service_by_dummy([doc_service_by_id], [docsrvcbyuuid], [companyid], [posdtluuid], [adminuuid], [commission], [offline]) values('" & dt(q).Item("doc_service_by_id") & "', " & "'" & dt(q).Item("docsrvcbyuuid") & "', '" & dt(q).Item("companyid") & "', " & "'" & serviceDetailUuid & "', '" & dt(q).Item("adminuuid") & "', " & "'" & dt(q).Item("commission") & "', '" & dt(q).Item("offline") & "');"

                sql = t_my_insert(sql)

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next

        End If

        ' Reached only when every query and insert above succeeded.
        cmd.Connection.Close()

    End Sub

End Class
