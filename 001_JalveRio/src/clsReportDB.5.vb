' Builds the data behind a printed receipt and a self-service ordering QR code.
' getReceiptDetails_DB reads the header rows through getReceiptList_SQL and fills its placeholder
' columns with member, referrer and payment lookups. It then uses the first header row's posuuid
' to query line items, options, staff, serials, payments and the sections switched on by settings,
' and returns them in one DataSet linked by posuuid and posdetailuuid relations. The SQL builders
' quote and double single quotes in the values they wrap themselves, while whereQ, extraWhere and
' the dummy table-name suffix are spliced in as given. getOnlineOrderQrCode returns a one-row
' table holding a QR image of a self-service URL.
Imports ixlavel
Imports System.Data.SqlClient
Imports Winsoft.Ocr
Imports MultiColumnComboBoxDemo
Imports System.Text
Imports Ionic.Zip
Imports ThoughtWorks.QRCode.Codec
Imports DevExpress.XtraEditors
Imports Zen.Barcode

Partial Public Class clsReportDB

    ''' <summary>
    ''' Returns a one-row "qrcode" table whose image encodes a selfservice URL carrying kiosk,
    ''' company, location, branch and posuuid as a Base64 q parameter.
    ''' </summary>
    Private Function getOnlineOrderQrCode(ByVal posuuid As String, ByVal useIPAddress As String) As DataTable
        Dim str As String = "Select top(1) kioskno from customer_kiosk"
        Dim cmd As SqlCommand = getCmd()
        Dim kioskno As Integer = 1
        cmd.Connection.Open()
        cmd.CommandText = str
        ' If the query throws, for example on a DBNull kioskno, the Catch keeps kioskno at 1 so
        ' the close below still runs. An empty customer_kiosk table makes ExecuteScalar return
        ' Nothing, which converts to 0 rather than 1.
        Try
            kioskno = cmd.ExecuteScalar
        Catch ex As Exception
            kioskno = 1
        End Try
        cmd.Connection.Close()
        Dim ddns As String = WELSALIXAdmin3x.varDDNS
        ' The flag is compared as the exact string "True", so any other casing leaves the
        ' configured DDNS base URL unchanged.
        If useIPAddress = "True" Then
            Dim extIP As String = GetExternalIp()
            Dim port As String = ""
            Dim arr() As String = WELSALIXAdmin3x.varDDNS.Split(":"c)
            If arr.Count = 3 Then
                port = arr(2).Replace("/", "")
            End If
            ddns = "http://" + extIP + If(port <> "", ":" + port, "") + "/"
        End If
        ' The values are joined unencoded into a query-like string, and the whole string is then
        ' UTF-8 Base64 encoded into the single q parameter.
        Dim data As String = "kioskno=" + kioskno.ToString + "&companyid=" + WELSALIX3x.companyid + "&locuuid=" + WELSALIXAdmin3x.varDefLocUUID + "&branchuuid=" + WELSALIX3x.currentBranchUUID + "&posuuid=" + posuuid
        Dim URL As String = ddns + "selfservice/index.php?q=" + Convert.ToBase64String(Encoding.UTF8.GetBytes(data))
        Dim dt As New DataTable("qrcode")
        ' The single column is typed Image so the report can bind the QR bitmap directly.
        dt.Columns.Add("qrcode", GetType(Image))
        Dim qrCodeEncoder As QRCodeEncoder = New QRCodeEncoder
        With qrCodeEncoder
            .QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
            ' Byte mode carries the full URL text, scale 4 sets the module size in pixels, and
            ' error correction L is the lowest QR recovery level, which keeps the symbol smaller.
            .QRCodeScale = 4
            .QRCodeVersion = 0
            .QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.L
        End With
        Dim qrImage As Image = qrCodeEncoder.Encode(URL)
        Dim dr As DataRow = dt.NewRow
        dr("qrcode") = qrImage
        dt.Rows.Add(dr)
        Return dt
    End Function
    ''' <summary>
    ''' topQ is inserted right after Select, for example "top(100)" or "". dummy is appended to the
    ''' pos table name. whereQ follows "where 1 = 1", so it must begin with " and ...". Rows are
    ''' ordered by transdate ascending.
    ''' </summary>
    Private Function getReceiptList_SQL(ByVal whereQ As String, Optional ByVal topQ As String = "", Optional ByVal dummy As String = "") As String
        ' Columns selected as literal '' or '0' are placeholders that getReceiptDetails_DB
        ' overwrites after the query. Nullable columns are coalesced so later string reads of row
        ' 0 do not meet DBNull.
        Dim str As String = "Select " + topQ + " p.posuuid, p.transno, p.transdate, coalesce(c.comname, '') as comname, p.[status], coalesce(a.usercode, '') as open_by_usercode, coalesce(a.username, '') as open_by_username, coalesce(a.badge_no, '') as open_by_badge_no, coalesce(a.ic, '') as open_by_ic, coalesce(a1.usercode, '') as insert_by_usercode, coalesce(a1.username, '') as insert_by_username, convert(nvarchar(4000), c.remark) as customer_remark, coalesce(c.dob, '') as dob, pos_headeruuid, coalesce(queue_manager_id, 0) as queue_no, p.tableno, coalesce(pl.pos_layout_name, '') as table_name, coalesce(c.ic, '') as ic, coalesce(c.office_no, '') as office_no, coalesce(c.custom_member_no, '') as custom_member_no, coalesce(c.add1, '') as add1, coalesce(c.add2, '') as add2, coalesce(c.add3, '') as add3, coalesce(c.add4, '') as add4, coalesce(c.city, '') as city, coalesce(c.state, '') as state, coalesce(c.postcode, '') as postcode, coalesce(c.country, '') as country, coalesce(c.fax_no, '') as fax_no, coalesce(c.email, '') as email, coalesce(ct.verbal, '') as term, coalesce(c.contact_person, '') as contact_person, coalesce(p.pager_no, '') as pager_no, coalesce(c.credit_balance_decimal, 0) as prepaid_credit_balance, '0' as redemption_credit_balance, coalesce(p.void, 0) as void, coalesce(p.voiddate, '') as voiddate, coalesce(p.void_reason, '') as void_reason, coalesce(p.duedate, '') as duedate, coalesce(p.warrantydate, '') as warrantydate, coalesce(p.servicedate, '') as servicedate, coalesce(p.refund, 0) as refund, coalesce(p.terminal_no, 0) as terminal_no, coalesce(p.customerid, 0) as pax, p.customeruuid, coalesce(au.refereruuid, '') as referreruuid, '' as referrer, coalesce(pe.prepaid_credit, 0) as pos_prepaid_credit, '' as payment_types, coalesce(c.membership_category_uuid, '') as membership_category_uuid, '' as membership_category, '' as membership_start, '' as membership_end, coalesce(p.duedate, '') as pickupdate, coalesce(p.pickup_donedate, '') as pickup_donedate, coalesce(p.warranty_donedate, '') as warranty_donedate, coalesce(p.service_donedate, '') as service_donedate, datepart(week, p.transdate) as week_number, '0' as redemption_credit_earned, '0' as redemption_credit_used from pos" + dummy + " p left join customer c on c.customeruuid = p.customeruuid left join admin a on a.admin_id = p.personid left join admin a1 on a1.admin_id = p.insertby left join customerterms ct on ct.custtermuuid = c.term left join queue_manager qm on qm.posuuid = p.posuuid left join pos_layout pl on pl.pos_layout_id = p.tableno and pl.pos_layout_id > 0 left join affiliate_upline au on au.customeruuid = c.customeruuid left join pos_ext pe on pe.posuuid = p.posuuid where 1 = 1 " + whereQ + " ORDER BY p.transdate asc"
        Return str
    End Function
    ''' <summary>
    ''' Only row 0 of the header table drives the later lookups and detail queries, even when whereQ
    ''' matches many receipts. The transno from that row feeds the QR and barcode tables.
    ''' </summary>
    Private Function getReceiptDetails_DB(ByVal whereQ As String, ByVal posdetailuuid As String, Optional ByVal dateFromTo As DataTable = Nothing, Optional ByVal dummy As String = "") As DataSet
        Dim top As String = ""
        ' With no filter, the header query is capped at 100 receipts.
        If whereQ = "" Then
            top = "top(100)"
        End If
        Dim str As String
        str = getReceiptList_SQL(whereQ, top, dummy)
        str = tsql_mysql.t_my_select(str)
        Dim adp As SqlDataAdapter = getAdp(str)
        Dim dt1 As New DataTable("pos")
        adp.Fill(dt1)
        ' A placeholder row with transno "No data found" and empty keys is added when nothing
        ' matches, so the row-0 reads and lookups below still have a row to work on. Columns not
        ' set here stay DBNull.
        If dt1.Rows.Count = 0 Then
            Dim dr = dt1.NewRow()
            dt1.Rows.Add(dr)
            dt1(0)("posuuid") = ""
            dt1(0)("transno") = "No data found"
            dt1(0)("customeruuid") = ""
            dt1(0)("pos_headeruuid") = ""
            dt1(0)("redemption_credit_balance") = 0
            dt1(0)("referreruuid") = ""
            dt1(0)("referrer") = ""
            dt1(0)("payment_types") = ""
            dt1(0)("membership_category") = ""
            dt1(0)("membership_start") = ""
            dt1(0)("membership_end") = ""
            dt1(0)("redemption_credit_earned") = 0
            dt1(0)("redemption_credit_used") = 0
        End If
        Dim posuuid_str As String = dt1(0)("posuuid")
        Dim transno As String = dt1(0)("transno")
        ' The posuuid is kept only when the filter mentions posuuid. Otherwise it becomes "",
        ' which makes getReceiptDetails_SQL read details for every posuuid in
        ' pos_total_sales_temp.
        If whereQ.Contains("posuuid") = False Then
            posuuid_str = ""
        End If
        Dim customeruuid As String = dt1(0)("customeruuid")

        Dim dt6 As New DataTable("posheader")
        dt6 = getReceiptHeader(dt1(0)("pos_headeruuid"))

        ' Fills the placeholder columns from getReceiptList_SQL with values from the contact and
        ' pos helpers.
        Dim red_cred_bal_str As String = contact_dll.getMemberRedeemBalance(customeruuid)
        dt1(0)("redemption_credit_balance") = red_cred_bal_str
        dt1(0)("redemption_credit_earned") = pos_cls.getMemberRedeemEarned(posuuid_str)
        dt1(0)("redemption_credit_used") = pos_cls.getMemberRedeemUsed(posuuid_str)

        Dim referreruuid As String = dt1(0)("referreruuid")
        ' The referrer name is looked up only when the header has a referrer uuid; otherwise the
        ' column keeps the empty placeholder.
        If referreruuid <> "" Then
            dt1(0)("referrer") = contact_dll.getComName(referreruuid)
        End If

        'payment types
        dt1(0)("payment_types") = runningReceipt3x.getPaymenttype(posuuid_str)

        Dim contact_class As New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
        ' The category name is fetched only for a non-empty category uuid, but membership start
        ' and end are always requested for the customer, including the "" customer of the
        ' placeholder row.
        If dt1(0)("membership_category_uuid") <> "" Then
            dt1(0)("membership_category") = contact_class.getMemcatViaMemCatuuid(dt1(0)("membership_category_uuid"))
        End If
        Dim memberactivatefrom_str As String = contact_class.getMemberActivateFrom(customeruuid)
        dt1(0)("membership_start") = memberactivatefrom_str
        Dim memberactivateto_str As String = contact_class.getMemberActivateTo(customeruuid)
        dt1(0)("membership_end") = memberactivateto_str
        str = getReceiptDetails_SQL(posuuid_str, posdetailuuid, dummy)
        adp = getAdp(str)
        Dim dt2 As New DataTable("posdetail")
        adp.Fill(dt2)

        ' Builds a quoted, comma-separated posdetailuuid list for the IN clauses of the options,
        ' staff and serial queries, doubling single quotes. It also sums price*itemqty-discount
        ' over every row, hidden charge rows included. For example, price 10, qty 3 and discount 2
        ' add 28. Val turns non-numeric text into 0.
        Dim posdetailuuidList As String = ""
        Dim itemuuidList As String = ""
        Dim subtotal As Double = 0
        If dt2.Rows.Count > 0 Then
            For Each dr As DataRow In dt2.Rows
                If posdetailuuidList = "" Then
                    posdetailuuidList = "'" & dr("posdetailuuid").ToString().Replace("'", "''") & "'"
                Else
                    posdetailuuidList = posdetailuuidList + ",'" & dr("posdetailuuid").ToString().Replace("'", "''") & "'"
                End If
                subtotal = subtotal + Val(dr("price")) * Val(dr("itemqty")) - Val(dr("discount").ToString())

                If itemuuidList.Contains(dr("itemuuid")) = False Then
                    If itemuuidList <> "" Then

                        itemuuidList = itemuuidList + ","
                    End If
                    itemuuidList = itemuuidList + "'" & dr("itemuuid").ToString().Replace("'", "''") & "'"
                End If
            Next
        End If

        Dim service_charge_nickname As String = ""
        Dim service_charge_value As Double = 0
        Dim service_charge_tax_type As String = ""
        Dim service_charge_tax_amount As Double = 0

        Dim delivery_charge_nickname As String = ""
        Dim delivery_charge_value As Double = 0
        Dim delivery_charge_tax_type As String = ""
        Dim delivery_charge_tax_amount As Double = 0

        ' Only rows whose itemcode is exactly "Service Charges" or "Delivery Charges" and whose
        ' hide_from_receipt (pd.sequence) is 1 count. If several rows match, the last one wins.
        ' Both conditions use And, so both sides are always evaluated.
        If WELSALIXAdmin3x.varFooterServiceCharge Or WELSALIXAdmin3x.varFooterDeliveryCharge Then
            For Each dr As DataRow In dt2.Rows
                If dr("itemcode") = "Service Charges" And dr("hide_from_receipt") = 1 Then
                    service_charge_nickname = dr("nickname")
                    service_charge_value = Val(dr("price"))
                    service_charge_tax_type = dr("tax_type")
                    service_charge_tax_amount = Val(dr("tax_amount"))
                End If
                If dr("itemcode") = "Delivery Charges" And dr("hide_from_receipt") = 1 Then
                    delivery_charge_nickname = dr("nickname")
                    delivery_charge_value = Val(dr("price"))
                    delivery_charge_tax_type = dr("tax_type")
                    delivery_charge_tax_amount = Val(dr("tax_amount"))
                End If
            Next
        End If

        Dim dt5 As New DataTable("posfooter")
        ' The footer receives the subtotal from the loop above together with the charge values,
        ' which stay "" and 0 when the footer settings are off or no matching row exists.
        dt5 = getReceiptFooter(posuuid_str, subtotal, service_charge_nickname, service_charge_value, service_charge_tax_type, service_charge_tax_amount, delivery_charge_nickname, delivery_charge_value, delivery_charge_tax_type, delivery_charge_tax_amount, dummy)

        str = getReceiptDetailsOptions_SQL(posdetailuuidList, dummy)
        adp = getAdp(str)
        Dim dt3 As New DataTable("doc_option")
        adp.Fill(dt3)

        str = getReceiptDetailsServiceBy_SQL(posdetailuuidList, dummy)
        adp = getAdp(str)
        Dim dt4 As New DataTable("doc_service_by")
        adp.Fill(dt4)

        str = getReceiptPayment_SQL(posuuid_str, dummy)
        adp = getAdp(str)
        Dim dt21 As New DataTable("pos_payment")
        adp.Fill(dt21)
        str = getReceiptPaymentHist_SQL(posuuid_str, dummy)
        adp = getAdp(str)
        Dim dt24 As New DataTable("pos_payment_hist")
        adp.Fill(dt24)
        ' The optional tables are created even when their setting is off, so the DataSet always
        ' contains the same table names, empty where the section is disabled.
        Dim dt22 As New DataTable("jobsheet_opto")

        If WELSALIXAdmin3x.varPrintJobSumm Then
            str = getReceiptJobSheet_SQL(posuuid_str)
            adp = getAdp(str)
            adp.Fill(dt22)
        End If

        Dim dt19 As New DataTable("appointment")

        If WELSALIXAdmin3x.varPrintAppSumm Then
            str = getReceiptAppointment_SQL(posuuid_str)
            adp = getAdp(str)
            adp.Fill(dt19)
        End If

        Dim dt26 As New DataTable("vehicle")

        If WELSALIXAdmin3x.varPrintCarSumm Then
            str = getReceiptVehicle_SQL(posuuid_str)
            adp = getAdp(str)
            adp.Fill(dt26)
        End If

        Dim dt10 As New DataTable("attachments")

        If WELSALIXAdmin3x.varPosAttach Then
            str = getReceiptAttach_SQL(posuuid_str, dummy)
            adp = getAdp(str)
            adp.Fill(dt10)
        End If

        Dim dt23 As New DataTable("locker")
        ' Locker rows need both the setting and a known customer; the placeholder row's empty
        ' customeruuid skips the query.
        If WELSALIXAdmin3x.varCustomerLocker And customeruuid <> "" Then
            str = getReceiptCustomerLocker_SQL(customeruuid)
            adp = getAdp(str)
            adp.Fill(dt23)
        End If

        str = getReceiptDetailsSerials_SQL(posdetailuuidList)
        Dim adp_serial As SqlDataAdapter = getAdp(str)
        Dim dt9 As New DataTable("doc_serial")
        adp_serial.Fill(dt9)

        Dim dt_queue As New DataTable
        dt_queue = getReceiptQueueNumber_DB(posuuid_str)

        Dim dt_qrcode As New DataTable
        dt_qrcode = getReceiptQrCode_DB(transno)

        Dim dt_barcode As New DataTable
        dt_barcode = getReceiptBarCode_DB(transno)

        ' Header, header extension and footer come first, then details with their options, staff
        ' and serials, then payments, optional sections, queue, QR and barcode tables.
        Dim ds As New DataSet
        ds.Tables.Add(dt1)
        ds.Tables.Add(dt6)
        ds.Tables.Add(dt5)
        ds.Tables.Add(dt2)
        ds.Tables.Add(dt3)
        ds.Tables.Add(dt4)
        ds.Tables.Add(dt21)
        ds.Tables.Add(dt24)
        ds.Tables.Add(dt22)
        ds.Tables.Add(dt19)
        ds.Tables.Add(dt26)
        ds.Tables.Add(dt10)
        ds.Tables.Add(dt23)
        ds.Tables.Add(dt9)
        ds.Tables.Add(dt_queue)
        ds.Tables.Add(dt_qrcode)
        ds.Tables.Add(dt_barcode)

        ' Without a caller range, From and To are both set to the current time as "yyyy-MM-dd
        ' HH:mm:ss" strings.
        If dateFromTo Is Nothing Then
            dateFromTo = New DataTable("dateFromTo")
            dateFromTo.Columns.Add("From")
            dateFromTo.Columns.Add("To")
            dateFromTo.Rows.Add(New Object() {DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")})
        End If
        ds.Tables.Add(dateFromTo)

        ' The relations link header to details and payments, and details to options, staff and
        ' serials.
        Dim rela As New DataRelation("pos_posdetail", dt1.Columns("posuuid"), dt2.Columns("posuuid"))
        Dim rela3 As New DataRelation("pos_posdetailoptions", dt2.Columns("posdetailuuid"), dt3.Columns("docuuid"))
        Dim rela5 As New DataRelation("pos_posdetailserviceby", dt2.Columns("posdetailuuid"), dt4.Columns("posdtluuid"))
        Dim rela6 As New DataRelation("pos_pospayment", dt1.Columns("posuuid"), dt21.Columns("posuuid"))
        Dim rela7 As New DataRelation("pos_pospaymenthist", dt1.Columns("posuuid"), dt24.Columns("posuuid"))
        Dim rela8 As New DataRelation("pos_posdetailserials", dt2.Columns("posdetailuuid"), dt9.Columns("dtluuid"))

        ' Each Add sits in its own Try, so one relation that cannot be created does not stop the
        ' others. For example, details loaded from pos_total_sales_temp whose posuuid is missing
        ' from dt1 fail the default parent constraint, and that relation is skipped.
        Try
            ds.Relations.Add(rela)
        Catch ex As Exception

        End Try
        Try
            ds.Relations.Add(rela3)
        Catch ex As Exception

        End Try
        Try
            ds.Relations.Add(rela5)
        Catch ex As Exception

        End Try
        Try
            ds.Relations.Add(rela6)
        Catch ex As Exception

        End Try
        Try
            ds.Relations.Add(rela7)
        Catch ex As Exception

        End Try
        Try
            ds.Relations.Add(rela8)
        Catch ex As Exception

        End Try

        Return ds
    End Function
    ''' <summary>
    ''' An empty posuuid selects details for every posuuid listed in pos_total_sales_temp.zposuuid,
    ''' and a non-empty posdetailuuid narrows the result to one line. extraWhere is appended raw
    ''' after whereQ. pd.sequence is exposed as hide_from_receipt and itemid_drink as sequence,
    ''' which also sets the row order.
    ''' </summary>
    Private Function getReceiptDetails_SQL(ByVal posuuid As String, ByVal posdetailuuid As String, Optional dummy As String = "", Optional extraWhere As String = "") As String
        Dim whereQ As String = ""
        If posuuid <> "" Then
            whereQ = whereQ + " and pd.posuuid = '" + posuuid.Replace("'", "''") + "' "
        Else
            whereQ = whereQ + " and pd.posuuid in (select zposuuid from pos_total_sales_temp) "
        End If
        If posdetailuuid <> "" Then
            whereQ = whereQ + " and posdetailuuid = '" + posdetailuuid.Replace("'", "''") + "' "
        End If

        Dim str As String = "Select pd.posuuid, pd.itemcode, pd.price, pd.itemqty, pd.remark, coalesce(pd.discount, 0) as discount, pd.posdetailuuid, coalesce(pd.sequence, 0) as hide_from_receipt, coalesce(pd.itemqty_pre, 0) as itemqty_pre, coalesce(u.unitname, '') as unitname, coalesce(ext.tax_type, '') as tax_type, coalesce(ext.tax_amount, 0) as tax_amount, coalesce(pd.distri_tax, 0) as tax_value, coalesce(c.category, '') as category, pd.setid, coalesce(i.itemdesc, '') as itemdesc, coalesce(i.nickname, '') as nickname, itemid_drink as sequence, itemcount, coalesce(model_name, '') as affiliate_model_name, coalesce(amount_given, 0) as affiliate_amount_given, coalesce(p.void, 0) as void, pd.itemcost, coalesce(p.transno, '') as transno, coalesce(p.transdate, '') as transdate, coalesce(i.mfgcode, '') as mfgcode, coalesce(it.typename, '') as typename, coalesce(i.consignment, 0) as consignment, pd.itemuuid, coalesce(weight_kg, 0) as weight_kg, coalesce(workmanship, 0) as workmanship from posdetail" + dummy + " pd left join pos p on p.posuuid = pd.posuuid Left Join pos_detail_ext" + dummy + " ext On pd.posdetailuuid = ext.posdtluuid left join unit u On u.unituuid = pd.unituuid left join inventoryitem i on i.itemuuid = pd.itemuuid left join itemcategory c on c.categoryuuid = i.categoryuuid left join affiliate_model am on am.model_uuid = i.affiliate_model left join affiliate_commission_history ach on ach.refuuid = pd.posuuid and ach.itemuuid = pd.itemuuid and ach.refuuid2 = pd.posdetailuuid left join itemtype it on it.typeuuid = i.inventory where 1 = 1 " + whereQ + " " + extraWhere + " ORDER BY pd.itemid_drink asc;"
        Return str
    End Function
    ''' <summary>
    ''' An empty list becomes "= ''" because an empty IN () is invalid SQL. Matching no real docuuid
    ''' then returns an empty table with the expected columns.
    ''' </summary>
    Private Function getReceiptDetailsOptions_SQL(ByVal posdetailuuidList As String, Optional ByVal dummy As String = "") As String
        Dim whereQ As String = ""
        If posdetailuuidList = "" Then
            whereQ = "= ''"
        Else
            whereQ = "in (" + posdetailuuidList + ")"
        End If
        Dim str As String = "Select do.docuuid, option_name, option_price from doc_option" + dummy + " do where docuuid " + whereQ + ";"
        Return str
    End Function
    ''' <summary>
    ''' This query always reads inventory_barcode without the dummy suffix. rtrim drops trailing
    ''' spaces so dtluuid can equal posdetailuuid exactly in the pos_posdetailserials relation.
    ''' </summary>
    Private Function getReceiptDetailsSerials_SQL(ByVal posdetailuuidList As String) As String
        Dim whereQ As String = ""
        If posdetailuuidList = "" Then
            whereQ = "= ''"
        Else
            whereQ = "in (" + posdetailuuidList + ")"
        End If
        Dim str As String = "Select b.serial, rtrim(b.dtluuid) as dtluuid, b.imei From inventory_barcode b where b.dtluuid " + whereQ + ";"
        Return str
    End Function
End Class
