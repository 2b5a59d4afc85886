' Records one completed sale and returns its posuuid. saveReceipt writes a header row, then one
' detail row per cart line and per set component. It builds a per-item tax array from the cart,
' derives service charge, tax, voucher caps and a 0.05-step rounded total, and writes the summary
' payment row. It then writes payment history rows for any coupon, third-party, prepaid or redeem
' amounts, followed by the main payment row. Two commands on separate connections share the work,
' and background threads are started only after all inserts finish. When dummy is set, every table
' name gets the "_dummy" suffix, so the same flow can write to parallel tables.
Imports System.Data.SqlClient
Imports System.Threading
Imports DevExpress.Data.Helpers
Imports DevExpress.Utils
Partial Public Class clsReceipt3x


    'save receipt when proceed payment
    Public Function saveReceipt(receiptno As String, POSds As DataSet,
                                itemTag As ixlavel.item_tag(), tendered As Decimal, Optional custname As String = "", Optional custcontact As String = "",
                                Optional pos_discount As String = "", Optional custuuid As String = "", Optional receiptpayment As recptPayment = Nothing, Optional vouchervalue As Decimal = 0,
                                Optional personid As Integer = Nothing, Optional tableno As Integer = Nothing,
                                Optional tax_amt As String = "", Optional pickupdate As Date = Nothing, Optional warrantydate As Date = Nothing,
                                Optional servicedate As Date = Nothing, Optional srvc_amt As String = "", Optional pax As Integer = Nothing,
                                Optional status As String = "", Optional dummy As Boolean = False, Optional alert1 As Date = Nothing,
                                Optional alert2 As Date = Nothing, Optional alert3 As Date = Nothing, Optional receiptHeaderuuid As String = "",
                                Optional receiptRemark As String = "", Optional voucherOffline As Double = 0, Optional ccBankCharges As Double = 0,
                                Optional voucherOfflineThird As Double = 0,
                                Optional ByRef autoPettyCashOut As Stack(Of String) = Nothing,
                                Optional tourismTaxEnabled As Boolean = False,
                                Optional tourismTaxType As String = "",
                                Optional tourismTaxAmount As Double = 0,
                                Optional tourismTaxValue As Double = 0,
                                Optional otherPaymentCharges As Double = 0,
                                Optional earlyGeneratedposuuid As String = "",
                                Optional pagerNo As Integer = 0,
                                Optional change As Double = 0) As String
        ' Suffix appended to every table name in this method, so dummy=True sends all four inserts
        ' (pos, posdetail, pos_payment, pos_payment_hist) to their "_dummy" counterparts.
        Dim POS_table As String = ""
        If dummy Then
            POS_table = "_dummy"
        End If
        ' Two commands on separate connections: cmdmysql runs the header and payment inserts one
        ' after another, and cmdmysql_detail keeps one prepared detail insert reused for every
        ' item row.
        Dim cmdmysql As SqlCommand = getCmd()
        cmdmysql.Connection.Open()

        Dim cmdmysql_detail As SqlCommand = getCmd()
        cmdmysql_detail.Connection.Open()
        Dim posuuid As String = Guid.NewGuid.ToString

        ' A caller that already handed out a posuuid (for example for a layout or pager flow)
        ' passes it here so the header, details and payments all use that id instead of a fresh
        ' GUID.
        If earlyGeneratedposuuid <> "" Then
            posuuid = earlyGeneratedposuuid
        End If

        ' One timestamp, formatted to the second, serves as transdate and updatedate in the header
        ' and is passed through CDate to every detail row, so all rows of the sale carry the same
        ' time.
        Dim checktime As DateTime = Now
        Dim todaydate As String = checktime.ToString("yyyy-MM-dd HH:mm:ss")
        ' "1900-01-01 00:00:00" is the stored value meaning "not set" for every optional date
        ' column; the *donedate values are never changed here, so new receipts always start with
        ' them unset.
        Dim varalert1 As String = "1900-01-01 00:00:00"
        Dim varalert2 As String = "1900-01-01 00:00:00"
        Dim varalert3 As String = "1900-01-01 00:00:00"
        Dim vardeliverydate As String = "1900-01-01 00:00:00"
        Dim varwarrantydate As String = "1900-01-01 00:00:00"
        Dim varservicedate As String = "1900-01-01 00:00:00"
        Dim vardeliverydonedate As String = "1900-01-01 00:00:00"
        Dim varwarrantydonedate As String = "1900-01-01 00:00:00"
        Dim varservicedonedate As String = "1900-01-01 00:00:00"

        ' For an Integer, Nothing is 0, so a person id of 0 (or omitted) falls back to the
        ' logged-in admin id.
        If personid = Nothing Then
            personid = WELSALIX3x.currentAdminID
        End If
        ' An omitted Date is DateTime.MinValue, which equals Nothing; only dates the caller really
        ' set replace the 1900 sentinel, e.g. pickupdate 5 March 14:30 becomes "yyyy-MM-dd
        ' 14:30:00".
        If pickupdate <> Nothing Then
            vardeliverydate = pickupdate.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        If warrantydate <> Nothing Then
            varwarrantydate = warrantydate.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        If servicedate <> Nothing Then
            varservicedate = servicedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        If alert1 <> Nothing Then
            varalert1 = alert1.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        If alert2 <> Nothing Then
            varalert2 = alert2.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        If alert3 <> Nothing Then
            varalert3 = alert3.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' The layout log is written before the header insert, with the table number as text; an
        ' omitted tableno is logged as "0".
        pos_cls.savePosLayoutLog(posuuid, tableno.ToString)

        ' Header insert. offline is always 1, the customerid column receives the pax count, and
        ' values typed by the user (receipt number, customer name and contact, status, header
        ' uuid) go in as parameters.
        cmdmysql.CommandText = "insert into pos" & POS_table & " (posuuid, companyid, branchuuid, transno, personid,customeruuid, " &
                               "customerid, custname, custcontact,insertby, " &
                               "transdate,offline,tableno,duedate,warrantydate,servicedate,status, " &
                               "alert1, alert2, alert3, pos_headeruuid, currency, dbver, updatedate, terminal_no, pickup_donedate,warranty_donedate,service_donedate, pager_no) " &
                               "values ('" & Trim(posuuid) & "','" & WELSALIX3x.companyid & "','" & WELSALIX3x.currentBranchUUID & "', " &
                               "@transno,'" & personid.ToString & "',@customeruuid,'" & pax.ToString & "',@custname,@custcontact,'" & WELSALIX3x.currentAdminID &
                                   "', '" & todaydate & "',1,'" & tableno.ToString & "','" & vardeliverydate & "','" & varwarrantydate &
                               "','" & varservicedate & "',@status,'" & varalert1 & "','" & varalert2 & "','" & varalert3 & "', @pos_headeruuid" &
                               ", '" & WELSALIXAdmin3x.varCurrency & "', '" & varDatabaseVersion & "','" & todaydate & "', '" & WELSALIXAdmin3x.varTerminalNo & "', '" & vardeliverydonedate & "', '" & varwarrantydonedate & "', '" & varservicedonedate &
                                   "', '" & pagerNo.ToString & "');"
        ' Parameters are cleared before and after each use because the same cmdmysql is reused for
        ' several different statements below.
        cmdmysql.Parameters.Clear()
        cmdmysql.Parameters.AddWithValue("@custname", Trim(custname))
        cmdmysql.Parameters.AddWithValue("@custcontact", Trim(custcontact))
        cmdmysql.Parameters.AddWithValue("@transno", Trim(receiptno))
        cmdmysql.Parameters.AddWithValue("@customeruuid", toParamText(custuuid))
        cmdmysql.Parameters.AddWithValue("@status", toParamText(status))
        cmdmysql.Parameters.AddWithValue("@pos_headeruuid", toParamText(receiptHeaderuuid))


        ' The header row must exist before details and payments are written, since they all
        ' reference this posuuid.
        cmdmysql.ExecuteNonQuery()
        cmdmysql.Parameters.Clear()


        'insert into posdetail table
        cmdmysql_detail.CommandText = "INSERT INTO posdetail" & POS_table & " (companyid,locid,locuuid,posuuid,itemuuid, " &
                                      "elementlist,price,itemqty,transno,insertby,balanceuuid,remark,serial_id, service_charge_enable," &
                                      "service_charge_by,service_charge,datecreation,discount,parent_itemuuid, " &
                                      "parent_dtluuid, posdetailuuid,itemcost,unituuid,chk,itemid_drink,setid,itemcode,sequence,itemqty_pre) " &
                                      "VALUES (@companyid,@locid,@locuuid,@posuuid,@itemuuid,@elementlist,@price,@itemqty,@transno,@insertby,@balanceuuid,@remark,@serial_id,@service_charge_enable,@service_charge_by,@service_charge,@datecreation,@discount,@parent_itemuuid,@parent_dtluuid,@posdetailuuid,@itemcost,@unituuid,@chk,@itemid_drink,@setid,@itemcode,@sequence,@itemqty_pre)"
        ' Every detail parameter is declared once with a fixed type and size; savePosDtl_single
        ' only has to fill in values before each execution of the same prepared statement.
        cmdmysql_detail.Parameters.Clear()


        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@companyid", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@locid", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@locuuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@posuuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@itemuuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@elementlist", SqlDbType.NText, 1000)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@price", SqlDbType.Float, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@itemqty", SqlDbType.Float, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@transno", SqlDbType.NVarChar, 255)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@insertby", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@balanceuuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@remark", SqlDbType.NText, 1000)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@serial_id", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@service_charge_enable", SqlDbType.NVarChar, 255)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@service_charge_by", SqlDbType.NVarChar, 255)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@service_charge", SqlDbType.Float, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@datecreation", SqlDbType.DateTime, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@discount", SqlDbType.Float, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@parent_itemuuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@parent_dtluuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@posdetailuuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@itemcost", SqlDbType.Float, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@unituuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@chk", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@itemid_drink", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@setid", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@itemcode", SqlDbType.NVarChar, 255)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@sequence", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(cmdmysql_detail, "@itemqty_pre", SqlDbType.Float, 0)

        ' SqlCommand.Prepare needs each variable-length parameter (NVarChar, NText) to have an
        ' explicit size, which is why those declarations carry lengths.
        cmdmysql_detail.Prepare()

        ' Shared scratch state handed to savePosDtl_single for each row, parents and children
        ' alike.
        Dim cur_item As Hashtable = New Hashtable

        ' Filled below with one auto cash-out entry per qualifying item; it replaces the caller's
        ' autoPettyCashOut once the tax loop ends.
        Dim to_push_autoCashout As Stack(Of String) = New Stack(Of String)
        ' Reset before the item loop; savePosDtl_single receives it for every row, and it later
        ' decides whether the sequence-saving thread starts.
        autoArrangeSequence = Nothing
        ' These accumulators are given to savePosDtl_single for each row and are read after the
        ' loop as receipt totals: redeem amount, prepaid and redeem voucher values, and barcode
        ' pack count.
        Dim total_redeem_amount As Decimal = 0

        Dim varVoucherPrepaidValue As Double = 0
        Dim varVoucherRedeemValue As Double = 0
        Dim count_barcode_pack As Integer = 0

        Dim child_count As Integer = 0


        Dim total_seq As Integer = 0
        Dim seq As Integer = 1
        ' Each POStbl row is a top-level cart line. Its set components live in POStblSet and are
        ' written right after it, so detail rows keep the parent-then-children order.
        For Each dr As DataRow In POSds.Tables("POStbl").Rows
            Dim item_tag As ixlavel.item_tag = dr.Item("item_tag")
            Dim itemuuid As String = dr.Item("itemuuid")
            Dim itemprice As String = dr.Item("price")
            Dim itemqty As String = dr.Item("qty")
            Dim itemname As String = dr.Item("item")
            Dim itemdisc As String = dr.Item("disc")
            If itemdisc = "" Then
                itemdisc = "0"
            End If
            Dim posdetailuuid As String = dr.Item("posdetailuuid")

            ' total_seq is the running position across parents and children, e.g. a parent with
            ' two components followed by a plain item gives 1, 2, 3, 4.
            total_seq += 1
            ' Parent rows pass Nothing as the parent row; child rows pass the parent DataRow, and
            ' both use the parent's item_tag.
            savePosDtl_single(dr, Nothing, cmdmysql, cmdmysql_detail, POSds, POSds.Tables("POStblSet"), dr.Item("item_tag"), receiptno, posuuid, custuuid, total_seq, dummy, CDate(todaydate),
                              total_redeem_amount, varVoucherPrepaidValue, varVoucherRedeemValue, count_barcode_pack,
                              autoArrangeSequence, cur_item, autoPettyCashOut, False, Nothing)

            ' Children are matched by their parent_dtluuid equalling this row's posdetailuuid; a
            ' line with no match writes only its own detail row.
            Dim arrItemDetail As DataRow() = POSds.Tables("POStblSet").Select("parent_dtluuid ='" & dr.Item("posdetailuuid").ToString & "'")
            If (arrItemDetail.Count > 0) Then
                Dim dr_parent As DataRow = dr
                For Each drs As DataRow In arrItemDetail
                    total_seq += 1
                    savePosDtl_single(drs, dr_parent, cmdmysql, cmdmysql_detail, POSds, POSds.Tables("POStblSet"), dr.Item("item_tag"), receiptno, posuuid, custuuid, total_seq, dummy, CDate(todaydate),
                                      total_redeem_amount, varVoucherPrepaidValue, varVoucherRedeemValue, count_barcode_pack,
                                      autoArrangeSequence, cur_item, autoPettyCashOut, False, Nothing)
                Next
            End If

            seq += 1
            child_count += 1
        Next

        ' One entry per top-level POStbl row only; set components do not enter the tax
        ' calculation.
        Dim arritems() As ixlavel.clsTax.itemdetail
        ReDim arritems(POSds.Tables("POStbl").Rows.Count - 1)

        For i = 0 To POSds.Tables("POStbl").Rows.Count - 1
            Dim dr As DataRow = POSds.Tables("POStbl").Rows(i)
            Dim itemname As String = dr.Item("item")
            Dim itemprice As String = dr.Item("price")
            Dim itemqty As String = dr.Item("qty")
            Dim itemdisc As Double = Val(dr.Item("disc").ToString)
            Dim item_tag As ixlavel.item_tag = dr.Item("item_tag")
            Dim tax_type As String = dr.Item("tax_type").ToString
            Dim tax_percent As Double = Val(dr.Item("tax").ToString.Replace("%", ""))
            Dim price As Double = itemprice
            ' Line discount is spread over the quantity, e.g. price 10, qty 2, disc 4 gives
            ' unitPrice 10 - 4/2 = 8.
            arritems(i).unitPrice = price - Val(itemdisc / itemqty)
            arritems(i).qty = itemqty
            ' Same example: (4/2) / 10 * 100 = 20 percent.
            arritems(i).discount_percentage = Val(itemdisc / itemqty) / price * 100
            ' A positive rate gets a tax string built from type and rate. A zero rate on an
            ' inclusive item is marked "0% incl", and any other zero-rate item keeps an empty tax.
            If tax_percent > 0 Then
                Dim tax_string As String = tax_cls.getTaxChargeString(tax_type, tax_percent)
                arritems(i).tax = tax_string
                arritems(i).tax_type = tax_type
            ElseIf tax_type = "Inclusive Percentage" Then
                arritems(i).tax = "0% incl"
            End If
            ' Items listed in dic_auto_pettycash_out produce an entry "posuuid~~Auto cash out for
            ' item <name>~~<amount>", e.g. unitPrice 8 × qty 2 gives amount 16.
            If pos_cls.dic_auto_pettycash_out.ContainsKey(dr.Item("itemuuid")) Then
                Dim auto_cashout As String = posuuid & "~~Auto cash out for item " & itemname & "~~" & (arritems(i).unitPrice * arritems(i).qty).ToString
                to_push_autoCashout.Push(auto_cashout)
            End If

        Next

        ' The ByRef parameter now holds only this receipt's entries. Whatever the caller passed in
        ' is replaced, and a Stack hands them back last item first.
        autoPettyCashOut = to_push_autoCashout

        ' The sequence save runs on its own thread only when the detail pass produced a non-empty
        ' autoArrangeSequence.
        If autoArrangeSequence IsNot Nothing Then
            If autoArrangeSequence.Length > 0 Then
                Dim t As New Thread(AddressOf saveToSequenceMysql)
                t.Start()
            End If

        End If

        ' Provisional total from the redeem accumulator minus the POS discount; it is overwritten
        ' by the rounded figure further down.
        Dim receipt_amt As Decimal = total_redeem_amount
        receipt_amt = receipt_amt - Val(pos_discount)

        ' servcType labels the service charge. A "%" in srvc_amt means a percentage, split into
        ' "Incl Percent" or "Percentage" by the admin setting. A bare positive number means
        ' "Amount", and anything else leaves it empty.
        Dim servcType As String = ""
        Dim srvc_val As Decimal = Val(srvc_amt.Replace("%", ""))
        Dim total_srvc_amount As Decimal = 0
        ' Example: srvc_amt "10%" with receipt_amt 100 gives srvc_val 10, total_srvc_amount 10 and
        ' receipt_amt 110; srvc_amt "5" gives type Amount and adds 5.
        If srvc_amt.Contains("%") Then
            If WELSALIXAdmin3x.varSrvcType = "Inclusive Percent" Then
                servcType = "Incl Percent"
            Else
                servcType = "Percentage"
            End If

            total_srvc_amount = receipt_amt * srvc_val / 100
            receipt_amt = receipt_amt + (receipt_amt * srvc_val / 100)
        ElseIf Val(srvc_val) > 0 Then
            servcType = "Amount"
            receipt_amt = receipt_amt + srvc_val
            total_srvc_amount = srvc_val
        Else
            servcType = ""
        End If
        Dim taxType As String = WELSALIXAdmin3x.varTaxType
        Dim taxAmount As Decimal = WELSALIXAdmin3x.varTaxAmount
        Dim dcAmt As String = ""
        ' final_amt is the item total from the tax array, before discount and vouchers.
        Dim final_amt As Double = tax_cls.getTotalItem(arritems)
        ' Vouchers and discount come off the item total, e.g. 50 - 10 - 5 - 0 = 35.
        Dim varSubTotals As Double = final_amt - Val(pos_discount) - voucherOffline - voucherOfflineThird
        Dim strTaxValue As String = ""
        Dim tax_value As Double = 0

        ' The service charge string built here from servcType and rate feeds the inclusive
        ' subtotal calculation below.
        Dim srvcAmt As String = tax_cls.getServiceChargeString(servcType, srvc_val.ToString)
        Dim total_voucher_offline As Double = voucherOffline + voucherOfflineThird
        ' Caps vouchers so discount plus vouchers never exceed the item total, e.g. final_amt 50,
        ' discount 10, vouchers 45: 55 > 50, so vouchers become 40. With no vouchers the cap is
        ' skipped even if the discount alone exceeds the total.
        If Val(pos_discount) + total_voucher_offline > final_amt And total_voucher_offline > 0 Then
            total_voucher_offline = final_amt - Val(pos_discount)
        End If

        ' The same tax_value variable is passed to both helpers; the later code reads it back for
        ' the payment row and for strTaxValue.
        Dim subTotal As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(arritems, final_amt, Val(pos_discount) + total_voucher_offline, tax_value, srvcAmt, servcType)
        Dim total_val_taxed_charge As Double = tax_cls.getTotalValueTaxed(arritems, final_amt, Val(pos_discount) + total_voucher_offline, tax_value, WELSALIXAdmin3x.varTaxAmount)
        Dim total_tourism_tax As Double = tourismTaxValue



        ' The stored total is subtotal plus taxed charge plus tourism tax, passed through roundup
        ' with a 0.05 step.
        receipt_amt = roundup(Val(subTotal + total_val_taxed_charge + tourismTaxValue), 0.05)
        ' Difference between rounded and raw totals, stored with the payment, e.g. raw 12.33 and
        ' rounded 12.35 gives 0.02.
        Dim rounding_adjustment As Double = CDec(receipt_amt) - Val(subTotal + total_val_taxed_charge + tourismTaxValue)

        ' A negative tax value is shown as "0.00"; zero or positive values are formatted to two
        ' decimals.
        If tax_value < 0 Then
            strTaxValue = "0.00"
        Else
            strTaxValue = tax_value.ToString("0.00")
        End If


        ' Coupon and third-party amounts are the caller's original voucher values, not the capped
        ' total_voucher_offline.
        Dim couponAmt As Double = voucherOffline
        Dim thirdPartyAmt As Double = voucherOfflineThird

        Dim varCollected As String = "0"
        ' Summary payment row: amount is the rounded total, paidamount is the full tendered sum,
        ' and it stores tax, service, voucher, rounding and tourism tax figures side by side.
        cmdmysql.CommandText = "INSERT INTO pos_payment" & POS_table & " (transno,companyid,posuuid,payment_type,amount,paidamount," &
            "insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher," &
            "otax_type,otax_amount,s_charge_type,s_charge_amount, otax_value, s_charge_value, coupon_value, third_voucher_value, rounding_adjustment, prepaid_value, redeem_value, tourism_tax_enabled, tourism_tax_type, tourism_tax_amount, tourism_tax_value) " &
                                "VALUES(@transno,'" & WELSALIX3x.companyid & "','" & posuuid & "',@payment_type,'" & receipt_amt.ToString("0.00") & "','" & tendered.ToString("0.00") & "','" & WELSALIX3x.currentAdminID & "',@cc_no," &
                                      "@card_type,@bank_name,@discount,@check_no,@cc_expiration,'" & vouchervalue.ToString("0.00") & "'," &
                                      "'" & taxType & "','" & taxAmount.ToString & "','" & servcType & "','" & srvc_val.ToString & "', '" & total_val_taxed_charge.ToString & "', '" & tax_value.ToString & "', '" & couponAmt.ToString & "', '" & thirdPartyAmt.ToString & "', '" & rounding_adjustment.ToString & "', '" & varVoucherPrepaidValue.ToString & "', '" & varVoucherRedeemValue.ToString & "', '" & If(tourismTaxEnabled, 1, 0).ToString & "', @tourism_tax_type, '" & tourismTaxAmount.ToString & "', '" & tourismTaxValue.ToString & "')"
        cmdmysql.Parameters.Clear()
        cmdmysql.Parameters.AddWithValue("@transno", toParamText(receiptno))
        cmdmysql.Parameters.AddWithValue("@payment_type", toParamText(receiptpayment.payment_type))
        cmdmysql.Parameters.AddWithValue("@cc_no", toParamText(receiptpayment.cc_no))
        cmdmysql.Parameters.AddWithValue("@card_type", toParamText(receiptpayment.card_type))
        cmdmysql.Parameters.AddWithValue("@bank_name", toParamText(receiptpayment.bank_name))
        cmdmysql.Parameters.AddWithValue("@discount", toParamText(pos_discount))
        cmdmysql.Parameters.AddWithValue("@check_no", toParamText(receiptpayment.check_no))
        ' A missing card expiry is stored as the 1900 sentinel rather than an empty string.
        cmdmysql.Parameters.AddWithValue("@cc_expiration", toParamText(If(receiptpayment.cc_expiration Is Nothing, "1900-01-01 00:00:00", receiptpayment.cc_expiration)))
        cmdmysql.Parameters.AddWithValue("@tourism_tax_type", toParamText(tourismTaxType))

        cmdmysql.ExecuteNonQuery()
        cmdmysql.Parameters.Clear()

        'WELSALIX Spilt receipt
        Dim paidamount As Decimal = 0
        ' Paid amount is capped at what is owed including card bank charges and other charges,
        ' then reduced by change. E.g. owed 100 + 2, tendered 150 gives 102 before change;
        ' tendered 80 gives 80.
        If tendered > (receipt_amt + ccBankCharges + otherPaymentCharges) Then
            paidamount = receipt_amt + ccBankCharges + otherPaymentCharges
        Else
            paidamount = tendered
        End If

        paidamount = paidamount - change

        Dim varRemark As String = receiptRemark

        ' Each non-cash value source gets its own history row, built from the same template with
        ' its type code and name: 14 Coupon, 17 3rd Party Voucher, 9 Prepaid Credit, 5 Redeem.
        If couponAmt > 0 Or thirdPartyAmt > 0 Or varVoucherRedeemValue > 0 Or varVoucherPrepaidValue > 0 Then
            Dim strTopPayment As String = ""
            strTopPayment = "INSERT INTO pos_payment_hist" & POS_table & " (pos_payment_hist_uuid,transno,companyid,posuuid,payment_type,amount,paidamount,tendered," &
                            "insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher," &
                            "otax_type,otax_amount,s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name,cc_service_percent," &
                            "cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) " &
                            "VALUES('System.Guid.NewGuid.ToString','" & receiptno & "','" & WELSALIX3x.companyid & "','" & posuuid & "'," & "'receiptpayment.payment_type','0.00','0.00','0.00','" & WELSALIX3x.currentAdminID & "','','','','0.00','','1900-01-01 00:00:00','" & vouchervalue.ToString("0.00") & "'," &
                                          "'" & taxType & "','0.00','" & servcType & "','0.00',N'" & qualifySQL(varRemark) & "','', '','','receiptpayment.payment_type_name', '0','0','','','0','0','','','1')"


            If couponAmt > 0 Then
                cmdmysql.CommandText = saveOfflineNThirdPartyVoucher(strTopPayment, "14", "Coupon")
                cmdmysql.ExecuteNonQuery()
            End If

            If thirdPartyAmt > 0 Then
                cmdmysql.CommandText = saveOfflineNThirdPartyVoucher(strTopPayment, "17", "3rd Party Voucher")
                cmdmysql.ExecuteNonQuery()
            End If

            If varVoucherPrepaidValue > 0 Then
                cmdmysql.CommandText = saveOfflineNThirdPartyVoucher(strTopPayment, "9", "Prepaid Credit")
                cmdmysql.ExecuteNonQuery()
            End If

            If varVoucherRedeemValue > 0 Then
                cmdmysql.CommandText = saveOfflineNThirdPartyVoucher(strTopPayment, "5", "Redeem")
                cmdmysql.ExecuteNonQuery()
            End If


            ' When the main payment type is itself one of these voucher or credit codes, it is
            ' rewritten to type 1 "Cash" before the main history row is written. A receiptpayment
            ' with any other type is left unchanged.
            If receiptpayment.payment_type = "14" Or receiptpayment.payment_type = "17" Or receiptpayment.payment_type = "9" Or receiptpayment.payment_type = "5" Then
                receiptpayment.payment_type = "1"
                receiptpayment.payment_type_name = "Cash"
            End If


        End If

        ' The main history row records the rounded total as amount, the capped paidamount and the
        ' raw tendered value, and carries card, room, privilege, trace, approval and ipay88 fields
        ' as parameters.
        Dim strAddPayment = "INSERT INTO pos_payment_hist" & POS_table & " (pos_payment_hist_uuid,transno,companyid,posuuid,payment_type,amount,paidamount,tendered," &
                           "insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher," &
                           "otax_type,otax_amount,s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name,cc_service_percent," &
                           "cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) " &
                           "VALUES('" & Guid.NewGuid.ToString & "',@transno,'" & WELSALIX3x.companyid & "','" & posuuid & "'," &
                                      "@payment_type,'" & receipt_amt.ToString("0.00") & "','" & paidamount.ToString("0.00") & "','" & tendered.ToString("0.00") & "','" & WELSALIX3x.currentAdminID & "',@cc_no," &
                                      "@card_type,@bank_name,@discount,@check_no,@cc_expiration,'" & vouchervalue.ToString("0.00") & "'," &
                                      "'" & taxType & "','" & taxAmount.ToString & "','" & servcType & "','" & srvc_val.ToString & "',N'" & qualifySQL(varRemark) & "',@allowance_employee_uuid, @room_no," &
                                      "@privilege_card_no,@payment_type_name, '" & receiptpayment.cc_service_percent.ToString & "','" & receiptpayment.cc_service_amount.ToString & "', " &
                                      "@cc_trace_no,@cc_approval_code,'" & receiptpayment.other_percent.ToString & "','" & receiptpayment.other_amount.ToString & "',@ipay88_refno,@ipay88_transid,'1')"

        ' Parameters are rebuilt in full because the voucher history inserts above used cmdmysql
        ' without them.
        cmdmysql.CommandText = strAddPayment
        cmdmysql.Parameters.Clear()
        cmdmysql.Parameters.AddWithValue("@transno", toParamText(receiptno))
        cmdmysql.Parameters.AddWithValue("@payment_type", toParamText(receiptpayment.payment_type))
        cmdmysql.Parameters.AddWithValue("@cc_no", toParamText(receiptpayment.cc_no))
        cmdmysql.Parameters.AddWithValue("@card_type", toParamText(receiptpayment.card_type))
        cmdmysql.Parameters.AddWithValue("@bank_name", toParamText(receiptpayment.bank_name))
        cmdmysql.Parameters.AddWithValue("@discount", toParamText(pos_discount))
        cmdmysql.Parameters.AddWithValue("@check_no", toParamText(receiptpayment.check_no))
        cmdmysql.Parameters.AddWithValue("@cc_expiration", toParamText(If(receiptpayment.cc_expiration Is Nothing, "1900-01-01 00:00:00", receiptpayment.cc_expiration)))
        cmdmysql.Parameters.AddWithValue("@allowance_employee_uuid", toParamText(receiptpayment.allowance_customeruuid))
        cmdmysql.Parameters.AddWithValue("@room_no", toParamText(receiptpayment.room_no))
        cmdmysql.Parameters.AddWithValue("@privilege_card_no", toParamText(receiptpayment.privilege_card))
        cmdmysql.Parameters.AddWithValue("@payment_type_name", toParamText(receiptpayment.payment_type_name))
        cmdmysql.Parameters.AddWithValue("@cc_trace_no", toParamText(receiptpayment.cc_trace_no))
        cmdmysql.Parameters.AddWithValue("@cc_approval_code", toParamText(receiptpayment.cc_approval_code))
        cmdmysql.Parameters.AddWithValue("@ipay88_refno", toParamText(receiptpayment.ipay88_refno))
        cmdmysql.Parameters.AddWithValue("@ipay88_transid", toParamText(receiptpayment.ipay88_transid))
        cmdmysql.ExecuteNonQuery()
        cmdmysql.Parameters.Clear()
        ' Both connections are closed before the end-of-sale thread starts, so that thread does
        ' not share them.
        cmdmysql.Connection.Close()
        cmdmysql_detail.Connection.Close()
        ' processEndItems runs in the background and is not awaited; the method returns the
        ' posuuid right after starting it.
        Dim t2 As New Thread(AddressOf processEndItems)
        t2.Start()

        Return posuuid

    End Function

    ''' <summary>
    ''' Turns a missing value into an empty string and anything else into its ToString text, so
    ''' optional payment fields are bound as text and never as Nothing.
    ''' </summary>
    Private Shared Function toParamText(value As Object) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.ToString
    End Function

End Class
