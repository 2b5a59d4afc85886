' Builds three printable reports as plain strings in a layout markup: marker lines such as
' "~~column size~~", "~~line~~" and "~~font style~~" set the layout, and the other lines are rows
' with one cell per pipe-separated field. The first report lists stock-level alerts for the
' current location. The second lists open locker entries grouped by locker number. The third is a
' pivot of prepaid credit usage by day, terminal and customer group. Each builder gets a command
' from db.getCmd, opens its connection, runs its queries and closes the connection before
' returning. Header settings come from WELSALIXAdmin3x, and the location and company ids come from
' welsalix3x.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Math
Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Returns two sections for the current location, excluding the items named by the PREPAID_ITEM
    ''' and REDEMPTION_ITEM settings: items at or below their reorder level, and items at or above
    ''' their maximum level.
    ''' </summary>
    Function prepareStockSummaryAlert() As String
        Dim ret As String = ""

        ret &= " " & vbNewLine
        ret &= "~~header start~~" & vbNewLine
        ret &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
        ret &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine
        If WELSALIXAdmin3x.varReportImageCustom = True Then
            ret &= "~~corporate report logo~~" & vbNewLine
        End If
        Dim locaddress As String = ""
        'print address
        Dim hdaddress As String = ""
        ' The tax line is added only when a GST number is set; otherwise hdaddress stays empty and
        ' the header just ends with a blank line.
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            hdaddress = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If

        ' With a custom header, only the non-empty header lines are emitted, so unset lines leave
        ' no gaps, and the tax line follows them.
        If WELSALIXAdmin3x.varReportHeaderCustom = True Then
            Dim customheader As String = ""
            If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                customheader &= WELSALIXAdmin3x.varReportHeader1 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                customheader &= WELSALIXAdmin3x.varReportHeader2 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                customheader &= WELSALIXAdmin3x.varReportHeader3 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                customheader &= WELSALIXAdmin3x.varReportHeader4 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                customheader &= WELSALIXAdmin3x.varReportHeader5 & vbNewLine
            End If
            If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                customheader &= WELSALIXAdmin3x.varReportHeader6 & vbNewLine
            End If
            ret &= customheader & hdaddress & vbNewLine
        Else
            ret &= welsalix3x.headeraddr & hdaddress & vbNewLine
        End If

        ret &= locaddress & vbNewLine

        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""

        ' These settings supply item ids to leave out of the alert. A null setting is replaced by
        ' an empty string so that each parameter always carries a value.
        Dim cmdstr As String = welsalix3x.getConfigPara("PREPAID_ITEM")
        Dim cmdstr2 As String = welsalix3x.getConfigPara("REDEMPTION_ITEM")
        ' An item qualifies when its price row at this location has a positive max or reorder
        ' level. COALESCE turns unset levels into 0, so an item with neither level set never
        ' appears. DISTINCT drops repeated item and location combinations.
        sql = "select distinct i.itemuuid, i.itemcode, COALESCE(ip.max_level,0) as max_level, COALESCE(ip.reorder_level,0) as reorder_level, il.locname from inventoryitem i, itemprice ip,inventorylocation il where (COALESCE(ip.max_level,0) > 0 or COALESCE(ip.reorder_level,0) > 0) and i.itemuuid = ip.itemuuid and il.locuuid = ip.locuuid and il.locuuid=@locuuid AND i.itemuuid != @prepaiditem AND i.itemuuid != @redemptionitem order by i.itemcode;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@locuuid", If(welsalix3x.locuuid, ""))
        cmd.Parameters.AddWithValue("@prepaiditem", If(cmdstr, ""))
        cmd.Parameters.AddWithValue("@redemptionitem", If(cmdstr2, ""))
        Dim r As SqlDataReader = cmd.ExecuteReader()
        Dim reportheader As String = ""
        ' A wide title column followed by a narrow empty one; the trailing pipe in the title row
        ' supplies that second cell.
        reportheader &= "~~column size~~700|110" & vbNewLine
        reportheader &= "~~font style~~bold~~font size~~9" & vbNewLine
        reportheader &= "Stock Reorder Level Alert|" & vbNewLine
        reportheader &= "~~line~~" & vbNewLine
        ' Five widths, one for each of the five fields written per alert row below.
        reportheader &= "~~column size~~80|205|285|120|120" & vbNewLine
        reportheader &= "~~font style~~default~~font size~~8" & vbNewLine
        reportheader &= "No|Location|Item|Reorder Level|On Hand" & vbNewLine
        reportheader &= "~~line~~" & vbNewLine
        Dim reportcontent As String = ""
        Dim total As String = ""
        Dim count As Integer = 0
        Dim reportheader2 As String = ""
        reportheader2 &= "~~column size~~700|110" & vbNewLine
        reportheader2 &= "~~font style~~bold~~font size~~9" & vbNewLine
        reportheader2 &= "Stock Maximum Alert|" & vbNewLine
        reportheader2 &= "~~line~~" & vbNewLine
        reportheader2 &= "~~column size~~80|205|285|120|120" & vbNewLine
        reportheader2 &= "~~font style~~default~~font size~~8" & vbNewLine
        reportheader2 &= "No|Location|Item|Maximum Level|On Hand" & vbNewLine
        reportheader2 &= "~~line~~" & vbNewLine
        Dim reportcontent2 As String = ""
        Dim total2 As String = ""
        Dim count2 As Integer = 0
        ' On-hand stock comes from getOnHand, one query per row, rather than from this reader.
        While r.Read
            Dim itemid As String = r("itemuuid")
            Dim itemcode As String = r("itemcode")
            Dim location As String = r("locname")
            Dim onhand As Double = getOnHand(itemid)
            ' The levels are held as strings, so the comparisons below depend on VB converting the
            ' text to a number before comparing it with the Double onhand.
            Dim max_level As String = r("max_level")
            Dim reorder_level As String = r("reorder_level")
            ' Maximum alert when stock has reached the level. For example, max 50 and on hand 60
            ' gives 50 <= 60, so the item is listed; a max of 0 is never listed.
            If max_level > 0 And max_level <= onhand Then
                count2 += 1
                reportcontent2 = reportcontent2 & count2.ToString & "|" & location & "|" & itemcode & "|" & max_level.ToString & "|" & onhand.ToString & vbNewLine
                reportcontent2 &= "~~dashline~~" & vbNewLine
            End If
            ' Reorder alert when stock is at or below the level. For example, reorder 20 and on
            ' hand 20 is listed. One item can appear in both sections: with max 10, reorder 20 and
            ' on hand 15, both tests pass.
            If reorder_level > 0 And reorder_level >= onhand Then
                count += 1
                reportcontent = reportcontent & count.ToString & "|" & location & "|" & itemcode & "|" & reorder_level.ToString & "|" & onhand.ToString & vbNewLine
                reportcontent &= "~~dashline~~" & vbNewLine
            End If
        End While
        r.Close()
        total &= "~~column size~~700|110" & vbNewLine
        total &= "Total item need to re-order " & count.ToString & "|" & vbNewLine
        total2 &= "~~column size~~700|110" & vbNewLine
        total2 &= "Total item reaching maximum receive level " & count2.ToString & "|" & vbNewLine
        cmd.Connection.Close()
        ' Output order is the reorder section and its count, then an empty line, then the maximum
        ' section and its count.
        Return reportheader &
         reportcontent &
         total &
         "~~emptyline~~" & vbNewLine &
         reportheader2 &
         reportcontent2 &
         total2
    End Function

    ''' <summary>
    ''' Returns the cached on-hand quantity of one item at the current location, or 0 when nothing
    ''' qualifies.
    ''' </summary>
    Private Function getOnHand(ByVal itemuuid As String) As Double
        Dim ls As Object

        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String
        Dim r As Double = 0

        Dim sqlOnHandLoc As String

        ' The subquery sums every cache row for the item at this location, and COALESCE gives 0
        ' when there are none. It echoes the item id so the outer query can join on it.
        sqlOnHandLoc = "Select @itemuuid as itemuuid, COALESCE(Sum(oh.onhand), 0) as onhand From inventoryitem_onhand_cache oh " &
                        "Where oh.locuuid = @locuuid and oh.itemuuid=@itemuuid"
        ' The outer query requires the item to belong to the company and to have a price row that
        ' covers this location (own location or allbranch) and is not offline '3'. Several
        ' matching price rows repeat the same on-hand value, so MAX per item collapses them into
        ' one.
        sql = "Select COALESCE(max(on_q.onhand), 0) as onhand  From inventoryitem i left join (" & sqlOnHandLoc & ") as on_q on on_q.itemuuid= i.itemuuid " &
        " Left Join itemprice p On i.itemuuid = p.itemuuid  where i.companyid=@companyid and (p.locuuid=@locuuid or p.allbranch=1) and (p.offline <> '3' or p.offline is null) and i.itemuuid=@itemuuid group by i.itemuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@locuuid", If(welsalix3x.locuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        ls = cmd.ExecuteScalar
        ' If no row qualifies, ExecuteScalar returns Nothing rather than DBNull, and CDbl(Nothing)
        ' also yields 0.
        If Not IsDBNull(ls) Then
            r = CDbl(ls)
        End If
        cmd.Connection.Close()
        Return r
    End Function

    ''' <summary>
    ''' Works in two passes. It first collects the distinct locker numbers that have open entries,
    ''' then writes a table and a quantity total for each one, reusing the same command and
    ''' connection throughout.
    ''' </summary>
    Function prepareLockerContentByLockerNo(ByVal rpt_type As rptType_selection) As String
        Dim locker_list As String = ""
        Dim ret As String = ""

        ret &= " " & vbNewLine
        ret &= "~~header start~~" & vbNewLine
        ret &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
        ret &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine
        If WELSALIXAdmin3x.varReportImageCustom = True Then
            ret &= "~~corporate report logo~~" & vbNewLine
        End If

        Dim dict As Dictionary(Of String, String) = New Dictionary(Of String, String)()

        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        ' An entry counts as open when date_end is empty, null or has a year before 2010. GROUP BY
        ' gives one row per locker number.
        cmd.CommandText = "Select cl.locker_no as locker_no from customer_locker cl " &
            "Left Join inventoryitem i On cl.itemuuid = i.itemuuid " &
            "Left Join customer On cl.customeruuid = customer.customeruuid " &
            "Where  cl.companyid = @companyid AND (cl.date_end = '' OR cl.date_end is null OR DATEPART(year, cl.date_end) < '2010' ) Group by cl.locker_no; "
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        Dim r As SqlDataReader = cmd.ExecuteReader()
        While (r.Read())
            ' Key and value are the same locker number; the key later drives the locker filter.
            dict.Add(r("locker_no").ToString, r("locker_no").ToString)
        End While
        r.Close()

        For Each kvp As KeyValuePair(Of String, String) In dict
            ' Each locker gets a bold heading line, then a seven-column table header that ends
            ' with "~~header end~~".
            ret &= "~~column size~~|" & vbNewLine
            ret &= "~~alignDef~~L|" & vbNewLine
            ret &= "~~font style~~bold" & vbNewLine
            ret &= "Locker No. : " & kvp.Value & vbNewLine
            ret &= "~~column size~~40|140|80|50|160|160|180" & vbNewLine
            ret &= "~~alignDef~~C|L|L|C|R|R|R" & vbNewLine
            ret &= "~~line~~" & vbNewLine
            ' Seven flags, one for each table column. The matching "~~straightline_end~~" comes
            ' after the rows.
            ret &= "~~straightline_start~~1|1|1|1|1|1|1" & vbNewLine
            ret &= "NO|CUSTOMER|ITEM|QTY|START DATE|EXPIRED DATE|REMARK" & vbNewLine
            ret &= "~~font style~~default" & vbNewLine
            ret &= "~~line~~" & vbNewLine
            ret &= "~~header end~~" & vbNewLine
            Dim leftClauseLocker As String = ""

            ' An empty key stands for lockers with no number. Both null and '' have to be matched
            ' explicitly, because a plain comparison with '' would miss the nulls.
            If kvp.Key <> "" Then
                leftClauseLocker = " and cl.locker_no=@locker_no "
            Else
                leftClauseLocker = " and (cl.locker_no is null or cl.locker_no = '') "
            End If

            cmd.CommandText = "Select cl.customeruuid,cl.lockeruuid,cl.qty,cl.date_start,cl.date_expiry,cl.remark,COALESCE(cl.date_end,'') as date_end,customer.comname, i.itemcode " &
            "From customer_locker cl " &
            "Left Join inventoryitem i On cl.itemuuid = i.itemuuid " &
            "Left Join customer On cl.customeruuid = customer.customeruuid " &
            "Where  cl.companyid = @companyid  " & leftClauseLocker & "  AND (cl.date_end = '' OR cl.date_end is null OR DATEPART(year, cl.date_end) < '2010' ) order by customer.comname; "
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            ' The command is reused for every locker, so the previous parameters are cleared
            ' before adding @companyid again, which would otherwise be a duplicate name.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            ' @locker_no is added even when the empty-key clause does not reference it.
            cmd.Parameters.AddWithValue("@locker_no", If(kvp.Key, ""))
            Dim r1 As SqlDataReader = cmd.ExecuteReader()
            Dim number As Integer = 1
            While (r1.Read())
                ' Single quotes are stripped from every cell value before it is written.
                Dim customer As String = r1("comname").ToString.Replace("'", "")
                Dim qty As String = r1("qty").ToString.Replace("'", "")
                Dim date_start As String = r1("date_start").ToString.Replace("'", "")
                Dim date_end As String = r1("date_expiry").ToString.Replace("'", "")
                Dim remark As String = r1("remark").ToString.Replace("'", "")
                Dim itemcode As String = r1("itemcode").ToString.Replace("'", "")

                ' Each line feed in a remark starts a new printed row, and six leading pipes push
                ' the continuation into the seventh (REMARK) column. For example, "a" LF "b"
                ' becomes "a", CRLF, "||||||b".
                remark = remark.Replace(vbLf, vbCrLf & "||||||")
                ret &= number & "|" _
                        & customer & "|" _
                        & itemcode & "|" _
                        & qty.ToString & "|" _
                        & date_start & "|" _
                        & date_end & "|" _
                        & remark & vbNewLine
                ret &= "~~dashline~~" & vbNewLine
                number += 1
            End While
            r1.Close()

            ret &= "~~straightline_end~~1|1|1|1|1|1|1" & vbNewLine
            ret &= "~~column size~~205|" & vbNewLine
            ret &= "~~alignDef~~L|" & vbNewLine
            ' The total uses the same locker and open-entry filters as the row query. It is
            ' grouped by locker_no, and only the first row read is printed.
            cmd.CommandText = "SELECT sum(cl.qty) as totalQty FROM customer_locker cl " &
            "LEFT JOIN inventoryitem i ON cl.itemuuid = i.itemuuid " &
            "LEFT JOIN customer ON cl.customeruuid = customer.customeruuid " &
            "Where  cl.companyid = @companyid  " & leftClauseLocker & "  AND (cl.date_end = '' OR cl.date_end IS NULL OR DATEPART(year, cl.date_end) < '2010' ) GROUP BY cl.locker_no "
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            Dim totalLeftQty As SqlDataReader = cmd.ExecuteReader()
            totalLeftQty.Read()
            ret &= "Total Item Left in Locker : |" & totalLeftQty("totalQty").ToString & vbNewLine
            ret &= "~~column size~~|" & vbNewLine & vbNewLine
            totalLeftQty.Close()
        Next


        cmd.Connection.Close()

        ' The page footer block repeats the straight-line end marker for the seven columns.
        ret &= "~~pagefooter_start~~" & vbNewLine
        ret &= "~~straightline_end~~1|1|1|1|1|1|1" & vbNewLine
        ret &= "~~pagefooter_end~~" & vbNewLine

        Return ret
    End Function

    ''' <summary>
    ''' Writes a date-by-column grid. Each data column is one terminal and customer group pair, and
    ''' each cell holds the prepaid credit used that day; a total row comes last.
    ''' </summary>
    Function preparePrepaidReportByTerminalAndCustomerGroup(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection) As String
        ' These formatted strings appear in the header and are also passed as the query's date
        ' bounds.
        Dim dt_from_condition As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim dt_to_condition As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")
        Dim ret As String = ""

        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            ret &= " " & vbNewLine
            ret &= "~~header start~~" & vbNewLine
            ' This report uses the 80mm printer margins, not the A4 margins used above.
            ret &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbNewLine
            ret &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbNewLine
            If WELSALIXAdmin3x.varReportHeaderCustom = True Then
                Dim customheader As String = ""
                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    customheader &= WELSALIXAdmin3x.varReportHeader1 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    customheader &= WELSALIXAdmin3x.varReportHeader2 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    customheader &= WELSALIXAdmin3x.varReportHeader3 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    customheader &= WELSALIXAdmin3x.varReportHeader4 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    customheader &= WELSALIXAdmin3x.varReportHeader5 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    customheader &= WELSALIXAdmin3x.varReportHeader6 & vbNewLine
                End If
                ret &= customheader & vbNewLine
            Else
                ret &= welsalix3x.headeraddr & vbNewLine
            End If

            ret &= "~~column size~~" & vbNewLine
            ret &= "~~font style~~bold~~font size~~8" & vbNewLine
            ret &= "~~line~~" & vbNewLine
            ret &= "Prepaid Usage By Terminal And Customer Group " & vbNewLine
            ret &= "~~font style~~default~~font size~~8" & vbNewLine
            ret &= "From " & dt_from_condition & vbNewLine
            ret &= "To " & dt_to_condition & vbNewLine
            ret &= "~~line~~" & vbNewLine
            ret &= "~~header end~~" & vbNewLine
        End If

        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        ret &= "~~column size~~300|180|300" & vbNewLine
        ret &= "~~column size~~150||||" & vbNewLine
        ret &= "~~alignDef~~C|C|C|C|C" & vbNewLine
        ret &= "~~font style~~default" & vbNewLine

        Dim tsqlStr As String = ""
        ' Truncates insertdate to midnight, so grouping by it buckets transactions per day. A
        ' 15:30 and a 09:00 transaction on the same day share one bucket.
        tsqlStr = "DATEADD(dd, DATEDIFF(dd, 0, cct.insertdate), 0)"

        ' Usage is stored as negative credit, so only rows with credit < 0 are summed and the sum
        ' is negated. For example, -5 and -3 give 8. Left joins keep transactions that have no
        ' terminal or group; those show up as empty names.
        cmd.CommandText = "SELECT " & tsqlStr & " AS DATE, " &
            "sum(cct.credit) * -1 AS credits, " &
            "max(p.terminal_no) AS terminal_no, " &
            "max(cg.groupname) AS groupname " &
            "FROM cust_credit_trans cct " &
            "LEFT JOIN pos p ON p.posuuid = cct.priceuuid " &
            "LEFT JOIN customer_group_matrix cgm ON cgm.customeruuid = cct.customeruuid and (cgm.offline is null or cgm.offline != '3') " &
            "LEFT JOIN customer_group cg ON cg.groupuuid = cgm.groupuuid " &
            "WHERE cct.insertdate >= @datefrom AND cct.insertdate <= @dateto and cct.credit < 0 " &
            "GROUP BY " & tsqlStr & ", p.terminal_no, cg.groupname;"
        cmd.Parameters.AddWithValue("@datefrom", dt_from_condition)
        cmd.Parameters.AddWithValue("@dateto", dt_to_condition)
        Dim r As SqlDataReader = cmd.ExecuteReader()

        ' The first three dictionaries collect each distinct terminal, date and group name, with
        ' the value 1 as a placeholder. The cell dictionary is keyed by date, terminal and group
        ' concatenated with no separator.
        Dim dict_terminal_no As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)()
        Dim dict_date As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)()
        Dim dict_groupname As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)()
        Dim dict_cred_sum_by_date_terminal_group As Dictionary(Of String, Double) = New Dictionary(Of String, Double)()
        Dim dict_cred_sum_by_terminal_group As Dictionary(Of String, Double) = New Dictionary(Of String, Double)()
        While r.Read()
            If dict_terminal_no.ContainsKey(r("terminal_no").ToString) = False Then
                dict_terminal_no.Add(r("terminal_no").ToString, 1)
            End If
            If dict_date.ContainsKey(r("DATE").ToString) = False Then
                dict_date.Add(r("DATE").ToString, 1)
            End If
            If dict_groupname.ContainsKey(r("groupname").ToString) = False Then
                dict_groupname.Add(r("groupname").ToString, 1)
            End If
            ' Only the first value seen for a key is kept. Val reads the leading number from the
            ' credits text.
            If dict_cred_sum_by_date_terminal_group.ContainsKey(r("DATE").ToString & r("terminal_no").ToString & r("groupname").ToString) = False Then
                dict_cred_sum_by_date_terminal_group.Add(r("DATE").ToString & r("terminal_no").ToString & r("groupname").ToString, Val(r("credits").ToString))
            End If
        End While
        r.Close()
        cmd.Connection.Close()

        ' Column layout for the first header row: 150 for the date column, then one unspecified
        ' width for each terminal.
        ret &= "~~column size~~150"
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            ret &= "|"
        Next
        ret &= vbNewLine
        ret &= "~~straightline_start~~1"
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            ret &= "|1"
        Next
        ret &= vbNewLine
        ' The first header row leaves the date cell empty and names each terminal once.
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            ret &= "|" & kvp1.Key
        Next

        ret &= vbNewLine
        ret &= "~~line~~" & vbNewLine
        ret &= "~~straightline_end~~1"
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            ret &= "|1"
        Next
        ret &= vbNewLine

        ' The second header level has one column per terminal and group pair. For example, 2
        ' terminals and 3 groups give 6 cells after the date column.
        ret &= "~~column size~~150"
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            For Each kvp2 As KeyValuePair(Of String, Integer) In dict_groupname
                ret &= "|"
            Next
        Next
        ret &= vbNewLine
        ret &= "~~straightline_start~~1"
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            For Each kvp2 As KeyValuePair(Of String, Integer) In dict_groupname
                ret &= "|1"
            Next
        Next
        ret &= vbNewLine
        ' Group names repeat under each terminal in the same nested order that the data and total
        ' rows use, so every cell lines up under its heading.
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            For Each kvp2 As KeyValuePair(Of String, Integer) In dict_groupname
                ret &= "|" & kvp2.Key
            Next
        Next

        ret &= vbNewLine
        ret &= "~~line~~" & vbNewLine

        ' The date key is the string form of the DATE column, converted back to a Date here so it
        ' can be reformatted for display.
        For Each kvp As KeyValuePair(Of String, Integer) In dict_date
            Dim d As Date = kvp.Key
            ret &= d.ToString("dd MMM yyyy")
            For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
                For Each kvp2 As KeyValuePair(Of String, Integer) In dict_groupname

                    ' A missing combination prints 0. A present one is printed and added to that
                    ' terminal and group's running total for the Total row.
                    If dict_cred_sum_by_date_terminal_group.ContainsKey(kvp.Key & kvp1.Key & kvp2.Key) = True Then
                        Dim dval As Double = dict_cred_sum_by_date_terminal_group(kvp.Key & kvp1.Key & kvp2.Key)
                        ret &= "|" & dval.ToString
                        If dict_cred_sum_by_terminal_group.ContainsKey(kvp1.Key & kvp2.Key) = False Then
                            dict_cred_sum_by_terminal_group.Add(kvp1.Key & kvp2.Key, dval)
                        Else
                            dict_cred_sum_by_terminal_group(kvp1.Key & kvp2.Key) += dval
                        End If
                    Else
                        ret &= "|0"
                    End If

                Next
            Next
            ret &= vbNewLine
            ret &= "~~dashline~~" & vbNewLine
        Next

        ' The Total row walks the same terminal-then-group order, and 0 is printed for pairs that
        ' never had usage.
        ret &= "Total"
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            For Each kvp2 As KeyValuePair(Of String, Integer) In dict_groupname

                If dict_cred_sum_by_terminal_group.ContainsKey(kvp1.Key & kvp2.Key) = True Then
                    Dim dval As Double = dict_cred_sum_by_terminal_group(kvp1.Key & kvp2.Key)
                    ret &= "|" & dval.ToString
                Else
                    ret &= "|0"
                End If

            Next
        Next
        ret &= vbNewLine
        ret &= "~~line~~" & vbNewLine

        ' Closes the vertical lines, with one flag for the date column and one for each terminal
        ' and group column.
        ret &= "~~straightline_end~~1"
        For Each kvp1 As KeyValuePair(Of String, Integer) In dict_terminal_no
            For Each kvp2 As KeyValuePair(Of String, Integer) In dict_groupname
                ret &= "|1"
            Next
        Next
        ret &= vbNewLine

        Return ret
    End Function

End Class
