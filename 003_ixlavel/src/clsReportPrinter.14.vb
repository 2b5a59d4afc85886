' Builds the text of several printable reports and computes discount figures from SQL Server
' tables. Each report is one string of marker lines such as ~~header start~~, ~~line~~ and
' ~~dashline~~, with pipe-separated columns. Each method opens its command's connection, reads
' rows and closes it before returning. The receive list hands back its text, row count and
' progress through ByRef arguments; the other reports return their string. The two discount
' helpers add a caller's WHERE fragment to a fixed query and add up one discount per sale; the
' staff variant keeps its results in a dictionary the caller owns.
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports MySql.Data.MySqlClient

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Returns the total extra discount credited to one staff member, or to lines with no staff
    ''' when adminuuid is empty. Each sale's payment discount is split evenly among the staff who
    ''' served it. Results are cached in cachedExtraDisc under strWhere &amp; "_" &amp; adminuuid.
    ''' For example, strWhere " and p.x=1 " with adminuuid "A" gives the key " and p.x=1 _A". A
    ''' repeated call with the same pair returns without running a query. The caller must keep the
    ''' same dictionary between calls for the cache to have any effect.
    ''' </summary>
    Private Function getServiceByExtraDiscount(ByVal strWhere As String, adminuuid As String, ByRef cachedExtraDisc As Dictionary(Of String, Double)) As Double
        If cachedExtraDisc.ContainsKey(strWhere & "_" & adminuuid) Then
            Return cachedExtraDisc(strWhere & "_" & adminuuid)
        End If
        ' The cache is checked before this point, so a cache hit never opens a connection.
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()

        Dim adminsql As String = ""
        ' An empty adminuuid adds no parameter. It matches detail lines whose service-by row has a
        ' null or empty adminuuid.
        If adminuuid <> "" Then
            adminsql = " and dsb.adminuuid = @adminuuid "
            cmd.Parameters.AddWithValue("@adminuuid", adminuuid)
        Else
            adminsql = " and (dsb.adminuuid is null or dsb.adminuuid = '') "
        End If
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))

        Dim sql As String = ""
        ' strWhere is placed verbatim between the staff clause and "group by". It must start with
        ' a connective such as "and" and end with a space. Each result row is one (staff, sale)
        ' group. MAX stops the payment discount being repeated once per joined detail row. dsb1
        ' counts the distinct staff per sale. The inner query groups by staff and sale, then
        ' counts those groups per sale. For example, a discount of 30 on a sale served by 3 staff
        ' yields 10. Sales missing from the pos_uuid table get no dsb1 row, so they divide by 1.
        sql = "Select COALESCE(max(ppay.discount), 0)/coalesce(max(dsb1.servicebycount), 1) As extra_disc " &
        "From pos p " &
        "Left Join pos_payment ppay On p.posuuid = ppay.posuuid " &
        "Left Join posdetail posdtl On p.posuuid = posdtl.posuuid " &
        "Left Join pos_detail_ext ext On posdtl.posdetailuuid = ext.posdtluuid " &
        "Left Join admin a On ext.adminuuid = a.adminuuid " &
        "Left Join doc_service_by dsb On dsb.posdtluuid = posdtl.posdetailuuid " &
        "LEFT JOIN (select count(servicebycount) as servicebycount, posuuid from (SELECT count(aaa.adminuuid) AS servicebycount, ccc.posuuid " &
        "FROM doc_service_by aaa INNER JOIN posdetail bbb ON bbb.posdetailuuid = aaa.posdtluuid INNER join pos ccc on ccc.posuuid = bbb.posuuid " &
        "where bbb.posuuid in (select pos_uuid from pos_uuid) GROUP BY aaa.adminuuid, ccc.posuuid) ab group by posuuid) dsb1 ON dsb1.posuuid = posdtl.posuuid " &
        "Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & adminsql & strWhere &
        "group by dsb.adminuuid, ppay.posuuid"
        cmd.CommandText = sql
        Dim r As SqlDataReader = cmd.ExecuteReader()
        Dim extra_disc As Double = "0.00"
        ' Val turns an empty or non-numeric value into 0, so such rows add nothing to the sum.
        While r.Read()
            extra_disc += Val(r.Item("extra_disc").ToString)
        End While
        cmd.Connection.Close()
        ' A zero total is cached too. Add cannot meet a duplicate here because the key was checked
        ' at entry.
        cachedExtraDisc.Add(strWhere & "_" & adminuuid, extra_disc)
        Return extra_disc
    End Function

    ''' <summary>
    ''' Returns the total extra discount over sales for one customer. An empty customeruuid selects
    ''' sales with a null or '0' customer. The discount is not split, and there is no cache, so
    ''' every call runs the query. strWhere follows the same placement rule as in the staff variant.
    ''' </summary>
    Private Function getCustomerExtraDiscount(ByVal strWhere As String, customeruuid As String) As Double
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()

        Dim customersql As String = ""
        If customeruuid <> "" Then
            customersql = " and c.customeruuid = @customeruuid "
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
        Else
            customersql = " and (c.customeruuid is null or c.customeruuid = '0') "
        End If
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))

        Dim sql As String = ""
        ' The query groups by customer and sale. Joining posdetail repeats the payment row once
        ' per line, so MAX is used instead of SUM to count each sale's discount once.
        sql = "Select COALESCE(max(ppay.discount), 0) As extra_disc " &
        "From pos p " &
        "Left Join pos_payment ppay On p.posuuid = ppay.posuuid " &
        "Left Join posdetail posdtl On p.posuuid = posdtl.posuuid " &
        "Left Join customer c On p.customeruuid = c.customeruuid " &
        "Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & customersql & strWhere &
        "group by c.customeruuid, ppay.posuuid"
        cmd.CommandText = sql
        Dim r As SqlDataReader = cmd.ExecuteReader()
        Dim extra_disc As Double = "0.00"
        While r.Read()
            extra_disc += Val(r.Item("extra_disc").ToString)
        End While
        cmd.Connection.Close()
        Return extra_disc
    End Function

    ''' <summary>
    ''' Lists receipts and inventory transactions between dtFrom and dtTo for every item row in dt.
    ''' Column 5 of dt is used as the item uuid, column 1 as the name and column 4 as the
    ''' manufacturer code. The result is not returned. reportTotal receives the item count and
    ''' reportProgress rises by one per item. At the end, reportRunning becomes False and reportData
    ''' holds the finished text.
    ''' </summary>
    Public Sub prepareReceiveAdjustList(rpt_type As rptType_selection, ByRef dt As DataTable, ByVal dtFrom As Date, ByVal dtTo As Date, ByRef reportRunning As Boolean, ByRef reportData As String, ByRef reportTotal As Integer, ByRef reportProgress As Integer)
        Dim raw_data As String = ""
        Dim gstNoStr As String = ""
        ' The tax-number line is added only when a GST number is configured. Otherwise gstNoStr
        ' stays empty and only the line break follows the header.
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            gstNoStr = WELSALIXAdmin3x.varTaxLabelLong & ": " & WELSALIXAdmin3x.varGSTNo
        End If

        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""

        sql = "~~header start~~" & vbCrLf
        If WELSALIXAdmin3x.varReportImageCustom = True Then
            sql = sql & "~~corporate report logo~~" & vbCrLf
        End If
        If WELSALIXAdmin3x.varReportHeaderCustom Then
            Dim headerstr As String = ""
            If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                headerstr = headerstr & WELSALIXAdmin3x.varReportHeader1 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                headerstr = headerstr & WELSALIXAdmin3x.varReportHeader2 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                headerstr = headerstr & WELSALIXAdmin3x.varReportHeader3 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                headerstr = headerstr & WELSALIXAdmin3x.varReportHeader4 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                headerstr = headerstr & WELSALIXAdmin3x.varReportHeader5 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                headerstr = headerstr & WELSALIXAdmin3x.varReportHeader6 & vbCrLf
            End If

            sql = sql & headerstr & gstNoStr & vbCrLf
        Else
            sql = sql & welsalix3x.headeraddr & gstNoStr & vbCrLf
        End If
        ' Val turns a non-numeric branch id into 0 before the branch name lookup.
        sql = sql & "Receive list " & Date.Now.ToString("yyyy-MM-dd") & " for " & welsalix3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID()))) & "|Page ~~page count~~" & vbCrLf
        sql = sql & "~~header end~~" & vbCrLf
        reportTotal = dt.Rows.Count
        Dim total_amount As Double = 0
        For i As Integer = 0 To dt.Rows.Count - 1
            ' Progress counts every item, including items that later print nothing because they
            ' have no rows.
            reportProgress = reportProgress + 1

            Dim mfgcode As String = dt.Rows(i).Item(5).ToString
            Dim itemName As String = dt.Rows(i).Item(1).ToString
            Dim ItemMfgCode As String = dt.Rows(i).Item(4).ToString

            ' Both ranges include the whole of dtTo up to 23:59:59. The receipt range starts at
            ' midnight of dtFrom. The transaction range compares against the bare dtFrom date.
            Dim cndatereceive As String = " recv.datereceive >='" & dtFrom.ToString("yyyy-MM-dd") & " 00:00:00' and recv.datereceive <='" & dtTo.ToString("yyyy-MM-dd") & " 23:59:59'"
            Dim cntransaction As String = " t.transactiondate >='" & dtFrom.ToString("yyyy-MM-dd") & "' and t.transactiondate <='" & dtTo.ToString("yyyy-MM-dd") & " 23:59:59'"

            ' The same command is reused for every item. Clearing the parameters stops a second
            ' @itemuuid or @companyid from being added on the next pass.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@itemuuid", mfgcode)
            cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            ' The UNION ALL combines receipt rows, which have an empty extra column, with
            ' transaction rows. A transaction takes its cost from the linked sale line when that
            ' cost is positive, and from its own itemprice otherwise. Its extra column is the
            ' matching adjustment description. Rows whose offline value is 3 are excluded from
            ' both halves.
            cmd.CommandText = "Select recv.itemuuid as itemuuid, recv.locuuid as locuuid, recv.companyid as companyid, recv.itemqty as itemqty, recv.itemcost as itemcost, " &
             " SUBSTRING(CONVERT(NVARCHAR(50), recv.datereceive, 20), 1, 10) As datereceive, recv.recnotes  as [desc], '' as extra" &
             " From invreceive recv where (recv.offline is null or recv.offline <>3) and recv.itemuuid = @itemuuid and recv.companyid=@companyid and " & cndatereceive &
             " UNION ALL " &
             "Select t.itemuuid as itemuuid,t.locuuid as locuuid, t.companyid as companyid, t.itemqty as itemqty, case when coalesce(pd.itemcost, 0) > 0 then pd.itemcost else t.itemprice end as itemcost,SUBSTRING(CONVERT(NVARCHAR(50), t.transactiondate, 20), 1, 10) As datereceive, t.description as [desc], coalesce(ia.description, '') as extra " &
             " From inventoryitem_transaction t left join posdetail pd on pd.posdetailuuid = t.refuuid1 left join inventoryitem_adjust ia on ia.adjustuuid = t.refuuid and ia.itemuuid = t.itemuuid " &
             "where (t.offline is null or t.offline <>3) and t.itemuuid = @itemuuid and (t.offline != '3' or t.offline is null) and t.companyid=@companyid and " & cntransaction

            ' The text returned by tsql_mysql.t_my_select replaces the command text before
            ' execution.
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            Dim r1 As SqlDataReader = cmd.ExecuteReader()
            Dim no As Integer = 0
            Dim qty As Integer = 0

            ' An item's block, with its heading, column titles and totals, is written only when
            ' the query returned rows. Items with no movement in the range leave no trace in the
            ' report.
            If (r1.HasRows) Then

                sql = sql & "MfgCode : " & ItemMfgCode & vbCrLf
                sql = sql & "Item : " & itemName & "    " & Date.Now.ToString("yyyy-MM-dd") & vbCrLf
                sql = sql & "~~line~~" & vbCrLf
                sql = sql & " " & vbCrLf
                sql = sql & "~~column size~~||||||" & vbCrLf
                sql = sql & "No|Date|Desc|Qty|Cost|Sub Total|Extra Notes" & vbCrLf
                sql = sql & "~~line~~" & vbCrLf
                sql = sql & "~~header end~~" & vbCrLf

                Dim totalamountitem As Double = 0
                Dim strqty As String
                Dim strdate As String
                Dim strdesc As String
                Dim strcost As String
                Dim strsubcost As String
                Dim strextra As String
                While r1.Read()
                    strqty = r1.Item("itemqty").ToString
                    strdesc = r1.Item("desc").ToString
                    strdate = r1.Item("datereceive").ToString
                    ' itemcost is treated as the line amount. It is kept as the sub total, and the
                    ' unit cost shown is derived from it by dividing by the quantity.
                    strcost = Val(r1.Item("itemcost")).ToString("0.00")
                    strsubcost = strcost
                    ' strqty is a string, so these comparisons convert it to a number. Example:
                    ' itemcost 50 with qty -5 gives sub total -50 and cost -10.00. The same cost
                    ' with qty 5 gives 50 and 10.00. A zero quantity shows cost 0 rather than
                    ' dividing by zero.
                    If strqty < 0 Then
                        strsubcost = strsubcost * -1
                    End If
                    If strqty = 0 Then
                        strcost = 0
                    Else
                        strcost = (Val(strcost) / Val(strqty)).ToString("0.00")
                    End If
                    strextra = r1.Item("extra").ToString


                    sql = sql & (no + 1).ToString & "|" & strdate & "|" & strdesc & "|" & strqty & "|" & strcost & "|" & strsubcost & "|" & strextra & vbCrLf
                    sql = sql & "~~dashline~~" & vbCrLf

                    ' qty and totalamountitem build the per-item totals row. totalamountitem adds
                    ' the signed sub totals, so outgoing movements reduce it.
                    qty = CInt(qty + Val(strqty))

                    totalamountitem = totalamountitem + Val(strsubcost)
                    no = no + 1
                End While
                r1.Close()
                sql = sql & "~~Double line~~" & vbCrLf
                ' The empty cells place the quantity under Qty and the amount under Sub Total.
                sql = sql & "Total|||" & qty.ToString & "||" & totalamountitem & "|" & vbCrLf
                sql = sql & " " & vbCrLf
                ' The grand total adds up the per-item totals of the items that had rows.
                total_amount = total_amount + totalamountitem
            End If
            ' The reader must be closed before the next ExecuteReader on the same connection. This
            ' second Close also covers items that returned no rows, and closing an already closed
            ' reader is allowed.
            r1.Close()


        Next
        cmd.Connection.Close()
        sql = sql & "~~Double line~~" & vbCrLf
        ' The five separators put the grand total in the Sub Total column.
        sql = sql & "Total Receive Cost|||||" & total_amount.ToString("0.00") & "|" & vbCrLf

        reportRunning = False
        reportData = sql
    End Sub

    ''' <summary>
    ''' Formats every row of dt as a numbered inventory line and runs no query. Columns 1 to 6 of dt
    ''' hold name, description, category, full category, manufacturer code and price. Val turns a
    ''' non-numeric price into 0.00.
    ''' </summary>
    Public Function prepareInventoryList(rpt_type As rptType_selection, ByRef dt As DataTable) As String
        Dim raw_data As String = ""
        Dim sql As String = ""

        sql = "~~header start~~" & vbCrLf
        sql = sql & "Full inventory list on " & Date.Now.ToString("yyyy-MM-dd") & "|Page ~~page count~~" & vbCrLf
        sql = sql & "~~line~~" & vbCrLf
        sql = sql & " " & vbCrLf
        ' Seven widths, some left empty, line up with the seven column titles on the next line.
        sql = sql & "~~column size~~30|90|||||80" & vbCrLf
        sql = sql & "No|Item|Desc|Cat|FullCat|MfgCode|Price" & vbCrLf
        sql = sql & "~~line~~" & vbCrLf
        sql = sql & "~~header end~~" & vbCrLf

        Dim total_count As Integer = dt.Rows.Count
        For i As Integer = 0 To total_count - 1
            Dim itemName As String = dt.Rows(i).Item(1).ToString
            Dim itemDesc As String = dt.Rows(i).Item(2).ToString
            Dim itemCat As String = dt.Rows(i).Item(3).ToString
            Dim itemFullCat As String = dt.Rows(i).Item(4).ToString
            Dim itemMfgCode As String = dt.Rows(i).Item(5).ToString
            Dim itemPrice As String = Val(dt.Rows(i).Item(6)).ToString("0.00")
            sql = sql & (i + 1).ToString & "|" & itemName & "|" & itemDesc & "|" & itemCat & "|" & itemFullCat & "|" & itemMfgCode & "|" & itemPrice & vbCrLf
            sql = sql & "~~dashline~~" & vbCrLf
        Next

        sql = sql & "~~Double line~~" & vbCrLf

        Return sql
    End Function

    ''' <summary>
    ''' Loads every attendance row of the current company into a local table, newest inserted first.
    ''' The rows are limited to whole days from datefrom to dateto. A subset of columns is then
    ''' printed, numbered from 1.
    ''' </summary>
    Public Function prepareAttnRawString(ByVal datefrom As Date, ByVal dateto As Date, rpt_type As rptType_selection) As String
        Dim dt_report As DataTable = New DataTable

        dt_report.Rows.Clear()
        dt_report.Columns.Clear()

        ' The order of these columns matches the indices of the data array filled below. The array
        ' holds 19 values for 20 columns, so the final hours column receives no value.
        dt_report.Columns.Add("No", Type.GetType("System.String"))
        dt_report.Columns.Add("attendanceuuid", Type.GetType("System.String"))
        dt_report.Columns.Add("user_id", Type.GetType("System.String"))
        dt_report.Columns.Add("adminuuid", Type.GetType("System.String"))
        dt_report.Columns.Add("username", Type.GetType("System.String"))
        dt_report.Columns.Add("branchuuid", Type.GetType("System.String"))
        dt_report.Columns.Add("branch in", Type.GetType("System.String"))
        dt_report.Columns.Add("locuuid", Type.GetType("System.String"))
        dt_report.Columns.Add("locname", Type.GetType("System.String"))
        dt_report.Columns.Add("punch_in_out", Type.GetType("System.String"))
        dt_report.Columns.Add("reason", Type.GetType("System.String"))
        dt_report.Columns.Add("income_type", Type.GetType("System.String"))
        dt_report.Columns.Add("income_list", Type.GetType("System.String"))
        dt_report.Columns.Add("amount", Type.GetType("System.String"))
        dt_report.Columns.Add("rate", Type.GetType("System.String"))
        dt_report.Columns.Add("time_type", Type.GetType("System.String"))
        dt_report.Columns.Add("created_by", Type.GetType("System.String"))
        dt_report.Columns.Add("dateupdated", Type.GetType("System.String"))

        dt_report.Columns.Add("dateinsert", Type.GetType("System.String"))
        dt_report.Columns.Add("hours", Type.GetType("System.String"))

        Dim str_start, str_stop As String
        Dim row As Integer
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()
        Dim dtr As SqlClient.SqlDataReader

        Try
            ' The time parts of the format are literal text. This makes the range cover whole days
            ' no matter what time the arguments carry.
            str_start = datefrom.ToString("yyyy-MM-dd 00:00:00")
        Catch ex As Exception
            str_start = ""
        End Try

        Try
            str_stop = dateto.ToString("yyyy-MM-dd 23:59:59")
        Catch ex As Exception
            str_stop = ""
        End Try

        Dim cn As String = ""

        ' The date filter is added only when both bounds were formatted. Otherwise every
        ' attendance row of the company is read.
        If str_stop <> "" And str_start <> "" Then
            cn = " and ((a.punch_in_out >='" & str_start & "' and a.punch_in_out <='" & str_stop & "') )"
        End If

        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        ' The inner join to admin drops attendance rows that have no matching admin. The left
        ' joins add branch names, the income list name and the location name, which may come back
        ' empty.
        cmd.CommandText = "Select 0 As no, " &
                "a.attendanceuuid, " &
                "a.user_id, " &
                "a.adminuuid, " &
                "adm.username, " &
                "a.branchuuid, " &
                "brIn.branch_name As br_in, " &
                "a.branchuuid_punch_out, " &
                "brOut.branch_name As br_out, " &
                "CONVERT(NVARCHAR(50), a.punch_in_out, 20) As punch_in_out, " &
                "a.reason, " &
                "a.income_type, " &
                "il.income_list, " &
                "a.amount, " &
                "a.rate, " &
                "a.time_type, " &
                "a.created_by, " &
                "a.dateupdated, " &
                "a.dateinsert, " &
                "al.locuuid, " &
                "al.locname " &
            "From attendance a " &
                "Inner Join admin adm On a.adminuuid = adm.adminuuid " &
                "Left Join company_branch brIn On a.branchuuid_punch_in = brIn.branchuuid " &
                "Left Join company_branch brOut On a.branchuuid_punch_out = brOut.branchuuid " &
                "Left Join hrm_income_list il On a.income_type = il.income_list_id " &
                "Left Join attendance_location al On a.locuuid = al.locuuid " &
            "where a.companyid=@companyid" & cn & " order by a.dateinsert desc"

        dtr = cmd.ExecuteReader
        row = 1

        While dtr.Read()
            Dim data(18) As String
            ' The leading No value is a running row number, starting at 1 in dateinsert-descending
            ' order.
            data(0) = row.ToString
            data(1) = dtr.Item("attendanceuuid").ToString
            data(2) = dtr.Item("user_id").ToString
            data(3) = dtr.Item("adminuuid").ToString
            data(4) = dtr.Item("username").ToString
            data(5) = dtr.Item("branchuuid").ToString
            data(6) = dtr.Item("br_in").ToString
            data(7) = dtr.Item("locuuid").ToString
            data(8) = dtr.Item("locname").ToString
            data(9) = dtr.Item("punch_in_out").ToString
            data(10) = dtr.Item("reason").ToString
            data(11) = dtr.Item("income_type").ToString
            data(12) = dtr.Item("income_list").ToString
            data(13) = dtr.Item("amount").ToString
            data(14) = dtr.Item("rate").ToString
            data(15) = dtr.Item("time_type").ToString
            data(16) = dtr.Item("created_by").ToString
            data(17) = dtr.Item("dateupdated").ToString
            data(18) = dtr.Item("dateinsert").ToString
            dt_report.Rows.Add(data)
            row = row + 1
        End While
        dtr.Close()
        Dim str_desc As String = ""

        str_desc = str_desc & " " & vbCrLf
        str_desc = str_desc & "~~header start~~" & vbCrLf
        str_desc = str_desc & "Attendance Raw data (" & str_start & " to " & str_stop & ") on " & Date.Now.ToString("yyyy-MM-dd") & "|Page ~~page count~~" & vbCrLf
        str_desc = str_desc & "~~line~~" & vbCrLf
        str_desc = str_desc & " " & vbCrLf
        str_desc = str_desc & "~~column size~~30|80|100|100|100|100|100|100|200" & vbCrLf
        str_desc = str_desc & "No|username|AttID|branch ID|locID|loc Name|type|income_type|in_out" & vbCrLf
        str_desc = str_desc & "~~line~~" & vbCrLf
        str_desc = str_desc & "~~header end~~" & vbCrLf

        ' The printed order is username, attendance id, branch, location id, location name, time
        ' type, income list and punch time. It follows the title line above, not the order of the
        ' table's columns.
        For i = 0 To dt_report.Rows.Count - 1
            Dim _attnId, _branch, _time, _username, _loc_id, _loc_name, _type, _income_type As String
            _username = dt_report.Rows(i)("username").ToString
            _attnId = dt_report.Rows(i)("attendanceuuid").ToString
            _branch = dt_report.Rows(i)("branchuuid").ToString
            _time = dt_report.Rows(i)("punch_in_out").ToString
            _type = dt_report.Rows(i)("time_type").ToString
            _loc_id = dt_report.Rows(i)("locuuid").ToString
            _loc_name = dt_report.Rows(i)("locname").ToString
            _income_type = dt_report.Rows(i)("income_list").ToString

            str_desc = str_desc & (i + 1).ToString & "|" & _username & "|" & _attnId & "|" & _branch & "|" & _loc_id & "|" & _loc_name & "|" & _type & "|" & _income_type & "|" & _time & vbCrLf
            str_desc = str_desc & "~~dashline~~" & vbCrLf
        Next

        cmd.Connection.Close()

        Return str_desc
    End Function

    ''' <summary>
    ''' Produces one line per user per calendar day. Each line shows the earliest StartWork punch,
    ''' the latest EndWork punch and the hours between them. Unlike the raw report, the range bounds
    ''' keep the time of day from datefrom and dateto.
    ''' </summary>
    Public Function prepareAttnSumString(ByVal datefrom As Date, ByVal dateto As Date, rpt_type As rptType_selection) As String
        Dim str_start, str_stop As String
        Dim row As Integer
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()
        Dim dtr As SqlClient.SqlDataReader

        Try
            str_start = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Catch ex As Exception
            str_start = ""
        End Try

        Try
            str_stop = dateto.ToString("yyyy-MM-dd HH:mm:ss")
        Catch ex As Exception
            str_stop = ""
        End Try

        Dim cn As String = ""

        If str_stop <> "" And str_start <> "" Then
            cn = " and ((A1.punch_in_out >='" & str_start & "' and A1.punch_in_out <='" & str_stop & "') )"
        End If

        Dim data_dt As DataTable = New DataTable
        Dim hours As TimeSpan
        Dim tempStart, tempEnd As Date


        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        ' A3 marks the rows that are a user's earliest StartWork punch of a day, using style 23,
        ' which is the date only. A4 marks the latest EndWork punch. Grouping A1 by user and the
        ' first 10 characters of the style-20 punch time gives one row per user-day. In that row,
        ' PunchIn is the minimum of the A3 matches and PunchOut is the maximum of the A4 matches.
        ' admin is joined on user_id rather than adminuuid.
        cmd.CommandText = "Select 0 As no, " &
            "max(A1.attendance_id) as attendance_id, A1.user_id,  max(A1.adminuuid) as adminuuid, max(admin.username) as username, " &
            "min(min_punch_in_out) As PunchIn, max(max_punch_in_out) As PunchOut," &
            "max(A1.reason) as reason, max(A1.income_type) as income_type, " &
            "max(hrm_income_list.income_list) as income_list, max(A1.amount) as amount, max(A1.rate) as rate, " &
            "max(A1.dateinsert) as dateinsert, max(A1.time_type) as time_type, " &
            "max(attn_group) As attn_group " &
            "From attendance As A1 " &
            "Left Join hrm_income_list On A1.income_type = hrm_income_list.income_list_id " &
            "Left Join attendance_type at On at.attn_type_uuid = A1.attn_type_uuid " &
            "Inner Join admin On A1.user_id = admin.admin_id " &
            "left join(Select Min(A2.punch_in_out) as min_punch_in_out, user_id From attendance As A2 " &
            "Where A2.time_type = 'StartWork' GROUP BY CONVERT(nvarchar(30), punch_in_out, 23), user_id) A3 on (A3.min_punch_in_out = A1.punch_in_out and A3.user_id = A1.user_id) " &
            "left join(Select Max(A2.punch_in_out) as max_punch_in_out, user_id From attendance As A2 " &
            "Where A2.time_type = 'EndWork' GROUP BY CONVERT(nvarchar(30), punch_in_out, 23), user_id) A4 on (A4.max_punch_in_out = A1.punch_in_out and A4.user_id = A1.user_id) " &
            "Where A1.companyid=@companyid" & cn & " Group By A1.user_id, SUBSTRING(CONVERT(NVARCHAR(50), A1.punch_in_out, 20), 1, 10)"

        ' Nine columns line up with the nine-slot row_data array filled below.
        data_dt.Columns.Add("No")
        data_dt.Columns(0).DataType = Type.GetType("System.String")
        data_dt.Columns.Add("adminuuid")
        data_dt.Columns(1).DataType = Type.GetType("System.String")
        data_dt.Columns.Add("username")
        data_dt.Columns(1).DataType = Type.GetType("System.String")
        data_dt.Columns.Add("attn_group")
        data_dt.Columns(2).DataType = Type.GetType("System.String")
        data_dt.Columns.Add("PunchIn")
        data_dt.Columns(3).DataType = Type.GetType("System.String")
        data_dt.Columns.Add("PunchOut")
        data_dt.Columns(4).DataType = Type.GetType("System.String")
        data_dt.Columns.Add("income_type")
        data_dt.Columns(5).DataType = Type.GetType("System.String")
        data_dt.Columns.Add("income")
        data_dt.Columns(6).DataType = Type.GetType("System.String")
        data_dt.Columns.Add("time_type")
        data_dt.Columns(7).DataType = Type.GetType("System.String")

        dtr = cmd.ExecuteReader
        row = 1
        While dtr.Read()
            Dim row_data(8) As String
            row_data(0) = row.ToString
            row_data(1) = dtr.Item("adminuuid").ToString
            row_data(2) = dtr.Item("username").ToString
            row_data(3) = dtr.Item("attn_group").ToString
            row_data(4) = dtr.Item("PunchIn").ToString
            row_data(5) = dtr.Item("PunchOut").ToString
            row_data(6) = dtr.Item("income_type").ToString
            ' The income and time_type columns are left empty. The printed Group column comes from
            ' attn_group.
            row_data(7) = ""
            row_data(8) = ""
            data_dt.Rows.Add(row_data)
            row = row + 1
        End While
        dtr.Close()
        Dim str_desc As String = ""

        str_desc = str_desc & " " & vbCrLf
        str_desc = str_desc & "~~header start~~" & vbCrLf
        str_desc = str_desc & "Attendance summary report (" & str_start & " to " & str_stop & ") on " & Date.Now.ToString("yyyy-MM-dd") & "|Page ~~page count~~" & vbCrLf
        str_desc = str_desc & "~~line~~" & vbCrLf
        str_desc = str_desc & " " & vbCrLf
        ' Six widths cover the six titles. The header row is printed in bold, and the font is set
        ' back to default after the header ends.
        str_desc = str_desc & "~~column size~~size~~80|160|100|180|180|100" & vbCrLf
        str_desc = str_desc & "~~font style~~bold" & vbCrLf
        str_desc = str_desc & "No|Username|Group|In|Out|Hours" & vbCrLf
        str_desc = str_desc & "~~line~~" & vbCrLf
        str_desc = str_desc & "~~header end~~" & vbCrLf
        str_desc = str_desc & "~~font style~~default" & vbCrLf
        For i = 0 To data_dt.Rows.Count - 1
            Dim punchin, punchout, _username, _income_type As String
            _username = data_dt.Rows(i)("username").ToString
            punchin = data_dt.Rows(i)("PunchIn").ToString
            punchout = data_dt.Rows(i)("PunchOut").ToString
            _income_type = data_dt.Rows(i)("attn_group").ToString
            ' A failed TryParse sets its date to Date.MinValue. hours is declared outside the
            ' loop, so it holds whatever the last subtraction produced. Example: in at 08:00 and
            ' out at 17:30 on the same day gives 9.50.
            Try
                Date.TryParse(punchin, tempStart)
                Date.TryParse(punchout, tempEnd)
                hours = tempEnd.Subtract(tempStart)
            Catch ex As Exception

            End Try
            str_desc = str_desc & (i + 1).ToString & "|" & _username & "|" & _income_type & "|" & punchin & "|" & punchout & "|" & hours.TotalHours.ToString("0.00") & vbCrLf
            str_desc = str_desc & "~~dashline~~" & vbCrLf
        Next

        cmd.Connection.Close()

        Return str_desc
    End Function
End Class
