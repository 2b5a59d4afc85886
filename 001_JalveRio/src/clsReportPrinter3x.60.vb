' Builds a one-day sales summary as JSON-shaped text from POS receipts in the SQL Server database,
' with one cashier entry for each terminal. A single grouped query splits each receipt's pre-tax
' amount, tax, service charge and discount across its payment rows by the share each payment
' covers. The same command is read twice. The first pass collects the names of payment types that
' fall outside the cash, NETS, voucher and Visa/Master/Amex card buckets. The second pass sums
' each terminal's figures into a hashtable of per-terminal hashtables, while a set of receipt IDs
' keeps unsplit receipt totals from being counted more than once. The text is then built from
' those hashtables, or from an all-zero template when nothing matched, and passed through
' checkRowSettings.
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraPrinting
Imports System.Text.RegularExpressions
Imports System.Math
Imports DevExpress.XtraLayout
Imports System.Drawing.Imaging
Imports System.Data.OleDb

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Sets batchID through getBatchID before any query runs, so the caller gets it even when no
    ''' receipt is found. The rows read come from the calendar day of datefrom only.
    ''' </summary>
    Public Function prepareReportCitySquareString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef batchID As Integer) As String
        batchID = getBatchID(datefrom, 9999999, "")

        Dim gstRegistered As String = "N"
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            gstRegistered = "Y"
        End If

        Dim reportRPT_Header As String = ""

        ' Fallback text with zero amounts and a single cash payment mode. It is returned only when
        ' the second pass finds no row.
        reportRPT_Header += "{" + vbCrLf
        reportRPT_Header += "   ""contract_no"":""" & WELSALIXAdmin3x.varMachineID & """," + vbCrLf
        reportRPT_Header += "   ""sales_date"":""" & datefrom.ToString("yyyy-MM-dd") & """," + vbCrLf
        reportRPT_Header += "   ""store_sales_amount"":""0.00""," + vbCrLf
        reportRPT_Header += "   ""cashier""" + ":" + vbCrLf
        reportRPT_Header += "       [" + vbCrLf
        reportRPT_Header += "           {" + vbCrLf
        reportRPT_Header += "               ""cashier_counter"":""" & WELSALIXAdmin3x.varTerminalNo.ToString() & """," + vbCrLf
        reportRPT_Header += "               ""discount_amount"":""0.00""," + vbCrLf
        reportRPT_Header += "               ""before_tax_amount"":""0.00""," + vbCrLf
        reportRPT_Header += "               ""tax_amount"":""0.00""," + vbCrLf
        reportRPT_Header += "               ""cashier_amount"":""0.00""," + vbCrLf
        reportRPT_Header += "               ""product"":""0.00""," + vbCrLf
        reportRPT_Header += "               ""dine_in"":""0.00""," + vbCrLf
        reportRPT_Header += "               ""take_away"":""0.00""," + vbCrLf
        reportRPT_Header += "               ""payment_mode"":" + vbCrLf
        reportRPT_Header += "                   [" + vbCrLf
        reportRPT_Header += "                       {""mode"":""cash"",""amount"":""0.00""}" + vbCrLf
        reportRPT_Header += "                   ]" + vbCrLf
        reportRPT_Header += "           }"
        reportRPT_Header += "       ]" + vbCrLf
        reportRPT_Header += "}"

        Dim reportRPT_Header2 As String = WELSALIXAdmin3x.varMachineID & "|" & batchID & " |" & datefrom.ToString("ddMMyyyy") & "|"

        Dim datesearchand As String = ""
        ' Together the two fragments form "and (p.transdate >= that day 00:00:00 and p.transdate
        ' <= that day 23:59:59)", and the parentheses open and close across the two checks. The
        ' fragment is inlined into both the discount subquery and the outer WHERE clause.
        If datefrom.ToString <> "" Then
            datesearchand = datesearchand & " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd 00:00:00") & "'"
        End If

        If datefrom.ToString <> "" Then
            datesearchand = datesearchand & " and p.transdate<='" & datefrom.ToString("yyyy-MM-dd 23:59:59") & "')"
        End If


        ' Item IDs whose detail lines are left out of the per-receipt discount subquery. A missing
        ' value is bound as an empty string below.
        Dim PREPAID_ITEM As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        Dim REDEMPTION_ITEM As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim token1() As String
        token1 = getColumnAndWidth("Payment Type").Split("~"c)

        Dim sumstrFile As String = "Machine ID|Batch ID|Date|Hour|Receipt|GTO Sales|GST|Discount|Service Charge|Pax|Cash|Nets|Visa|Master|Amex|Voucher|Other|GST Registered"
        ' Eighteen entries, matching the eighteen names in sumstrFile. They are handed to
        ' checkRowSettings at the end.
        Dim columnRowWidth As String = "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1"

        Dim stringnull As String = "|||||||||||||||||"

        Dim sqlstr As String = ""
        ' Each payment history row gets a ratio of (paidamount minus cc_service_amount) over the
        ' receipt amount, where a zero amount is divided by 1. Sales (amount minus tax), tax and
        ' every payment column are scaled by that ratio. Example: a 107.00 receipt with 7.00 tax,
        ' paid 50.00 cash and 57.00 Visa, gives ratios 0.467 and 0.533, sales of 46.73 and 53.27,
        ' and tax of 3.27 and 3.73. When a group's paidamount sums to zero, the whole figures are
        ' averaged instead of split.
        sqlstr = "SELECT p.terminal_no,max(p.transno) ,substring(convert(NVARCHAR(50), max(p.transdate), 20), 1, 10) AS date_hour_group ,COALESCE(max(ppayhist.paidamount), 0.00) AS paidamount ,max((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end) AS payment_ratio ,CASE WHEN sum(ppayhist.paidamount) = 0 THEN sum(ppay.otax_value) / count(ppayhist.paidamount) ELSE sum(ppay.otax_value * ((ppayhist.paidamount - ppayhist.cc_service_amount) / CASE WHEN coalesce(ppay.amount, 0) = 0 THEN 1 ELSE ppay.amount END)) END AS tax ,CASE WHEN sum(ppayhist.paidamount) = 0 THEN sum(ppay.s_charge_value) / count(ppayhist.paidamount) ELSE sum(ppay.s_charge_value * (ppayhist.paidamount / CASE WHEN coalesce(ppay.amount, 0) = 0 THEN 1 ELSE ppay.amount END)) END AS s_charge_value ,CASE WHEN sum(ppayhist.paidamount) = 0 THEN sum(ppay.amount - ppay.otax_value) / count(ppayhist.paidamount) ELSE sum((ppay.amount - ppay.otax_value) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / CASE WHEN coalesce(ppay.amount, 0) = 0 THEN 1 ELSE ppay.amount END)) END AS sales ,max(ppay.rounding_adjustment) AS rounding_adjustment,max(ppay.otax_value) AS oritax,max(ppay.s_charge_value) AS orischarg ,COALESCE(max(((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)*(d.extra_disc + d.discount)),0) as discount ,(CASE WHEN ppayhist.payment_type = 1 THEN sum((ppay.amount - ppay.otax_value) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS cash ,(CASE WHEN ppayhist.payment_type = 19 THEN sum((ppay.amount - ppay.otax_value) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS nets ,(CASE WHEN (ppayhist.payment_type = 3 OR ppayhist.payment_type = 4) AND ppayhist.card_type like '%Visa%' THEN sum((ppay.amount - ppay.otax_value) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS visa ,(CASE WHEN (ppayhist.payment_type = 3 OR ppayhist.payment_type = 4) AND ppayhist.card_type like '%Master%' THEN sum((ppay.amount - ppay.otax_value) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS master ,(CASE WHEN (ppayhist.payment_type = 3 OR ppayhist.payment_type = 4) AND ppayhist.card_type like '%Amex%' THEN sum((ppay.amount - ppay.otax_value) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS Amex ,(CASE WHEN ppayhist.payment_type = 8 THEN sum((ppay.amount - ppay.otax_value) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS voucher ,(CASE WHEN (ppayhist.payment_type <> 1 AND ppayhist.payment_type <> 4 AND ppayhist.payment_type <> 8 AND ppayhist.payment_type <> 19 AND ppayhist.payment_type <> 3) OR (ppayhist.payment_type = 3 AND NOT (ppayhist.card_type LIKE '%Amex%' OR ppayhist.card_type LIKE '%Visa%' OR ppayhist.card_type LIKE '%Master%')) THEN sum((ppay.amount - ppay.otax_value) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS other ,(CASE WHEN p.[status] = 'dine_in' THEN sum((ppay.amount) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS dine_in ,(CASE WHEN p.[status] = 'take_away' THEN sum((ppay.amount) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS take_away ,(CASE WHEN p.[status] != 'dine_in' and p.[status] != 'take_away' THEN sum((ppay.amount) * ((ppayhist.paidamount - ppayhist.cc_service_amount) / case when coalesce(ppay.amount, 0) = 0 then 1 else ppay.amount end)) ELSE 0 END) AS product ,p.posuuid, ppayhist.payment_type_name, p.status, ppayhist.card_type, ppayhist.payment_type FROM pos p LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid LEFT JOIN pos_payment_hist ppayhist ON p.posuuid = ppayhist.posuuid LEFT JOIN pos_payment_type ptype ON ppay.payment_type = ptype.payment_type_id LEFT JOIN customer c ON p.customeruuid = c.customeruuid LEFT JOIN (SELECT p.posuuid,Cast(Sum(posdtl.discount) AS DEC(12, 2)) AS discount,max(ppay.discount) AS extra_disc FROM pos p LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid WHERE  ( p.void = 0 OR p.void IS NULL OR p.void = '' ) " & datesearchand & " AND posdtl.itemuuid != @prepaid_item AND posdtl.itemuuid != @redemption_item GROUP BY p.posuuid) d on d.posuuid = p.posuuid WHERE p.companyid = @companyid AND ( p.void = 0 OR p.void IS NULL OR p.void = '') AND p.branchuuid = @branchuuid " & datesearchand & " GROUP BY p.terminal_no,p.posuuid,ppayhist.payment_type,ppayhist.card_type,p.posuuid,ppayhist.payment_type,ppayhist.payment_type_name,p.[status] ORDER BY p.terminal_no, p.posuuid, payment_ratio ASC "
        ' The query text is rewritten by t_my_select, and the returned text is what the command
        ' runs.
        sqlstr = ixlavel.tsql_mysql.t_my_select(sqlstr)

        Dim reportByDayArray_str As String = ""
        cmd.CommandText = sqlstr
        ' If(x, "") binds an empty string wherever the config value, company or branch is Nothing.
        cmd.Parameters.AddWithValue("@prepaid_item", If(PREPAID_ITEM, ""))
        cmd.Parameters.AddWithValue("@redemption_item", If(REDEMPTION_ITEM, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))

        ' Keyed by terminal number, each value is a Hashtable of column name to running total for
        ' that terminal.
        Dim tmpHourReceipt As Hashtable = New Hashtable()
        ' Maps a receipt posuuid to a count of its zero-ratio rows with positive sales. Only
        ' whether a key is present is read later.
        Dim list As New Hashtable
        Dim tmpHourReceiptHeader As Hashtable = New Hashtable()

        Dim itemArray As Hashtable
        Dim currentDateHour As DateTime

        Dim primaryReader As SqlDataReader = cmd.ExecuteReader()
        Dim currt_terminal_no As Integer = 0

        ' Used as a set of extra payment-mode names; the stored value 1 only marks that a name is
        ' present.
        Dim paymentTypeGroup As New Hashtable
        Dim batchSales As Double = 0

        While (primaryReader.Read())

            ' In VB, And binds tighter than Or, so this reads as "type not 1, 3, 4, 8 or 19" or
            ' "type 3 with a card name lacking amex, visa and master". That matches the SQL
            ' "other" column.
            If primaryReader("payment_type").ToString() <> "1" And primaryReader("payment_type").ToString() <> "4" And primaryReader("payment_type").ToString() <> "8" And primaryReader("payment_type").ToString() <> "19" And primaryReader("payment_type").ToString() <> "3" Or (primaryReader("payment_type").ToString() = "3" And (Not (primaryReader("card_type").ToString().ToLower().Contains("amex") Or primaryReader("card_type").ToString().ToLower().Contains("visa") Or primaryReader("card_type").ToString().ToLower().Contains("master")))) Then
                ' Card payments of type 3 are named by card_type, so a "JCB" card becomes its own
                ' mode. All other types use payment_type_name.
                If primaryReader("payment_type").ToString() <> "3" Then
                    paymentTypeGroup(primaryReader("payment_type_name").ToString()) = 1
                Else
                    paymentTypeGroup(primaryReader("card_type").ToString()) = 1
                End If
            End If

        End While
        ' The reader has to be closed before the same command is executed again on this
        ' connection.
        primaryReader.Close()

        ' The second pass reruns the identical query with the same parameters.
        primaryReader = cmd.ExecuteReader()

        Do While (primaryReader.Read())

            ' Rows are ordered by terminal, so each terminal's rows arrive together and a change
            ' of number starts a new bucket. Because currt_terminal_no starts at 0, the first row
            ' always takes the Else branch.
            If currt_terminal_no = primaryReader("terminal_no") And Not currt_terminal_no = 0 Then

                ' Within a receipt, rows are ordered by ratio ascending, so an unsplit zero-ratio
                ' row carrying whole-receipt figures is recorded in list first. Later rows of that
                ' receipt then skip these four receipt-level figures. The payment columns below
                ' are always added.
                If list.ContainsKey(primaryReader("posuuid")) = False Then
                    ' Hashtable values are Object, so this indexing and addition are late-bound
                    ' numeric operations.
                    tmpHourReceipt(currt_terminal_no)("sales") = tmpHourReceipt(currt_terminal_no)("sales") + primaryReader("sales")
                    tmpHourReceipt(currt_terminal_no)("tax") = tmpHourReceipt(currt_terminal_no)("tax") + primaryReader("tax")
                    tmpHourReceipt(currt_terminal_no)("discount") = tmpHourReceipt(currt_terminal_no)("discount") + primaryReader("discount")
                    tmpHourReceipt(currt_terminal_no)("s_charge_value") = tmpHourReceipt(currt_terminal_no)("s_charge_value") + primaryReader("s_charge_value")

                    ' Tracks the store total across all terminals, using the same receipt-level
                    ' rule as the terminal sales.
                    batchSales += primaryReader("sales")
                End If

                tmpHourReceipt(currt_terminal_no)("cash") = tmpHourReceipt(currt_terminal_no)("cash") + primaryReader("cash")
                tmpHourReceipt(currt_terminal_no)("nets") = tmpHourReceipt(currt_terminal_no)("nets") + primaryReader("nets")
                tmpHourReceipt(currt_terminal_no)("visa") = tmpHourReceipt(currt_terminal_no)("visa") + primaryReader("visa")
                tmpHourReceipt(currt_terminal_no)("master") = tmpHourReceipt(currt_terminal_no)("master") + primaryReader("master")
                tmpHourReceipt(currt_terminal_no)("amex") = tmpHourReceipt(currt_terminal_no)("amex") + primaryReader("amex")
                tmpHourReceipt(currt_terminal_no)("voucher") = tmpHourReceipt(currt_terminal_no)("voucher") + primaryReader("voucher")
                tmpHourReceipt(currt_terminal_no)("dine_in") = tmpHourReceipt(currt_terminal_no)("dine_in") + primaryReader("dine_in")
                tmpHourReceipt(currt_terminal_no)("take_away") = tmpHourReceipt(currt_terminal_no)("take_away") + primaryReader("take_away")
                tmpHourReceipt(currt_terminal_no)("product") = tmpHourReceipt(currt_terminal_no)("product") + primaryReader("product")


                ' Extra-mode amounts are added under payment_type_name. A key that is not present
                ' yet reads as Nothing, so the sum starts from this row's value.
                If primaryReader("other") > 0 Then
                    tmpHourReceipt(currt_terminal_no)(primaryReader("payment_type_name")) = tmpHourReceipt(currt_terminal_no)(primaryReader("payment_type_name")) + primaryReader("other")
                End If

            Else

                ' Creates a new bucket for the first row of each terminal. Its figures are taken
                ' as they are, without the check against list.
                itemArray = New Hashtable

                currt_terminal_no = primaryReader("terminal_no")

                itemArray("sales") = primaryReader("sales")
                itemArray("tax") = primaryReader("tax")
                itemArray("discount") = primaryReader("discount")
                itemArray("s_charge_value") = primaryReader("s_charge_value")

                itemArray("cash") = primaryReader("cash")
                itemArray("nets") = primaryReader("nets")
                itemArray("visa") = primaryReader("visa")
                itemArray("master") = primaryReader("master")
                itemArray("amex") = primaryReader("amex")
                itemArray("voucher") = primaryReader("voucher")
                itemArray("dine_in") = primaryReader("dine_in")
                itemArray("take_away") = primaryReader("take_away")
                itemArray("product") = primaryReader("product")

                ' Every extra mode is seeded with "0" for every terminal, so each cashier entry
                ' lists every mode, even ones this terminal never used.
                For Each payTypename As Object In paymentTypeGroup.Keys
                    itemArray(payTypename) = "0"
                Next


                If primaryReader("other") > 0 Then
                    ' Adding "0" and a Double through late binding gives a numeric sum.
                    itemArray(primaryReader("payment_type_name")) += primaryReader("other")
                End If


                tmpHourReceipt(currt_terminal_no) = itemArray
                batchSales += primaryReader("sales")

                ' date_hour_group holds the first ten characters of style-20 text (yyyy-mm-dd) and
                ' is converted to DateTime here. Each new terminal overwrites it.
                currentDateHour = primaryReader("date_hour_group")

            End If

            ' The ratio is compared as text, and Val turns the sales value into a number. A row
            ' matches only when its payment share is zero but the receipt still carries sales.
            If primaryReader("payment_ratio").ToString() = "0" And Val(primaryReader("sales").ToString()) > 0 Then
                If list.ContainsKey(primaryReader("posuuid")) = True Then
                    list(primaryReader("posuuid")) = Val(list(primaryReader("posuuid"))) + 1
                Else
                    list(primaryReader("posuuid")) = 1
                End If
            End If

        Loop

        primaryReader.Close()


        ' At least one terminal bucket exists, so the output is built from the collected totals.
        If tmpHourReceipt.Count > 0 Then

            reportByDayArray_str += "{" & vbCrLf
            reportByDayArray_str += "   ""contract_no"":""" & WELSALIXAdmin3x.varMachineID & """," + vbCrLf
            reportByDayArray_str += "   ""sales_date"":""" & currentDateHour.ToString("yyyy-MM-dd") & """," + vbCrLf
            ' batchSales is written with default Double formatting, not with a fixed two decimals
            ' as in the template.
            reportByDayArray_str += "   ""store_sales_amount"":""" & batchSales.ToString() & """," + vbCrLf
            reportByDayArray_str += "   ""cashier""" + ":" + vbCrLf
            reportByDayArray_str += "       [" + vbCrLf

            'BILL COUNTER

            Dim i As Integer = 0
            ' Hashtable keys have no defined order, so cashier entries may not follow terminal
            ' numbers.
            For Each terminal_no As Object In tmpHourReceipt.Keys


                ' Puts a comma before each cashier object after the first, so a two-terminal
                ' result reads "{...},{...}".
                If i > 0 Then
                    reportByDayArray_str += "," + vbCrLf
                End If
                reportByDayArray_str += "           {" + vbCrLf

                reportByDayArray_str = reportByDayArray_str & "               ""cashier_counter"":""" & terminal_no & """," & vbCrLf
                reportByDayArray_str += "               ""discount_amount"":""" & Val(tmpHourReceipt(terminal_no)("discount")).ToString() & """," + vbCrLf
                reportByDayArray_str += "               ""before_tax_amount"":""" & Val(tmpHourReceipt(terminal_no)("sales")).ToString() & """," + vbCrLf
                reportByDayArray_str += "               ""tax_amount"":""" & Val(tmpHourReceipt(terminal_no)("tax")).ToString() & """," + vbCrLf
                ' cashier_amount is sales plus tax, for example 100 + 7 = 107. Service charge and
                ' discount are not included in it.
                reportByDayArray_str += "               ""cashier_amount"":""" & (Val(tmpHourReceipt(terminal_no)("sales")) + Val(tmpHourReceipt(terminal_no)("tax"))).ToString() & """," + vbCrLf
                reportByDayArray_str += "               ""product"":""" & (Val(tmpHourReceipt(terminal_no)("product"))).ToString() & """," + vbCrLf
                reportByDayArray_str += "               ""dine_in"":""" & (Val(tmpHourReceipt(terminal_no)("dine_in"))).ToString() & """," + vbCrLf
                reportByDayArray_str += "               ""take_away"":""" & (Val(tmpHourReceipt(terminal_no)("take_away"))).ToString() & """," + vbCrLf

                reportByDayArray_str += "               ""payment_mode""" + ":" + vbCrLf
                reportByDayArray_str += "                   [" + vbCrLf

                reportByDayArray_str += "                       {""mode"":""cash"",""amount"":""" & Val(tmpHourReceipt(terminal_no)("cash")).ToString() & """}," + vbCrLf
                reportByDayArray_str += "                       {""mode"":""nets"",""amount"":""" & Val(tmpHourReceipt(terminal_no)("nets")).ToString() & """}," + vbCrLf
                reportByDayArray_str += "                       {""mode"":""visa"",""amount"":""" & Val(tmpHourReceipt(terminal_no)("visa")).ToString() & """}," + vbCrLf
                reportByDayArray_str += "                       {""mode"":""master"",""amount"":""" & Val(tmpHourReceipt(terminal_no)("master")).ToString() & """}," + vbCrLf
                ' The Amex entry ends without a comma, and each extra entry below starts with one.
                ' The list therefore stays well formed whether or not extra modes exist.
                reportByDayArray_str += "                       {""mode"":""amex"",""amount"":""" & Val(tmpHourReceipt(terminal_no)("amex")).ToString() & """}" & vbCrLf

                For Each payTypename As Object In paymentTypeGroup.Keys
                    ' Every name in paymentTypeGroup was seeded for every terminal, so this lookup
                    ' always finds at least "0".
                    reportByDayArray_str = reportByDayArray_str & "                       ,{""mode"":""" & payTypename & """,""amount"":""" & Val(tmpHourReceipt(terminal_no)(payTypename)).ToString() & """}" & vbCrLf
                Next


                reportByDayArray_str += "                   ]" + vbCrLf
                reportByDayArray_str += "           }"

                i += 1

            Next

            reportByDayArray_str += "       ]" + vbCrLf
            reportByDayArray_str += "}"

        Else
            ' With no matching rows, the zero template is returned, with sales_date taken from
            ' datefrom.
            reportByDayArray_str = reportRPT_Header
        End If

        Dim reportRPT_General As String = ""
        reportRPT_General = reportRPT_General & reportByDayArray_str

        ' The connection is closed before the text is post-processed, since no further query runs.
        cmd.Connection.Close()

        ' The assembled text goes through checkRowSettings with the eighteen-column width string,
        ' and the result is trimmed before it is returned.
        reportRPT_General = checkRowSettings(reportRPT_General, columnRowWidth).Trim

        Return reportRPT_General

    End Function


End Class
