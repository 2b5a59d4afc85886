Imports System.Data.SqlClient

Partial Public Class clsReportDB

#Region "Income statement groups"
    ' Each group returns one row per GL account with GLacc, accdesc, ydr and bal0 to bal(month-1)
    ' (see glReport_cr_minus_dr). Income groups are credit minus debit; the groups the statements
    ' subtract are debit minus credit. The account types follow getNetIncomeFromTo: income 21 and
    ' 33, and the subtracted types 9,17,37,35,36,38,39,13,34 in the order getNetIncome takes them
    ' (adjustment, fixed overhead, general/admin, sales/distribution, finance, cost of goods,
    ' other expenses, appropriation, tax).

    Private Function getRevenueTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_cr_minus_dr(to_date, format, month, "21")
    End Function

    Private Function getOtherIncomeTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_cr_minus_dr(to_date, format, month, "33")
    End Function

    Private Function getAdjustmentTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "9")
    End Function

    Private Function getFixedOverheadTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "17")
    End Function

    Private Function getGeneralAdminExpensesTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "37")
    End Function

    Private Function getSalesDistriTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "35")
    End Function

    Private Function getFinanceTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "36")
    End Function

    Private Function getCOGTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "38")
    End Function

    Private Function getOtherExpensesTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "39")
    End Function

    Private Function getAppropriationTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "13")
    End Function

    Private Function getTaxTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, "34")
    End Function

    ''' <summary>Inventory accounts (types named "Inventor..." or "Stock..."), one bal column per period 0 to month.</summary>
    Private Function getAccInventoryTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month + 1, getAccTypeIds("%inventor%", "%stock%"))
    End Function

    ''' <summary>Receivable accounts (types named "...Receivable..."), debit minus credit.</summary>
    Private Function getAccReceivableTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_dr_minus_cr(to_date, format, month, getAccTypeIds("%receivable%", "%receivable%"))
    End Function

    ''' <summary>Payable accounts (types named "...Payable..."), credit minus debit.</summary>
    Private Function getAccPayableTotal(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As DataTable
        Return glReport_cr_minus_dr(to_date, format, month, getAccTypeIds("%payable%", "%payable%"))
    End Function

    ' glReport_cr_minus_dr with every figure negated.
    Private Function glReport_dr_minus_cr(ByVal to_date As Date, ByVal format As String, ByVal month As Integer, ByVal acctypeid_csv As String) As DataTable
        Dim dt As DataTable = glReport_cr_minus_dr(to_date, format, month, acctypeid_csv)
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If col.ColumnName = "ydr" Or col.ColumnName.StartsWith("bal") Then
                    col.ReadOnly = False
                    If Not IsDBNull(row(col)) Then row(col) = -CDbl(row(col))
                End If
            Next
        Next
        Return dt
    End Function

    ' The account type ids whose name matches either pattern, as a csv ("0" when there is none).
    Private Function getAccTypeIds(ByVal namePattern1 As String, ByVal namePattern2 As String) As String
        Dim ids As New List(Of String)
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "select distinct acctypeid from acctype where acctypename like @p1 or acctypename like @p2"
            cmd.Parameters.AddWithValue("@p1", namePattern1)
            cmd.Parameters.AddWithValue("@p2", namePattern2)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read()
                ids.Add(dr("acctypeid").ToString)
            End While
            dr.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
        If ids.Count = 0 Then ids.Add("0")
        Return String.Join(",", ids)
    End Function
#End Region

#Region "Account code and type"
    Private Function getAccountCode_DB(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("AccountCode")
        getAdp(getAccountCode_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    Private Function getAccountCode_SQL(ByVal whereQ As String) As String
        Return "Select g.glaccuuid, g.GLacc, g.accdesc, g.acctypeid, coalesce(t.acctypename, '') as acctypename, g.parent_code, g.taxcodeuuid, g.status " &
            "From glacc g Left Join acctype t On t.acctypeid = g.acctypeid " & whereQ & " Order By g.GLacc"
    End Function

    Private Function getAccountCodeSimple_DB(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("AccountCode")
        getAdp(getAccountCodeSimple_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    Private Function getAccountCodeSimple_SQL(ByVal whereQ As String) As String
        Return "Select g.glaccuuid, g.GLacc, g.accdesc From glacc g " & whereQ & " Order By g.GLacc"
    End Function

    Private Function getAccountType_DB(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("AccountType")
        getAdp(getAccountType_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    Private Function getAccountType_SQL(ByVal whereQ As String) As String
        Return "Select t.acctypeid, t.acctypecode, t.acctypename, t.acctypedesc, t.acctypeuuid From acctype t " & whereQ & " Order By t.acctypeid"
    End Function
#End Region

#Region "Invoices, cash sales, bank reconciliation, utilities"
    Private Function getInvoiceList_DB(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("invoice")
        getAdp(getInvoiceList_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    Private Function getInvoiceList_SQL(ByVal whereQ As String) As String
        Return "Select i.invoiceuuid, i.invoiceno, i.invoicedate, i.duedate, i.customeruuid, coalesce(c.comname, '') as comname, " &
            "i.totalamount, coalesce(i.paidamount, 0) as paidamount, i.totalamount - coalesce(i.paidamount, 0) as balance, i.status, i.remark, i.termid " &
            "From invoice i Left Join customer c On c.customeruuid = i.customeruuid " &
            "Where (i.offline is null or i.offline != '3') " & whereQ & " Order By i.invoicedate Desc"
    End Function

    Private Function getUnpaidInvoiceList_DB(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("invoice")
        getAdp(getUnpaidInvoiceList_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    ' The official receipt's invoices to knock off: whereQ filters the invoice (a) and its customer
    ' (cust); after a ';' it names the open receipt (r), whose own lines show as paid_this_receipt.
    Private Function getUnpaidInvoiceList_SQL(ByVal whereQ As String) As String
        Dim parts() As String = whereQ.Split(";"c)
        Dim orFilt As String = If(parts.Length > 1, " And " & parts(1), " And 1 = 0")
        Return "Select a.invoiceuuid, a.invoiceno, a.invoicedate as refdate, a.remark, coalesce(g.GLacc, '') as code, a.totalamount, 0.0 as cnamount, " &
            "coalesce(a.paidamount, 0) as paidamount, coalesce(r.amount, 0) as paid_this_receipt, 0.0 as pay, a.totalamount - coalesce(a.paidamount, 0) as balance, " &
            "cast(0 as bit) as chk, r.ordtluuid, r.oruuid, cust.glaccuuid " &
            "From invoice a Left Join customer cust On cust.customeruuid = a.customeruuid Left Join glacc g On g.glaccuuid = cust.glaccuuid " &
            "Left Join officialreceiptdetail r On r.invoiceuuid = a.invoiceuuid And (r.offline is null or r.offline != '3')" & orFilt & " " &
            "Where (a.offline is null or a.offline != '3') And (a.totalamount - coalesce(a.paidamount, 0) > 0 Or r.ordtluuid is not null) " & parts(0) & " Order By a.invoicedate"
    End Function

    Private Function getInvoiceDetailList_DB(ByVal whereQ As String, ByVal extraWhereParam As String, ByVal dateFromTo As DataTable) As DataSet
        Dim ds As New DataSet
        Dim dt As New DataTable("invoice")
        getAdp(getInvoiceDetailList_SQL(whereQ, extraWhereParam)).Fill(dt)
        ds.Tables.Add(dt)
        ' The invoice form keeps each line's serials (inventory_barcode.dtluuid) and options (doc_option.docuuid) beside the lines.
        Dim lines As String = "Select d.invdtluuid From invoicedetail d Left Join invoice i On i.invoiceuuid = d.invoiceuuid Where (d.offline is null or d.offline != '3') " & whereQ
        Dim dtSerial As New DataTable("serial")
        getAdp("Select b.serial, b.serialuuid, b.dtluuid From inventory_barcode b Where b.dtluuid In (" & lines & ")").Fill(dtSerial)
        ds.Tables.Add(dtSerial)
        Dim dtOption As New DataTable("option")
        getAdp("Select o.doc_op_uuid, o.docuuid, o.itemgroupuuid, o.option_name, o.option_price From doc_option o Where (o.offline is null or o.offline != '3') And o.docuuid In (" & lines & ")").Fill(dtOption)
        ds.Tables.Add(dtOption)
        Return ds
    End Function

    ' The lines of the invoices chosen by whereQ (on invoice i); extraWhereParam is further SQL
    ' for the lines (d).
    Private Function getInvoiceDetailList_SQL(ByVal whereQ As String, ByVal extraWhereParam As String) As String
        If extraWhereParam <> "" AndAlso Not extraWhereParam.TrimStart.StartsWith("and", StringComparison.OrdinalIgnoreCase) Then extraWhereParam = ""
        Return "Select d.invdtluuid, d.invoiceuuid, i.invoiceno, i.invoicedate, d.itemuuid, d.itemcode, d.itemdesc, d.quantity, d.price, d.discount, d.discounttype, " &
            "d.subtotal, d.up_net, d.tax_code, d.tax_type, d.tax_value, d.glacc as GLacc, d.unituuid, coalesce(u.unitname, '') as unitname, d.remark, d.orderno, " &
            "d.itemid, d.priceuuid, d.serial_id, d.locid, d.locuuid, d.qtyunit, d.priceunit, d.discount1, d.discount2, d.cost, d.qtyprice, '' as glaccuuid, d.balanceuuid, d.insertby, " &
            "d.invoice_title, d.headerid, d.refuuid, d.refid, d.dono, d.douuid, d.invoicedetail_parentid, d.invoicedetail_parentuuid, d.recurref, d.itemcost, d.tax_amount, d.tax_adjust, " &
            "d.tax_gluuid, coalesce(c.comname, '') as comname, i.hidden_remark, i.totalamount, i.paidamount, '' as regno, '' as model, '' as color, i.quoteno, coalesce(it.serial_ctrl, 0) as serial_ctrl, " &
            "coalesce(d.subtotal, 0) + case when d.tax_type in ('Percentage', 'Amount') then coalesce(d.tax_value, 0) else 0 end as total " &
            "From invoicedetail d Left Join invoice i On i.invoiceuuid = d.invoiceuuid Left Join unit u On u.unituuid = d.unituuid " &
            "Left Join inventoryitem it On it.itemuuid = d.itemuuid Left Join customer c On c.customeruuid = i.customeruuid " &
            "Where (d.offline is null or d.offline != '3') " & whereQ & " " & extraWhereParam & " Order By d.orderno"
    End Function

    Private Function getInvoiceDataSet_Single_DS(ByVal whereQ As String, ByVal dateFromTo As DataTable) As DataSet
        Dim ds As New DataSet
        Dim dtInv As New DataTable("invoice")
        getAdp(getInvoiceList_SQL(whereQ)).Fill(dtInv)
        Dim dtDtl As New DataTable("invoicedetail")
        getAdp(getInvoiceDetailList_SQL(whereQ, "")).Fill(dtDtl)
        ds.Tables.Add(getReceiptHeader(""))
        ds.Tables.Add(dtInv)
        ds.Tables.Add(dtDtl)
        ds.Relations.Add(New DataRelation("invoice_dtl", dtInv.Columns("invoiceuuid"), dtDtl.Columns("invoiceuuid"), False))
        Return ds
    End Function

    Private Function getCashSalesList_DB(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("cashsales")
        getAdp(getCashSalesList_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    Private Function getCashSalesList_SQL(ByVal whereQ As String) As String
        Return "Select c.csuuid, c.csno, c.csdate, c.customeruuid, coalesce(cust.comname, '') as comname, c.totalamount, c.totalpayamount, c.tax, " &
            "c.payment_type, c.status, c.remark, c.attn, c.addr1, c.addr2, c.addr3, c.addr4 " &
            "From cashsales c Left Join customer cust On cust.customeruuid = c.customeruuid " &
            "Where (c.offline is null or c.offline != '3') " & whereQ & " Order By c.csdate Desc"
    End Function

    Private Function getCashSalesDetailList_DB(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("cashsalesdetail")
        getAdp(getCashSalesDetailList_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    Private Function getCashSalesDetailList_SQL(ByVal whereQ As String) As String
        ' The cash book filters the lines on their cash sale as cs ("and cs.csuuid = ...") and lays out and saves the
        ' line columns it reads (discount type, tax type, unit, price ...).
        Return "Select d.csdtluuid, d.csuuid, cs.csno, cs.csdate, d.itemuuid, coalesce(it.itemcode, '') as itemcode, d.itemdesc, d.quantity, d.price, d.discount, " &
            "d.subtotal, d.total, d.tax_code, d.tax_value, d.glacc as GLacc, coalesce(u.unitname, '') as unitname, " &
            "d.discount1, d.discount2, d.discounttype, d.up_net, d.tax_amount, d.tax_type, d.tax_adjust, d.tax_gluuid, d.remark, d.unituuid, " &
            "d.priceuuid, d.locuuid, d.itemcost, d.cost, d.balanceuuid, d.headerid, d.serial_id, d.recurref, d.csdetail_parentid, d.orderno, d.status " &
            "From cashsalesdetail d Left Join cashsales cs On cs.csuuid = d.csuuid Left Join inventoryitem it On it.itemuuid = d.itemuuid " &
            "Left Join unit u On u.unituuid = d.unituuid " &
            "Where (d.offline is null or d.offline != '3') " & whereQ & " Order By d.orderno"
    End Function

    Private Function getCashSalesDataSet_Single_DS(ByVal whereQ As String) As DataSet
        Dim ds As New DataSet
        Dim dtCs As DataTable = getCashSalesList_DB(whereQ)
        Dim dtDtl As DataTable = getCashSalesDetailList_DB(whereQ)
        ds.Tables.Add(getReceiptHeader(""))
        ds.Tables.Add(dtCs)
        ds.Tables.Add(dtDtl)
        ds.Relations.Add(New DataRelation("cs_dtl", dtCs.Columns("csuuid"), dtDtl.Columns("csuuid"), False))
        Return ds
    End Function

    Private Function getBankReconList_DB(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("bank_reconciliation")
        getAdp(getBankReconList_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    Private Function getBankReconList_SQL(ByVal whereQ As String) As String
        ' The list's caller hands the whole filter, "where (b.offline ...)", on the reconciliation as b.
        Return "Select b.reconuuid, b.statement_date, b.fromdate, b.todate, b.glaccuuid, coalesce(g.GLacc, '') as GLacc, coalesce(g.accdesc, '') as accdesc, " &
            "b.account_amount, b.actual_amount, b.system_amount " &
            "From bank_reconciliation b Left Join glacc g On g.glaccuuid = b.glaccuuid " &
            whereQ & " Order By b.statement_date Desc"
    End Function

    Private Function getUtilitiesBillList_DS(ByVal whereQ As String) As DataTable
        Dim dt As New DataTable("utilities_entry")
        getAdp(getUtilitiesBill_SQL(whereQ)).Fill(dt)
        Return dt
    End Function

    Private Function getUtilitiesBill_Single_DS(ByVal whereQ As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(getReceiptHeader(""))
        ds.Tables.Add(getUtilitiesBillList_DS(whereQ))
        Return ds
    End Function

    Private Function getUtilitiesBill_SQL(ByVal whereQ As String) As String
        Return "Select u.utuuid, u.refno, u.refdate, u.utiltype, u.description, u.totalamount, u.tax_type, u.tax_rate, u.glacc, u.glaccuuid, " &
            "u.paymentstatus, u.payment_date, u.paymentglacc, u.paymentremark " &
            "From utilities_entry u Where (u.offline is null or u.offline != '3') " & whereQ & " Order By u.refdate Desc"
    End Function
#End Region

#Region "Aging, prepaid credit, ingredients"
    ''' <summary>
    ''' Unpaid invoices by age at sdate: current (not yet due) and dateInterval columns of 30 days
    ''' past due (age1 = 1-30 days ...; the last one takes everything older). With displaysum,
    ''' one row per customer.
    ''' </summary>
    Private Function getAgingReport_DB(ByVal whereQ As String, ByVal sdate As Date, ByVal dateInterval As Integer, ByVal displaysum As Boolean) As DataTable
        If dateInterval < 1 Then dateInterval = 1
        Dim src As New DataTable
        getAdp(getUnpaidInvoiceList_SQL(whereQ)).Fill(src)
        Dim dt As New DataTable("aging")
        dt.Columns.Add("customeruuid")
        dt.Columns.Add("comname")
        dt.Columns.Add("invoiceno")
        dt.Columns.Add("invoicedate", GetType(Date))
        dt.Columns.Add("balance", GetType(Double))
        dt.Columns.Add("current", GetType(Double))
        For i As Integer = 1 To dateInterval
            dt.Columns.Add("age" & i.ToString, GetType(Double))
        Next
        Dim byCustomer As New Dictionary(Of String, DataRow)
        For Each s As DataRow In src.Rows
            If IsDBNull(s("invoicedate")) OrElse CDate(s("invoicedate")) > sdate Then Continue For
            Dim due As Date = If(IsDBNull(s("duedate")), CDate(s("invoicedate")), CDate(s("duedate")))
            Dim daysPast As Integer = CInt(Math.Floor((sdate.Date - due.Date).TotalDays))
            Dim col As String = "current"
            If daysPast > 0 Then col = "age" & Math.Min(dateInterval, (daysPast - 1) \ 30 + 1).ToString
            Dim row As DataRow = Nothing
            If displaysum Then byCustomer.TryGetValue(s("customeruuid").ToString, row)
            If row Is Nothing Then
                row = dt.NewRow
                row("customeruuid") = s("customeruuid")
                row("comname") = s("comname")
                row("invoiceno") = If(displaysum, "", s("invoiceno").ToString)
                row("invoicedate") = s("invoicedate")
                For Each c As DataColumn In dt.Columns
                    If c.DataType Is GetType(Double) Then row(c) = 0
                Next
                dt.Rows.Add(row)
                If displaysum Then byCustomer(s("customeruuid").ToString) = row
            End If
            row("balance") = CDbl(row("balance")) + Val(s("balance").ToString)
            row(col) = CDbl(row(col)) + Val(s("balance").ToString)
        Next
        Return dt
    End Function

    ''' <summary>Prepaid credit movements of customers (cust_credit_trans), within the From/To of dateFromTo when given.</summary>
    Private Function getCustomerPrepaidCredit_DB(ByVal whereQ As String, ByVal dateFromTo As DataTable) As DataTable
        Dim sql As String = "Select t.transactionuuid, t.customeruuid, coalesce(c.comname, '') as comname, t.insertdate, t.transtype, t.credit, t.price, t.remark, t.refuuid " &
            "From cust_credit_trans t Left Join customer c On c.customeruuid = t.customeruuid " &
            "Where (t.offline is null or t.offline != '3') "
        Dim cmd As SqlCommand = getCmd()
        If Not dateFromTo Is Nothing AndAlso dateFromTo.Rows.Count > 0 AndAlso dateFromTo.Columns.Contains("From") Then
            sql &= " and t.insertdate >= @datefrom and t.insertdate <= @dateto "
            cmd.Parameters.AddWithValue("@datefrom", dateFromTo.Rows(0)("From").ToString)
            cmd.Parameters.AddWithValue("@dateto", dateFromTo.Rows(0)("To").ToString)
        End If
        cmd.CommandText = sql & whereQ & " Order By t.insertdate"
        Dim dt As New DataTable("cust_credit_trans")
        Dim adp As New SqlDataAdapter(cmd)
        adp.Fill(dt)
        Return dt
    End Function

    ''' <summary>Ingredients used by the items sold (qty sold times usage), within the From/To of dateFromTo when given.</summary>
    Private Function getIngredientsReport_DB(ByVal whereQ As String, ByVal dateFromTo As DataTable) As DataTable
        Dim sql As String = "Select g.ingreuuid, max(g.ingrename) as ingrename, max(g.unitname) as unitname, sum(d.itemqty * dt.usage) as usage " &
            "From posdetail d Inner Join pos p On p.posuuid = d.posuuid Inner Join ingredtl dt On dt.itemuuid = d.itemuuid " &
            "Inner Join ingre g On g.ingreuuid = dt.ingreuuid " &
            "Where (p.void = 0 or p.void is null) and p.companyid = @companyid "
        Dim cmd As SqlCommand = getCmd()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        If Not dateFromTo Is Nothing AndAlso dateFromTo.Rows.Count > 0 AndAlso dateFromTo.Columns.Contains("From") Then
            sql &= " and p.transdate >= @datefrom and p.transdate <= @dateto "
            cmd.Parameters.AddWithValue("@datefrom", dateFromTo.Rows(0)("From").ToString)
            cmd.Parameters.AddWithValue("@dateto", dateFromTo.Rows(0)("To").ToString)
        End If
        cmd.CommandText = sql & whereQ & " Group By g.ingreuuid Order By max(g.ingrename)"
        Dim dt2 As New DataTable("ingredients")
        Dim adp As New SqlDataAdapter(cmd)
        adp.Fill(dt2)
        Return dt2
    End Function
#End Region

#Region "Cash flow"
    ''' <summary>
    ''' Cash flow for the periods of the statements (format "Compare Month" or "Compare Year",
    ''' cboMonthNo periods): the net income, then the movement of each cash and bank account
    ''' (type 29) and their total. Columns GLacc, accdesc, ydr and "0" to "n-1".
    ''' </summary>
    Public Function report_cash_flow(ByVal ToDate As Date, ByVal cboFormat As String, ByVal cboMonthNo As String) As DataTable
        Dim month As Integer = Val(cboMonthNo)
        Dim dt As New DataTable
        dt.Columns.Add("GLacc")
        dt.Columns.Add("accdesc")
        dt.Columns.Add("ydr")
        For i As Integer = 0 To month - 1
            Dim dc As DataColumn = dt.Columns.Add(i.ToString)
            dc.Caption = If(cboFormat = "Compare Year", ToDate.AddYears(-i).Year.ToString, ToDate.AddMonths(-i).ToString("MMM"))
        Next

        Dim netIncome As ArrayList = getNetIncome(ToDate, cboFormat, month)
        Dim drNet As DataRow = dt.NewRow
        drNet("GLacc") = "Net Income"
        drNet("ydr") = netIncome(0).ToString
        For i As Integer = 0 To month - 1
            drNet(i.ToString) = netIncome(i + 1).ToString
        Next
        dt.Rows.Add(drNet)
        dt.Rows.Add(dt.NewRow)

        Dim drHead As DataRow = dt.NewRow
        drHead("GLacc") = "Cash and Bank"
        dt.Rows.Add(drHead)
        Dim cash As DataTable = glReport_dr_minus_cr(ToDate, cboFormat, month, "29")
        Dim ytotal As Double = 0
        Dim totals(month) As Double
        For Each r As DataRow In cash.Rows
            Dim dr As DataRow = dt.NewRow
            dr("GLacc") = r("GLacc")
            dr("accdesc") = r("accdesc")
            dr("ydr") = r("ydr")
            ytotal += Val(r("ydr").ToString)
            For i As Integer = 0 To month - 1
                dr(i.ToString) = r("bal" & i.ToString)
                totals(i) += Val(r("bal" & i.ToString).ToString)
            Next
            dt.Rows.Add(dr)
        Next
        Dim drTotal As DataRow = dt.NewRow
        drTotal("GLacc") = "Net Cash Movement"
        drTotal("ydr") = ytotal.ToString
        For i As Integer = 0 To month - 1
            drTotal(i.ToString) = totals(i).ToString
        Next
        dt.Rows.Add(drTotal)
        Return dt
    End Function
#End Region

End Class
