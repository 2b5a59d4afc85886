' Builds printable report text for a line-based renderer in which "|" separates columns and lines
' wrapped in "~~" set margins, column widths, alignment, fonts, rules and header or footer
' sections. One function totals sales, quantity, cost and profit per item type from the pos
' tables. Two functions lay out a locker receipt from a caller-supplied query, one in an A4 layout
' and one in an 80mm layout. A fourth copies the rows of an attendance grid into a table. The
' SQL-based functions open the connection from db.getCmd, reuse that one command for each lookup,
' and close it before returning the finished string.
Partial Public Class clsReportPrinter

    Public Function prepareTypeSalesString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByVal paid_type As paid_selection, ByVal openedBy As Integer) As String
        ' Collects extra WHERE conditions. The same string is later passed to getExtraDiscount, so
        ' the extra-discount figure uses the same date, paid-status and opener filters as the
        ' sales rows. The "(" opened with the start date is closed by the ")" appended with the
        ' end date.
        Dim date_query As String = ""
        If datefrom.ToString <> "" Then
            date_query += " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If
        If dateto.ToString <> "" Then
            date_query += " and p.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If

        ' A paid row either has amount covered by paidamount, with a null paidamount counted as
        ' 0.00, or has a payment_type other than 1 and 7. Unpaid is type 1 with a balance left, or
        ' any type 7. For example, amount 50 with a null paidamount and type 1 gives 50 > 0, so
        ' the row counts as unpaid. Any other paid_type value adds no condition.
        If paid_type = paid_selection.paid Then
            date_query += " and ((ppay.amount<=COALESCE(ppay.paidamount,0.00) or (ppay.payment_type != 1 and ppay.payment_type != 7)))"
        ElseIf paid_type = paid_selection.unpaid Then
            date_query += " and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7 )"
        End If

        Dim Opener As String = ""
        ' An openedBy of zero or less applies no opener filter and leaves Opener empty, so the
        ' header's opener line prints blank.
        If openedBy > 0 Then
            date_query += " and p.personid = '" & openedBy & "'"
            Opener = "Opened By " & welsalix3x.getAdminUserCodeFromAdminID(openedBy)
        End If

        Dim cmd As SqlClient.SqlCommand
        Dim sdr As SqlClient.SqlDataReader
        cmd = db.getCmd

        cmd.CommandText = "Select max(p.transno) as transno, max(p.transdate) as transdate, max(p.posuuid) as posuuid" & _
            ", max(ppay.amount) as amount, COALESCE(max(ppay.paidamount), 0.00)" & _
            ", max(ptype.payment_type) as payment_type, COALESCE(max(ppay.discount), 0) As extra_disc" & _
            ", max(p.void) as void, max(posdtl.itemuuid) as itemuuid, max(posdtl.discount) as discount" & _
            ", max(posdtl.insertby) as insertby, max(posdtl.price) as price, max(posdtl.parent_itemuuid) as parent_itemuuid" & _
            ", max(i.itemcode) as itemcode" & _
            ",max(ppay.otax_type) as otax_type, max(ppay.otax_amount) as otax_amount, max(ppay.s_charge_type) as s_charge_type" & _
            ",max(ppay.s_charge_amount) as s_charge_amount" & _
            ", (sum(posdtl.itemqty * posdtl.price - posdtl.discount)) As sales" & _
            ",(sum(posdtl.itemqty * posdtl.itemcost)) As cost" & _
            ", (sum(posdtl.itemqty)) As qtySold, max(ic.typename) as typename, i.inventory" & _
            " From pos p" & _
            " Left Join pos_payment ppay On p.posuuid = ppay.posuuid" & _
            " Left Join pos_payment_type ptype On ppay.payment_type = ptype.payment_type_id" & _
            " Left Join posdetail posdtl On p.posuuid = posdtl.posuuid" & _
            " Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid" & _
            " Left Join itemtype ic On i.inventory = ic.typeuuid" & _
            " Where p.companyid='" & welsalix3x.companyid & "'" & _
            " and (p.void=0 or p.void is null or p.void='')" & _
            " AND p.branchuuid='" & welsalix3x.currentBranchUUID & "'" & _
            " and p.posuuid in (select pos_uuid from pos_uuid) " & _
        date_query & _
            " group by i.inventory order by sales desc"

        ' The connection stays open until after getExtraDiscount has run, and is closed just
        ' before the return.
        cmd.Connection.Open()

        sdr = cmd.ExecuteReader

        ' Four parallel dictionaries share the type name as key. Entries are always added or
        ' updated together, so the output loop can look up each key of itemdict in the other
        ' three.
        Dim itemdict As Dictionary(Of String, Decimal) = New Dictionary(Of String, Decimal)
        Dim itemDictQty As Dictionary(Of String, Decimal) = New Dictionary(Of String, Decimal)
        Dim itemDictCost As Dictionary(Of String, Decimal) = New Dictionary(Of String, Decimal)
        Dim itemDictProfit As Dictionary(Of String, Decimal) = New Dictionary(Of String, Decimal)
        Dim totSales As Double = 0.0, totCost As Double = 0.0, totQty As Double = 0.0, totProfit As Double = 0.0
        ' Rows can share a type name when different inventory ids map to the same typename, or
        ' when a null typename reads as an empty string. Such rows are merged by summing, while
        ' the grand totals take every row once.
        Do While sdr.Read

            Dim tempval As Decimal = 0.0
            Dim typename As String = sdr("typename").ToString
            ' Val reads the leading number of the text, so a null sum, read as an empty string,
            ' becomes 0.
            Dim rowSales As Double = Val(sdr("sales").ToString)
            Dim rowCost As Double = Val(sdr("cost").ToString)
            Dim rowQty As Double = Val(sdr("qtySold").ToString)
            ' Profit is sales minus cost, e.g. 24 - 15 = 9.
            Dim rowProfit As Double = rowSales - Val(sdr("cost").ToString)

            If itemdict.TryGetValue(typename, tempval) = False Then
                itemdict.Add(typename, rowSales)
                itemDictQty.Add(typename, rowQty)
                itemDictCost.Add(typename, rowCost)
                itemDictProfit.Add(typename, rowProfit)
            Else
                itemdict.Item(typename) += rowSales
                itemDictQty.Item(typename) += rowQty
                itemDictCost.Item(typename) += rowCost
                itemDictProfit.Item(typename) += rowProfit

            End If

            totSales += rowSales
            totCost += rowCost
            totQty += rowQty
            totProfit += rowProfit

        Loop
        sdr.Close()

        Dim rtnStr As String = ""
        ' The page header, with the date range and opener, is built only when both dates give
        ' non-empty text. Otherwise the report starts directly at the column titles.
        If Not datefrom.ToString = "" And Not dateto.ToString = "" Then

            rtnStr += " " & vbCrLf
            rtnStr += "~~header start~~" & vbCrLf
            rtnStr += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
            rtnStr += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
            rtnStr += "Item Type Report from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "|Page ~~page count~~" & vbCrLf
            rtnStr += Opener & vbCrLf
            rtnStr += "~~line~~" & vbCrLf
            rtnStr += " " & vbCrLf
            rtnStr += "~~header end~~" & vbCrLf

        End If

        ' Without the cost permission the Cost cell is left empty, but profit is still printed,
        ' and profit is computed from cost.
        Dim isEnableCost As Boolean = welsalix3x.getPermission(welsalix3x.perm_Cost)
        rtnStr += "Item Type|Sales|Qty|Cost|profit" & vbCrLf
        rtnStr += "~~line~~" & vbCrLf
        For Each dict In itemdict

            ' Each item-type row holds Type|Sales|Qty|Cost|Profit, with every figure formatted to
            ' two decimals.
            rtnStr += dict.Key.ToString & "|" & dict.Value.ToString("0.00") & "|" & itemDictQty.Item(dict.Key).ToString("0.00") & "|" & If(isEnableCost, itemDictCost.Item(dict.Key).ToString("0.00"), "") & "|" & itemDictProfit.Item(dict.Key).ToString("0.00") & vbCrLf

        Next
        rtnStr += "~~line~~" & vbCrLf
        rtnStr += "Total|" & totSales.ToString("0.00") & "|" & totQty.ToString("0.00") & "|" & If(isEnableCost, totCost.ToString("0.00"), "") & "|" & totProfit.ToString("0.00") & vbCrLf

        Dim extraDisc As Double = 0.0
        ' Any failure in getExtraDiscount is swallowed and the discount stays 0, so the report
        ' still returns.
        Try
            extraDisc = getExtraDiscount(date_query)
        Catch ex As Exception

        End Try

        ' The receipt-level discount appears in both the Sales and Profit columns. The final row
        ' subtracts it from both totals, so sales 24, profit 9 and discount 2 print 22.00 and
        ' 7.00. That last row has no trailing line break.
        rtnStr += "Extra Discount(On Receipt)|" & extraDisc.ToString("0.00") & "|||" & extraDisc.ToString("0.00") & vbCrLf
        rtnStr += "|" & (totSales - extraDisc).ToString("0.00") & "|||" & (totProfit - extraDisc).ToString("0.00")
        cmd.Connection.Close()

        Return rtnStr
    End Function

    ''' <summary>
    ''' The caller's query must return date_end, remark, itemcode, qty, date_start, date_expiry and
    ''' comname. Each of its rows becomes one numbered line of the locker list.
    ''' </summary>
    Function prepareReceiptA4LockerSearch(ByVal rpt_type As rptType_selection, ByVal query As String, _
                                          ByVal customeruuid As String, _
                                          ByVal type As receiptContent, _
                                          Optional ByVal dummy As Boolean = False) As String

        Dim ext As String = "" 'dummy extension for test
        If dummy Then ext = "_dummy"

        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        ' One open connection serves the company lookup and the customer lookup; it is closed at
        ' the end.
        cmd.Connection.Open()

        Dim numbering As Integer

        Dim rcpContent As String = ""

        rcpContent += "~~header start~~" & vbCrLf
        rcpContent += "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        rcpContent += "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        rcpContent += " " & vbCrLf
        ' The three-column row centres the logo and header block. The header alignment setting
        ' picks L, R or C, and any value other than "Left" or "Right" centres.
        rcpContent += "~~column size~~3|821|3" & vbCrLf
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            rcpContent += "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            rcpContent += "~~alignDef~~R|R|R" & vbCrLf
        Else
            rcpContent += "~~alignDef~~C|C|C" & vbCrLf
        End If

        If WELSALIXAdmin3x.varReportImageCustom Then
            rcpContent += "~~corporate report logo~~" & vbCrLf
        End If

        Dim companyname As String
        Dim companyphone As String
        Dim companyemail As String

        cmd.CommandText = "select companyname, companyphone, companyemail from companyinfo " & _
            "where companyid = '" & welsalix3x.companyid & "' ; "

        ' Only the first companyinfo row for the company is read.
        Dim sdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
        sdr.Read()

        companyname = sdr("companyname").ToString
        companyphone = sdr("companyphone").ToString
        companyemail = sdr("companyemail").ToString
        rcpContent += "~~column size~~100|300|" & vbCrLf
        rcpContent += "~~alignDef~~L|L|R" & vbCrLf
        rcpContent += "~~font size~~8" & vbCrLf  'v3.6 m anything lower than 8 will print not clear.
        rcpContent += "Company Name|:" & companyname & "|" & vbCrLf
        rcpContent += "Phone|:" & companyphone & "|" & vbCrLf
        rcpContent += "Email|:" & companyemail & "|" & vbCrLf
        rcpContent += " " & vbCrLf
        ' The reader is closed here because the same command and connection are reused for the
        ' customer reader below.
        sdr.Close()

        Dim hdr_defaultContent As String = ""


        hdr_defaultContent += "~~column size~~" & "||" & vbCrLf
        hdr_defaultContent += "~~alignDef~~L|C|R" & vbCrLf
        hdr_defaultContent += "~~font size~~10~~font style~~bold" & vbCrLf
        hdr_defaultContent += "|Contact Locker Receipt|" & vbCrLf


        rcpContent += hdr_defaultContent

        ''2.transno, customer, address
        rcpContent += "~~column size~~" & "||" & vbCrLf & vbCrLf

        Dim logo As String = type.Logo
        Dim hdType As String = type.Header



        Dim cusname As String = ""

        Dim cusaddr As String = ""


        ' An empty customeruuid leaves the name and address blank. Otherwise, line breaks in the
        ' address become ~~newline~~ so the whole address stays in one cell of the Address row.
        If customeruuid <> "" Then
            cmd.CommandText = "select comname from customer " & _
                "where customeruuid = @customeruuid " & _
            "and companyid = '" & welsalix3x.companyid & "' ; "
            ' The customer id is bound as a parameter, while companyid is concatenated into the
            ' text.
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            Dim sdrCustomer As SqlClient.SqlDataReader = cmd.ExecuteReader()
            sdrCustomer.Read()

            cusname = sdrCustomer("comname").ToString
            cusaddr = contacts_cls.getAddress(customeruuid)
            cusaddr = cusaddr.Replace(vbCrLf, "~~newline~~")
        Else
            cusname = ""
            cusaddr = ""
        End If

        rcpContent += "~~column size~~100|300|" & vbCrLf
        rcpContent += "~~alignDef~~L|L|R" & vbCrLf
        rcpContent += "~~font size~~8" & vbCrLf  '*v3.6 m anything lower than 8 will print not clear.
        ' Date.Now is written in the current culture's default date-time format.
        rcpContent += "Date Print|:" & Date.Now & "|" & vbCrLf
        rcpContent += "Customer|:" & cusname & "|" & vbCrLf
        rcpContent += "Address|:" & cusaddr & "|" & vbCrLf
        rcpContent += " " & vbCrLf

        numbering = 1
        Dim tbl As DataTable = New DataTable
        ' If the fill fails, a message box shows the error and the table stays empty. The receipt
        ' is then returned without the item list.
        Dim adp As SqlClient.SqlDataAdapter = db.getAdp(query)
        Try
            adp.Fill(tbl)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        If tbl.Rows.Count > 0 Then
            rcpContent += "~~column size~~" & "||" & vbCrLf & vbCrLf
            rcpContent += "~~font style~~bold~~font size~~8" & vbCrLf
            rcpContent += "List Of Items In Locker" & vbCrLf
            rcpContent += "~~column size~~40|120|50|120|120|120|100|120" & vbCrLf
            rcpContent += "~~alignDef~~C|C|C|C|C|C|C|c" & vbCrLf
            rcpContent += "~~line~~" & vbCrLf
            rcpContent += "~~straightline_start~~1|1|1|1|1|1|1|1" & vbCrLf
            rcpContent += "NO|ITEM|QTY|START DATE|EXPIRED DATE|DATE OUT|REMARK|CUSTOMER" & vbCrLf
            rcpContent += "~~line~~" & vbCrLf
            rcpContent += "~~font style~~default" & vbCrLf
            ' The header section ends after the column titles, so the titles belong to the header
            ' section together with the company and customer lines.
            rcpContent += "~~header end~~" & vbCrLf
            For Each row As DataRow In tbl.Rows
                Dim date_out As String = ""
                ' A date_end whose year is before 2010 is treated as not taken out and prints
                ' blank. For example, a date in 1900 gives 1900 < 2010, so DATE OUT stays empty.
                Dim year_chk As Integer = DatePart(DateInterval.Year, row("date_end"))
                If year_chk < 2010 Then
                    date_out = ""
                Else
                    date_out = row("date_end")
                End If
                ' Apostrophes are removed from remarks. Each line feed starts a new output row
                ' that begins with seven pipe separators.
                Dim remark As String = row("remark").ToString.Replace("'", "")
                remark = remark.Replace(vbLf, vbCrLf & "|||||||")

                ' Alignment is set again before every row: the first two columns are left-aligned
                ' and the rest right-aligned.
                rcpContent += "~~alignDef~~L|L|R|R|R|R|R|R" & vbCrLf
                rcpContent = rcpContent & numbering & "|" & row("itemcode").ToString & "|" & row("qty").ToString & "|" & row("date_start") & "|" & row("date_expiry") & "|" & date_out & "|" & remark & "|" & row("comname") & vbCrLf
                numbering = numbering + 1
                rcpContent += "~~dashline~~" + vbCrLf
            Next
        End If

        ' straightline_end is placed in the page footer to close the vertical lines opened by
        ' straightline_start in the list header. It is emitted even when the list is empty.
        rcpContent += "~~pagefooter_start~~" & vbCrLf
        rcpContent += "~~straightline_end~~1|1|1|1|1|1|1|1" & vbCrLf
        rcpContent += "~~pagefooter_end~~" & vbCrLf

        cmd.Connection.Close()

        Return rcpContent

    End Function

    ''' <summary>
    ''' This 80mm variant differs from the A4 version in several ways. It has no header start or end
    ''' markers and no page footer. Its list has five columns, QTY, ITEM and three dates, with no
    ''' remark, customer or running number, and rows are separated by dotted lines.
    ''' </summary>
    Function prepareReceipt80LockerSearch(ByVal rpt_type As rptType_selection, ByVal query As String, _
                                          ByVal customeruuid As String, _
                                          ByVal type As receiptContent, _
                                          Optional ByVal dummy As Boolean = False) As String

        Dim ext As String = "" 'dummy extension for test
        If dummy Then ext = "_dummy"

        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()

        Dim numbering As Integer

        Dim rcpContent As String = ""

        rcpContent += "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        rcpContent += "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        rcpContent += " " & vbCrLf
        rcpContent += "~~column size~~3|821|3" & vbCrLf
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            rcpContent += "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            rcpContent += "~~alignDef~~R|R|R" & vbCrLf
        Else
            rcpContent += "~~alignDef~~C|C|C" & vbCrLf
        End If

        If WELSALIXAdmin3x.varReportImageCustom Then
            rcpContent += "~~corporate report logo~~" & vbCrLf
        End If

        Dim companyname As String
        Dim companyphone As String
        Dim companyemail As String

        cmd.CommandText = "select companyname, companyphone, companyemail from companyinfo " & _
            "where companyid = '" & welsalix3x.companyid & "' ; "

        Dim sdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
        sdr.Read()

        companyname = sdr("companyname").ToString
        companyphone = sdr("companyphone").ToString
        companyemail = sdr("companyemail").ToString
        ' The label column here is 250 wide, against 100 in the A4 version, and the value column
        ' width is the same.
        rcpContent += "~~column size~~250|300|" & vbCrLf
        rcpContent += "~~alignDef~~L|L|R" & vbCrLf
        rcpContent += "~~font size~~8" & vbCrLf  'v3.6 m anything lower than 8 will print not clear.
        rcpContent += "Company Name|:" & companyname & "|" & vbCrLf
        rcpContent += "Phone|:" & companyphone & "|" & vbCrLf
        rcpContent += "Email|:" & companyemail & "|" & vbCrLf
        rcpContent += " " & vbCrLf
        sdr.Close()

        Dim hdr_defaultContent As String = ""

        hdr_defaultContent += "~~column size~~" & "180|500|" & vbCrLf
        hdr_defaultContent += "~~alignDef~~L|C|R" & vbCrLf
        hdr_defaultContent += "~~font size~~10~~font style~~bold" & vbCrLf
        hdr_defaultContent += "|Contact Locker Receipt|" & vbCrLf


        ' The extra line break after the title leaves a blank row before the customer details.
        rcpContent += hdr_defaultContent & vbCrLf

        ''2.transno, customer, address
        rcpContent += "~~column size~~" & "||" & vbCrLf & vbCrLf

        Dim logo As String = type.Logo
        Dim hdType As String = type.Header



        Dim cusname As String = ""

        Dim cusaddr As String = ""

        If customeruuid <> "" Then
            cmd.CommandText = "select comname from customer " & _
                "where customeruuid = @customeruuid " & _
            "and companyid = '" & welsalix3x.companyid & "' ; "
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            Dim sdrCustomer As SqlClient.SqlDataReader = cmd.ExecuteReader()
            sdrCustomer.Read()

            cusname = sdrCustomer("comname").ToString
            cusaddr = contacts_cls.getAddress(customeruuid)
            cusaddr = cusaddr.Replace(vbCrLf, "~~newline~~")
        Else
            cusname = ""
            cusaddr = ""
        End If

        rcpContent += "~~column size~~250|500|" & vbCrLf
        rcpContent += "~~alignDef~~L|L|R" & vbCrLf
        rcpContent += "~~font size~~8" & vbCrLf  '*v3.6 m anything lower than 8 will print not clear.
        rcpContent += "Date Print|:" & Date.Now & "|" & vbCrLf
        rcpContent += "Customer|:" & cusname & "|" & vbCrLf
        rcpContent += "Address|:" & cusaddr & "|" & vbCrLf
        rcpContent += " " & vbCrLf

        numbering = 1
        Dim tbl As DataTable = New DataTable
        Dim adp As SqlClient.SqlDataAdapter = db.getAdp(query)
        Try
            adp.Fill(tbl)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        If tbl.Rows.Count > 0 Then
            ' The list title row uses one wide column, and the two trailing pipes leave the other
            ' cells empty.
            rcpContent += "~~column size~~500||" & vbCrLf & vbCrLf
            rcpContent += "~~font style~~bold~~font size~~8" & vbCrLf
            rcpContent += "List Of Items In Locker||" & vbCrLf
            rcpContent += "~~column size~~100|150|200|200|200" & vbCrLf
            rcpContent += "~~alignDef~~C|C|C|C|C" & vbCrLf
            rcpContent += "~~line~~" & vbCrLf
            rcpContent += "QTY|ITEM|START DATE|EXPIRED DATE|DATE OUT" & vbCrLf
            rcpContent += "~~line~~" & vbCrLf
            rcpContent += "~~font style~~default" & vbCrLf
            For Each row As DataRow In tbl.Rows
                Dim date_out As String = ""
                Dim year_chk As Integer = DatePart(DateInterval.Year, row("date_end"))
                ' On this receipt, a date_end before 2010 prints "-" rather than a blank. For
                ' example, a 1900 date shows "-".
                If year_chk < 2010 Then
                    date_out = "-"
                Else
                    date_out = row("date_end")
                End If


                rcpContent += "~~alignDef~~L|L|R|R|R" & vbCrLf
                ' Quantity comes first with an "x" suffix, so a qty of 2 prints as "2x".
                rcpContent = rcpContent & row("qty").ToString & "x|" & row("itemcode").ToString & "|" & row("date_start") & "|" & row("date_expiry") & "|" & date_out & vbCrLf
                rcpContent += "~~dottedline~~" + vbCrLf
            Next
            ' A second dotted line after the last row's own dotted line closes the list with a
            ' doubled separator.
            rcpContent += "~~dottedline~~" + vbCrLf
        End If

        cmd.Connection.Close()

        Return rcpContent

    End Function


    ''' <summary>
    ''' The report is built only from the cells of the grid as it is passed in; no database is read.
    ''' </summary>
    Public Function prepareAttendanceListReport(ByVal rpt_type As rptType_selection, ByVal dgwAttnList As DataGridView) As String


        Dim rcpContent As String = ""

        rcpContent += " " & vbCrLf
        rcpContent += "~~header start~~" & vbCrLf
        rcpContent += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        rcpContent += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReportImageCustom Then
            rcpContent += "~~corporate report logo~~" & vbCrLf
        End If

        ' cptype is never assigned, so it adds one blank line after the company header.
        Dim cptype As String = ""
        Dim gst_str As String = ""

        ' The tax label and number are appended only when a number is set. They follow either the
        ' custom header lines or headeraddr.
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            gst_str = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If

        If WELSALIXAdmin3x.varReportHeaderCustom = True Then
            Dim viHeaderFooter As String = ""
            If WELSALIXAdmin3x.varReportHeader1 <> "" Then viHeaderFooter += WELSALIXAdmin3x.varReportHeader1 & vbCrLf
            If WELSALIXAdmin3x.varReportHeader2 <> "" Then viHeaderFooter += WELSALIXAdmin3x.varReportHeader2 & vbCrLf
            If WELSALIXAdmin3x.varReportHeader3 <> "" Then viHeaderFooter += WELSALIXAdmin3x.varReportHeader3 & vbCrLf
            If WELSALIXAdmin3x.varReportHeader4 <> "" Then viHeaderFooter += WELSALIXAdmin3x.varReportHeader4 & vbCrLf
            If WELSALIXAdmin3x.varReportHeader5 <> "" Then viHeaderFooter += WELSALIXAdmin3x.varReportHeader5 & vbCrLf
            If WELSALIXAdmin3x.varReportHeader6 <> "" Then viHeaderFooter += WELSALIXAdmin3x.varReportHeader6 & vbCrLf

            rcpContent += viHeaderFooter & gst_str & vbCrLf
        Else
            rcpContent += welsalix3x.headeraddr & gst_str & vbCrLf
        End If

        rcpContent += cptype & vbCrLf
        ' An empty grid yields only the page margins, the optional logo and the company header.
        If dgwAttnList.RowCount > 0 Then
            rcpContent += "~~column size~~||" & vbCrLf
            rcpContent += "~~font style~~bold~~font size~~9" & vbCrLf
            rcpContent += "Attendance List" & vbCrLf
            rcpContent += "~~line~~" & vbCrLf
            ' The eight column widths match the eight fields written for each grid row.
            rcpContent += "~~column size~~50|90|100|130|100|130|130|80" & vbCrLf
            rcpContent += "~~alignDef~~C|C|C|C|C|C|C|C|C" & vbCrLf
            rcpContent += "~~straightline_start~~1|1|1|1|1|1|1|1" & vbCrLf
            rcpContent += "No.|Username|Weekday|Date|Group|Time In|Time Out|Hours" & vbCrLf
            rcpContent += "~~line~~" & vbCrLf
            rcpContent += "~~font style~~default~~font size~~8" & vbCrLf
            rcpContent += "~~header end~~" & vbCrLf
            rcpContent += "~~alignDef~~L|L|C|L|L|L|L|C" & vbCrLf

            ' Cells are read by column name, so the grid must have columns named No, username,
            ' weekday, date, group, in, out and hours.
            For i = 0 To dgwAttnList.RowCount - 1
                rcpContent += dgwAttnList.Item("No", i).Value.ToString & "|" + _
                              dgwAttnList.Item("username", i).Value.ToString & "|" + _
                              dgwAttnList.Item("weekday", i).Value.ToString & "|" + _
                              dgwAttnList.Item("date", i).Value.ToString & "|" + _
                              dgwAttnList.Item("group", i).Value.ToString & "|" + _
                              dgwAttnList.Item("in", i).Value.ToString & "|" + _
                              dgwAttnList.Item("out", i).Value.ToString & "|" + _
                              dgwAttnList.Item("hours", i).Value.ToString + vbCrLf

            Next
            ' A double line closes the table, and straightline_end closes the vertical lines
            ' opened with the column titles. The page footer section is left empty.
            rcpContent += "~~Double line~~" & vbCrLf & _
                          "~~straightline_end~~1|1|1|1|1|1|1|1" & vbCrLf & _
                          "~~pagefooter_start~~" & vbCrLf
            rcpContent += "~~pagefooter_end~~" & vbCrLf
        End If


        Return rcpContent
    End Function

End Class
