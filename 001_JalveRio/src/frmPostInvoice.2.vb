' Loads unposted point-of-sale sales into the grids of the invoice-posting form and starts
' posting. Two queries share the same filters: the date pickers, the payment-type combo, and an
' unposted test on post_date. One sums every walk-in sale (no customer) into a single header row
' for dgwSimplifiedMain; the other merges their lines by item, price, discount, tax code and sales
' account into dgwSimplifiedDtl, while populateFullInvoiceDtl lists the lines of one sale chosen
' by posuuid into dgwFullDtl. Rows are added as string arrays by position, so each array must
' follow its grid's column order. Get Data fetches the full-invoice table through clsSQLAccounting
' and rebinds dgwFull, and Post posts and then repeats that fetch.
Imports System.Data.SqlClient
Partial Public Class frmPostInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the simplified detail grid from scratch with 36 text columns in a fixed order,
    ''' posuuid last. populateSimplifiedInvoiceDtl adds rows by position, so adding, removing or
    ''' reordering a column here needs the same change in its value array. Visible = False only
    ''' hides a column; each row still holds its value.
    ''' </summary>
    Private Sub layoutSimplifiedDtl()
        dgwSimplifiedDtl.Rows.Clear()
        dgwSimplifiedDtl.Columns.Clear()
        '[DtlKey]
        dgwSimplifiedDtl.Columns.Add("DtlKey", "DtlKey")
        '[DocKey]
        dgwSimplifiedDtl.Columns.Add("DocKey", "DocKey")
        '[SEQ]
        dgwSimplifiedDtl.Columns.Add("SEQ", "SEQ")
        '[STYLEID]
        dgwSimplifiedDtl.Columns.Add("STYLEID", "STYLEID")
        dgwSimplifiedDtl.Columns("STYLEID").Visible = False
        '[NUMBER]
        dgwSimplifiedDtl.Columns.Add("NUMBER", "NUMBER")
        dgwSimplifiedDtl.Columns("NUMBER").Visible = False
        '[ITEMCODE]
        dgwSimplifiedDtl.Columns.Add("ITEMCODE", "ITEMCODE")
        '[Location]
        dgwSimplifiedDtl.Columns.Add("Location", "Location")
        dgwSimplifiedDtl.Columns("Location").Visible = False
        '[PROJECT]
        dgwSimplifiedDtl.Columns.Add("PROJECT", "PROJECT")
        dgwSimplifiedDtl.Columns("PROJECT").Visible = False
        '[DESCRIPTION]
        dgwSimplifiedDtl.Columns.Add("DESCRIPTION", "DESCRIPTION")
        '[DESCRIPTION2]
        dgwSimplifiedDtl.Columns.Add("DESCRIPTION2", "DESCRIPTION2")
        dgwSimplifiedDtl.Columns("DESCRIPTION2").Visible = False
        '[DESCRIPTION3]
        dgwSimplifiedDtl.Columns.Add("DESCRIPTION3", "DESCRIPTION3")
        dgwSimplifiedDtl.Columns("DESCRIPTION3").Visible = False
        '[QTY]
        dgwSimplifiedDtl.Columns.Add("QTY", "QTY")
        '[UOM]
        dgwSimplifiedDtl.Columns.Add("UOM", "UOM")
        dgwSimplifiedDtl.Columns("UOM").Visible = False
        '[Rate]
        dgwSimplifiedDtl.Columns.Add("Rate", "Rate")
        dgwSimplifiedDtl.Columns("Rate").Visible = False
        '[SQTY]
        dgwSimplifiedDtl.Columns.Add("SQTY", "SQTY")
        dgwSimplifiedDtl.Columns("SQTY").Visible = False
        '[SUOMQTY]
        dgwSimplifiedDtl.Columns.Add("SUOMQTY", "SUOMQTY")
        dgwSimplifiedDtl.Columns("SUOMQTY").Visible = False
        '[UNITPRICE]
        dgwSimplifiedDtl.Columns.Add("UNITPRICE", "UNITPRICE")
        '[DELIVERYDATE]
        dgwSimplifiedDtl.Columns.Add("DELIVERYDATE", "DELIVERYDATE")
        dgwSimplifiedDtl.Columns("DELIVERYDATE").Visible = False
        '[DISC]
        dgwSimplifiedDtl.Columns.Add("DISC", "DISC")
        dgwSimplifiedDtl.Columns("DISC").Visible = False
        '[TAX]
        dgwSimplifiedDtl.Columns.Add("TAX", "TAX")
        '[TAXAMT]
        dgwSimplifiedDtl.Columns.Add("TAXAMT", "TAXAMT")
        '[LOCALTAXAMT]
        dgwSimplifiedDtl.Columns.Add("LOCALTAXAMT", "LOCALTAXAMT")
        dgwSimplifiedDtl.Columns("LOCALTAXAMT").Visible = False
        '[TAXINCLUSIVE]
        dgwSimplifiedDtl.Columns.Add("TAXINCLUSIVE", "TAXINCLUSIVE")
        '[AMOUNT]
        dgwSimplifiedDtl.Columns.Add("AMOUNT", "AMOUNT")
        '[LOCALAMOUNT]
        dgwSimplifiedDtl.Columns.Add("LOCALAMOUNT", "LOCALAMOUNT")
        dgwSimplifiedDtl.Columns("LOCALAMOUNT").Visible = False
        '[ACCOUNT]
        dgwSimplifiedDtl.Columns.Add("ACCOUNT", "ACCOUNT")
        '[PRINTABLE]
        dgwSimplifiedDtl.Columns.Add("PRINTABLE", "PRINTABLE")
        '[FROMDOCTYPE]
        dgwSimplifiedDtl.Columns.Add("FROMDOCTYPE", "FROMDOCTYPE")
        dgwSimplifiedDtl.Columns("FROMDOCTYPE").Visible = False
        '[FROMDOCKEY]
        dgwSimplifiedDtl.Columns.Add("FROMDOCKEY", "FROMDOCKEY")
        dgwSimplifiedDtl.Columns("FROMDOCKEY").Visible = False
        '[FROMDTLKEY]
        dgwSimplifiedDtl.Columns.Add("FROMDTLKEY", "FROMDTLKEY")
        dgwSimplifiedDtl.Columns("FROMDTLKEY").Visible = False
        '[TRANSFERABLE]
        dgwSimplifiedDtl.Columns.Add("TRANSFERABLE", "TRANSFERABLE")
        '[REMARK1]
        dgwSimplifiedDtl.Columns.Add("REMARK1", "REMARK1")
        dgwSimplifiedDtl.Columns("REMARK1").Visible = False
        '[REMARK2]
        dgwSimplifiedDtl.Columns.Add("REMARK2", "REMARK2")
        dgwSimplifiedDtl.Columns("REMARK2").Visible = False
        '[CHANGED]
        dgwSimplifiedDtl.Columns.Add("CHANGED", "CHANGED")
        '[BATCH]
        dgwSimplifiedDtl.Columns.Add("BATCH", "BATCH")
        dgwSimplifiedDtl.Columns("BATCH").Visible = False
        ' posuuid is the one column without a bracketed label; it keeps a sale key on each line,
        ' namely the largest posuuid among the sales merged into that line.
        dgwSimplifiedDtl.Columns.Add("posuuid", "posuuid")
        dgwSimplifiedDtl.Columns("posuuid").Visible = False
    End Sub

    ''' <summary>
    ''' Fills the payment-type combo first, because every fetch reads its SelectedValue for the
    ''' payment filter, then lays out the full detail grid so it has columns before any lines are
    ''' added.
    ''' </summary>
    Private Sub frmPostInvoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        populatePaymentType()
        layoutFullDtl()
    End Sub

    ''' <summary>
    ''' Fills dgwSimplifiedDtl with the merged lines of all qualifying walk-in sales; the price, tax
    ''' and amount arithmetic below is repeated in populateFullInvoiceDtl.
    ''' </summary>
    Private Sub populateSimplifiedInvoiceDtl()
        dgwSimplifiedDtl.Rows.Clear()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' A zero or non-numeric SelectedValue makes Val give 0, leaving the filter empty so every
        ' payment type is included; otherwise the value is sent as a parameter rather than spliced
        ' into the SQL.
        Dim filter As String = ""
        If Val(cboPaymentType.SelectedValue) > 0 Then
            filter += " and pp.payment_type = @paymentType "
            cmd.Parameters.AddWithValue("@paymentType", cboPaymentType.SelectedValue.ToString())
        End If

        With cmd
            ' A sale qualifies when it has no customer, falls between the start of the From day
            ' and 23:59:59 of the To day, is not voided, and has no post_date or one dated before
            ' year 2010. Grouping merges matching lines from every qualifying sale: quantity,
            ' service charge and tax are summed, other fields take MAX, so transno, transdate and
            ' posuuid come from whichever merged sale sorts highest. The inner join to
            ' inventoryitem drops lines whose item is not found.
            .CommandText = "SELECT max(pos.transno) as transno, max(pos.transdate) AS transdate,max(pos.post_date) as postdate " & _
                            ",max(pos.currency) as currency	,max(pos.currencyRate) AS currencyRate " & _
                            ",max(posdtl.itemuuid) as itemuuid " & _
                            ",max(posdtl.itemcode) as itemcode " & _
                            ",max(posdtl.price) as price " & _
                            ",sum(posdtl.itemqty) as itemqty " & _
                            ",max(posdtl.discount) as discount " & _
                            ",max(posdtl.itemid_drink) as itemid_drink, " & _
                            "max(posdtlext.tax_type) as tax_type,max(posdtlext.tax_amount) as tax_amount " & _
                            ",sum(posdtl.distri_extra_disc) as distri_extra_disc " & _
                            ",sum(posdtl.distri_srvc_charge) as distri_srvc_charge " & _
                            ",sum(posdtl.distri_tax) as distri_tax " & _
                            ",max(posdtlext.tax_code) as taxcodeuuid " & _
                            ",coalesce(max(unit.unitname),'') as unitname " & _
                            ",COALESCE(max(i.salesgl),'') as salesgl " & _
                            ",COALESCE(max(g.GLacc),'') as GLacc " & _
                            ",COALESCE(max(g.accdesc),'') as accdesc " & _
                            ",coalesce(max(taxcode.taxcode), '') as taxcode, max(posdtl.posuuid) as posuuid " & _
                            "FROM posdetail posdtl " & _
                            "LEFT JOIN pos ON posdtl.posuuid=pos.posuuid " & _
                            "LEFT JOIN pos_detail_ext posdtlext ON posdtl.posdetailuuid = posdtlext.posdtluuid " & _
                            "LEFT JOIN unit ON posdtl.unituuid = unit.unituuid " & _
                            "Left Join pos_payment pp On pos.posuuid = pp.posuuid " & _
                            "INNER JOIN inventoryitem i ON posdtl.itemuuid = i.itemuuid " & _
                            "LEFT JOIN glacc g ON i.salesgl = g.glaccuuid " & _
                            "Left Join taxcode On posdtlext.tax_code = taxcode.taxcodeuuid " & _
                            "where (pos.customeruuid ='' or pos.customeruuid is null) and pos.transdate>='" & dtpDateFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' and pos.transdate<='" & dtpDateTo.Value.ToString("yyyy-MM-dd 23:59:59") & "' " & _
                            "and (pos.void <> '1' or pos.void is null) and (pos.post_date is null or datepart(year, pos.post_date) < 2010) " & filter & _
                            " group by posdtl.itemuuid, posdtl.price, posdtl.discount,posdtlext.tax_code,i.salesgl"
        End With
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            Dim st As String() = New String() {}
            ' Tax type text containing Inclusive gives 1, and anything else, including NULL, gives
            ' 0; the string result is converted to Integer on assignment.
            Dim inclusive As Integer = If(dr("tax_type").ToString().Contains("Inclusive"), "1", "0")
            Dim transdate As Date = dr("transdate")
            Dim col7 As String = "-1"
            Dim col6 As String = "-1"
            Dim col5 As String = ""
            Dim col4 As String = dr("itemid_drink")
            Dim col3 As String = ""
            Dim col2 As String = dr("itemcode")
            Dim col1 As String = ""
            Dim col45 As String = ""
            Dim col44 As String = dr("itemcode")
            Dim col41 As String = ""
            Dim col42 As String = ""
            Dim col43 As String = dr("itemqty")
            Dim col39 As String = dr("unitname")
            Dim col40 As String = dr("currencyRate")
            ' The SQTY slot gets quantity times currency rate, for example 3 × 1.5 = 4.5.
            Dim col38 As String = (Val(col43) * Val(col40)).ToString()
            Dim col36 As String = ""
            ' The summed service charge is added to the price only when tax is not inclusive:
            ' price 10 with service charge 2 gives 12 when exclusive and 10 when inclusive.
            Dim col37 As String = Val(dr("price")) + Val(If(inclusive = 1, 0, dr("distri_srvc_charge")))
            Dim col35 As String = ""
            Dim col34 As String = dr("discount")
            Dim col31 As String = dr("taxcode")
            Dim col30 As String = dr("distri_tax")
            ' Local tax is the summed distributed tax times the currency rate, for example 2 × 1.5
            ' = 3.
            Dim col23 As String = (Val(col30) * Val(col40)).ToString()
            Dim col33 As String = inclusive
            ' Amount is quantity times unit price less the discount, then converted to local
            ' currency: quantity 3, unit price 12 and discount 4 give 32, and at rate 1.5 the
            ' local amount is 48.
            Dim col27 As String = (Val(col43) * Val(col37) - Val(col34)).ToString()
            Dim col22 As String = (Val(col27) * Val(col40)).ToString()
            ' COALESCE in the query turns a missing sales GL account into an empty string, and
            ' that empty string selects the configured default credit account instead.
            Dim col46 As String = If(dr("GLacc").ToString() <> "", dr("GLacc").ToString(), WELSALIXAdmin3x.varSQLAccDefaultGLCredit)
            Dim col12 As String = "T"
            Dim col26 As String = ""
            Dim col9 As String = ""
            Dim col8 As String = ""
            Dim col13 As String = "T"
            Dim col19 As String = ""
            Dim col18 As String = ""
            Dim col47 As String = "F"
            Dim col48 As String = ""
            Dim col49 As String = dr("posuuid").ToString()
            ' This order is the column order from layoutSimplifiedDtl, not the order of the
            ' variable numbers: itemid_drink fills SEQ, itemcode fills both ITEMCODE and
            ' DESCRIPTION, currencyRate fills Rate, PRINTABLE and TRANSFERABLE get T, CHANGED gets
            ' F, and posuuid comes last.
            st = New String() {col7, col6, col4, col5, col3, col2, col1, col45, col44, col41, col42, col43, col39, col40, col38, col36, col37, col35, col34, col31, col30, col23, col33, col27, col22,
                               col46, col12, col26, col9, col8, col13, col19, col18, col47, col48, col49}
            dgwSimplifiedDtl.Rows.Add(st)
        End While
        ' The reader is closed before the connection that getCmd supplied, so each call opens and
        ' closes its own connection.
        dr.Close()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Builds one header row that sums every qualifying walk-in sale, using the same filters as the
    ''' detail query so the header and the lines cover the same sales.
    ''' </summary>
    Private Sub populateSimplifiedInvoice()
        dgwSimplifiedMain.Rows.Clear()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim filter As String = ""
        If Val(cboPaymentType.SelectedValue) > 0 Then
            filter += " and pp.payment_type = @paymentType "
            cmd.Parameters.AddWithValue("@paymentType", cboPaymentType.SelectedValue.ToString())
        End If

        With cmd
            ' There is no GROUP BY, so all qualifying sales collapse into one row: amount is the
            ' total of their payment amounts, and currencyRate defaults to 1 when unset. A query
            ' that aggregates without GROUP BY still returns one row when nothing matches, with
            ' every value NULL.
            .CommandText = "Select max(pos.transno) as transno " & _
                            ",max(pos.transdate) as transdate " & _
                            ",max(pos.post_date) as post_date " & _
                            ",max(pos.currency) as currency " & _
                            ",max(COALESCE(pos.currencyRate, 1)) AS currencyRate " & _
                            ",sum(pp.amount) as amount " & _
                            "From pos " & _
                            "Left Join pos_payment pp On pos.posuuid = pp.posuuid " & _
                            " where (pos.customeruuid ='' or pos.customeruuid is null) and pos.transdate>='" & dtpDateFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' and pos.transdate<='" & dtpDateTo.Value.ToString("yyyy-MM-dd 23:59:59") & "' " & _
                            "and (pos.void <> '1' or pos.void is null) and (pos.post_date is null or datepart(year, pos.post_date) < 2010) " & filter & ";"
        End With
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            ' When nothing matches, transdate is NULL and converting it to Date throws, so the
            ' empty Catch leaves the header grid with no row; any other conversion failure in the
            ' row is swallowed the same way.
            Try
                Dim st As String() = New String() {}
                Dim transdate As Date = dr("transdate")
                Dim col32 As String = "-1"
                Dim col31 As String = ""
                Dim col30 As String = ""
                ' The row carries the latest transdate and today's date, both as yyyy-MM-dd
                ' strings; col35 also gets today's date.
                Dim col29 As String = transdate.ToString("yyyy-MM-dd")
                Dim col28 As String = Now.ToString("yyyy-MM-dd")
                ' The debit account and the company come from the WELSALIXAdmin3x settings rather
                ' than from the sales data.
                Dim col19 As String = WELSALIXAdmin3x.varSQLAccDefaultGLDebit
                Dim col18 As String = WELSALIXAdmin3x.varSQLAccDefaultCompany
                Dim col11 As String = ""
                Dim col12 As String = ""
                Dim col13 As String = ""
                Dim col14 As String = ""
                Dim col10 As String = ""
                Dim col20 As String = ""
                Dim col15 As String = ""
                Dim col3 As String = ""
                Dim col4 As String = ""
                Dim col5 As String = ""
                Dim col2 As String = "C.O.D."
                Dim col8 As String = dr("currency")
                Dim col9 As String = dr("currencyRate")
                Dim col16 As String = ""
                Dim col17 As String = "F"
                ' The total payment amount fills two slots, and the slot after them is set to 0.
                Dim col21 As String = dr("amount")
                Dim col6 As String = dr("amount")
                Dim col7 As String = "0"
                Dim col50 As String = ""
                Dim col27 As String = ""
                Dim col25 As String = ""
                Dim col24 As String = ""
                Dim col23 As String = ""
                Dim col22 As String = ""
                Dim col21b As String = ""
                Dim col20b As String = ""
                Dim col19b As String = ""
                Dim col18b As String = ""
                Dim col17b As String = ""
                Dim col16b As String = ""
                Dim col15b As String = ""
                Dim col14b As String = ""
                Dim col13b As String = ""
                Dim col12b As String = ""
                Dim col10b As String = ""
                Dim col11b As String = "T"
                Dim col26 As String = "0"
                Dim col33 As String = "0"
                Dim col34 As String = "F"
                Dim col35 As String = Now.ToString("yyyy-MM-dd")
                Dim col36 As String = ""
                Dim col37 As String = ""
                Dim col38 As String = ""
                ' The 50 values go into dgwSimplifiedMain by position, so the array must keep the
                ' grid's column order; the variable numbers do not match the positions.
                st = New String() {col32, col31, col30, col29, col28, col19, col18, col11, col12, col13, col14, col10, col20, col15, col3, col4, col5, col2, col8, col9, col16, col17, col21, col6, col7,
                                   col50, col27, col25, col24, col23, col22, col21b, col20b, col19b, col18b, col17b, col16b, col15b, col14b, col13b, col12b, col10b, col11b, col26, col33, col34, col35, col36,
                                   col37, col38}
                dgwSimplifiedMain.Rows.Add(st)
            Catch ex As Exception

            End Try
        End While
        dr.Close()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Lists the lines of one sale, chosen by posuuid, into dgwFullDtl, one row per detail line,
    ''' using the same price, tax and amount arithmetic as the simplified lines.
    ''' </summary>
    Private Sub populateFullInvoiceDtl(posuuid As String)
        dgwFullDtl.Rows.Clear()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        With cmd
            ' Grouping by posdetailuuid keeps each line separate, so each MAX just returns that
            ' line's own value. Unlike the simplified queries, sales with a customer are included,
            ' void status and payment type are not checked, and the summed charges are coalesced
            ' to 0. The date range and the unposted test still apply, so a sale outside the picked
            ' dates returns no lines.
            .CommandText = "SELECT max(pos.transno) as transno, max(pos.transdate) AS transdate,max(pos.post_date) as postdate " & _
                            ",max(pos.currency) as currency	,max(pos.currencyRate) AS currencyRate " & _
                            ",max(posdtl.itemuuid) as itemuuid " & _
                            ",max(posdtl.itemcode) as itemcode " & _
                            ",max(posdtl.price) as price " & _
                            ",sum(posdtl.itemqty) as itemqty " & _
                            ",max(posdtl.discount) as discount " & _
                            ",max(posdtl.itemid_drink) as itemid_drink, " & _
                            "max(posdtlext.tax_type) as tax_type,max(posdtlext.tax_amount) as tax_amount " & _
                            ",coalesce(sum(posdtl.distri_extra_disc), 0) as distri_extra_disc " & _
                            ",coalesce(sum(posdtl.distri_srvc_charge), 0) as distri_srvc_charge " & _
                            ",coalesce(sum(posdtl.distri_tax), 0) as distri_tax " & _
                            ",max(posdtlext.tax_code) as taxcodeuuid " & _
                            ",coalesce(max(unit.unitname),'') as unitname " & _
                            ",COALESCE(max(i.salesgl),'') as salesgl " & _
                            ",COALESCE(max(g.GLacc),'') as GLacc " & _
                            ",COALESCE(max(g.accdesc),'') as accdesc " & _
                            ",COALESCE(max(taxcode.taxcode), '') as taxcode, " & _
                            "max(c.glaccuuid) as glaccuuid " & _
                            "FROM posdetail posdtl " & _
                            "LEFT JOIN pos ON posdtl.posuuid=pos.posuuid " & _
                            "LEFT JOIN pos_detail_ext posdtlext ON posdtl.posdetailuuid = posdtlext.posdtluuid " & _
                            "LEFT JOIN unit ON posdtl.unituuid = unit.unituuid " & _
                            "INNER JOIN inventoryitem i ON posdtl.itemuuid = i.itemuuid " & _
                            "LEFT JOIN glacc g ON i.salesgl = g.glaccuuid " & _
                            "Left Join taxcode On posdtlext.tax_code = taxcode.taxcodeuuid " & _
                            "left join customer c on c.customeruuid = pos.customeruuid " & _
                            "where pos.transdate>='" & dtpDateFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' and pos.transdate<='" & dtpDateTo.Value.ToString("yyyy-MM-dd 23:59:59") & "' " & _
                            "and pos.posuuid = @posuuid and (pos.post_date is null or datepart(year, pos.post_date) < 2010) group by posdtl.posdetailuuid;"
            ' A Nothing posuuid is sent as an empty string.
            .Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        End With
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            Dim st As String() = New String() {}
            Dim inclusive As Integer = If(dr("tax_type").ToString().Contains("Inclusive"), "1", "0")
            Dim transdate As Date = dr("transdate")
            Dim col7 As String = "-1"
            Dim col6 As String = "-1"
            Dim col33 As String = ""
            Dim col32 As String = dr("itemid_drink")
            Dim col31 As String = ""
            Dim col30 As String = dr("itemcode")
            Dim col29 As String = ""
            Dim col28 As String = ""
            Dim col27 As String = ""
            Dim col26 As String = ""
            Dim col25 As String = ""
            Dim col24 As String = dr("itemqty")
            Dim col23 As String = dr("unitname")
            Dim col22 As String = dr("currencyRate")
            Dim col21 As String = (Val(col24) * Val(col22)).ToString()
            Dim col20 As String = ""
            ' As with the simplified lines, the service charge is added to the price only for tax
            ' that is not inclusive.
            Dim col19 As String = Val(dr("price")) + Val(If(inclusive = 1, 0, dr("distri_srvc_charge")))
            Dim col18 As String = ""
            Dim col17 As String = dr("discount")
            Dim col35 As String = dr("taxcode")
            Dim col34 As String = dr("distri_tax")
            Dim col16 As String = (Val(col34) * Val(col22)).ToString()
            Dim col14 As String = inclusive
            ' Quantity times unit price less the discount, then times the rate for the local
            ' amount; for example 2 × 12 − 4 = 20, and at rate 1.5 that gives 30.
            Dim col10 As String = (Val(col24) * Val(col19) - Val(col17)).ToString()
            Dim col9 As String = (Val(col10) * Val(col22)).ToString()
            ' An empty sales GL account falls back to the default credit account, as in the
            ' simplified lines.
            Dim col47 As String = If(dr("GLacc").ToString() <> "", dr("GLacc").ToString(), WELSALIXAdmin3x.varSQLAccDefaultGLCredit)
            Dim col11 As String = "T"
            Dim col36 As String = ""
            Dim col37 As String = ""
            Dim col38 As String = ""
            Dim col39 As String = "T"
            Dim col40 As String = ""
            Dim col41 As String = ""
            Dim col42 As String = "F"
            Dim col43 As String = ""
            ' This follows the simplified detail row's positions without the trailing posuuid,
            ' except that the DESCRIPTION slot is left empty instead of repeating the item code;
            ' the order must match dgwFullDtl's columns.
            st = New String() {col7, col6, col32, col33, col31, col30, col29, col28, col27, col26, col25, col24, col23, col22, col21, col20, col19, col18, col17, col35, col34, col16, col14, col10,
                               col9, col47, col11, col36, col37, col38, col39, col40, col41, col42, col43}
            dgwFullDtl.Rows.Add(st)
        End While
        dr.Close()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Val turns an unselected or non-numeric payment type into 0 before CInt, and that value is
    ''' passed on as the payment filter.
    ''' </summary>
    Private Sub btnGetData_Click(sender As Object, e As EventArgs) Handles btnGetData.Click

        Dim clsSQLAcc As New clsSQLAccounting

        ' dt is not declared in this method, so the fetched table stays reachable after it
        ' returns; binding its DefaultView shows the table's rows through a view over it.
        dt = clsSQLAcc.populateFullInvoice(CInt(Val(cboPaymentType.SelectedValue)), dtpDateFr.Value, dtpDateTo.Value)
        dgwFull.DataSource = dt.DefaultView
        ' Both full-invoice layouts run after every fetch, once the new DataSource is in place;
        ' layoutFullDtl also runs on load.
        layoutFullMain()
        layoutFullDtl()
    End Sub

    ''' <summary>
    ''' PerformClick re-runs btnGetData_Click after posting, so the grid is refreshed with the
    ''' payment type and dates still on the form.
    ''' </summary>
    Private Sub btnPost_Click(sender As Object, e As EventArgs) Handles btnPost.Click
        postFullInvoice()
        btnGetData.PerformClick()
    End Sub

End Class
