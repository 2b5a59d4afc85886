' Builds locker reports as one text string that mixes tilde-delimited layout directive lines with
' pipe-separated table rows. Each function opens the connection of a command from db.getCmd and
' queries customer_locker joined to items, customers, transactions and admins. It then appends a
' header block, one table block per group and a footer, closes the connection and returns the
' string. prepareLockerSearch balances stored against withdrawn quantities for each locker in dt1,
' and prepareLockerContent lists open lockers per item with an item total. prepareLockerIndividual
' lists lockers per customer with a value, and prepareLockerFull lists the locker transactions in
' a date range per item, with a sell price from getReceiptItemSellPrice. In each table the column
' size, alignDef and straightline directives carry the same number of cells as the rows that
' follow.
Partial Public Class clsReportPrinter

#Region "REPORT FUNCTIONS"
    ''' <summary>
    ''' Produces one balance section per row of dt1, which must have a lockeruuid column. The passQ
    ''' argument is replaced by a fresh query for every locker.
    ''' </summary>
    Public Function prepareLockerSearch(ByVal passQ As String, ByVal customeruuid As String, ByVal dt1 As DataTable, ByVal dummy As Boolean) As String
        Dim dummy_text As String = "", pageHead As String
        If dummy Then
            dummy_text = "_dummy"
        End If
        ' This command is used only for the customer name lookup. The locker queries below run
        ' through adapters from db.getAdp.
        Dim cmd As SqlClient.SqlCommand = db.getCmd()
        cmd.Connection.Open()
        Dim rd As SqlClient.SqlDataReader
        pageHead = ""
        pageHead &= " " & vbCrLf
        pageHead &= "~~header start~~" & vbCrLf
        pageHead &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        pageHead &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReportImageCustom Then
            pageHead &= "~~corporate report logo~~" & vbCrLf
        End If

        Dim comname As String = ""
        ' An empty customeruuid skips the lookup, so comname stays empty and no Customer Name line
        ' is written.
        If customeruuid <> "" Then
            cmd.CommandText = "Select comname from customer Where companyid = '" & welsalix3x.companyid & "' AND customeruuid = @customeruuid;"
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            rd = cmd.ExecuteReader()
            rd.Read()
            comname = rd("comname").ToString

            rd.Close()
        End If

        pageHead &= "~~column size~~||" & vbCrLf
        pageHead &= vbCrLf
        pageHead &= "~~font style~~bold~~font size~~8" & vbCrLf
        If comname <> "" Then
            pageHead &= "Customer Name : " & comname & vbCrLf
        End If

        pageHead &= "~~column size~~||" & vbCrLf & vbCrLf
        pageHead &= "List Of Customer Locker" & vbCrLf
        pageHead &= "~~column size~~||" & vbCrLf
        pageHead &= vbCrLf
        ' The seven widths line up with the seven header cells NO through REMARK and with the
        ' seven cells of every data row built below.
        pageHead &= "~~column size~~40|130|50|170|170|170|100" & vbCrLf
        pageHead &= "~~alignDef~~C|C|C|C|C|C|C" & vbCrLf

        pageHead &= "~~line~~" & vbCrLf
        pageHead &= "~~straightline_start~~1|1|1|1|1|1|1" & vbCrLf
        pageHead &= "NO|ITEM|QTY|START DATE|EXPIRED DATE|END DATE|REMARK" & vbCrLf
        pageHead &= "~~line~~" & vbCrLf
        pageHead &= "~~font style~~default~~font size~~8" & vbCrLf
        pageHead &= "~~header end~~" & vbCrLf

        Dim strItem As String = ""
        ' g_qty collects the per-locker balances across all of dt1 for the final Total line.
        Dim g_qty As Double = 0
        For Each lockerRow As DataRow In dt1.Rows
            ' Narrows both halves of the union below to the current locker.
            strItem = "and cl.lockeruuid ='" + lockerRow("lockeruuid") + "' "
            ' The first half yields one type '2' row per transaction with a positive quantity,
            ' dated by the transaction. The second half yields one type '1' row per locker whose
            ' qty is the locker qty plus the sum of its transaction quantities. Sorting by type
            ' puts the type '1' row before the type '2' rows of the same start date. Example:
            ' locker qty 10 with transactions of 3 and 2 gives a type '1' row of 15 and type '2'
            ' rows of 3 and 2.
            passQ = "SELECT 0, (cl.lockeruuid), (cl.customeruuid) as customeruuid, (cl.itemuuid) as itemuuid, (i.itemcode) as itemcode, coalesce(clt.qty, 0) as qty, (cl.date_start) as date_start, (cl.date_expiry) as date_expiry, (cl.remark) as remark, COALESCE((clt.date_created), '') AS date_end, coalesce((comname), '') AS comname, '2' as type,a.username " & _
                "FROM customer_locker cl" & _
                " LEFT JOIN inventoryitem i ON cl.itemuuid = i.itemuuid" & _
                " LEFT JOIN customer c ON c.customeruuid = cl.customeruuid" & _
                " left join customer_locker_trans clt on clt.lockeruuid = cl.lockeruuid" & _
                " LEFT JOIN admin a ON a.adminuuid = clt.adminuuid" & _
                " WHERE cl.companyid = '" & welsalix3x.companyid & "' and coalesce(clt.qty, 0) > '0' " & strItem & _
                " union all" & _
                " SELECT 0, (cl.lockeruuid), max(cl.customeruuid) as customeruuid, max(cl.itemuuid) as itemuuid, max(i.itemcode) as itemcode, coalesce(max(cl.qty)+sum(coalesce(clt.qty, 0)), 0) as qty, max(cl.date_start) as date_start, max(cl.date_expiry) as date_expiry, max(cl.remark) as remark, COALESCE(max(clt.date_created), '') AS date_end, coalesce(max(comname), '') AS comname, '1' as type,max(a.username) as username " & _
                "FROM customer_locker cl" & _
                " LEFT JOIN inventoryitem i ON cl.itemuuid = i.itemuuid" & _
                " LEFT JOIN customer c ON c.customeruuid = cl.customeruuid" & _
                " left join customer_locker_trans clt on clt.lockeruuid = cl.lockeruuid" & _
                " LEFT JOIN admin a ON a.adminuuid = cl.adminuuid" & _
                " WHERE cl.companyid = '" & welsalix3x.companyid & "' " & strItem & _
                " group by cl.lockeruuid" & _
                " ORDER BY itemuuid,date_start,type,date_end "
            Dim dt2 As New DataTable
            Dim adp As SqlClient.SqlDataAdapter = db.getAdp(passQ)
            ' On failure the message is shown and the loop goes on with whatever dt2 holds. With
            ' no rows, the locker adds nothing to the balance or the total.
            Try
                adp.Fill(dt2)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' Reset for each locker, so each Balance line covers only that locker's rows.
            Dim g_balance As Double = 0
            If dt2.Rows.Count > 0 Then
                Dim RowCount As Integer = 1, date_end As String = ""
                For Each row As DataRow In dt2.Rows
                    pageHead &= "~~alignDef~~C|L|C|R|R|R|R" & vbCrLf
                    ' OrElse keeps Year from being called on an empty value. A date before 2010 is
                    ' shown as "-", like a missing one.
                    If row("date_end").ToString = "" OrElse Year(row("date_end")) < 2010 Then
                        date_end = "-"
                    Else
                        date_end = row("date_end").ToString
                    End If
                    ' Type 2 rows subtract and type 1 rows add. With the earlier example this
                    ' gives 15 - 3 - 2 = 10.
                    g_balance += If(row("type") = 2, (-1 * row("qty")), row("qty"))
                    Dim remark As String = row("remark").ToString.Replace("'", "")
                    ' Each line break in a remark starts a new row with six empty cells, so the
                    ' continuation stays in the seventh, REMARK, column.
                    remark = remark.Replace(vbLf, vbCrLf & "||||||")
                    ' The start date is printed only on type 1 rows and the end date only on type
                    ' 2 rows. Nothing concatenates as an empty cell, and type 2 quantities are
                    ' shown negated.
                    pageHead &= RowCount & "|" & row("itemcode").ToString & "|" & If(row("type") = 2, (-1 * row("qty")).ToString, row("qty").ToString) & "|" & If(row("type") = 1, row("date_start"), Nothing) & "|" & row("date_expiry") & "|" & If(row("type") = 2, date_end, Nothing) & "|" & remark & vbCrLf
                    ' Comparing the row counter with the table size detects the locker's last row,
                    ' where its Balance line is written and added to g_qty.
                    If dt2.Rows.Count = RowCount Then
                        pageHead &= "~~line~~" & vbCrLf
                        pageHead &= "|Balance|" & g_balance.ToString & "||||" & vbCrLf
                        pageHead &= "~~line~~" & vbCrLf
                        g_qty += g_balance
                    End If
                    RowCount += 1
                Next
            End If
        Next
        ' Written once after all lockers, e.g. balances of 10 and 4 give Total 14.
        pageHead &= "|Total|" & g_qty.ToString & "||||" & vbCrLf

        cmd.Connection.Close()
        pageHead &= "~~pagefooter_start~~" & vbCrLf
        ' Closes the seven-column vertical line frame opened in the header.
        pageHead &= "~~straightline_end~~1|1|1|1|1|1|1" & vbCrLf
        pageHead &= "~~pagefooter_end~~" & vbCrLf

        Return pageHead
    End Function

    ''' <summary>
    ''' Groups lockers with no usable end date by item. Each item gets a customer table and a
    ''' remaining-quantity total.
    ''' </summary>
    Public Function prepareLockerContent(ByVal rpt_type As rptType_selection) As String
        Dim dummy_text As String = "", pageHead As String = ""

        pageHead &= " " & vbCrLf
        pageHead &= "~~header start~~" & vbCrLf
        pageHead &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        pageHead &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReportImageCustom Then
            pageHead &= "~~corporate report logo~~" & vbCrLf
        End If


        Dim itemList As New Dictionary(Of String, String)
        Dim cmd As SqlClient.SqlCommand = db.getCmd()
        cmd.Connection.Open()
        Dim rd As SqlClient.SqlDataReader

        ' An end date that is empty, null or before year 2010 counts as still in the locker, and
        ' the same filter is repeated in both per-item queries so the tables match this list. The
        ' text returned by tsql_mysql.t_my_select is what gets executed.
        cmd.CommandText = "Select cl.itemuuid as itemuuid,  Max(i.itemcode) as itemcode " & _
            "from customer_locker cl" & _
            " Left Join inventoryitem i On cl.itemuuid = i.itemuuid" & _
            " Left Join customer On cl.customeruuid = customer.customeruuid" & _
            " Where  cl.companyid = '" & welsalix3x.companyid & "'" & _
            " AND (cl.date_end = '' OR cl.date_end is null OR DATEPART(year, cl.date_end) < '2010' )" & _
            " Group by cl.itemuuid; "
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        rd = cmd.ExecuteReader()
        While rd.Read()
            ' Grouping by itemuuid makes each key unique, so Add cannot meet a duplicate. A locker
            ' without an item maps to the key "".
            itemList.Add(rd("itemuuid").ToString, rd("itemcode").ToString)
        End While
        rd.Close()
        For Each item As KeyValuePair(Of String, String) In itemList
            pageHead &= "~~column size~~|" & vbCrLf
            pageHead &= "~~alignDef~~L|" & vbCrLf
            pageHead &= "~~font style~~bold" & vbCrLf
            pageHead &= "Item : " & item.Value & vbCrLf
            ' Six widths for the six cells NO, CUSTOMER, QTY, START DATE, EXPIRED DATE and REMARK.
            pageHead &= "~~column size~~40|140|50|200|200|180" & vbCrLf
            pageHead &= "~~alignDef~~C|L|C|R|R|R" & vbCrLf
            pageHead &= "~~line~~" & vbCrLf
            pageHead &= "~~straightline_start~~1|1|1|1|1|1" & vbCrLf
            pageHead &= "NO|CUSTOMER|QTY|START DATE|EXPIRED DATE|REMARK" & vbCrLf
            pageHead &= "~~font style~~default" & vbCrLf
            pageHead &= "~~line~~" & vbCrLf

            Dim strUUID As String = ""
            ' The empty key stands for lockers with a null itemuuid, which an equality test would
            ' not match.
            If item.Key <> "" Then
                strUUID = " and cl.itemuuid='" & item.Key & "' "
            Else
                strUUID = " and cl.itemuuid is null "
            End If
            cmd.CommandText = "Select cl.customeruuid,cl.lockeruuid,cl.qty,cl.date_start,cl.date_expiry,cl.remark,COALESCE(cl.date_end,'') as date_end,customer.comname " & _
                "From customer_locker cl" & _
                " Left Join inventoryitem i On cl.itemuuid = i.itemuuid" & _
                " Left Join customer On cl.customeruuid = customer.customeruuid" & _
                " Where  cl.companyid = '" & welsalix3x.companyid & "' " & _
                " " & strUUID & " " & _
                " AND (cl.date_end = '' OR cl.date_end is null OR DATEPART(year, cl.date_end) < '2010' )" & _
                " order by customer.comname; "
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            Dim rd1 As SqlClient.SqlDataReader = cmd.ExecuteReader
            Dim RowCount As Integer = 1
            Dim v_comname, v_qty, v_remark, v_datestart, v_dateexpiry As String
            While rd1.Read

                v_comname = rd1("comname").ToString.Replace("'", "")
                v_qty = rd1("qty").ToString.Replace("'", "")
                v_datestart = rd1("date_start").ToString.Replace("'", "")
                v_dateexpiry = rd1("date_expiry").ToString.Replace("'", "")
                v_remark = rd1("remark").ToString.Replace("'", "")
                ' Continuation rows get five empty cells, so the rest of the remark stays in the
                ' sixth, REMARK, column.
                v_remark = v_remark.Replace(vbLf, vbCrLf & "|||||")

                pageHead &= "" & RowCount & "|" & v_comname & "|" & v_qty.ToString & "|" & v_datestart & "|" & v_dateexpiry & "|" & v_remark & vbCrLf
                pageHead &= "~~dashline~~" & vbCrLf
                RowCount += 1
            End While
            rd1.Close()

            pageHead &= "~~straightline_end~~1|1|1|1|1|1" & vbCrLf
            pageHead &= "~~column size~~205|" & vbCrLf
            pageHead &= "~~alignDef~~L|" & vbCrLf
            ' Sums qty for the same item and filter as the table above. Grouping by itemuuid
            ' leaves a single row, which is read once.
            cmd.CommandText = "SELECT max(i.itemcode),cl.itemuuid,sum(cl.qty) as totalQty" & _
                " FROM customer_locker cl" & _
                " LEFT JOIN inventoryitem i" & _
                " ON cl.itemuuid = i.itemuuid" & _
                " LEFT JOIN customer ON cl.customeruuid = customer.customeruuid" & _
                " Where  cl.companyid = '" & welsalix3x.companyid & "' " & _
                " " & strUUID & " " & _
                " AND (cl.date_end = '' OR cl.date_end IS NULL OR DATEPART(year, cl.date_end) < '2010' )" & _
                " GROUP BY cl.itemuuid "
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            Dim rd2 As SqlClient.SqlDataReader = cmd.ExecuteReader
            rd2.Read()
            pageHead &= "Total Item Left in Locker : |" & rd2("totalQty").ToString & vbCrLf
            ' Resets the column layout before the next item's heading.
            pageHead &= "~~column size~~|" & vbCrLf & vbCrLf
            rd2.Close()
        Next
        cmd.Connection.Close()

        pageHead &= "~~pagefooter_start~~" & vbCrLf
        pageHead &= "~~pagefooter_end~~" & vbCrLf

        Return pageHead
    End Function

    ''' <summary>
    ''' Lists the lockers of one or more customers with each line's value. An empty customeruuid
    ''' returns an empty string with no header or footer.
    ''' </summary>
    Public Function prepareLockerIndividual(ByVal customeruuid As String, ByVal dummy As Boolean) As String
        Dim dummy_text As String = "", pageHead As String
        If dummy Then
            dummy_text = "_dummy"
        End If


        pageHead = ""
        If customeruuid = "" Then
            Return ""
        End If
        pageHead &= " " & vbCrLf
        pageHead &= "~~header start~~" & vbCrLf
        pageHead &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        pageHead &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReportImageCustom Then
            pageHead &= "~~corporate report logo~~" & vbCrLf
        End If

        Dim cmd As SqlClient.SqlCommand = db.getCmd()
        cmd.Connection.Open()
        ' customeruuid is placed verbatim inside IN (...), so it must already be in SQL list form,
        ' e.g. quoted ids separated by commas.
        cmd.CommandText = "Select customeruuid, comname from customer Where companyid = '" & welsalix3x.companyid & "' AND customeruuid in (" & customeruuid & ");"
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()

        While rd.Read()
            Dim ds_x2_temp As New DataTable
            ' The derived table keeps the highest itemprice per item, so each locker row joins at
            ' most one price. Only lockers of the current customer from the outer reader are
            ' selected.
            Dim passQ2 As String = "Select cl.customeruuid, " & _
                " cl.lockeruuid, cl.itemuuid, " & _
                " i.itemcode, cl.qty, cl.date_start,cl.date_expiry, cl.remark, COALESCE(cl.date_end,'') as date_end,customer.comname, i.price" & _
                " From customer_locker cl" & _
                " Left Join (select i.itemuuid, max(p.price) as price, max(i.itemcode) as itemcode from inventoryitem i" & _
                " left join itemprice p on p.itemuuid = i.itemuuid" & _
                " group by i.itemuuid) i On cl.itemuuid = i.itemuuid" & _
                " Right Join customer On cl.customeruuid = customer.customeruuid" & _
                " Where cl.companyid = '" & welsalix3x.companyid & "'" & _
                " AND cl.customeruuid = '" & rd("customeruuid") & "';"
            Dim adp2 As SqlClient.SqlDataAdapter = db.getAdp(passQ2)
            Try
                adp2.Fill(ds_x2_temp)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' A customer with no locker rows gets no heading or table.
            If ds_x2_temp.Rows.Count > 0 Then
                pageHead &= "~~column size~~||" & vbCrLf & vbCrLf
                pageHead &= "~~alignDef~~L||" & vbCrLf
                pageHead &= "~~font style~~bold~~font size~~10" & vbCrLf
                ' The trailing pipes fill the three cells set by the column size line above.
                pageHead &= "Customer Name : " & rd("comname") & "||" & vbCrLf
                pageHead &= "~~column size~~40|130|40|170|170|170|80" & vbCrLf
                pageHead &= "~~alignDef~~C|C|C|C|C|C|C" & vbCrLf
                pageHead &= "~~line~~" & vbCrLf
                pageHead &= "~~straightline_start~~1|1|1|1|1|1|1" & vbCrLf
                pageHead &= "NO|ITEM|QTY|START DATE|EXPIRED DATE|END DATE|VALUE" & vbCrLf
                pageHead &= "~~line~~" & vbCrLf
                pageHead &= "~~font style~~default~~font size~~10" & vbCrLf
                pageHead &= "~~header end~~" & vbCrLf
                Dim RowCount As Integer = 1, date_end As String = ""
                For Each row As DataRow In ds_x2_temp.Rows
                    pageHead &= "~~alignDef~~R|L|R|R|R|R|R" & vbCrLf
                    If row("date_end").ToString = "" OrElse Year(row("date_end")) < 2010 Then
                        date_end = "-"
                    Else
                        date_end = row("date_end").ToString
                    End If
                    ' Value is qty times price through Val, formatted to two decimals after the
                    ' text "RM ". For example, qty 3 at price 12.5 gives "RM 37.50". The end date
                    ' follows the same "-" rule as the other reports.
                    pageHead &= "" & RowCount & "|" & row("itemcode").ToString & "|" & row("qty").ToString & "|" & row("date_start") & "|" & row("date_expiry") & "|" & date_end & "|" & "RM " & (Val(row("qty")) * Val(row("price"))).ToString("0.00") & vbCrLf
                    pageHead &= "~~dashline~~" & vbCrLf
                    RowCount += 1
                Next
                pageHead &= "~~straightline_end~~1|1|1|1|1|1|1" & vbCrLf
            End If
        End While
        rd.Close()
        cmd.Connection.Close()

        pageHead &= "~~pagefooter_start~~" & vbCrLf
        pageHead &= "~~pagefooter_end~~" & vbCrLf

        Return pageHead
    End Function

    ''' <summary>
    ''' Reports the locker transactions created between dtFrom and dtTo, grouped by item, with the
    ''' customer, the user code of the admin who made each transaction and a sell price.
    ''' </summary>
    Public Function prepareLockerFull(ByVal rpt_type As rptType_selection, ByVal dtFrom As String, ByVal dtTo As String) As String
        Dim dummy_text As String = "", pageHead As String = ""
        pageHead &= " " & vbCrLf
        pageHead &= "~~header start~~" & vbCrLf
        pageHead &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        pageHead &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReportImageCustom Then
            pageHead &= "~~corporate report logo~~" & vbCrLf
        End If

        Dim cmd As SqlClient.SqlCommand = db.getCmd()
        cmd.Connection.Open()
        Dim rd As SqlClient.SqlDataReader

        Dim uid As New Dictionary(Of String, String)
        ' Bound once on cmd and kept in its Parameters collection, so every query run through cmd
        ' below reuses the same range.
        cmd.Parameters.AddWithValue("@dtFrom", dtFrom)
        cmd.Parameters.AddWithValue("@dtTo", dtTo)
        ' The range filter on clt.date_created drops lockers without transactions in range, so
        ' only items with activity get a section.
        cmd.CommandText = "Select cl.itemuuid as itemuuid,  Max(i.itemcode) as itemcode" & _
            " from customer_locker cl" & _
            " left join customer_locker_trans clt" & _
            " on clt.lockeruuid = cl.lockeruuid" & _
            " Left Join inventoryitem i On cl.itemuuid = i.itemuuid" & _
            " Left Join customer On cl.customeruuid = customer.customeruuid" & _
            " Where  cl.companyid = '" & welsalix3x.companyid & "'" & _
            " and clt.date_created >= @dtFrom" & _
            " and clt.date_created <= @dtTo" & _
            " Group by cl.itemuuid; "
        rd = cmd.ExecuteReader()
        While rd.Read()
            uid.Add(rd("itemuuid").ToString, rd("itemcode").ToString)
        End While

        rd.Close()

        ' The same dictionary goes into every getReceiptItemSellPrice call for the whole report,
        ' across all items.
        Dim g_itemprice As New Dictionary(Of String, Double)

        For Each item As KeyValuePair(Of String, String) In uid
            pageHead &= "~~column size~~|" & vbCrLf & vbCrLf
            pageHead &= "~~alignDef~~L|" & vbCrLf
            pageHead &= "~~font style~~bold" & vbCrLf
            pageHead &= "Item : " & item.Value & vbCrLf
            ' Ten widths for the ten header cells, from NO to SELL PRICE.
            pageHead &= "~~column size~~40|100|50|100|90|90|90|90|90|50" & vbCrLf
            pageHead &= "~~alignDef~~C|L|C|R|R|R|R|R|R|R" & vbCrLf
            pageHead &= "~~line~~" & vbCrLf
            pageHead &= "~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
            pageHead &= "NO|CUSTOMER|QTY|START DATE|EXPIRED DATE|END DATE|REMARK|TAKEN OUT|TAKEN BY|SELL PRICE" & vbCrLf
            pageHead &= "~~font style~~default" & vbCrLf
            pageHead &= "~~line~~" & vbCrLf

            Dim strUUID As String = ""
            If item.Key <> "" Then
                strUUID = " and cl.itemuuid='" & item.Key & "' "
            Else
                strUUID = " and cl.itemuuid is null "
            End If

            ' One row per transaction in the range. Quantity and remark come from the transaction,
            ' while the start, expiry and end dates come from the locker.
            cmd.CommandText = "Select cl.customeruuid,cl.lockeruuid,clt.qty,cl.date_start,cl.date_expiry,clt.remark,COALESCE(cl.date_end,'') as date_end,customer.comname, clt.date_created, a.usercode, cl.refuuid" & _
                " From customer_locker cl" & _
                " left join customer_locker_trans clt" & _
                " on clt.lockeruuid = cl.lockeruuid" & _
                " Left Join inventoryitem i On cl.itemuuid = i.itemuuid" & _
                " Left Join customer On cl.customeruuid = customer.customeruuid" & _
                " Left Join admin a On a.adminuuid = clt.adminuuid" & _
                " Where cl.companyid = '" & welsalix3x.companyid & "'" & _
                " and clt.date_created >= @dtFrom" & _
                " and clt.date_created <= @dtTo " & _
                strUUID & _
                "  order by customer.comname; "
            Dim rd1 As SqlClient.SqlDataReader = cmd.ExecuteReader
            Dim RowCount As Integer = 1
            Dim v_comname, v_qty, v_remark, v_datestart, v_dateexpiry, v_dateend1, v_takenby, v_dateCreated, v_dummy1 As String
            Dim itemSellPrice As String
            While rd1.Read

                v_comname = rd1("comname").ToString.Replace("'", "")
                v_qty = rd1("qty").ToString.Replace("'", "")
                v_datestart = rd1("date_start").ToString.Replace("'", "")
                v_dateexpiry = rd1("date_expiry").ToString.Replace("'", "")
                v_remark = rd1("remark").ToString.Replace("'", "")
                ' CRLF is replaced before LF. In the reverse order, a CR would be left in front of
                ' each marker. Remarks here stay in one cell through the newline marker instead of
                ' adding continuation rows.
                v_remark = v_remark.Replace(vbCrLf, "~~newline~~")
                v_remark = v_remark.Replace(vbLf, "~~newline~~")

                v_dateend1 = ""
                ' The "-" rule for empty dates or dates before 2010 matches the other reports.
                If rd1("date_end").ToString = "" OrElse Year(rd1("date_end")) < 2010 Then
                    v_dateend1 = "-"
                Else
                    v_dateend1 = rd1("date_end").ToString.Replace("'", "")
                End If

                v_dateCreated = rd1("date_created").ToString.Replace("'", "")
                v_takenby = rd1("usercode").ToString.Replace("'", "")

                v_dummy1 = rd1("refuuid").ToString.Replace("'", "")

                ' Uses the locker's refuuid and the current item key to get the SELL PRICE cell.
                itemSellPrice = getReceiptItemSellPrice(v_dummy1, item.Key, g_itemprice)

                pageHead &= RowCount & "|" & v_comname & "|" & v_qty.ToString & "|" & v_datestart & "|" & v_dateexpiry & "|" & v_dateend1 & "|" & v_remark & "|" & v_dateCreated & "|" & v_takenby & "|" & itemSellPrice & vbCrLf
                pageHead &= "~~dashline~~" & vbCrLf
                RowCount += 1
            End While
            rd1.Close()

            ' Closes the ten-column vertical line frame opened in this item's heading.
            pageHead &= "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        Next
        cmd.Connection.Close()

        pageHead &= "~~pagefooter_start~~" & vbCrLf
        pageHead &= "~~pagefooter_end~~" & vbCrLf

        Return pageHead
    End Function
#End Region
End Class
