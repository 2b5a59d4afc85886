' Builds two pipe-delimited text reports, sales by the person who opened each sale and sales by
' service-by staff per item category, from the point-of-sale tables, using printer markup tokens
' such as "~~line~~" and a header block. Each report function first turns its date range and paid
' filter into a SQL fragment, runs one grouped query scoped to the current company and branch,
' then accumulates rows into dictionaries before writing lines and totals. The same fragment is
' passed to the extra-discount helpers so that discounts cover the same transactions as the sales.
' Each helper opens and closes its own command's connection.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Produces the Opened By report: one line per admin user code with sales, quantity, cost,
    ''' extra discount and profit, then grand totals and net sales. rpt_type is accepted but not
    ''' read here.
    ''' </summary>
    Function prepareOpenedByString(ByVal datefrom As Date, ByVal dateto As Date,
                                   ByVal rpt_type As rptType_selection, ByVal paid_type As paid_selection) As String

        ' strwhere is reused unchanged by getOpenedByExtraDiscount, so sales and discounts are
        ' filtered the same way.
        Dim strwhere As String = ""
        If datefrom.ToString <> "" Then
            ' The opening parenthesis here is closed only by the dateto clause below, so the two
            ' clauses must be appended as a pair for the SQL to stay balanced.
            strwhere &= " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If

        If dateto.ToString <> "" Then
            strwhere &= " and p.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If
        ' Paid keeps payments whose amount is covered by paidamount or whose type is neither 1 nor
        ' 7; a null paidamount counts as 0. For example, amount 100 with paidamount 60 and type 1
        ' is excluded here and kept by the unpaid branch.
        If paid_type = paid_selection.paid Then
            strwhere &= " and ((ppay.amount<=COALESCE(ppay.paidamount,0.00) or (ppay.payment_type != 1 and ppay.payment_type != 7)))"
        ElseIf paid_type = paid_selection.unpaid Then
            ' Unpaid is the complement of the paid rule above: type 1 with an outstanding balance,
            ' or any type 7 payment. Any other paid_type value adds no payment filter.
            strwhere &= " and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7 )"
        End If

        ' The connection is opened before the query runs and closed only after the whole report
        ' string is built, because the reader is consumed in between.
        Dim mycon = db.getCmd
        mycon.Connection.Open()

        With mycon
            ' Groups by p.personid, so each result row is one person's totals: sales is the sum of
            ' itemqty × price − line discount, and cost is the sum of itemqty × itemcost. Most
            ' other selected columns are max() values that the loop below never reads.
            .CommandText = "Select max(p.transno) as transno, max(p.transdate) as transdate, max(p.posuuid) as posuuid, max(ppay.amount) as amount, COALESCE(max(ppay.paidamount), 0.00), max(ptype.payment_type) as payment_type, COALESCE(max(ppay.discount), 0) As extra_disc, max(p.void) as void, max(posdtl.itemuuid) as itemuuid, max(posdtl.discount) as discount, max(posdtl.insertby) as insertby, max(posdtl.price) as price, max(posdtl.parent_itemuuid) as parent_itemuuid, max(i.itemcode) as itemcode, max(ppay.otax_type) as otax_type, max(ppay.otax_amount) as otax_amount, max(ppay.s_charge_type) as s_charge_type, max(ppay.s_charge_amount) as s_charge_amount" & _
            ",(Sum(posdtl.itemqty * posdtl.price - posdtl.discount)) As sales" & _
            ", (Sum(posdtl.itemqty * posdtl.itemcost)) As cost" & _
            ", (Sum(posdtl.itemqty)) As qtySold" & _
            ", max(ext.adminuuid) as adminuuid" & _
            ", max(a.usercode) as usercode" & _
            ",max(ip.sales_agent_comm_entitle) as sales_agent_comm_entitle" & _
            ", max(a.agent_commission) as agent_commission" & _
            ", p.personid" & _
                " From pos p" & _
                " Left Join pos_payment ppay On p.posuuid = ppay.posuuid" & _
                " Left Join pos_payment_type ptype On ppay.payment_type = ptype.payment_type_id" & _
                " Left Join posdetail posdtl On p.posuuid = posdtl.posuuid" & _
                " Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid" & _
                " Left Join pos_detail_ext ext On posdtl.posdetailuuid = ext.posdtluuid" & _
                " Left Join admin a On ext.adminuuid = a.adminuuid" & _
                " Left Join itemprice ip On ip.priceuuid = ext.priceuuid" & _
                " Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
                strwhere & _
                " group by p.personid" & _
                " order by sales desc"
            ' A missing company or branch becomes an empty string, so the query then returns no
            ' rows instead of failing on a null parameter.
            .Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            .Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        End With

        Dim reader = mycon.ExecuteReader()
        ' These five dictionaries share the admin user code as their key and are always added to
        ' together, so a key in adminsales_group is guaranteed to exist in the others when the
        ' output loop indexes them.
        Dim adminsales_group As New Dictionary(Of String, Decimal)
        Dim admincost_group As New Dictionary(Of String, Decimal)
        Dim adminqty_group As New Dictionary(Of String, Decimal)
        Dim adminprofit_group As New Dictionary(Of String, Decimal)
        Dim adminextradisc_group As New Dictionary(Of String, Decimal)
        ' Grand totals are summed from every row, so they equal the column sums of the per-user
        ' lines even when several persons map to one code.
        Dim grand_totalsales As Double = 0.00
        Dim grand_totalcost As Double = 0.00
        Dim grand_totalqty As Double = 0.00
        Dim grand_totalprofit As Double = 0.00
        Dim grand_totalextradisc As Double = 0.00

        While reader.Read
            Dim extra_disc As Double = 0.00
            Try
                ' A failure while looking up the discount is swallowed, and that person's extra
                ' discount stays 0 instead of aborting the report.
                extra_disc = getOpenedByExtraDiscount(strwhere, reader("personid").ToString)
            Catch ex As Exception

            End Try

            Dim tempsalesD1 As Decimal = 0.00
            ' Different personid values can resolve to the same user code, which is why the
            ' dictionaries below merge rows instead of assuming one row per key.
            Dim admincode As String = welsalix3x.getAdminUserCodeFromAdminID(reader("personid").ToString)
            Dim sales As Double = Val(reader("sales").ToString)
            Dim cost As Double = Val(reader("cost").ToString)
            Dim qtySold As Double = Val(reader("qtySold").ToString)
            ' Profit subtracts both the extra discount and the cost from sales. For example, sales
            ' 500, extra discount 20 and cost 300 give a profit of 180.
            Dim profit As Double = sales - extra_disc - Val(reader("cost").ToString)
            ' The first row for a code seeds all five dictionaries; later rows for the same code
            ' add to each running value.
            If (adminsales_group.TryGetValue(admincode, tempsalesD1) = False) Then
                adminsales_group.Add(admincode, sales)
                adminqty_group.Add(admincode, qtySold)
                admincost_group.Add(admincode, cost)
                adminprofit_group.Add(admincode, profit)
                adminextradisc_group.Add(admincode, extra_disc)
            Else
                adminsales_group(admincode) += sales
                adminqty_group(admincode) += qtySold
                admincost_group(admincode) += cost
                adminprofit_group(admincode) += profit
                adminextradisc_group(admincode) += extra_disc
            End If


            grand_totalsales += sales
            grand_totalcost += cost
            grand_totalqty += qtySold
            grand_totalprofit += profit
            grand_totalextradisc += extra_disc
        End While

        Dim data As String = ""
        ' The header block between the header start and end markers carries the margins, the title
        ' with the date range and branch name, and a page-count placeholder.
        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            data &= " " & vbCrLf
            data &= "~~header start~~" & vbCrLf
            data &= "~~left margin~~" & Me.WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
            data &= "~~right margin~~" & Me.WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
            data &= "Opened By Report from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & " for " & welsalix3x.getBranchName(Val(Me.WELSALIXAdmin3x.getBranchID)) & "|Page ~~page count~~" & vbCrLf
            data &= "~~line~~" & vbCrLf
            data &= " " & vbCrLf
            data &= "~~header end~~" & vbCrLf
        End If

        ' The column order here must match the field order of each detail and total line below,
        ' which are split on "|".
        data &= "Opened By|Sales|Qty|Cost|Extra Discount|profit" & vbCrLf
        data &= "~~line~~" & vbCrLf
        ' Without the cost permission the Cost cells are left empty, but profit is still shown and
        ' still has cost subtracted.
        Dim has_cost_perm As Boolean = welsalix3x.getPermission(welsalix3x.perm_Cost)
        For Each det As KeyValuePair(Of String, Decimal) In adminsales_group

            ' Amounts are formatted with two decimals; the dictionaries hold Decimal values, while
            ' the totals below are Double.
            data &= det.Key.ToString & "|" & det.Value.ToString("0.00") & "|" & adminqty_group(det.Key).ToString("0.00") & "|" & If(has_cost_perm, admincost_group(det.Key).ToString("0.00"), "") & "|" & adminextradisc_group(det.Key).ToString("0.00") & "|" & adminprofit_group(det.Key).ToString("0.00") & "" & vbCrLf

        Next

        data &= "~~line~~" & vbCrLf
        data &= "Total|" & grand_totalsales.ToString("0.00") & "|" & grand_totalqty.ToString("0.00") & "|" & If(has_cost_perm, grand_totalcost.ToString("0.00"), "") & "|" & grand_totalextradisc.ToString("0.00") & "|" & grand_totalprofit.ToString("0.00") & "" & vbCrLf
        ' The last two lines repeat the total extra discount and then show net sales. For example,
        ' sales 1000 minus an extra discount of 50 prints 950.
        data &= "Extra Discount|" & grand_totalextradisc.ToString("0.00") & "||||" & vbCrLf
        data &= "|" & (grand_totalsales - grand_totalextradisc).ToString("0.00") & "||||"

        mycon.Connection.Close()
        Return data
    End Function
    ''' <summary>
    ''' Sums per-transaction extra discounts for items in one category, or for uncategorised items
    ''' when categoryuuid is empty. Grouping by posuuid with max(ppay.discount) counts each
    ''' transaction's discount once, however many detail lines it has.
    ''' </summary>
    Private Function getCatItemExtraDiscount(ByVal strWhere As String, ByVal categoryuuid As String) As Double
        Dim myconn As SqlCommand = db.getCmd
        myconn.Connection.Open()

        Dim categoryQ As String = ""
        ' Only a non-empty category gets the @categoryuuid parameter; the else branch matches null
        ' or empty category ids instead.
        If categoryuuid <> "" Then
            categoryQ = " and ic.categoryuuid = @categoryuuid "
            myconn.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        Else
            categoryQ = " and (ic.categoryuuid is null or ic.categoryuuid = '') "
        End If

        Dim strSQL As String = ""

        With myconn
            ' strWhere is placed directly before "group by" with no space in between, so callers
            ' supply a fragment in the same form that the report functions build.
            strSQL = "Select COALESCE(max(ppay.discount), 0) As extra_disc" & _
                " From pos p" & _
                " Left Join pos_payment ppay On p.posuuid = ppay.posuuid" & _
                " Left Join posdetail posdtl On p.posuuid = posdtl.posuuid" & _
                " Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid" & _
                " left join itemcategory ic on ic.categoryuuid = i.categoryuuid" & _
                " Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
                categoryQ & _
                strWhere & _
                "group by p.posuuid"
            .CommandText = strSQL
            .Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            .Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        End With

        Dim amount As Double = "0.00"
        ' Each row is one transaction's discount, and the loop adds them. For example, discounts
        ' of 10 and 5 on two matching transactions return 15.
        Dim reader = myconn.ExecuteReader
        While reader.Read
            amount += Val(reader("extra_disc").ToString)
        End While

        myconn.Connection.Close()
        Return amount


    End Function
    ''' <summary>
    ''' Totals extra discounts over all transactions that match strWhere, one max(ppay.discount) per
    ''' posuuid. Only pos and pos_payment are joined, so strWhere may refer only to p and ppay
    ''' columns.
    ''' </summary>
    Private Function getExtraDiscount(ByVal strWhere As String) As Double
        Dim myconn As SqlCommand = db.getCmd
        myconn.Connection.Open()

        Dim strSQL As String = ""

        With myconn
            strSQL = "Select COALESCE(max(ppay.discount), 0) As extra_disc" & _
                " From pos p" & _
                " Left Join pos_payment ppay On p.posuuid = ppay.posuuid" & _
                " Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
                strWhere & _
                "group by ppay.posuuid"
            .CommandText = strSQL
            .Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            .Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        End With

        Dim amount As Double = "0.00"
        Dim reader = myconn.ExecuteReader
        While reader.Read
            amount += Val(reader("extra_disc").ToString)
        End While

        myconn.Connection.Close()
        Return amount


    End Function
    ''' <summary>
    ''' Totals payment amounts of one payment type, or of payments with no type when paymentType is
    ''' empty, across the transactions that match strWhere.
    ''' </summary>
    Private Function getPaymentTypeAmount(ByVal strWhere As String, ByVal paymentType As String) As Double
        Dim myconn As SqlCommand = db.getCmd
        myconn.Connection.Open()
        Dim payType As String = ""

        If paymentType <> "" Then
            payType = " and ppay.payment_type = @payment_type "
            myconn.Parameters.AddWithValue("@payment_type", paymentType)
        Else
            payType = " and (ppay.payment_type is null or ppay.payment_type = '') "
        End If
        Dim strSQL As String = ""

        With myconn
            ' Amounts are summed per payment type and transaction in SQL, then those group sums
            ' are added in the loop, giving one overall total for the type.
            strSQL = "Select COALESCE(sum(ppay.amount), 0) As amount" & _
                " From pos p" & _
                " Left Join pos_payment ppay On p.posuuid = ppay.posuuid" & _
                " Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
                payType & _
                strWhere & _
                "group by ppay.payment_type, ppay.posuuid"
            .CommandText = strSQL
            .Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            .Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        End With

        Dim amount As Double = "0.00"
        Dim reader = myconn.ExecuteReader
        While reader.Read
            amount += Val(reader("amount").ToString)
        End While

        myconn.Connection.Close()
        Return amount


    End Function
    ''' <summary>
    ''' Like getPaymentTypeAmount but for extra discounts: it takes the highest ppay.discount per
    ''' payment type and transaction and adds them up.
    ''' </summary>
    Private Function getPaymentTypeExtraDiscount(ByVal strWhere As String, ByVal paymentType As String) As Double
        Dim myconn As SqlCommand = db.getCmd
        myconn.Connection.Open()
        Dim payType As String = ""

        If paymentType <> "" Then
            payType = " and ppay.payment_type = @payment_type "
            myconn.Parameters.AddWithValue("@payment_type", paymentType)
        Else
            payType = " and (ppay.payment_type is null or ppay.payment_type = '') "
        End If
        Dim strSQL As String = ""

        With myconn
            ' posdetail is joined here, so the strWhere fragment may also refer to posdtl columns.
            strSQL = "Select COALESCE(max(ppay.discount), 0) As extra_disc" & _
                " From pos p" & _
                " Left Join pos_payment ppay On p.posuuid = ppay.posuuid" & _
                " Left Join posdetail posdtl On p.posuuid = posdtl.posuuid" & _
                " Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
                payType & _
                strWhere & _
                "group by ppay.payment_type, ppay.posuuid"
            .CommandText = strSQL
            .Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            .Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        End With

        Dim amount As Double = "0.00"
        Dim reader = myconn.ExecuteReader
        While reader.Read
            amount += Val(reader("extra_disc").ToString)
        End While

        myconn.Connection.Close()
        Return amount


    End Function
    ''' <summary>
    ''' Produces the Service Category report: for each service-by user code, one line per item
    ''' category with sales, quantity, cost, profit and commission, then subtotal, extra discount
    ''' and net lines, and finally a grand total. categoryQ is appended to the item-category join,
    ''' and adminQ is appended to the WHERE clause after the date and paid filters.
    ''' </summary>
    Function prepareServiceByCatString(ByVal datefrom As Date, ByVal dateto As Date,
                                       ByVal rpt_type As rptType_selection, ByVal paid_type As paid_selection,
                                       Optional ByVal categoryQ As String = "",
                                       Optional ByVal adminQ As String = "") As String
        ' Built the same way as in prepareOpenedByString and passed to getServiceByExtraDiscount,
        ' so both queries cover the same transactions.
        Dim strwhere As String = ""
        If datefrom.ToString <> "" Then
            strwhere &= " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If

        If dateto.ToString <> "" Then
            strwhere &= " and p.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If
        If paid_type = paid_selection.paid Then
            strwhere &= " and ((ppay.amount<=COALESCE(ppay.paidamount,0.00) or (ppay.payment_type != 1 and ppay.payment_type != 7)))"
        ElseIf paid_type = paid_selection.unpaid Then
            strwhere &= " and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7 )"
        End If

        Dim mycon = db.getCmd
        With mycon
            ' dsb1 counts the active service-by entries per detail line, and sales and cost are
            ' divided by that count so a line shared by several staff is split evenly. For
            ' example, qty 2 × price 50 − discount 10 = 90, shared by two staff, gives each of
            ' them 45. Rows are grouped per staff member, category and commission-entitlement
            ' flag.
            .CommandText = "Select max(p.transno) as transno, max(p.transdate) as transdate, max(p.posuuid) as posuuid, max(ppay.amount) as amount, COALESCE(max(ppay.paidamount), 0.00), max(ptype.payment_type) as payment_type, COALESCE(max(ppay.discount), 0) As extra_disc, max(p.void) as void, max(posdtl.itemuuid) as itemuuid, max(posdtl.discount) as discount, max(posdtl.insertby) as insertby, max(posdtl.price) as price, max(posdtl.parent_itemuuid) as parent_itemuuid, max(i.itemcode) as itemcode, max(ppay.otax_type) as otax_type, max(ppay.otax_amount) as otax_amount, max(ppay.s_charge_type) as s_charge_type, max(ppay.s_charge_amount) as s_charge_amount" & _
            ",(Sum((posdtl.itemqty * posdtl.price - posdtl.discount)/coalesce(dsb1.servicebycount, 1))) As sales" & _
            ", (Sum((posdtl.itemqty * posdtl.itemcost)/coalesce(dsb1.servicebycount, 1))) As cost" & _
            ", (Sum(posdtl.itemqty)) As qtySold" & _
            ", dsb.adminuuid" & _
            ", max(a.usercode) as usercode" & _
            ",cast(Sum((posdtl.itemqty * posdtl.price - posdtl.discount) / 1 * dsb.commission) / 100 AS DEC(12, 2)) AS commission" & _
            ", ip.sales_agent_comm_entitle" & _
            ", max(a.agent_commission) as agent_commission" & _
            ", max(ic.category) as category" & _
            ", ( ic.categoryuuid + COALESCE(max(a.adminuuid),' ')) as adminitem" & _
            ", coalesce(max(dsb1.servicebycount), 1) as servicebycount" & _
                " From pos p" & _
                    " Left Join pos_payment ppay On p.posuuid = ppay.posuuid" & _
                    " Left Join pos_payment_type ptype On ppay.payment_type = ptype.payment_type_id" & _
                    " Left Join posdetail posdtl On p.posuuid = posdtl.posuuid" & _
                    " Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid" & _
                    " Left Join pos_detail_ext ext On posdtl.posdetailuuid = ext.posdtluuid" & _
                " left join doc_service_by dsb on dsb.posdtluuid = posdtl.posdetailuuid and (dsb.offline is null or dsb.offline != '3')" & _
                " LEFT JOIN (select coalesce(count(adminuuid), 1) as servicebycount, posdtluuid from doc_service_by where (offline is null or offline != '3') group by posdtluuid) dsb1 ON dsb1.posdtluuid = posdtl.posdetailuuid" & _
                    " Left Join admin a On dsb.adminuuid = a.adminuuid" & _
                    " Left Join itemprice ip On ip.priceuuid = ext.priceuuid" & _
                " left join itemcategory ic on ic.categoryuuid = i.categoryuuid " & categoryQ & _
                " Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
                strwhere & adminQ & _
                " group by dsb.adminuuid, ic.categoryuuid, ip.sales_agent_comm_entitle" & _
                " order by sales desc"
            .Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            .Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))

            .Connection.Open()
            ' The timeout is raised to 600 seconds before execution because the query runs the
            ' grouped subquery over doc_service_by.
            .CommandTimeout = 600
            'RUN A SQL STATEMENT TO SEPARATE SERV BY WITH COMM AND normal para ma adjust sa grouping.
            'IN-998/IN-1006
            'SET sales = sales / servicebycount para madivide ang sales by number of servicebycount.
            'same case for cost and commission.
            Dim reader = .ExecuteReader
            ' Sales, quantity, cost, profit, commission and category label are keyed by the
            ' adminitem key, which combines category id and admin id. Extra discount and the list
            ' of keys are keyed by the user code shown in the report.
            Dim adminsales_group As New Dictionary(Of String, Decimal)
            Dim admindesc_group As New Dictionary(Of String, String)
            ' adminitem_group maps each user code to a "|"-joined list of its adminitem keys, and
            ' this list drives the sections and their line order in the output.
            Dim adminitem_group As New Dictionary(Of String, String)
            Dim adminqty_group As New Dictionary(Of String, Decimal)
            Dim admincost_group As New Dictionary(Of String, Decimal)
            Dim adminprofit_group As New Dictionary(Of String, Decimal)
            Dim admincommission_group As New Dictionary(Of String, Decimal)
            Dim adminextradisc_group As New Dictionary(Of String, Decimal)
            ' This dictionary is passed to every getServiceByExtraDiscount call, so the calls
            ' share it across all rows of the reader.
            Dim serviceby_extradisc_group As New Dictionary(Of String, Double)
            While reader.Read
                Dim tempsalesD1 As Decimal = 0.00
                Dim admincode As String = reader("usercode").ToString()

                ' Rows with no service-by admin have no user code and are reported together under
                ' "N/A".
                If admincode = "" Then
                    admincode = "N/A"
                End If
                Dim category = reader("category").ToString()
                Dim concatAdminItem As String = reader("adminitem").ToString()


                ' Profit here is sales minus cost only; the extra discount is subtracted later,
                ' once per staff section.
                Dim sales As Double = Val(reader("sales").ToString)
                Dim cost As Double = Val(reader("cost").ToString)
                Dim qtySold As Double = Val(reader("qtySold").ToString)
                Dim profit As Double = sales - Val(reader("cost").ToString)
                Dim commission As Double = 0.00
                Dim commissionPercent As Double = 0.00
                Dim extraDisc As Double = 0.00

                Dim commim As String = "0"
                Try
                    commim = reader("sales_agent_comm_entitle").ToString()
                Catch ex As Exception

                End Try

                ' Entitled rows get "(With Commission)" added to both key and label, so a staff
                ' member's entitled and non-entitled sales in one category become separate lines.
                If commim = "1" Then
                    concatAdminItem &= "(With Commission)"
                    category &= "(With Commission)"

                    commission = ((profit) * Val(reader("servicebycount").ToString)) * (Val(reader("commission").ToString) / 100)
                    commissionPercent = Val(reader("commission").ToString)
                End If

                Try
                    ' If the lookup throws, the discount stays 0 for this row.
                    extraDisc = getServiceByExtraDiscount(strwhere, reader("adminuuid").ToString, serviceby_extradisc_group)
                Catch ex As Exception

                End Try

                Dim admininfo As String = ""

                ' The extra discount is recorded only the first time a user code appears; later
                ' rows for the same code do not change it.
                If adminitem_group.TryGetValue(admincode, admininfo) = False Then
                    adminitem_group.Add(admincode, concatAdminItem)
                    adminextradisc_group.Add(admincode, extraDisc)
                Else
                    ' The key list is split on "|" so the same adminitem key is never listed twice
                    ' for one user code.
                    Dim admininfoarr = Split(adminitem_group(admincode).ToString, "|")
                    If admininfoarr.Contains(concatAdminItem) = False Then
                        adminitem_group(admincode) &= "|" & concatAdminItem
                    End If
                End If


                ' A new adminitem key seeds its label and all its amounts; a repeated key adds to
                ' them and keeps the first label.
                If (adminsales_group.TryGetValue(concatAdminItem, tempsalesD1) = False) Then
                    admindesc_group.Add(concatAdminItem, category)
                    adminsales_group.Add(concatAdminItem, sales)
                    adminqty_group.Add(concatAdminItem, qtySold)
                    admincost_group.Add(concatAdminItem, cost)
                    adminprofit_group.Add(concatAdminItem, profit)
                    ' The Commission column accumulates the commission value read from the query
                    ' for each key.
                    admincommission_group.Add(concatAdminItem, commissionPercent)
                Else
                    adminsales_group(concatAdminItem) += sales
                    adminqty_group(concatAdminItem) += qtySold
                    admincost_group(concatAdminItem) += cost
                    adminprofit_group(concatAdminItem) += profit
                    admincommission_group(concatAdminItem) += commissionPercent
                End If
            End While
            ' The reader is closed before the report string is built; the connection itself stays
            ' open until the end of the With block.
            reader.Close()

            Dim data As String = ""
            ' Same header layout as the Opened By report, titled Service Category Report.
            If datefrom.ToString <> "" And dateto.ToString <> "" Then
                data &= " " & vbCrLf
                data &= "~~header start~~" & vbCrLf
                data &= "~~left margin~~" & Me.WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
                data &= "~~right margin~~" & Me.WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
                data &= "Service Category Report from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & " for " & welsalix3x.getBranchName(Val(Me.WELSALIXAdmin3x.getBranchID)) & "|Page ~~page count~~" & vbCrLf
                data &= "~~line~~" & vbCrLf
                data &= " " & vbCrLf
                data &= "~~header end~~" & vbCrLf
            End If
            Dim grand_totalsales As Double = 0.00
            Dim grand_totalcost As Double = 0.00
            Dim grand_totalqty As Double = 0.00
            Dim grand_totalprofit As Double = 0.00
            Dim grand_totalcommission As Double = 0.00
            Dim grand_totalextradisc As Double = 0.00
            Dim has_cost_perm As Boolean = welsalix3x.getPermission(welsalix3x.perm_Cost)
            ' Each user code becomes one section with its own column header, item lines, subtotal
            ' and net line.
            For Each d As KeyValuePair(Of String, String) In adminitem_group
                Dim total_extradisc As Double = 0.00

                Dim subgtotalsales As Double = 0.00
                Dim subgtotalcost As Double = 0.00
                Dim subgtotalqty As Double = 0.00
                Dim subgtotalprofit As Double = 0.00
                Dim subgtotalcommission As Double = 0.00

                'header for
                data &= "Service By : " & d.Key & vbCrLf
                data &= "Item|Sales|Qty|Cost|profit|Commission" & vbCrLf
                data &= "~~line~~" & vbCrLf

                Dim det = Split(adminitem_group(d.Key).ToString, "|")

                ' Every key in the list was added to all keyed dictionaries in the loop above, so
                ' these lookups always find an entry.
                For Each s In det
                    data &= admindesc_group(s) & "|" & adminsales_group(s).ToString("0.00") & "|" & adminqty_group(s).ToString("0.00") & "|" & If(has_cost_perm, admincost_group(s).ToString("0.00"), "") & "|" & adminprofit_group(s).ToString("0.00") & "|" & admincommission_group(s).ToString("0.00") & "" & vbCrLf
                    subgtotalsales += Val(adminsales_group(s))
                    subgtotalcost += Val(admincost_group(s))
                    subgtotalqty += Val(adminqty_group(s))
                    subgtotalprofit += Val(adminprofit_group(s))
                    subgtotalcommission += Val(admincommission_group(s))
                Next
                'total
                data &= "~~line~~" & vbCrLf
                data &= "Total|" & subgtotalsales.ToString("0.00") & "|" & subgtotalqty.ToString("0.00") & "|" & If(has_cost_perm, subgtotalcost.ToString("0.00"), "") & "|" & subgtotalprofit.ToString("0.00") & "|" & subgtotalcommission.ToString("0.00") & "" & vbCrLf
                ' The staff member's extra discount is placed in both the Sales and Profit
                ' columns, so the next line can show both net of it.
                data &= "Extra Discount|" & Val(adminextradisc_group(d.Key)).ToString("0.00") & "|||" & (Val(adminextradisc_group(d.Key))).ToString("0.00") & "|" & vbCrLf
                ' For example, a subtotal of sales 800 and profit 300 with an extra discount of 20
                ' prints 780 and 280.
                data &= "|" & Val(subgtotalsales - Convert.ToDouble(adminextradisc_group(d.Key))).ToString("0.00") & "|||" & Val(subgtotalprofit - Convert.ToDouble(adminextradisc_group(d.Key))).ToString("0.00") & "|" & vbCrLf

                data &= " " & vbCrLf
                data &= " " & vbCrLf

                ' Grand sales and profit add the net section values, after extra discount, while
                ' cost, quantity and commission add the raw subtotals.
                grand_totalsales += subgtotalsales - Convert.ToDouble(adminextradisc_group(d.Key))
                grand_totalcost += subgtotalcost
                grand_totalqty += subgtotalqty
                grand_totalprofit += subgtotalprofit - Convert.ToDouble(adminextradisc_group(d.Key))
                grand_totalcommission += subgtotalcommission
            Next

            data &= "~~line~~" & vbCrLf
            ' The final total line has no line break after it, so the report string ends on it.
            data &= "Total|" & grand_totalsales.ToString("0.00") & "|" & grand_totalqty.ToString("0.00") & "|" & If(has_cost_perm, grand_totalcost.ToString("0.00"), "") & "|" & grand_totalprofit.ToString("0.00") & "|" & grand_totalcommission.ToString("0.00") & ""

            ' Closes the connection opened before ExecuteReader.
            .Connection.Close()
            Return data
        End With


    End Function

End Class
