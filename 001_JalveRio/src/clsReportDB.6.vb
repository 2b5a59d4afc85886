' Builds query text and assembles named DataTables and DataSets for printed reports: receipt
' service staff and payments, payment history, deleted-item records, queue numbers, QR and bar
' code images, official receipts, AR return vouchers, pet job sheets and receipt headers. The
' paired _SQL functions only compose query strings, and the _DB or _DS functions run them through
' getAdp, getCmd or DB.getlzadp. They then name each table and link related tables with
' DataRelations so a report can bind parent and child rows. Most filters are caller-written
' fragments that start with " and", because they are appended after "where 1 = 1". List reports
' cap an unfiltered query at top(100) and add a one-row dateFromTo table.
Imports System.Data.SqlClient
Imports ixlavel

Imports ThoughtWorks.QRCode.Codec
Imports Zen.Barcode

Partial Public Class clsReportDB

#Region "Receipt Detail Fields"

    '2013-01-21
    Private Function getReceiptDetailsServiceBy_SQL(posdetailuuidList As String, Optional dummy As String = "") As String
        Dim Q As String
        Dim whereQ As String = ""

        ' An empty list would give "in ()", which is invalid SQL, so "= ''" keeps the statement
        ' valid and matches only rows whose posdtluuid is an empty string.
        If posdetailuuidList = "" Then
            whereQ = "= ''"
        Else
            ' The caller must pass quoted, comma-separated values, for example "'a1','b2'",
            ' because the list is placed into the IN clause unchanged.
            whereQ = "in (" & posdetailuuidList & ")"
        End If

        ' dummy is appended to the table name, so dummy "_x" reads doc_service_by_x. The left join
        ' keeps service rows with no matching admin, and coalesce turns their code and name into
        ' ''. The "is null" test is needed because "offline != '3'" is not true for NULL in SQL,
        ' so rows with no offline value would otherwise be dropped.
        Q = "Select posdtluuid, coalesce(usercode, '') as usercode, coalesce(username, '') as username, commission from doc_service_by" & dummy & " dob left join admin a on a.adminuuid = dob.adminuuid where posdtluuid " & whereQ & " and (dob.offline != '3' or dob.offline is null);"
        Return Q
    End Function


#End Region

#Region "Receipt Payment Fields"
    '2013-02-14
    Private Function getReceiptPayment_SQL(posuuid As String, Optional dummy As String = "") As String
        Dim Q As String
        Dim whereQ As String = ""

        ' With an empty posuuid no filter is added, so every pos_payment row is returned.
        If posuuid <> "" Then whereQ &= " and posuuid = '" & posuuid & "' "
        ' discount is returned as extra_discount, so report fields bind to that alias and not to
        ' the column name.
        Q = "Select posuuid, amount, paidamount, otax_amount, otax_value, s_charge_amount, s_charge_value, rounding_adjustment, discount as extra_discount, coupon_value, third_voucher_value, prepaid_value, redeem_value from pos_payment" & dummy & " pp where 1 = 1 " & whereQ & ";"
        Return Q
    End Function

    '2014-02-19
    Private Function getReceiptPaymentHist_SQL(posuuid As String, Optional dummy As String = "") As String
        Dim Q As String
        Dim whereQ As String = ""

        ' Same rule as the payment query: an empty posuuid returns every history row of the chosen
        ' table.
        If posuuid <> "" Then whereQ &= " and posuuid = '" & posuuid & "' "
        Q = "Select posuuid, amount, paidamount, tendered, cc_no, card_type, bank_name, check_no, remark, payment_type_name, cc_service_percent, cc_service_amount, cc_trace_no, cc_approval_code, other_percent, other_amount, insertdate as payment_hist_date from pos_payment_hist" & dummy & " pph where 1 = 1 " & whereQ & ";"
        Return Q
    End Function

    '2014-02-19
    Private Function getPOSPaymentHist_SQL(whereQ As String, Optional topQ As String = "") As String
        Dim Q As String

        ' topQ is placed straight after "Select", so "top(100)" becomes "Select
        ' top(100)p.posuuid". The left join to pos adds transno and transdate and keeps history
        ' rows that have no pos row. whereQ must begin with " and".
        Q = "Select " & topQ & "p.posuuid, amount, paidamount, tendered, cc_no, card_type, bank_name, check_no, remark, payment_type_name, cc_service_percent, cc_service_amount, cc_trace_no, cc_approval_code, other_percent, other_amount, insertdate as payment_hist_date, p.transno, p.transdate from pos_payment_hist pph left join pos p on p.posuuid = pph.posuuid where 1 = 1 " & whereQ & ";"

        ' The finished text goes through tsql_mysql.t_my_select before it is returned, as in the
        ' other list queries here.
        Q = tsql_mysql.t_my_select(Q)
        Return Q
    End Function

    '2014-02-19
    Private Function getPOSPaymentHist_DB(whereQ As String, Optional dateFromTo As DataTable = Nothing) As DataSet
        Dim ds As DataSet
        Dim tempDt As DataTable
        Dim tempQ As String
        Dim adp As SqlDataAdapter
        Dim topQ As String = ""

        ' An unfiltered request is limited to 100 rows so the report does not load the whole
        ' history table.
        If whereQ = "" Then topQ = "top(100)"
        tempQ = getPOSPaymentHist_SQL(whereQ, topQ)

        tempDt = New DataTable
        adp = getAdp(tempQ)
        adp.Fill(tempDt)
        ' The table is renamed after Fill because the report finds it by the name
        ' pos_payment_hist.
        tempDt.TableName = "pos_payment_hist"

        ds = New DataSet
        ds.Tables.Add(tempDt)

        ' When the caller gives no range, a one-row table is built with the current time as both
        ' From and To. For example, both columns would hold "2020-05-01 14:03:09" in the
        ' yyyy-MM-dd HH:mm:ss format. The report then always has a dateFromTo row to print.
        If dateFromTo Is Nothing Then
            dateFromTo = New DataTable("dateFromTo")
            dateFromTo.Columns.Add("From")
            dateFromTo.Columns.Add("To")

            With dateFromTo.Rows
                .Add(New Object() {DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")})
            End With
        End If

        ds.Tables.Add(dateFromTo)

        Return ds
    End Function

#End Region

    '2014-05-06
    Private Function getPOSItemDeleteRecord_SQL(whereQ As String, Optional topQ As String = "") As String
        Dim Q As String

        ' Deleted items are joined to admin for the user and to pos for the receipt number.
        ' receipt_no is '' when the record has no matching pos row.
        Q = "Select " & topQ & "itemuuid, itemcode, itemqty, pi.adminuuid, coalesce(usercode, '') as usercode, coalesce(username, '') as username, deletedate, coalesce(transno, '') as receipt_no from pos_item_delete_record pi left join admin a on a.adminuuid = pi.adminuuid left join pos p on p.posuuid = pi.posuuid where 1 = 1 " & whereQ & ";"

        Q = tsql_mysql.t_my_select(Q)
        Return Q
    End Function

    '2014-05-06
    Private Function getPOSItemDeleteRecord_DB(whereQ As String, Optional dateFromTo As DataTable = Nothing) As DataSet
        Dim ds As DataSet
        Dim tempDt As DataTable
        Dim tempQ As String
        Dim adp As SqlDataAdapter
        Dim topQ As String = ""

        ' This follows getPOSPaymentHist_DB: an empty filter adds top(100), the table is renamed
        ' for the report, and a default dateFromTo row is used when none is given.
        If whereQ = "" Then topQ = "top(100)"
        tempQ = getPOSItemDeleteRecord_SQL(whereQ, topQ)

        tempDt = New DataTable
        adp = getAdp(tempQ)
        adp.Fill(tempDt)
        tempDt.TableName = "pos_item_delete_record"

        ds = New DataSet
        ds.Tables.Add(tempDt)

        If dateFromTo Is Nothing Then
            dateFromTo = New DataTable("dateFromTo")
            dateFromTo.Columns.Add("From")
            dateFromTo.Columns.Add("To")

            With dateFromTo.Rows
                .Add(New Object() {DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")})
            End With
        End If

        ds.Tables.Add(dateFromTo)

        Return ds
    End Function

#Region "Queue Number"
    Private Function getReceiptQueueNumber_SQL(posuuid As String) As String
        Dim Q As String
        Dim whereQ As String = ""

        ' The filter uses the @transuuid parameter. getReceiptQueueNumber_DB adds that parameter
        ' only when posuuid is non-empty, so the text and the parameter list must change together.
        If posuuid <> "" Then whereQ &= " and transuuid = @transuuid "
        Q = "Select qno from qnumber_hist where 1 = 1 " & whereQ & ";"
        Return Q
    End Function

    ''' <summary>
    ''' Returns qno values from qnumber_hist for one transaction. An empty posuuid returns every row
    ''' in the table.
    ''' </summary>
    Public Function getReceiptQueueNumber_DB(posuuid As String) As DataTable
        Dim tempDt As DataTable
        Dim tempQ As String
        Dim adp As SqlDataAdapter

        tempQ = getReceiptQueueNumber_SQL(posuuid)
        tempDt = New DataTable("qnumber_hist")
        ' The adapter comes from DB.getlzadp rather than getAdp. Its command text is replaced, and
        ' the parameter is added only when the SQL contains it.
        adp = DB.getlzadp()
        adp.SelectCommand.CommandText = tempQ
        If posuuid <> "" Then adp.SelectCommand.Parameters.AddWithValue("@transuuid", posuuid)
        adp.Fill(tempDt)

        Return tempDt
    End Function
#End Region

#Region "Receipt QR Code Fields"
    ''' <summary>
    ''' Encodes the receipt number as a QR image using the encoder's default settings. The image is
    ''' returned as the single row of a one-column "qrcode" table, so a report can bind it like any
    ''' other field.
    ''' </summary>
    Private Function getReceiptQrCode_DB(receiptno As String) As DataTable
        Dim dt As New DataTable("qrcode")
        dt.Columns.Add("qrcode", GetType(Image))

        Dim qrCodeImage As Image

        Dim Encoder As New QRCodeEncoder()
        qrCodeImage = Encoder.Encode(receiptno)

        Dim row As DataRow
        row = dt.NewRow
        row("qrcode") = qrCodeImage
        dt.Rows.Add(row)

        Return dt
    End Function
#End Region

#Region "Receipt Bar Code Fields"
    ''' <summary>
    ''' Draws the receipt number as a Code 128 bar code with checksum and a bar height of 20. The
    ''' image is returned in a one-row "barcode" table, the same shape as the QR table.
    ''' </summary>
    Private Function getReceiptBarCode_DB(receiptno As String) As DataTable
        Dim dt As New DataTable("barcode")
        dt.Columns.Add("barcode", GetType(Image))

        Dim bar As Code128BarcodeDraw

        bar = BarcodeDrawFactory.Code128WithChecksum
        Dim barcodeImage As Image = bar.Draw(receiptno, 20)

        Dim row As DataRow
        row = dt.NewRow
        row("barcode") = barcodeImage
        dt.Rows.Add(row)

        Return dt
    End Function
#End Region

    ''' <summary>
    ''' itemuuid goes into the IN clause unchanged, so it must already be a quoted, comma-separated
    ''' list.
    ''' </summary>
    Private Function getInventoryItemTransaction_SQL(itemuuid As String) As String
        Dim Q As String
        Q = "Select * from inventoryitem_transaction i where itemuuid in (" & itemuuid & ");"
        Return Q

    End Function

    '2013-03-18
    Private Function getOfficialReceiptList_DB(whereQ As String) As DataSet
        Dim ds As DataSet
        Dim dt As DataTable
        Dim dt2 As DataTable
        Dim Q As String
        Dim rel As DataRelation

        Q = getOfficialReceiptList_SQL(whereQ)
        ds = New DataSet()
        dt = New DataTable
        Dim adp As SqlDataAdapter = getAdp(Q)
        adp.Fill(dt)
        dt.TableName = "officialreceipt"

        dt2 = New DataTable
        Q = getOfficialReceiptDetailList_SQL("")
        adp = getAdp(Q)
        adp.Fill(dt2)
        dt2.TableName = "officialreceiptdetail"


        ds.Tables.Add(dt)
        ds.Tables.Add(dt2)
        ' The last argument, False, stops the relation from creating unique and foreign key
        ' constraints. Detail rows whose receipt is not in the filtered list therefore do not
        ' cause an error; they just have no parent.
        rel = New DataRelation("or_dtl", dt.Columns("oruuid"), dt2.Columns("oruuid"), False)
        ds.Relations.Add(rel)

        Return ds
    End Function

    '2013-02-13
    Private Function getOfficialReceiptList_SQL(whereQ As String) As String
        Dim Q As String
        ' Rows are ordered newest first by ordate and then orno. ordate is converted with style
        ' 20, so it arrives as text such as "2019-03-01 10:00:00". Customer contact columns are
        ' coalesced to '' so report fields never see NULL.
        Q = "select r.orid,r.oruuid,r.orno,CONVERT(nvarchar(50), r.ordate, 20) as ordate ,a.usercode,r.discountamount,r.paymenttype,r.totalamount,r.unappliedamount,r.bank_name,r.bank_charge,coalesce(c.comname, '') as comname,pos_payment_type.payment_type As payment_type, r.status, r.chequeno, r.description, coalesce(c.add1, '') as address, coalesce(c.contact_person, '') as contact_person, coalesce(c.office_no, '') as office_no, coalesce(c.fax_no, '') as fax_no, coalesce(c.email, '') as email from officialreceipt r left join customer c on c.customeruuid = r.customeruuid left join admin a on a.admin_id = r.receiveperson left join pos_payment_type On pos_payment_type.payment_type_id = r.payment_type where 1 = 1 " & whereQ & " and (r.offline != '3' or r.offline is null) order by ordate desc, orno desc;"
        Q = tsql_mysql.t_my_select(Q)

        Return Q
    End Function

    '2013-03-18
    Private Function getOfficialReceiptDetailList_SQL(whereQ As String) As String
        Dim Q As String
        ' whereQ is written against the officialreceipt alias r. Every "r." is rewritten for the
        ' detail alias, so " and r.oruuid = 'x'" becomes " and ordtl.oruuid = 'x'".
        whereQ = whereQ.Replace("r.", "ordtl.")

        Q = "SELECT ordtl.ordtluuid, ordtl.invoiceuuid, ordtl.invoiceno, ordtl.amount, ordtl.remark, ordtl.oruuid,ordtl.RCHQ_update FROM officialreceiptdetail ordtl where (ordtl.offline != '3' or ordtl.offline is null) " & whereQ & ";"

        Return Q
    End Function

    '2013-03-18
    Private Function getOfficialReceiptDataSet_Single_DS(whereQ As String) As DataSet
        Dim ds As DataSet
        Dim dtOR As DataTable
        Dim dtImg As DataTable
        Dim dtPayment As DataTable
        Dim dtORDetail As DataTable
        Dim dtFooter As DataTable
        Dim Q As String
        Dim ORRel As DataRelation
        Dim ORPaymentRel As DataRelation

        Q = getOfficialReceiptList_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(Q)
        dtOR = New DataTable("officialreceipt")
        adp.Fill(dtOR)

        '2015-02-13 : Add Company Info
        dtImg = New DataTable("posheader")
        ' getReceiptHeader replaces the table created just above, so the header table in the set
        ' is named "pos_header" and not "posheader".
        dtImg = getReceiptHeader("")

        Q = getOfficialReceiptDetailList_SQL(whereQ)
        adp = getAdp(Q)
        dtORDetail = New DataTable("officialreceiptdetail")
        adp.Fill(dtORDetail)

        '2014-10-03
        Q = getOfficialReceiptPaymentDetail_SQL(whereQ)
        adp = getAdp(Q)
        dtPayment = New DataTable("officialreceiptdetailpayment")
        adp.Fill(dtPayment)

        dtFooter = New DataTable("footer")
        ' The footer reads its own total from officialreceipt with the same whereQ. As with the
        ' header, the returned table's name "officialreceipt_footer" is the one used.
        dtFooter = getOfficialReceiptFooter(whereQ)

        ds = New DataSet
        ds.Tables.Add(dtImg)
        ds.Tables.Add(dtOR)
        ds.Tables.Add(dtORDetail)
        ds.Tables.Add(dtPayment)
        ds.Tables.Add(dtFooter)

        ' These relations use the default constraint behaviour. oruuid must be unique in dtOR, and
        ' every detail and payment oruuid must match a receipt row, or adding the relation throws.
        ORRel = New DataRelation("or_ordtl", dtOR.Columns("oruuid"), dtORDetail.Columns("oruuid"))
        ORPaymentRel = New DataRelation("or_ordtlp", dtOR.Columns("oruuid"), dtPayment.Columns("oruuid"))

        ds.Relations.Add(ORRel)
        ds.Relations.Add(ORPaymentRel)

        Return ds
    End Function

    '2014-10-10
    Private Function getOfficialReceiptPaymentDetail_SQL(whereQ As String) As String
        Dim Q As String

        ' ToString is given "1999-01-01", which has no date specifiers, so the fallback date is
        ' that fixed text and not the current date. balance is totalamount minus paidamount. For
        ' example, 500 total and 200 paid gives 300.
        Q = "Select inv.totalamount, inv.paidamount, (inv.totalamount- inv.paidamount) as balance, CONVERT(nvarchar(50), COALESCE(inv.invoicedate,'" & DateTime.Now.ToString("1999-01-01") & "'),20) as invoicedate, inv.invoiceno, r.oruuid, ordtl.amount, coalesce(gl.glacc, '') as glacc From officialreceipt r Left Join officialreceiptdetail ordtl On r.oruuid = ordtl.oruuid Left Join invoice inv On ordtl.invoiceuuid = inv.invoiceuuid Left Join customer c On inv.customeruuid = c.customeruuid left join glacc gl on gl.glaccuuid = c.glaccuuid where 1=1 " & whereQ & ";"
        Q = tsql_mysql.t_my_select(Q)
        Return Q
    End Function

    Private Function getOfficialReceiptFooter(whereQ As String) As DataTable
        Dim dt As New DataTable("officialreceipt_footer")
        dt.Columns.Add("officialreceipt_total_text")
        Dim numword As String
        Dim convert As Converter
        Dim Q As String
        Dim amount As Double

        ' whereQ must use the alias r, and the query applies the same offline rule as the list
        ' query.
        Q = "select r.totalamount from officialreceipt r where (r.offline != '3' or r.offline is null) " & whereQ & ";"
        Dim myCmd As SqlCommand = getCmd()
        myCmd.Connection.Open()
        myCmd.CommandText = Q
        Dim myRead As SqlDataReader = myCmd.ExecuteReader

        amount = 0
        ' Each row overwrites amount, so the footer shows the last row's total. It shows 0 when no
        ' row matches, and Val also gives 0 for text that is not numeric.
        Do While myRead.Read
            amount = Val(myRead("totalamount").ToString)
        Loop

        myRead.Close()
        myCmd.Connection.Close()

        ' The total is turned into text with the English style. That text is the only value in the
        ' footer's single column.
        convert = New Converter(amount, Converter.ConvertStyle.English)

        numword = convert.Convert()
        Dim row As String() = {numword}
        dt.Rows.Add(row)

        Return dt
    End Function

    ''' <summary>
    ''' Mirrors getOfficialReceiptList_DB for debtorbillvoucher. Vouchers are filtered by whereQ,
    ''' all non-offline detail rows are loaded, and they are linked by voucheruuid without
    ''' constraints.
    ''' </summary>
    Private Function getARReturnList_DB(whereQ As String) As DataSet
        Dim ds As DataSet
        Dim dt As DataTable
        Dim dt2 As DataTable
        Dim Q As String
        Dim rel As DataRelation

        Q = getARReturnList_SQL(whereQ)
        ds = New DataSet
        dt = New DataTable
        Dim adp As SqlDataAdapter = getAdp(Q)
        adp.Fill(dt)
        dt.TableName = "debtorbillvoucher"

        dt2 = New DataTable
        Q = getARReturnDetailList_SQL("")
        adp = getAdp(Q)
        adp.Fill(dt2)
        dt2.TableName = "debtorbillvoucher_detail"

        ds.Tables.Add(dt)
        ds.Tables.Add(dt2)
        rel = New DataRelation("ar_dtl", dt.Columns("voucheruuid"), dt2.Columns("voucheruuid"), False)
        ds.Relations.Add(rel)

        Return ds
    End Function

    Private Function getARReturnList_SQL(whereQ As String) As String
        Dim Q As String
        Q = "select dbv.voucheruuid, dbv.voucherno, dbv.voucherdate, dbv.remark, dbv.chequedate, coalesce(c.comname, '') as comname, dbv.description, dbv.chequeno, dbv.totalamount, dbv.unappliedamount, dbv.customeruuid, dbv.attn from debtorbillvoucher dbv left join customer c on c.customeruuid = dbv.customeruuid where 1=1 " & whereQ & " and (dbv.offline != '3' or dbv.offline is null);"
        Q = tsql_mysql.t_my_select(Q)

        Return Q
    End Function

    Private Function getARReturnDetailList_SQL(whereQ As String) As String
        Dim Q As String
        ' whereQ is written for the voucher alias dbv. Each "dbv." is rewritten to "dbvdtl.", so a
        ' filter such as " and dbv.voucheruuid = 'x'" selects that voucher's detail rows.
        whereQ = whereQ.Replace("dbv.", "dbvdtl.")

        Q = "SELECT dbvdtl.voucherdtluuid, dbvdtl.voucheruuid, dbvdtl.refno, dbvdtl.amount, dbvdtl.reftype FROM debtorbillvoucher_detail dbvdtl where 1=1 " & whereQ & " and (dbvdtl.offline != '3' or dbvdtl.offline is null);"
        Return Q
    End Function

    ''' <summary>
    ''' Builds one printable AR return voucher from the header, the voucher rows, the details, the
    ''' customer of the first voucher and a text footer for the first voucher's total.
    ''' </summary>
    Private Function getARReturnDataSetSingle_DS(whereQ As String) As DataSet
        Dim ds As DataSet
        Dim dtList As DataTable
        Dim dtDetail As DataTable
        Dim dtCust As DataTable
        Dim dtFooter As DataTable
        Dim dtImg As DataTable
        Dim relARDTL As DataRelation
        Dim Q As String

        Q = getARReturnList_SQL(whereQ)
        ds = New DataSet
        dtList = New DataTable
        Dim adp As SqlDataAdapter = getAdp(Q)
        adp.Fill(dtList)
        dtList.TableName = "debtorbillvoucher"

        dtImg = New DataTable("posheader")
        dtImg = getReceiptHeader("")

        dtDetail = New DataTable
        Q = getARReturnDetailList_SQL(whereQ)
        adp = getAdp(Q)
        adp.Fill(dtDetail)
        dtDetail.TableName = "debtorbillvoucher_detail"

        ' The first row is read directly, so whereQ must match at least one voucher, or this line
        ' throws before any table is added.
        dtCust = getCustomer_DB(dtList(0)("customeruuid"))

        dtFooter = New DataTable("footer")
        ' The footer uses only the first voucher's totalamount, so the set suits a filter that
        ' selects one voucher.
        dtFooter = getARReturnFooter(dtList(0)("totalamount"))

        ds.Tables.Add(dtImg)
        ds.Tables.Add(dtList)
        ds.Tables.Add(dtDetail)
        ds.Tables.Add(dtCust)
        ds.Tables.Add(dtFooter)

        relARDTL = New DataRelation("ar_dtl", dtList.Columns("voucheruuid"), dtDetail.Columns("voucheruuid"), False)
        ds.Relations.Add(relARDTL)

        Return ds
    End Function
    ''' <summary>
    ''' Converts the given total with the English style into a one-row, one-column table. Unlike
    ''' getOfficialReceiptFooter, it does not query the database.
    ''' </summary>
    Private Function getARReturnFooter(totalamount As Double) As DataTable
        Dim dt As New DataTable("debtorbillvoucher_footer")
        dt.Columns.Add("debtorbillvoucher_total_text")

        Dim numword As String
        Dim convert As Converter

        convert = New Converter(totalamount, Converter.ConvertStyle.English)

        numword = convert.Convert()
        Dim row As String() = {numword}
        dt.Rows.Add(row)

        Return dt
    End Function

    Private Function getPetJobSheet_DB(whereQ As String) As DataTable
        Dim dt As DataTable
        Dim Q As String

        Q = getPetJobSheet_SQL(whereQ)
        dt = New DataTable("pet_jobsheet")

        Dim adp As SqlDataAdapter = getAdp(Q)
        adp.Fill(dt)

        Return dt
    End Function

    Private Function getPetJobSheet_SQL(whereQ As String) As String
        Dim imgPath As String = ""

        imgPath = "'" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_side_view_draw_L as pet_side_view_draw_L, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_side_view_draw_R as pet_side_view_draw_R, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_back_view_draw as pet_back_view_draw, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_front_view_draw as pet_front_view_draw, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_bottom_view as pet_bottom_view, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_photo1 as pet_photo1, pjs.pet_photo_remark1, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_photo2 as pet_photo2, pjs.pet_photo_remark2, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_photo3 as pet_photo3, pjs.pet_photo_remark3, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_photo4 as pet_photo4, pjs.pet_photo_remark4, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_photo5 as pet_photo5, pjs.pet_photo_remark5, '" & generalImgPath & "\petjobsheet\' + pjs.pet_jobsheetuuid + '\' + pjs.pet_photo6 as pet_photo6, pjs.pet_photo_remark6, "

        Dim Q As String
        ' The left joins keep a job sheet when its pet, customer or receipt is missing. The
        ' coalesce calls then give '' for customer_name, pet_name and receipt_no.
        Q = "select pjs.pet_jobsheet_prefix, pjs.pet_jobsheet_no, pjs.pet_jobsheet_date, pjs.pet_body_bite_butt_leg, pjs.pet_body_over_weight, pjs.pet_body_under_weight, pjs.pet_body_normal, pjs.pet_skin_coat_dry_coat, pjs.pet_skin_coat_dandruff_flaking, pjs.pet_skin_coat_hot_spot, pjs.pet_skin_coat_red_spot, pjs.pet_skin_coat_scales_crusts, pjs.pet_skin_coat_itching, pjs.pet_skin_coat_tangle, pjs.pet_skin_coat_smelly_skin, pjs.pet_skin_coat_shedding, pjs.pet_skin_coat_yellow_skin, pjs.pet_skin_coat_normal, pjs.pet_eye_tear_stain, pjs.pet_eye_gum, pjs.pet_eye_eye_skin_redness, pjs.pet_eye_inflammation, pjs.pet_eye_redness, pjs.pet_eye_normal, pjs.pet_ear_dirty, pjs.pet_ear_ear_mite, pjs.pet_ear_infect_inflammation, pjs.pet_ear_smelly, pjs.pet_ear_skin_redness, pjs.pet_ear_wrinkle_skin, pjs.pet_ear_dandruff_flaking, pjs.pet_ear_normal, pjs.pet_paw_paw_licking_chewing, pjs.pet_paw_paw_pad_redness, pjs.pet_paw_dandruff_flaking, pjs.pet_paw_swollen_paw, pjs.pet_paw_allergy, pjs.pet_paw_normal, pjs.pet_oral_bad_breath, pjs.pet_oral_tartar, pjs.pet_oral_yellowish, pjs.pet_oral_normal, pjs.pet_overall_diarrhea, pjs.pet_overall_abnormal_stool, pjs.pet_overall_flea_tick, pjs.pet_overall_wound, pjs.pet_overall_sarcoma, pjs.pet_overall_joint_problem, pjs.pet_overall_vomit, pjs.pet_overall_normal, pjs.pet_remark, " & imgPath & "coalesce(comname, '') as customer_name, coalesce(pet.[name], '') as pet_name, coalesce(transno, '') as receipt_no from pet_jobsheet pjs left join pet on pet.petuuid = pjs.petuuid left join customer c on c.customeruuid = pet.customeruuid left join pos p on p.posuuid = pjs.refuuid where 1 = 1 " & whereQ & " and (pjs.offline != '3' or pjs.offline is null);"

        Q = tsql_mysql.t_my_select(Q)
        Return Q
    End Function

    Private Function getQnumber_DB(whereQ As String) As DataTable
        Dim dt As DataTable
        Dim Q As String
        Dim result As String
        Dim islive As Boolean = False

        Dim ip As String = ""
        Dim port As Integer = 0
        Dim locationID As Integer = 0
        Dim location_name As String = ""
        Dim service_number As String = ""


        ' whereQ is not SQL here. It is a "(^v^)"-separated list of live flag, ip, port, location
        ' id, location name and an optional service number. For example,
        ' "True(^v^)srv(^v^)9000(^v^)2(^v^)Main" gives islive True, port 9000, locationID 2 and
        ' service_number "". An empty whereQ leaves every default, so the local API path is used
        ' with location 0.
        If whereQ <> "" Then
            Dim tmpAry() As String = Split(whereQ, "(^v^)")
            islive = CBool(tmpAry(0))
            ip = tmpAry(1)
            port = CInt(Val(tmpAry(2)))
            locationID = CInt(Val(tmpAry(3)))
            location_name = tmpAry(4)
            If tmpAry.Length > 5 Then
                service_number = tmpAry(5)
            End If
        End If

        Dim tcpApi As New clsTcpAPI3x

        ' With the example above, the message is "getQueueNumber(^|^)2(^v^)Main(^v^)<EOF>". The
        ' service number stays as an empty segment when it is absent.
        Q = "getQueueNumber(^|^)" & locationID & "(^v^)" & location_name & "(^v^)" & service_number & "<EOF>"
        result = ""

        ' A live request is sent over TCP to ip:port. Otherwise clsTcpAPI3x answers directly, and
        ' either reply is parsed by the same getDataTable call.
        If islive Then
            Dim tcpClient As New clsTCPClient(ip, port)
            result = tcpClient.sendMsg(Q)
        Else
            result = tcpApi.apiMsg(Q)
        End If

        dt = tcpApi.getDataTable(result)
        Return dt

    End Function

    '2018-02-07
    Private Function getQnumberHist_DB(whereQ As String, Optional dateFromTo As DataTable = Nothing) As DataSet
        Dim ds As DataSet
        Dim tempDt As DataTable
        Dim tempQ As String
        Dim adp As SqlDataAdapter
        Dim topQ As String = ""

        ' An unfiltered request is capped at 100 rows, as in the other history reports.
        If whereQ = "" Then topQ = "top(100)"
        tempQ = getQnumberHist_SQL(whereQ, topQ)

        tempDt = New DataTable("qnumber_history")
        ' The same adapter runs both queries; only its command text changes between fills.
        adp = DB.getlzadp()
        adp.SelectCommand.CommandText = tempQ
        adp.Fill(tempDt)

        ' All qnumber definitions are loaded whatever the filter is, so every history row can find
        ' its parent by qnoid.
        tempQ = "select qnoid, description, btntext, coalesce(hide, 0) as hide from qnumber"
        Dim tempDt2 As New DataTable("qnumber")
        adp.SelectCommand.CommandText = tempQ
        adp.Fill(tempDt2)

        ds = New DataSet
        ds.Tables.Add(tempDt)
        ds.Tables.Add(tempDt2)

        If dateFromTo Is Nothing Then
            dateFromTo = New DataTable("dateFromTo")
            dateFromTo.Columns.Add("From")
            dateFromTo.Columns.Add("To")

            With dateFromTo.Rows
                .Add(New Object() {DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")})
            End With
        End If

        ds.Tables.Add(dateFromTo)

        ' qnumber is the parent and qnumber_hist the child. Constraints are off, so history rows
        ' whose qnoid has no definition still load.
        Dim qno_dtlRel As New DataRelation("qnoid_dtl", tempDt2.Columns("qnoid"), tempDt.Columns("qnoid"), False)

        ds.Relations.Add(qno_dtlRel)

        Return ds
    End Function

    '2018-02-07
    Private Function getQnumberHist_SQL(whereQ As String, Optional topQ As String = "") As String
        Dim tsql As String

        ' Unlike the other list queries, topQ is followed by a space here. Rows come back oldest
        ' first by create_date.
        tsql = "Select " & topQ & " q.qnoid, q.qno, q.qno_format, q.create_date, q.serve_by_counter, q.phone, q.remark, q.served_date, q.online_create_date, [status], status_change_date from qnumber_hist q where 1 = 1 " & whereQ & " ORDER BY q.create_date asc"
        tsql = tsql_mysql.t_my_select(tsql)

        Return tsql
    End Function

    Private Function getQnumber_SQL(whereQ As String) As String
        Dim tsql As String
        ' whereQ follows the table name directly, so to filter it must include the "WHERE" keyword
        ' itself.
        tsql = "SELECT prefix, format, currentno_format, servingno_format, serving_datetime FROM qnumber " & whereQ

        Return tsql
    End Function

    ''' <summary>
    ''' Returns one header row for printing. It reads a stored pos_header row when pos_headeruuid is
    ''' given, and uses the values held in WELSALIXAdmin3x when it is empty. The column order is
    ''' label, six lines, receipt image and corporate logo, and both branches fill the row arrays in
    ''' that order.
    ''' </summary>
    Private Function getReceiptHeader(pos_headeruuid As String) As DataTable
        Dim dt As New DataTable("pos_header")
        dt.Columns.Add("pos_receipt_label")
        dt.Columns.Add("receipt_line1")
        dt.Columns.Add("receipt_line2")
        dt.Columns.Add("receipt_line3")
        dt.Columns.Add("receipt_line4")
        dt.Columns.Add("receipt_line5")
        dt.Columns.Add("receipt_line6")
        dt.Columns.Add("receipt_image")
        dt.Columns.Add("corporate_logo")

        Dim Q As String
        Dim myCmd As SqlCommand
        Dim myRead As SqlDataReader

        If pos_headeruuid <> "" Then
            myCmd = getCmd()
            myCmd.Connection.Open()

            Q = "select ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label from pos_header ph where pos_headeruuid = @pos_headeruuid;"
            myCmd.CommandText = Q
            ' The uuid is bound as a parameter, and the loop adds one row per match. An unknown
            ' uuid therefore returns an empty table rather than the default header.
            myCmd.Parameters.AddWithValue("@pos_headeruuid", pos_headeruuid)
            myRead = myCmd.ExecuteReader
            Do While myRead.Read
                ' The receipt image path is built from generalImgPath\custom_header\ and the
                ' stored imagepath. The corporate logo path is always receiptLogoA4.jpg under
                ' My.Settings.fileLoc.
                Dim row As String() = {myRead("pos_receipt_label").ToString, myRead("pos_line1").ToString, myRead("pos_line2").ToString, myRead("pos_line3").ToString, myRead("pos_line4").ToString, myRead("pos_line5").ToString, myRead("pos_line6").ToString, generalImgPath & "\custom_header\" & myRead("imagepath").ToString, My.Settings.fileLoc & "\receiptLogoA4.jpg"}
                dt.Rows.Add(row)
            Loop

            myRead.Close()
            myCmd.Connection.Close()
        Else
            Dim row As String() = {WELSALIXAdmin3x.varTitleFor80, WELSALIXAdmin3x.varReceiptHeader1, WELSALIXAdmin3x.varReceiptHeader2, WELSALIXAdmin3x.varReceiptHeader3, WELSALIXAdmin3x.varReceiptHeader4, WELSALIXAdmin3x.varReceiptHeader5, WELSALIXAdmin3x.varReceiptHeader6, My.Settings.fileLoc & "\receiptLogoNew.jpg", My.Settings.fileLoc & "\receiptLogoA4.jpg"}
            dt.Rows.Add(row)
        End If

        Return dt
    End Function

End Class
