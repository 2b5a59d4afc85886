' Builds a printable report string that lists, for each non-void receipt in a date range, one row
' per payment type with its share of amount, discount, net sales, tax and service charge. Each
' receipt gets its own subtotal, and the report ends with a summary per payment type. A single
' UNION query does the work. One branch reports the configured prepaid and redemption item lines
' as negative credit rows. The other spreads each receipt's totals over its payment history rows
' in proportion to what each payment covered. The reader loop then walks the ordered rows, writing
' "~~...~~" directive lines and pipe-separated cells into the returned string, while keeping
' running totals in locals and in a Hashtable keyed by payment type label.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing

Partial Public Class clsReportPrinter

    Public Function prepareReceiptAllPaymentTypeDetailsString(ByVal dateFrom As Date, ByVal dateTo As Date, ByVal rpt_type As rptType_selection) As String
        Dim o As String = ""
        ' Both bounds are pasted as literal text into every subquery and compared with >= and <=,
        ' so a transaction stamped exactly at dateTo is included.
        Dim datefrom_str As String = dateFrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim dateto_str As String = dateTo.ToString("yyyy-MM-dd HH:mm:ss")

        Dim sqlstr_pos As String
        Dim sqlstr_total_sales_discount As String
        Dim sqlstr_total_sales_with_discount As String
        Dim sqlstr_total_sales_temp_str As String
        Dim cmd_temp As SqlCommand
        Dim reader_temp As SqlDataReader
        Dim zposuuid As String = ""
        Dim sqlstr_union As String
        Dim ds_temp As DataSet
        Dim dt_temp As DataTable
        ' These item identifiers come from configuration. They are bound to @prepaid_item and
        ' @redeemption_item, and they decide which detail lines count as prepaid or redeemed
        ' credit in the first UNION branch.
        Dim prepaid_item As String = welsalix3x.getConfigPara("PREPAID_ITEM")
        Dim redeemption_item As String = welsalix3x.getConfigPara("REDEMPTION_ITEM")
        Dim sqlstr_payment_charges_total As String
        Dim sqlstr_payment_type_detail_prepaid_credit_part As String
        Dim sqlstr_payment_type_detail As String

        ' The header sets a two-column layout for the title and reminder lines, then switches to
        ' the six column widths that the payment rows below use.
        o += "~~header start~~" & vbCrLf
        o += "~~column size~~750|3" & vbCrLf
        o += "~~alignDef~~L|L" & vbCrLf
        o += "Receipt With Payment Type Detail from " & datefrom_str & " to " & dateto_str & "|" & vbCrLf
        o += "*Reminder: Sales amount of this report should not compare with other report. Due those sales paid by Prepaid/Redeem credit are double count. |" & vbCrLf
        o += "~~line~~" & vbCrLf
        ' These rows carry no report value and are wrapped in white font directives. The same
        ' spacer pattern closes every receipt block further down.
        o += "~~font color~~white" & vbCrLf
        o += "1|" & vbCrLf
        o += "1|" & vbCrLf
        o += "~~font color~~default" & vbCrLf
        o += "~~column size~~200|120|120|100|100|140" & vbCrLf
        o += "~~header end~~" & vbCrLf

        ' The connection opened here stays open until the reader and connection are closed at the
        ' end of the method.
        cmd_temp = db.getCmd
        cmd_temp.Connection.Open()

        ds_temp = New DataSet
        dt_temp = New DataTable

        ' For each receipt with at least one prepaid or redemption line, this sums each such
        ' line's net value itemqty*(price-discount/itemqty), which equals itemqty*price-discount.
        ' For example, qty 2, price 50 and line discount 10 give 2*(50-5)=90. The same sum is
        ' returned twice: as ttlitemsales for discount allocation and as credit for the prepaid
        ' rows.
        sqlstr_pos = "SELECT max(pos.posuuid) AS zposuuid, COALESCE(Sum(dtl.itemqty * (dtl.price - dtl.discount / dtl.itemqty)), 0) AS ttlitemsales, count(dtl.itemuuid) AS zitemuuid, COALESCE(Sum(dtl.itemqty * (dtl.price - dtl.discount / dtl.itemqty)), 0) as credit " _
        & "FROM pos LEFT JOIN posdetail dtl ON dtl.posuuid = pos.posuuid WHERE pos.transdate >= '" _
        & datefrom_str & "' AND pos.transdate <= '" & dateto_str & "' AND ( dtl.itemuuid = @prepaid_item OR dtl.itemuuid = @redeemption_item) GROUP BY pos.posuuid "

        ' For each detail line of those receipts, this spreads the receipt-level ppay.discount
        ' over the lines in proportion to their net value, then splits the result by tax_type. A
        ' ttlitemsales of 0 is replaced by 1 so the division cannot fail. For example, a line
        ' worth 90 on ttlitemsales 150 with a receipt discount of 15 becomes 90-90/150*15=81.
        sqlstr_total_sales_discount = " SELECT Max(p.posuuid) AS posuuid, Cast(Max(posdtl.discount) AS DEC(12, 5)) AS discount, Cast(Coalesce(max(ppay.discount), 0.00) AS DEC(12, 5)) AS extra_disc " _
        & ",CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount)) - ext.tax_amount * posdtl.itemqty) AS DEC(12, 5)) " _
        & "WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 5)) " _
        & "ELSE Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) AS DEC(12, 5)) " _
        & "END AS sales " _
        & ",CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(max(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5)) " _
        & "WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 5)) " _
        & "WHEN max(ext.tax_type) = 'Percentage' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) * (1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 5)) " _
        & "ELSE 0 " _
        & "END AS taxed_amount " _
        & ",CASE WHEN max(ext.tax_type) = 'Percentage'OR (max(ext.tax_type) = '' AND max(ppay.s_charge_amount) > 0) THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) * (ppay.s_charge_amount / 100)) AS DEC(12, 5)) " _
        & "WHEN max(ext.tax_type) = 'Inclusive Percentage'OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount)) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100)) AS DEC(12, 5)) " _
        & "ELSE 0 " _
        & "END AS s_charged_amount, max(credit) as credit,max(posdtl.itemuuid) as itemuuid " _
        & "FROM pos p " _
        & "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " _
        & "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " _
        & "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " _
        & "," _
        & "(" & sqlstr_pos & ") z " _
        & "WHERE z.zposuuid = p.posuuid AND p.transdate >= '" _
        & datefrom_str & "' AND p.transdate <= '" & dateto_str & "' AND (p.void = 0 OR p.void IS NULL OR p.void = '' ) AND (posdtl.itemuuid = " _
        & "@prepaid_item OR posdtl.itemuuid = @redeemption_item) " _
        & "GROUP BY posdtl.posdetailuuid "

        ' Rolls the per-line rows up to one row per receipt. Line discounts and amounts are
        ' summed, but extra_disc uses Max because every line repeats the same ppay.discount, so
        ' total_disc counts it once. Rounding narrows from five to two decimals here.
        sqlstr_total_sales_with_discount = "SELECT Max(p.transdate) AS transdate, max(p.transno) AS transno, Max(p.posuuid) AS posuuid, Cast(Sum(o.discount) AS DEC(12, 2)) AS discount, Cast(Max(o.extra_disc) AS DEC(12, 2)) AS extra_disc, Cast(Max(o.extra_disc) + Sum(o.discount) AS DEC(12, 2)) AS total_disc" _
            & ", Cast(Sum(o.sales) AS DEC(12, 2)) AS sales, Cast(Sum(o.taxed_amount) AS DEC(12, 2)) AS taxed_amount" _
            & ", Cast(Sum(o.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount, Cast(Sum(o.credit) AS DEC(12, 2)) AS credit,max(itemuuid) as itemuuid FROM pos p, " _
            & "(" & sqlstr_total_sales_discount _
            & ") o WHERE o.posuuid = p.posuuid AND p.transdate >= '" _
            & datefrom_str & "' AND p.transdate <= '" & dateto_str & "' AND (p.void = 0 OR p.void IS NULL OR p.void = '') GROUP BY p.posuuid"

        ' For each non-void receipt, totals the card service amounts over all payment history
        ' rows. COALESCE gives 0.00 when a receipt has no history. This total feeds the amount
        ' column of both UNION branches.
        sqlstr_payment_charges_total = "SELECT max(p.posuuid) AS posuuid, COALESCE(SUM(pphist.cc_service_amount), 0.00) AS cc_service_amount, count(pphist.payment_type) AS noPaymentType  " _
            & " FROM pos p LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid WHERE p.transdate >= '" _
            & datefrom_str & "' AND p.transdate <= '" & dateto_str & "' AND ( p.void = 0 OR p.void IS NULL OR p.void = '') GROUP BY p.posuuid"

        ' This branch embeds the two prepaid-filtered subqueries as they stand at this point. Both
        ' are reassigned below, so building this string after that reassignment would change its
        ' rows. Every figure is multiplied by -1 and labelled Prepaid Credit or Redeem Credit from
        ' itemuuid. Sales, tax and service charge are each scaled by
        ' (credit-cc_service_amount)/credit, with a zero credit replaced by 1. History rows with a
        ' zero paid amount are dropped when the receipt total is nonzero.
        sqlstr_payment_type_detail_prepaid_credit_part = "SELECT Max(p.transdate) AS transdate, max(p.transno) AS transno, Max(p.posuuid) AS posuuid, Sum(overall.discount) AS discount, Sum(overall.extra_disc) AS extra_disc " _
            & " ,CAST(SUM(-1 * ((pphist.paidamount - pphist.cc_service_amount) / ( CASE WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END ) * overall.total_disc)) AS DEC(12, 2)) AS total_disc" _
            & " ,max(-1 * (credit + charges.cc_service_amount)) AS amount ,max(-1 * credit) AS after_bank_charges" _
            & " ,CAST(max(-1 * ((credit - pphist.cc_service_amount) / ( CASE  WHEN credit = 0 THEN 1 ELSE credit END ) * overall.sales)) AS DEC(12, 2)) AS sales" _
            & " ,CAST(max(-1 * ((credit - pphist.cc_service_amount) / ( CASE  WHEN credit = 0 THEN 1 ELSE credit END ) * overall.taxed_amount)) AS DEC(12, 2)) AS taxed_amount" _
            & " ,CAST(max(-1 * ((credit - pphist.cc_service_amount) / ( CASE  WHEN credit = 0 THEN 1 ELSE credit END ) * overall.s_charged_amount)) AS DEC(12, 2)) AS s_charged_amount" _
            & " ,max(pphist.payment_type) AS payment_type_id, max(pphist.cc_service_amount) AS bank_charges,(case when itemuuid = @prepaid_item then 'Prepaid Credit' when itemuuid = @redeemption_item then 'Redeem Credit' else '' end) AS payment_type" _
            & " FROM pos p LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid" _
            & " LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid" _
            & " ,(" & sqlstr_payment_charges_total & ") charges" _
            & " ,(" & sqlstr_total_sales_with_discount & ") overall" _
            & " WHERE overall.posuuid = p.posuuid AND charges.posuuid = p.posuuid " _
            & " AND p.transdate >= '" & datefrom_str & "' " _
            & " AND p.transdate <= '" & dateto_str & "' " _
            & " AND (p.void = 0 OR p.void IS NULL OR p.void = '' ) and not (pphist.paidamount = 0 and ppay.amount != 0) GROUP BY p.posuuid,itemuuid"

        ' Names a table that the next query joins as z. Only receipts whose posuuid appears in its
        ' zposuuid column reach that query's result.
        sqlstr_total_sales_temp_str = "pos_total_sales_temp "

        ' Uses the same per-line split as the earlier version, but without the item filter and
        ' without the credit and itemuuid columns. Worked numbers: Inclusive Percentage at 7% with
        ' no service charge turns a discounted 107 into sales 100 and tax 7. Percentage at 6% on a
        ' discounted 100 with a 10% service charge gives tax 100*1.10*0.06=6.6 and service charge
        ' 10. Inclusive Amount takes itemqty*tax_amount out as tax.
        sqlstr_total_sales_discount = " SELECT Max(p.posuuid) AS posuuid, Cast(Max(posdtl.discount) AS DEC(12, 5)) AS discount, Cast(Coalesce(max(ppay.discount), 0.00) AS DEC(12, 5)) AS extra_disc " _
        & ",CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount)) - ext.tax_amount * posdtl.itemqty) AS DEC(12, 5)) " _
        & "WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 5)) " _
        & "ELSE Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) AS DEC(12, 5)) " _
        & "END AS sales " _
        & ",CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(max(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5)) " _
        & "WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 5)) " _
        & "WHEN max(ext.tax_type) = 'Percentage' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) * (1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 5)) " _
        & "ELSE 0 " _
        & "END AS taxed_amount " _
        & ",CASE WHEN max(ext.tax_type) = 'Percentage'OR (max(ext.tax_type) = '' AND max(ppay.s_charge_amount) > 0) THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) * (ppay.s_charge_amount / 100)) AS DEC(12, 5)) " _
        & "WHEN max(ext.tax_type) = 'Inclusive Percentage'OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount)) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100)) AS DEC(12, 5)) " _
        & "ELSE 0 " _
        & "END AS s_charged_amount " _
        & "FROM pos p " _
        & "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " _
        & "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " _
        & "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid ," _
        & sqlstr_total_sales_temp_str & " z WHERE z.zposuuid = p.posuuid AND p.transdate >= '" _
        & datefrom_str & "' AND p.transdate <= '" & dateto_str & "' AND (p.void = 0 OR p.void IS NULL OR p.void = '' ) GROUP BY posdtl.posdetailuuid "

        ' Performs the same per-receipt roll-up as before, but without credit and itemuuid, which
        ' the detail branch does not read from overall.
        sqlstr_total_sales_with_discount = "SELECT Max(p.transdate) AS transdate, max(p.transno) AS transno, Max(p.posuuid) AS posuuid, Cast(Sum(o.discount) AS DEC(12, 2)) AS discount, Cast(Max(o.extra_disc) AS DEC(12, 2)) AS extra_disc, Cast(Max(o.extra_disc) + Sum(o.discount) AS DEC(12, 2)) AS total_disc" _
            & ", Cast(Sum(o.sales) AS DEC(12, 2)) AS sales, Cast(Sum(o.taxed_amount) AS DEC(12, 2)) AS taxed_amount" _
            & ", Cast(Sum(o.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount  FROM pos p, " _
            & "(" & sqlstr_total_sales_discount _
            & ") o WHERE o.posuuid = p.posuuid AND p.transdate >= '" _
            & datefrom_str & "' AND p.transdate <= '" & dateto_str & "' AND (p.void = 0 OR p.void IS NULL OR p.void = '') GROUP BY p.posuuid"

        ' Allocates each receipt's totals across its payment types in proportion to the
        ' non-service part of each payment, with a zero ppay.amount replaced by 1. For example,
        ' ppay.amount 100 paid as cash 60 and card 42 (2 of it service), with sales 90, gives cash
        ' 60/100*90=54 and card 40/100*90=36. Prepaid Credit history on a receipt with a positive
        ' ppay.amount is labelled Cash.
        sqlstr_payment_type_detail = "SELECT Max(p.transdate) AS transdate, max(p.transno) AS transno, Max(p.posuuid) AS posuuid, Sum(overall.discount) AS discount, Sum(overall.extra_disc) AS extra_disc " _
            & " ,CAST(SUM((pphist.paidamount - pphist.cc_service_amount) / ( CASE WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END ) * overall.total_disc) AS DEC(12, 2)) AS total_disc" _
            & " ,max(ppay.amount + charges.cc_service_amount) AS amount ,sum(pphist.paidamount) AS after_bank_charges" _
            & " ,CAST(sum((pphist.paidamount - pphist.cc_service_amount) / ( CASE  WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END ) * overall.sales) AS DEC(12, 2)) AS sales" _
            & " ,CAST(sum((pphist.paidamount - pphist.cc_service_amount) / ( CASE  WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END ) * overall.taxed_amount) AS DEC(12, 2)) AS taxed_amount" _
            & " ,CAST(sum((pphist.paidamount - pphist.cc_service_amount) / ( CASE  WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END ) * overall.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount" _
            & " ,max(pphist.payment_type) AS payment_type_id, sum(pphist.cc_service_amount) AS bank_charges,(case when max(ppay.amount) > 0 and pphist.payment_type_name = 'Prepaid Credit' then 'Cash' else pphist.payment_type_name end ) AS payment_type " _
            & " FROM pos p LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid" _
            & " LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid" _
            & " ,(" & sqlstr_payment_charges_total & ") charges" _
            & " ,(" & sqlstr_total_sales_with_discount & ") overall" _
            & " WHERE overall.posuuid = p.posuuid AND charges.posuuid = p.posuuid " _
            & " AND p.transdate >= '" & datefrom_str & "' " _
            & " AND p.transdate <= '" & dateto_str & "' " _
            & " AND (p.void = 0 OR p.void IS NULL OR p.void = '' ) and not ((pphist.paidamount = 0 or pphist.payment_type != 9 or pphist.payment_type != 5) and ppay.amount = 0) " _
            & " GROUP BY p.posuuid,pphist.payment_type_name order by transdate"

        ' UNION needs both branches to list the same fourteen columns in the same order, which
        ' they do, and it drops rows that are identical in every column. The trailing ORDER BY
        ' transdate sorts the combined result.
        sqlstr_union = sqlstr_payment_type_detail_prepaid_credit_part & " Union " & sqlstr_payment_type_detail

        cmd_temp.CommandText = sqlstr_union
        cmd_temp.Parameters.Clear()
        ' Each placeholder appears in several nested subqueries across both branches, and one
        ' parameter per name serves them all. If substitutes an empty string when the
        ' configuration returns Nothing.
        cmd_temp.Parameters.AddWithValue("@prepaid_item", If(prepaid_item, ""))
        cmd_temp.Parameters.AddWithValue("@redeemption_item", If(redeemption_item, ""))

        reader_temp = cmd_temp.ExecuteReader

        'clean installed variables
        Dim ttl_discount As Double = 0
        ' These are running totals for the current receipt block. They are printed and reset
        ' whenever the receipt number changes.
        Dim ttl_sales As Double = 0
        Dim ttl_taxed_amount As Double = 0
        Dim ttl_s_charged_amount As Double = 0
        Dim ttl_paidamount As Double = 0
        ' Used as a flag: it is 0 only until the first receipt heading is written, which prevents
        ' a subtotal from appearing before any rows.
        Dim cnt_trans As Double = 0
        Dim lastTransNo As String = ""

        Dim discount As Double
        Dim extra_disc As Double
        Dim total_disc As Double
        Dim sales As Double
        Dim taxed_amount As Double
        Dim s_charged_amount As Double
        Dim payment_type As String
        Dim payment_type_id As String
        Dim bank_charges As Double
        Dim transno As String
        Dim transdate As String
        Dim paidamount As Double
        Dim after_bank_charges As Double
        ' Maps each payment type label to an ArrayList of five running sums, always in the order
        ' amount, discount, sales, tax, service charge. The summary loop reads them by that index.
        Dim totalPaymentType As Hashtable = New Hashtable
        Dim arrPaymentType As ArrayList = New ArrayList
        Dim items As ArrayList

        'receiving values from reader
        Do While reader_temp.Read

            ' Values are taken by implicit conversion, so a database NULL in any column read here
            ' throws an InvalidCastException rather than yielding 0 or an empty string.
            zposuuid = reader_temp("posuuid")
            discount = reader_temp("discount")
            extra_disc = reader_temp("extra_disc")
            total_disc = reader_temp("total_disc")
            sales = reader_temp("sales")
            taxed_amount = reader_temp("taxed_amount")
            s_charged_amount = reader_temp("s_charged_amount")

            payment_type = reader_temp("payment_type")
            payment_type_id = reader_temp("payment_type_id")
            bank_charges = reader_temp("bank_charges")
            transno = reader_temp("transno")
            transdate = reader_temp("transdate")
            paidamount = reader_temp("amount")
            ' after_bank_charges is what the Amount column prints and totals. It holds the summed
            ' paid amount for ordinary payments and the negated credit for prepaid and redeemed
            ' rows.
            after_bank_charges = reader_temp("after_bank_charges")

            ' A change of receipt number between consecutive rows closes the previous block with
            ' its subtotal and spacer rows, then opens a new one. The rows of one receipt form a
            ' single block only while they arrive one after another.
            If lastTransNo <> transno Then
                If cnt_trans <> 0 Then
                    o += "~~line~~" & vbCrLf
                    o += "|" & ttl_paidamount.ToString("0.00") & "|" & ttl_discount.ToString("0.00") & "|" & ttl_sales.ToString("0.00") & "|" & ttl_taxed_amount.ToString("0.00") & "|" & ttl_s_charged_amount.ToString("0.00") & vbCrLf
                    o += "~~line~~" & vbCrLf
                    o += "~~font color~~white" & vbCrLf
                    o += "1|||||" & vbCrLf
                    o += "1|||||" & vbCrLf
                    o += "~~font color~~default" & vbCrLf

                    ttl_paidamount = 0
                    ttl_discount = 0
                    ttl_sales = 0
                    ttl_taxed_amount = 0
                    ttl_s_charged_amount = 0
                End If

                'show transno and date
                o += "~~column size~~80|250|140|150" & vbCrLf
                ' The receipt heading uses a four-column layout, so the six-column widths have to
                ' be restored before the payment rows.
                o += "~~alignDef~~L|L|C|L" & vbCrLf
                o += "Date: |" & transdate & "|Receipt No: |" & transno & vbCrLf
                o += "~~line~~" & vbCrLf
                cnt_trans = 1

            End If

            ' This tests the same condition again so that the column header follows the receipt
            ' heading. Both blocks fire together on the first row of each receipt.
            If lastTransNo <> transno Then
                o += "~~column size~~200|120|120|100|100|140" & vbCrLf
                o += "~~alignDef~~L|R|R|R|R|R" & vbCrLf
                o += "Payment Type|Amount|Discount|Sales|Tax|Service Charge" & vbCrLf
            End If

            ' Each payment type of the receipt gets one row with two decimals per figure. The
            ' label takes the first cell, which is why the subtotal rows leave that cell empty.
            o += payment_type & "|" & after_bank_charges.ToString("0.00") & "|" & total_disc.ToString("0.00") & "|" & sales.ToString("0.00") & "|" & taxed_amount.ToString("0.00") & "|" & s_charged_amount.ToString("0.00") & vbCrLf

            '//calculate the total for each column
            ttl_paidamount += after_bank_charges
            ' The subtotals add the same five values as the row just printed, so the negative
            ' credit rows reduce them.
            ttl_discount += total_disc
            ttl_sales += sales
            ttl_taxed_amount += taxed_amount
            ttl_s_charged_amount += s_charged_amount

            '// Sum all values for different payment_types

            If totalPaymentType.Contains(payment_type) = False Then
                ' The first row with a given label creates its five-entry list, and later rows
                ' with that label add into it.
                items = New ArrayList
                items.Add(after_bank_charges)
                items.Add(total_disc)
                items.Add(sales)
                items.Add(taxed_amount)
                items.Add(s_charged_amount)

                totalPaymentType(payment_type) = items
            Else
                ' Hashtable values are typed Object, so the list is indexed late-bound and Val
                ' turns each stored entry back into a number before the addition.
                totalPaymentType(payment_type)(0) = Val(totalPaymentType(payment_type)(0)) + after_bank_charges
                totalPaymentType(payment_type)(1) = Val(totalPaymentType(payment_type)(1)) + total_disc
                totalPaymentType(payment_type)(2) = Val(totalPaymentType(payment_type)(2)) + sales
                totalPaymentType(payment_type)(3) = Val(totalPaymentType(payment_type)(3)) + taxed_amount
                totalPaymentType(payment_type)(4) = Val(totalPaymentType(payment_type)(4)) + s_charged_amount
            End If
            ' This is set only after the row is handled, so the comparisons above always see the
            ' previous row's receipt number.
            lastTransNo = transno
        Loop
        ' The last receipt block never meets a change of receipt number, so its subtotal is
        ' written here. With no rows at all, this still writes a subtotal row of zeros.
        o += "~~line~~" & vbCrLf
        o += "|" & ttl_paidamount.ToString("0.00") & "|" & ttl_discount.ToString("0.00") & "|" & ttl_sales.ToString("0.00") & "|" & ttl_taxed_amount.ToString("0.00") & "|" & ttl_s_charged_amount.ToString("0.00") & vbCrLf
        o += "~~line~~" & vbCrLf
        o += "~~font color~~white" & vbCrLf
        o += "1|||||" & vbCrLf
        o += "1|||||" & vbCrLf
        o += "~~font color~~default" & vbCrLf

        o += "~~font style~~bold" & vbCrLf
        o += "Summary|||||" & vbCrLf
        o += "~~font style~~default" & vbCrLf

        o += "~~line~~" & vbCrLf
        o += "Payment Type|Amount|Discount|Sales|Tax|Service Charge" & vbCrLf
        o += "~~line~~" & vbCrLf

        'Display total of all payment types
        Dim total_amount As Double = 0
        Dim total_discount As Double = 0
        Dim total_sales As Double = 0
        Dim total_tax As Double = 0
        Dim total_s_charges As Double = 0
        ' Hashtable enumeration order is not defined, so the summary rows follow no particular
        ' ordering by label.
        Dim allPaymentType As IDictionaryEnumerator = totalPaymentType.GetEnumerator

        Do While allPaymentType.MoveNext
            With allPaymentType.Current

                ' Each entry becomes one summary row. .key is the label and .value is the five-sum
                ' list, read through late binding.
                o += .key.ToString() & "|" & Val(.value(0)).ToString("0.00") & "|" & Val(.value(1)).ToString("0.00") & "|" & Val(.value(2)).ToString("0.00") & "|" & Val(.value(3)).ToString("0.00") & "|" & Val(.value(4)).ToString("0.00") & vbCrLf

                ' The grand totals add the entries directly and rely on late-bound Object addition
                ' to produce Doubles.
                total_amount += .value(0)
                total_discount += .value(1)
                total_sales += .value(2)
                total_tax += .value(3)
                total_s_charges += .value(4)
            End With
        Loop


        'Display sum of all values from collection

        o += "~~line~~" & vbCrLf
        ' Because every printed payment row also went into exactly one label's sums, this Total
        ' row equals the sum of all receipt rows above.
        o += "Total|" & total_amount.ToString("0.00") & "|" & total_discount.ToString("0.00") & "|" & total_sales.ToString("0.00") & "|" & total_tax.ToString("0.00") & "|" & total_s_charges.ToString("0.00") & vbCrLf
        o += "~~line~~" & vbCrLf
        o += "~~pagefooter_start~~" & vbCrLf
        o += "~~pagefooter_end~~" & vbCrLf

        ' The reader is closed before its connection. Both stay open until here, even though all
        ' output has already been built.
        reader_temp.Close()
        cmd_temp.Connection.Close()

        Return o
    End Function

End Class
