' Builds printable text for a point-of-sale back office: a daily sales summary read from SQL
' Server, item and order stickers, and a general ledger listing, each returned as one string. In
' that string, lines of the form ~~name~~value set margins, column widths, rules, barcodes or
' images, and pipe-separated lines fill the columns. Small helpers work out service-charge text
' and values, test whether a query returns rows, normalise dates and read a queue number.
' srvc_string writes its resolved service-charge setting into the three public fields, so callers
' read those fields after calling it. Each database method opens the connection from db.getCmd and
' closes it once reading is done.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Written only by srvc_string. In the online path it takes the caller's enabled flag; in the
    ''' offline path it takes the configured enabled flag.
    ''' </summary>
    Public overallsrvc_enable As Boolean
    ''' <summary>
    ''' Holds "Percentage" or "Amount" in the online path. In the offline path it copies the
    ''' configured type string unchanged.
    ''' </summary>
    Public overallsrvc_type As String
    ''' <summary>
    ''' The numeric part of the service-charge setting as read by Val, so "10%" is stored as 10.
    ''' </summary>
    Public overallsrvc As Decimal

    ''' <summary>
    ''' Returns a day-by-day sales table for transactions whose transdate is between dateFrom and
    ''' dateTo, counting both ends and leaving out voided ones. The exclude-tax-and-service report
    ''' type prints only the amount column. Every other type also prints paid, tax and service
    ''' columns. openedBy adds a header line only when it is greater than zero.
    ''' </summary>
    Public Function prepareDailySummaryString(ByVal dateFrom As Date, ByVal dateTo As Date, ByVal rpt_type As rptType_selection, ByVal paid_type As paid_selection, ByVal openedBy As Integer) As String
        Dim openedByString As String = ""
        If openedBy > 0 Then openedByString = "Opened By " & welsalix3x.getAdminUserCodeFromAdminID(openedBy)
        'Define prepareString
        Dim prepareString As String
        prepareString = ""
        'Get Data
        Dim dateFromText As String = dateFrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim dateToText As String = dateTo.ToString("yyyy-MM-dd HH:mm:ss")

        prepareString &= " " & vbCrLf
        prepareString &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        prepareString &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        prepareString &= "Daily summary from " & dateFromText & " to " & dateToText & vbCrLf
        prepareString &= openedByString & vbCrLf
        prepareString &= "~~line~~" & vbCrLf
        ' Each column-size list has exactly one width per header cell, three in this branch and
        ' six in the other, so the row lines below must keep the same number of fields.
        If rpt_type = rptType_selection.dailySummary_exclude_tax_srvc Then
            prepareString &= "~~column size~~100|300|400" & vbCrLf
            prepareString &= "No|Date|Amount" & vbCrLf
        Else
            prepareString &= "~~column size~~80|120|200|200|100|100" & vbCrLf
            prepareString &= "No|Date|Amount|Paid|Tax|Srvc" & vbCrLf
        End If

        'end Standard Paper Header
        'main body
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandTimeout = 600


        'CORRECT - REQUERY TO MAKE ACCURATE
        Dim groupby As String = ""
        ' Strips the time from transdate by counting whole days from day zero and adding them
        ' back, so 2024-03-05 14:20 groups as 2024-03-05 00:00.
        groupby = "DATEADD(dd, DATEDIFF(dd, 0, o.transdate), 0)"
        Dim getdiscount As String = ""
        Dim item_taxed_amount As Double
        Dim item_servicecharge_amount As Double
        Dim exclude_tax_servc_amt As Double
        ' Three nested levels. overall1 gives one row per transaction, with the payment amount
        ' plus its summed card service amounts, and the summed paid amount. overall gives one row
        ' per detail line, with that line's tax and service charge. The outer select joins both on
        ' posuuid, sums the lines per transaction, and the wrapper appended below sums
        ' transactions per day.
        cmd.CommandText = "SELECT " & groupby & " AS date" & _
        ",SUM(o.taxed_amount) AS taxed_amount " & _
        ",SUm(o.s_charged_amount) AS s_charged_amount" & _
        ",SUM(o.amount) AS amount" & _
        ",SUM(o.paidamount) AS paidamount FROM ( " & _
            "SELECT max(p.transdate) as transdate	,Cast(MAX(overall1.amount) AS DEC(12, 2)) AS amount ,Cast(MAX(overall1.paidamount) AS DEC(12, 2)) AS paidamount,Cast(Sum(overall.taxed_amount) AS DEC(12, 2)) AS taxed_amount ,Cast(Sum(overall.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount " & _
                            "FROM pos p ," & _
                            "(SELECT p.posuuid AS posuuid,(max(ppay.amount) + Sum(pphist.cc_service_amount)) AS amount ,Sum(pphist.paidamount) AS paidamount FROM pos p LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " & _
                            "WHERE p.transdate >= '" & dateFromText & "' AND p.transdate <= '" & dateToText & "' " & _
                            "AND ( p.void = 0 OR p.void IS NULL OR p.void = '' ) " & _
                            "GROUP BY p.posuuid ) overall1 " & _
            ",(" & _
            "SELECT Max(p.posuuid) AS posuuid," & _
            "CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(max(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5)) " & _
            "WHEN max(ext.tax_type) = 'Inclusive Percentage'  OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) " & _
            "  - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
            "(CASE  " & _
                        "WHEN ttlitemsales = 0 THEN 1 " & _
                        "ELSE ttlitemsales END )  * ppay.discount ) " & _
            "- (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
            "( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) " & _
            "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) ) " & _
            "* (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 5)) WHEN max(ext.tax_type) = 'Percentage' THEN Cast(max(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - " & _
            "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) " & _
            "* ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) " & _
            "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) " & _
            ") * (1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 5)) ELSE 0 END AS taxed_amount ," & _
            "CASE WHEN max(ext.tax_type) = 'Percentage'OR (max(ext.tax_type) = ''AND max(ppay.s_charge_amount) > 0) " & _
            "THEN Cast(max((" & _
            "posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) " & _
            "/ (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) " & _
            "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value )" & _
            ") * (ppay.s_charge_amount / 100)) AS DEC(12, 5))" & _
            " WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) " & _
            "* ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) " & _
            "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) ) / (1 + ext.tax_amount / 100) /  (1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100)) AS DEC(12, 5))" & _
            " ELSE 0 END AS s_charged_amount " & _
            "FROM pos p  LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid left join pos_total_sales_temp z on z.zposuuid = p.posuuid " & _
            "WHERE p.transdate >= '" & dateFromText & "' AND p.transdate <= '" & dateToText & "' AND ( p.void = 0 OR p.void IS NULL OR p.void = '' ) " & _
            "GROUP BY posdtl.posdetailuuid " & _
            ") overall " & _
            "WHERE overall1.posuuid = p.posuuid AND overall.posuuid = p.posuuid " & _
            "AND p.transdate >= '" & dateFromText & "' AND p.transdate <= '" & dateToText & "'  " & _
            "AND ( p.void = 0 OR p.void IS NULL OR p.void = '' ) GROUP BY p.posuuid "

        ' Closes the derived table and applies the day grouping to the per-transaction rows, which
        ' gives one output row per calendar day.
        cmd.CommandText &= ") o GROUP BY " & groupby

        Dim reader As SqlDataReader = cmd.ExecuteReader()
        ' Numbers the printed rows from 1. It has no part in the totals.
        Dim totalno As Integer = 1
        Dim totalamt As Double = 0
        Dim totalPaidAmt As Double = 0
        Dim totalTax As Double = 0
        Dim totalsrvc As Double = 0
        Do While reader.Read
            If rpt_type = rptType_selection.dailySummary_exclude_tax_srvc Then
                ' Val reads the leading number of the text and gives 0 for a NULL column, so days
                ' with missing sums print 0.00 instead of failing.
                prepareString &= totalno.ToString & "|" & reader("date") & "|" & Val(reader("amount").ToString).ToString("0.00") & vbCrLf
            Else
                Dim preparePaidAmount As Double = Val(reader("paidamount").ToString)
                Dim taxAmount As Double = Val(reader("taxed_amount").ToString)
                prepareString &= totalno.ToString & "|" & reader("date") & "|" & Val(reader("amount").ToString).ToString("0.00") & "|" & preparePaidAmount.ToString("0.00") & "|" & taxAmount.ToString("0.00") & "|" & Val(reader("s_charged_amount").ToString).ToString("0.00") & vbCrLf
            End If
            ' The totals add up all four columns even in the amount-only layout. Only the printed
            ' total line below differs by type.
            totalno += 1
            totalamt += Val(reader("amount").ToString)
            totalPaidAmt += Val(reader("paidamount").ToString)
            totalTax += Val(reader("taxed_amount").ToString)
            totalsrvc += Val(reader("s_charged_amount").ToString)

        Loop


        prepareString &= "~~line~~" & vbCrLf
        If rpt_type = rptType_selection.dailySummary_exclude_tax_srvc Then
            ' The leading pipe leaves the No column empty, so "Total" lines up under Date.
            prepareString &= "|Total|" & totalamt.ToString("0.00")
        Else
            prepareString &= "|Total|" & totalamt.ToString("0.00") & "|" & totalPaidAmt.ToString("0.00") & "|" & totalTax.ToString("0.00") & "|" & totalsrvc.ToString("0.00")
        End If

        If rpt_type = rptType_selection.dailySummary_include_tax_srvc_taxcode Then

        End If
        cmd.Connection.Close()


        Return prepareString
    End Function
    ''' <summary>
    ''' Builds a sticker for one ordered item. Each WELSALIXAdmin3x flag switches one line on or
    ''' off, in a fixed order: barcode, logo, receipt number and date, queue number, table,
    ''' customer, item, options. Text parameters that are empty are skipped where the code tests
    ''' them.
    ''' </summary>
    Public Function prepareItemSticker(ByVal posuuid As String, ByVal itemcode As String, ByVal options As String, ByVal mfgcode As String, ByVal comname As String, ByVal pos_layout_name As String, ByVal transno As String, ByVal transdate As Date) As String
        Dim prepareString As String
        prepareString = ""
        prepareString &= vbCrLf
        If WELSALIXAdmin3x.varItemStickerMFGCode And mfgcode <> "" Then
            prepareString &= "~~barcode_start~~" & mfgcode & "~~barcode_end~~" & vbCrLf
        End If
        ' The logo line is added only when the configured file exists on disk, so a missing image
        ' drops the line instead of printing a broken path.
        If WELSALIXAdmin3x.varItemStickerCompanyLogo = True And System.IO.File.Exists(WELSALIXAdmin3x.varItemStickerLogo) Then
            prepareString &= "~~imgpathstart~~" & WELSALIXAdmin3x.varItemStickerLogo & "~~imgpathend~~" & vbCrLf
        End If
        ' The blank line before the receipt details is written only when at least one of the two
        ' receipt lines will follow.
        If WELSALIXAdmin3x.varItemStickerReceiptNo = True Or WELSALIXAdmin3x.varItemStickerReceiptDate Then
            prepareString &= vbCrLf
            If WELSALIXAdmin3x.varItemStickerReceiptNo = True Then

                prepareString &= "Receipt No.: " & transno & vbCrLf
            End If
            If WELSALIXAdmin3x.varItemStickerReceiptDate Then
                ' Uses the configured header date format followed by a 12-hour clock with AM/PM,
                ' for example 05/03/2024 02:20:00 PM.
                Dim tmp_tdate As String = Date.Parse(transdate).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                prepareString &= "Date: " & tmp_tdate & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varPrintQueueNoInItemSticker Then
            ' Needs a database read. An empty result still prints the "Queue No.:" label.
            Dim queue_no As String = getQueueNo(posuuid)
            prepareString &= vbCrLf & "Queue No.: " & queue_no & vbCrLf
        End If
        If WELSALIXAdmin3x.varItemStickerTableNo = True And pos_layout_name <> "" Then prepareString &= "Table No.: " & pos_layout_name & vbCrLf
        If WELSALIXAdmin3x.varItemStickerCustName = True And comname <> "" Then prepareString &= comname & vbCrLf 'name
        If WELSALIXAdmin3x.varItemStickerItemName Then prepareString &= itemcode & vbCrLf 'name

        ' Options are printed only under the item name. They arrive joined by "~"; empty pieces,
        ' such as those from "a~~b" or a trailing "~", are skipped, and each remaining piece gets
        ' a "--" prefix.
        If WELSALIXAdmin3x.varItemStickerItemName = True Then
            If WELSALIXAdmin3x.varItemStickerItemOptions = True Then
                Dim optionsSplit() As String = options.Split("~")
                For Each o In optionsSplit
                    If o <> "" Then
                        prepareString &= "--" & o & vbCrLf
                    End If
                Next
            End If
        End If
        Return prepareString
    End Function
    ''' <summary>
    ''' Returns the transaction number, optionally the customer name and optionally the currency
    ''' amount, each on its own line, for one posuuid inside the current companyid.
    ''' </summary>
    Public Function prepareOrderSticker(ByVal posuuid As String) As String
        Dim GetDt As String = ""
        Dim qStr As String = "select p.transno, pp.amount, coalesce(c.comname, '') as comname " & _
            "from pos p " & _
            "left join pos_payment pp on pp.posuuid = p.posuuid " & _
            "left join customer c ON p.customeruuid = c.customeruuid " & _
            "where p.companyid = @companyid and p.posuuid = @posuuid;"
        ' Uses the first row only, so the posuuid must exist for this company; an empty table
        ' makes Rows(0) throw.
        Dim d As New DataTable
        Dim adp As SqlDataAdapter = db.getAdp(qStr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", welsalix3x.companyid)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
        adp.Fill(d)
        Dim allStrings As String = ""
        Dim trans_no As String = d.Rows(0)("transno")
        Dim clearAmount As Double = Val(d.Rows(0)("amount"))
        ' coalesce in the query turns a missing customer into '', so this assignment never
        ' receives DBNull and the name line is skipped.
        Dim comname As String = d.Rows(0)("comname")


        Dim prepareLine As String = ""
        allStrings &= trans_no & prepareLine & vbCrLf
        If WELSALIXAdmin3x.varOrderStickerShowContactName = True And comname <> "" Then
            allStrings &= comname & prepareLine & vbCrLf
        End If
        If WELSALIXAdmin3x.varOrderStickerShowTotalPrice = True Then
            allStrings &= WELSALIXAdmin3x.varCurrency & " " & clearAmount.ToString("0.00") & prepareLine & vbCrLf
        End If
        Return allStrings
    End Function
    ''' <summary>
    ''' Returns amount2Add with the service charge added, formatted to two decimals, and passes the
    ''' charge itself back through srvc_value. A "%" in srvcString makes the rate a percentage: 50
    ''' with "10%" gives srvc_value 5.00 and result 55.00.
    ''' </summary>
    Public Function srvc_add(ByVal amount2Add As Double, ByRef srvc_value As String, ByVal srvcString As String) As String
        Dim result As String
        Dim srvcVal As String
        srvcVal = srvcString
        Dim act_srvcVal As String = srvcVal.Replace("%", "")
        ' A missing, zero or negative rate leaves the amount as it is and reports a charge of
        ' 0.00.
        If Val(act_srvcVal) > 0 Then
            If srvcVal.Contains("%") Then
                srvc_value = (Val(amount2Add) * Val(act_srvcVal) / 100).ToString("0.00")
            Else
                srvc_value = (Val(amount2Add) + Val(act_srvcVal)).ToString("0.00")
            End If
            result = (Val(amount2Add) + Val(srvc_value)).ToString("0.00")
        Else
            result = amount2Add.ToString("0.00")
            srvc_value = "0.00"
        End If
        ' A zero or negative total comes back as the bare string "0", not "0.00".
        If Val(result) <= 0 Then result = "0"
        Return result
    End Function
    ''' <summary>
    ''' Returns True as soon as the query yields one row. Any exception is shown in a message box
    ''' and gives False.
    ''' </summary>
    Public Function getHasRow(ByVal query As String) As Boolean
        Try
            Dim cmd As SqlCommand = db.getCmd
            cmd.Connection.Open()
            ' Replace changes every "SELECT " in the text, matching case, so subqueries with the
            ' same spelling also get TOP (1), while a lowercase "select " is left as it is.
            If query.Contains("TOP (1)") = False Then query = query.Replace("SELECT ", "SELECT TOP (1) ")
            cmd.CommandText = query
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            Do While reader.Read
                ' The connection is closed before returning from inside the loop, because the
                ' later Close line is not reached on this path.
                cmd.Connection.Close()
                Return True
            Loop
            cmd.Connection.Close()
            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Resolves the service-charge text to print and stores the setting in the three public fields.
    ''' Online, the text comes from getOverallsrvc_txt and is returned only when that overall flag
    ''' is on. Offline, it is rebuilt from the configured amount and type, for example amount "5"
    ''' with type Percentage gives "5%".
    ''' </summary>
    Public Function srvc_string(ByVal getOverallsrvc_enabled As Boolean, ByVal getOverallsrvc_txt As String, ByVal varSrvcEnabled As Boolean, ByVal varSrvcOnline As Boolean, ByVal varSrvcAmount As String, ByVal varSrvcType As String) As String
        Dim result_srvc As String
        result_srvc = ""
        If varSrvcOnline Then
            overallsrvc_enable = getOverallsrvc_enabled
            Try
                ' A "%" anywhere in the text means percentage. Val then reads the leading number,
                ' so "12.5%" stores 12.5.
                If getOverallsrvc_txt.Contains("%") Then
                    overallsrvc_type = "Percentage"
                Else
                    overallsrvc_type = "Amount"
                End If
                overallsrvc = Val(getOverallsrvc_txt)
            Catch ex As Exception
                overallsrvc = 0
            End Try
            If overallsrvc_enable Then
                result_srvc = getOverallsrvc_txt
            End If
        ElseIf varSrvcOnline = False Then
            If varSrvcEnabled Then
                overallsrvc_enable = True
                overallsrvc_type = varSrvcType
                overallsrvc = Val(varSrvcAmount)
                ' A configured type other than Percentage or Amount still enables the charge but
                ' returns empty text.
                If overallsrvc_type = "Percentage" Then
                    result_srvc = overallsrvc.ToString() & "%"
                ElseIf overallsrvc_type = "Amount" Then
                    result_srvc = overallsrvc.ToString()
                End If
            Else
                overallsrvc_enable = False
            End If
        End If
        Return result_srvc
    End Function
    ''' <summary>
    ''' Turns any parseable date text into outputFormat. Text that fails to parse leaves tmpD at
    ''' DateTime.MinValue, year 1, which falls under the 1900 check and returns "1949-01-01", as
    ''' does any real date before 1900.
    ''' </summary>
    Public Function parseDate(ByVal dateinput As String, Optional ByVal outputFormat As String = "yyyy-MM-dd") As String
        Dim result As String = "1949-01-01"
        Try
            Dim tmpD As DateTime
            Date.TryParse(dateinput, tmpD)
            result = tmpD.ToString("yyyy-MM-dd HH:mm:ss")
            If tmpD.Year < 1900 Then
                result = "1949-01-01"
                Return result
            End If
            result = tmpD.ToString(outputFormat)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Reads queue_manager_id for the transaction. If the query or its conversion to String throws,
    ''' the empty string is returned.
    ''' </summary>
    Public Function getQueueNo(ByVal posuuid) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sqlstring As String = ""
        sqlstring = "select queue_manager_id from queue_manager where posuuid = @posuuid;"
        cmd.CommandText = sqlstring
        cmd.Parameters.AddWithValue("@posuuid", CStr(posuuid))
        Dim result As String = ""
        Try
            result = cmd.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd.Connection.Close()
        Return result
    End Function
    ''' <summary>
    ''' Lays out a general ledger listing from a DataTable. The header has ten columns in a fixed
    ''' order, and each row fills them in the same order, from glacc to balance. rpt_type is not
    ''' read.
    ''' </summary>
    Public Function prepareGeneralLedgerReport(ByVal rpt_type As rptType_selection, ByVal dgwGL As DataTable) As String
        Dim headerList As String = ""
        Dim showheaderList As String = ""
        Dim columnWidth As Integer = 810
        ' The header cell names and the field order used for each row in the loop below must stay
        ' in step, or values will print under the wrong heading.
        showheaderList &= "AccID"
        headerList &= "40"
        columnWidth -= 40
        If showheaderList = "" Then
            showheaderList &= "Acc Desc"
            headerList &= "80"
        Else
            showheaderList &= "|Acc Desc"
            headerList &= "|80"
        End If
        columnWidth -= 80
        If showheaderList = "" Then
            showheaderList &= "Date"
            headerList &= "150"
        Else
            showheaderList &= "|Date"
            headerList &= "|150"
        End If
        columnWidth -= 150
        If showheaderList = "" Then
            showheaderList &= "Ref. 1"
            headerList &= "50"
        Else
            showheaderList &= "|Ref. 1"
            headerList &= "|50"
        End If
        columnWidth -= 50
        If showheaderList = "" Then
            showheaderList &= "Ref. 2"
            headerList &= "50"
        Else
            showheaderList &= "|Ref. 2"
            headerList &= "|50"
        End If
        columnWidth -= 50
        If showheaderList = "" Then
            showheaderList &= "Journal"
            headerList &= "80"
        Else
            showheaderList &= "|Journal"
            headerList &= "|80"
        End If
        columnWidth -= 80
        If showheaderList = "" Then
            showheaderList &= "Description"
            headerList &= "100"
        Else
            showheaderList &= "|Description"
            headerList &= "|100"
        End If
        columnWidth -= 100
        If showheaderList = "" Then
            showheaderList &= "Debit Amt"
            headerList &= "80"
        Else
            showheaderList &= "|Debit Amt"
            headerList &= "|80"
        End If
        columnWidth -= 80
        If showheaderList = "" Then
            showheaderList &= "Credit Amt"
            headerList &= "75"
        Else
            showheaderList &= "|Credit Amt"
            headerList &= "|75"
        End If
        columnWidth -= 75
        If showheaderList = "" Then
            showheaderList &= "Balance"
            headerList &= "75"
        Else
            showheaderList &= "|Balance"
            headerList &= "|75"
        End If
        columnWidth -= 75

        Dim linesSplit() As String
        headerList = ""


        Dim defining_column_size As String = headerList
        linesSplit = defining_column_size.Split("|")
        For index = 0 To linesSplit.Count - 2
            headerList &= "|"
        Next

        Dim prepareString As String = ""
        ' Everything between the header start and header end markers forms the header block:
        ' margins, column sizes, the header cells and a rule.
        prepareString &= "~~header start~~" & vbCrLf
        prepareString &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        prepareString &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        prepareString &= "~~column size~~" & headerList & vbCrLf
        prepareString &= showheaderList & vbCrLf
        prepareString &= "~~line~~" & vbCrLf
        prepareString &= "~~header end~~" & vbCrLf

        Dim rowCount As Integer = 1
        Dim linetext As String = ""

        ' Each ledger row becomes one pipe-separated line with a dashed rule under it. Values are
        ' printed with ToString as they are, with no number formatting, so decimals keep their
        ' database scale.
        For Each r As DataRow In dgwGL.Rows
            Dim line As String = ""
            line &= r("glacc").ToString & "|" & r("glaccdesc").ToString & "|" & r("refdate").ToString & "|" & r("refno1").ToString & "|" & r("refno2").ToString & "|" & _
                r("journalType").ToString & "|" & r("desc").ToString & "|" & r("debit").ToString & "|" & r("credit").ToString & "|" & r("balance").ToString
            rowCount += 1
            linetext &= line & vbCrLf & "~~dashline~~" & vbCrLf
        Next
        prepareString &= linetext & vbCrLf
        ' Ends the listing with a double rule and no totals line.
        prepareString &= "~~Double line~~" & vbCrLf
        Return prepareString
    End Function
End Class
