' Produces printable text in a line-based markup, where "~~...~~" directives set margins, column
' widths, alignment, fonts and rules, and the other lines are "|"-separated cells laid over the
' current column widths. prepareQuotation2 reads one quotation's header and then its detail lines
' from SQL Server to build a quotation document. prepareServiceByAllItems builds a per-staff list
' of quantities for every item. combineLeftAndRight and reverseStack merge two stacks of label
' rows into side-by-side rows. qualifyCSV and getReceiptItemSellPrice are standalone helpers, the
' latter caching prices in a dictionary owned by the caller.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Text
Imports System.IO.Ports
Imports MySql.Data.MySqlClient

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Opens the shared command's connection, reads the header row, then reuses the same command
    ''' for the detail rows. The footer text is built while the header reader is still open and is
    ''' appended at the end.
    ''' </summary>
    Function prepareQuotation2(ByVal rpt_type As rptType_selection, ByVal quoteuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        Dim dr As SqlClient.SqlDataReader
        Dim sqlstmt As String
        Dim formatteddate As String

        cmd.Connection.Open()

        Dim i As Integer
        Dim currencies_symbol As String
        Dim varSubTotal As Double
        Dim varGSTBreakDown As String

        'Get the quotation information
        sqlstmt = ""
        ' Every text column is coalesced to '' so later ToString calls yield empty strings rather
        ' than DBNull text. A null expiry_date becomes a 1900 date, which fails the later Year >
        ' 2010 check.
        sqlstmt = "select q.quoteno, q.quotedate, q.attn, coalesce(c.comname, '') as comname, coalesce(ca.address1, '') as address1, coalesce(ca.address2, '') as address2, coalesce(ca.address3, '') as address3, coalesce(ca.phone, '') as phone, coalesce(ca.email, '') as email, coalesce(a.username, '') as salesperson, coalesce(a.mobile_no, '') as mobile_no, coalesce(b.username, '') as preparedby, coalesce(cu.code, '') as code, q.totalamount, q.rounding_value, q.tax, q.termcon, coalesce(c.add1, '') as caddress1, coalesce(c.office_no, '') as cphone, coalesce(c.email, '') as cemail, q.custaddruuid, coalesce(q.expiry_date, '1900-01-01 00:00:00') as expiry_date2 from quotation q left join customer c on c.customeruuid = q.customeruuid left join customer_address ca on ca.custaddruuid = q.custaddruuid left join admin a on a.admin_id = q.personid left join admin b on b.admin_id = q.insertby left join currencies cu on cu.currencies_uuid = q.currenciesuuid where quoteuuid = @quoteuuid;"
        cmd.CommandText = sqlstmt
        cmd.Parameters.AddWithValue("@quoteuuid", If(quoteuuid, ""))
        dr = cmd.ExecuteReader
        dr.Read()

        Dim ihSection As String

        'Header section
        ihSection = ""
        ihSection += "~~header start~~" & vbCrLf
        ' Margins come from shared settings, and the logo directive is emitted only when the
        ' custom-receipt-image flag is set.
        ihSection += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        ihSection += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        If WELSALIXAdmin3x.varReceiptImageCustom Then
            ihSection += "~~corporate logo~~" & vbCrLf
        End If

        'Quotation number and date
        Dim titleSection As String = ""
        ' The widths 10+790+10 make 810, the same total every table in this report uses. The row
        ' "|quoteno|" fills only the wide middle cell.
        titleSection += "~~column size~~10|790|10" & vbCrLf
        titleSection += "~~alignDef~~L|R|R" & vbCrLf
        titleSection += "~~font size~~12~~font style~~bold" & vbCrLf
        titleSection += "|" & dr("quoteno").ToString & "|" & vbCrLf
        titleSection += "~~font size~~10~~font style~~default" & vbCrLf

        formatteddate = ""
        Dim fQuoteDate As Date
        Try
            Date.TryParse(dr("quotedate").ToString, fQuoteDate)

            ' Dates in 2010 or earlier, including the zero Date left when TryParse fails, are
            ' treated as missing, and the date cell stays empty.
            If dr("quotedate").ToString <> "" And fQuoteDate.Year > Val("2010") Then
                formatteddate = fQuoteDate.ToString("dd MMMM yyyy")
            End If
        Catch ex As Exception

        End Try

        titleSection += "|" & formatteddate & "|" & vbCrLf
        ihSection += titleSection
        ihSection += "~~emptyline~~" & vbCrLf
        ' This six-column layout holds two label blocks. Each side uses three cells, label | ":" |
        ' value, so 150|20|320 is the left block and 150|20|150 the right.
        ihSection += "~~column size~~150|20|320|150|20|150" & vbCrLf
        ihSection += "~~alignDef~~L|L|L|L|L|L" & vbCrLf
        ihSection += "~~font size~~10~~font style~~default" & vbCrLf

        'Get the customer information
        Dim customer_addr1 As String
        Dim customer_addr2 As String
        Dim customer_addr3 As String
        Dim email As String
        Dim phone As String

        customer_addr1 = ""
        customer_addr2 = ""
        customer_addr3 = ""
        phone = ""
        email = ""

        'if custaddruuid = blank on quotation, default to customer's address
        If dr("custaddruuid").ToString = "" Then
            ' With no quotation-specific address, the customer's own single address field is used.
            ' "<br />" is stripped and CRLF becomes ~~newline~~ so that a multi-line address stays
            ' inside one cell.
            customer_addr1 = dr("caddress1").ToString.Replace("<br />", "").Replace(Chr(13) & Chr(10), "~~newline~~")
            phone = dr("cphone").ToString
            email = dr("cemail").ToString
        Else
            customer_addr1 = dr("address1").ToString
            customer_addr2 = dr("address2").ToString
            customer_addr3 = dr("address3").ToString
            phone = dr("phone").ToString
            email = dr("email").ToString
        End If

        'Left side of the column list
        Dim leftSide As New Stack(Of String)

        'if Attn on quotation is not empty
        If dr("attn").ToString <> "" Then
            ' Rows are pushed in display order. combineLeftAndRight reverses the stack, so they
            ' print top to bottom as pushed here.
            leftSide.Push("Attn" & "|" & ":" & "|" & dr("attn").ToString)
        End If


        leftSide.Push("Customer" & "|" & ":" & "|" & dr("comname").ToString)

        'if address1 is empty, not going to show at all
        If customer_addr1 <> "" Then
            ' The Address row and its continuation lines appear only when the first address line
            ' is non-empty.
            leftSide.Push("Address" & "|" & ":" & "|" & customer_addr1)

            If customer_addr2 <> "" Then
                ' The leading "||" leaves the label and colon cells empty, so the continuation
                ' line sits under the address value.
                leftSide.Push("||" & customer_addr2)
            End If

            If customer_addr3 <> "" Then
                leftSide.Push("||" & customer_addr3)
            End If
        End If

        leftSide.Push("Phone" & "|" & ":" & "|" & phone)
        leftSide.Push("Email" & "|" & ":" & "|" & email)


        'right side of the column list
        Dim rightSide As New Stack(Of String)

        Dim orderExpiryDate As Date
        orderExpiryDate = dr("expiry_date2").ToString

        ' Only real expiry dates get a row. The 1900 default from the query is skipped.
        If orderExpiryDate.Year > 2010 Then
            rightSide.Push("Expiry Date" & "|" & ":" & "|" & orderExpiryDate.ToString("dd MMM yyyy"))
        End If

        'GST no
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            rightSide.Push(WELSALIXAdmin3x.varTaxLabel & "|" & ":" & "|" & WELSALIXAdmin3x.varGSTNo)
        End If

        rightSide.Push("Prepared By" & "|" & ":" & "|" & dr("preparedby").ToString)
        rightSide.Push("Sales Person" & "|" & ":" & "|" & dr("salesperson").ToString)

        ' combineLeftAndRight empties both stacks while merging them, so they cannot be reused
        ' afterwards.
        ihSection += combineLeftAndRight(leftSide, rightSide, "||", "||")



        'Detail section


        currencies_symbol = dr("code").ToString

        ' The six detail columns (50+410+140+70+70+70=810) match the six cells written per item
        ' below.
        ihSection += "~~column size~~50|410|140|70|70|70" & vbCrLf
        ihSection += "~~alignDef~~L|L|L|R|R|R" & vbCrLf
        ihSection += "~~line~~" & vbCrLf
        ihSection += "~~font size~~10~~font style~~bold" & vbCrLf
        ihSection += "No.|Description|Qty|Price (" & currencies_symbol & ")|Disc|Sub Total" & vbCrLf
        ihSection += "~~line~~" & vbCrLf
        ihSection += "~~font size~~8~~font style~~default" & vbCrLf

        Dim fDueDate As Date
        Try
            Date.TryParse(dr("duedate").ToString, fDueDate)

            If dr("duedate").ToString <> "" And fDueDate.Year > Val("2010") Then
                formatteddate = fDueDate.ToString("dd/MM/yyyy")
            End If
        Catch ex As Exception

        End Try


        'FOOTER BOTTOM
        Dim fbSection As String

        'term and condition
        fbSection = ""

        ' The terms text must be read now, because the header reader is closed before the item
        ' query runs.
        fbSection += "~~column size~~10|790|10" & vbCrLf
        fbSection += "~~alignDef~~L|L|R" & vbCrLf
        fbSection += "~~font size~~12~~font style~~bold" & vbCrLf
        fbSection += "|" & "Terms & Conditions:" & "|" & vbCrLf
        fbSection += "~~font size~~8~~font style~~default" & vbCrLf
        fbSection += "|" & dr("termcon").ToString.Replace("<br />", "").Replace(Chr(13) & Chr(10), "~~newline~~") & "|" & vbCrLf

        Dim totalamount As Double
        ' Val returns 0 for text that is not numeric, so a missing total prints as zero.
        totalamount = Val(dr("totalamount").ToString)


        Dim roundingValue As Double = Val(dr("rounding_value").ToString)
        Dim totalPayableTax As Double = Val(dr("tax").ToString)

        'close datareader for main part
        dr.Close()


        'Populate list of Item

        'reset i to 1
        i = 1
        ' This query reuses the @quoteuuid parameter still attached to cmd from the header query.
        ' Lines whose offline value is 3 are excluded.
        sqlstmt = "select i.itemcode, qd.itemdesc, qd.itemqty, coalesce(u.unitname, '') as unitname, qd.itemprice, qd.tax_amount, qd.tax_type, qd.tax_value, qd.up_net, qd.discount, qd.discounttype, qd.remark from quotationdetail qd left join inventoryitem i on i.itemuuid = qd.itemuuid left join unit u on u.unituuid = qd.unituuid where quoteuuid = @quoteuuid and (qd.offline is null or qd.offline <> 3);"
        cmd.CommandText = sqlstmt
        ' The header reader must already be closed, because one connection cannot run a second
        ' reader while the first is open.
        dr = cmd.ExecuteReader
        varSubTotal = 0
        varGSTBreakDown = ""
        While dr.Read
            Dim itemPrice As Double = Val(dr("itemprice").ToString)
            Dim itemQty As Double = Val(dr("itemqty").ToString)
            Dim itemDesc As String = dr("itemdesc").ToString
            Dim quotationRemark As String = dr("remark").ToString
            ' up_net is converted with CType rather than Val, so it must hold numeric text.
            Dim itemUnitPrice As Double = CType(dr("up_net").ToString, Double)
            Dim itemTotal As Double = 0
            Dim itemDiscAmount As Double = 0
            Dim itemTaxAmountTemp As Double
            Dim itemTaxAmountShown As Double
            itemTaxAmountTemp = Val(dr("tax_value").ToString)
            ' The tax is rounded to two decimals through a formatted string, so the displayed
            ' price and the breakdown both use the rounded figure.
            itemTaxAmountShown = Val(itemTaxAmountTemp.ToString("0.00"))

            Dim itemTaxAmount As String = dr("tax_amount").ToString

            ' Example: up_net 100 and tax_value 6.004 give a shown tax of 6.00. With "Percentage",
            ' itemTotal is 100 and the last column shows 106.00. With "Inclusive Percentage",
            ' up_net 106 gives itemTotal 100 and the last column shows 106.00 unchanged. Any other
            ' tax_type leaves itemTotal at 0.
            If dr("tax_type").ToString = "Percentage" Then
                itemDiscAmount = itemUnitPrice
                itemTotal = itemDiscAmount
                itemUnitPrice += itemTaxAmountShown
            ElseIf dr("tax_type").ToString = "Inclusive Percentage" Then
                itemDiscAmount = itemUnitPrice - itemTaxAmountShown
                itemTotal = itemDiscAmount
            Else
                itemTotal = itemDiscAmount
            End If

            itemDiscAmount = 0
            ' The discount is computed for display only and is not subtracted from any total. For
            ' example, "Percentage" with price 50, qty 2 and discount 10 gives 10.00, while
            ' "Amount" uses the discount value as is.
            If dr("discounttype").ToString = "Percentage" Then
                itemDiscAmount = itemPrice * itemQty * Val(dr("discount").ToString) / 100
            ElseIf dr("discounttype").ToString = "Amount" Then
                itemDiscAmount = Val(dr("discount").ToString)
            End If

            ' The second cell stacks item code, description and remark, separated by ~~newline~~.
            ' Both CRLF and lone LF in the description become markers so the cell stays on one
            ' markup line.
            ihSection += "" & i & "|" & dr("itemcode").ToString & If(itemDesc <> "", "~~newline~~" & itemDesc.Replace(Chr(13) & Chr(10), "~~newline~~").Replace(vbLf, "~~newline~~"), "") & If(quotationRemark <> "", "~~newline~~" & quotationRemark.Replace(Chr(13) & Chr(10), "~~newline~~"), "") & "|" & itemQty.ToString("0.00") & " " & dr("unitname").ToString & "|" & FormatNumber(Val(itemPrice.ToString("0.00"))).ToString & "|" & FormatNumber(Val(itemDiscAmount.ToString("0.00"))).ToString & "|" & FormatNumber(Val(itemUnitPrice.ToString("0.00"))).ToString & vbCrLf

            varSubTotal += itemTotal

            ' Each taxed line adds its own "rate~~amount~~tax" entry, joined by "||". For example,
            ' "6.00~~100.00~~6.00||6.00~~50.00~~3.00". Entries are not grouped by rate.
            If itemTaxAmountShown > 0 Then
                If varGSTBreakDown = "" Then
                    varGSTBreakDown = Val(itemTaxAmount).ToString("0.00") & "~~" & Val(itemTotal).ToString("0.00") & "~~" & Val(itemTaxAmountShown).ToString("0.00")
                Else
                    varGSTBreakDown = varGSTBreakDown & "||" & Val(itemTaxAmount).ToString("0.00") & "~~" & Val(itemTotal).ToString("0.00") & "~~" & Val(itemTaxAmountShown).ToString("0.00")
                End If
            End If

            ihSection += "~~emptyline~~" & vbCrLf
            ihSection += "~~dashline~~" & vbCrLf
            i = i + 1
        End While
        dr.Close()
        ' Both readers are finished, so the connection is closed before the summary, which uses
        ' only local values.
        cmd.Connection.Close()

        ihSection += "~~emptyline~~" & vbCrLf
        ihSection += "~~line~~" & vbCrLf
        ' The totals layout is 10+395+325+70+10=810. The second cell holds the total in words, the
        ' third the label and the fourth the figure.
        ihSection += "~~column size~~10|395|325|70|10" & vbCrLf
        ihSection += "~~alignDef~~L|L|L|R|R" & vbCrLf

        Dim changeInMalay As String
        ' changeInMalay holds the text returned by Converter for totalamount, with " ONLY"
        ' appended.
        Dim totalAmtConverter As New Converter(totalamount, Converter.ConvertStyle.English)
        changeInMalay = totalAmtConverter.Convert & " ONLY"

        ihSection += "|" & changeInMalay & "|" & "Sub Total (Excluding GST)" & "|" & FormatNumber(Val(varSubTotal.ToString)).ToString & "|" & vbCrLf
        ihSection += "||Payable Tax|" & FormatNumber(Val(totalPayableTax)).ToString & "|" & vbCrLf
        ' The rounding value is written without FormatNumber, so it shows in the default Double
        ' text form.
        ihSection += "||Rounding Value|" & roundingValue & "|" & vbCrLf
        ihSection += "~~font size~~10~~font style~~bold" & vbCrLf
        ihSection += "||Nett|" & FormatNumber(Val(totalamount.ToString("0.00"))).ToString & "|" & vbCrLf
        ihSection += "~~font size~~10~~font style~~default" & vbCrLf

        ihSection += "~~line~~400~~805" & vbCrLf

        ihSection += "~~column size~~10|395|135|130|130|10" & vbCrLf
        ihSection += "~~alignDef~~L|L|L|R|R|R" & vbCrLf
        ihSection += "~~font size~~8~~font style~~default" & vbCrLf

        ihSection += "||GST Summary|Amount|Tax|" & vbCrLf
        ihSection += "~~line~~400~~805" & vbCrLf

        If varGSTBreakDown <> "" Then
            ' The breakdown string is split back into entries on "||" and then into rate, amount
            ' and tax on "~~". The rate is printed with "@" before it and "%" after it.
            Dim arrBreakdown() As String = Split(varGSTBreakDown, "||")
            Dim bdRow As String
            Dim arrBreakdownDetail() As String
            For Each bdRow In arrBreakdown
                If bdRow <> "" Then
                    arrBreakdownDetail = Split(bdRow, "~~")
                    ihSection += "||@" & arrBreakdownDetail(0) & "%|" & FormatNumber(Val(arrBreakdownDetail(1))).ToString & "|" & FormatNumber(Val(arrBreakdownDetail(2))).ToString & "|" & vbCrLf
                End If
            Next
        End If

        ' The terms and conditions built earlier close the document, after the tax summary.
        ihSection += fbSection & vbCrLf

        Return ihSection

    End Function

    ''' <summary>
    ''' Builds a report listing every item code under every staff code, with the summed served
    ''' quantity or 0. This takes three queries and then nested loops in memory.
    ''' </summary>
    Function prepareServiceByAllItems(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection) As String

        'this report prints the quantity of each item served by each staff member

        Dim sql_posdata As String
        Dim adp_posdata As SqlClient.SqlDataAdapter

        Dim dt_posdata As DataTable
        Dim adp_prepared_by As SqlClient.SqlDataAdapter
        Dim dt_prepared_by As DataTable
        Dim txtfile As String

        Dim adp_item_list As SqlClient.SqlDataAdapter
        Dim dt_item_list As DataTable

        'get data
        Dim filterdate As String = ""


        'set the filter options
        If datefrom.ToString <> "" Then
            ' A Date's ToString is never empty, so both clauses are always added. The "(" opened
            ' here is closed by the dateto clause. Dates are embedded as "yyyy-MM-dd HH:mm:ss"
            ' literals.
            filterdate &= " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If

        If dateto.ToString <> "" Then
            filterdate &= " and p.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If


        Dim sql_item As String
        sql_item = ""

        ' The item list excludes items whose offline value is '3' and is ordered by code, which
        ' sets the row order under each staff member.
        sql_item = "select i.itemuuid, i.itemcode from inventoryitem i where (i.offline != '3' or i.offline is null) order by i.itemcode;"
        adp_item_list = db.getAdp(sql_item)
        dt_item_list = New DataTable
        adp_item_list.Fill(dt_item_list)

        ' Grouping by admin and item yields one summed quantity per pair, so max(itemuuid) is just
        ' the grouped item. Requiring dsb.adminuuid not null keeps only lines that have a
        ' service-by record, and voided sales are left out.
        sql_posdata = "select coalesce(max(pd.itemuuid), '') as itemuuid, coalesce(sum(pd.itemqty), 0) as itemqty, coalesce(dsb.adminuuid, '') as adminuuid from pos p left join posdetail pd on pd.posuuid = p.posuuid left join doc_service_by dsb on dsb.posdtluuid = pd.posdetailuuid where p.companyid = @companyid and (p.void != '1' or p.void is null) and dsb.adminuuid is not null " & filterdate & " group by dsb.adminuuid, pd.itemuuid;"
        adp_posdata = db.getAdp(sql_posdata)
        ' Only sales whose companyid matches the shared company id are counted.
        adp_posdata.SelectCommand.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        dt_posdata = New DataTable
        adp_posdata.Fill(dt_posdata)

        'select prepared by
        sql_item = "select a.adminuuid, a.usercode from admin a order by a.usercode;"
        ' Every admin is listed, ordered by usercode, including admins with no served items, whose
        ' item rows all show 0.
        adp_prepared_by = db.getAdp(sql_item)
        dt_prepared_by = New DataTable
        adp_prepared_by.Fill(dt_prepared_by)


        txtfile = ""

        'Header section
        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            ' Since Date.ToString is never empty, the header block is always written. It is
            ' wrapped in header start and end markers and includes a page-count directive.
            txtfile &= " " & vbCrLf
            txtfile &= "~~header start~~" & vbCrLf
            txtfile &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
            txtfile &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
            txtfile &= "Service Detail Report from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & " for " & welsalix3x.getBranchName(Val(WELSALIXAdmin3x.getBranchID)) & "|Page ~~page count~~" & vbCrLf
            txtfile &= "~~line~~" & vbCrLf
            txtfile &= " " & vbCrLf
            txtfile &= "~~header end~~" & vbCrLf
        End If

        ' The work grows as admins × items × aggregated rows, because the posdata table is
        ' rescanned for every item of every admin.
        For Each row_prepared_by In dt_prepared_by.Rows
            'Detail section
            txtfile &= "Service By : " & row_prepared_by("usercode") & vbCrLf

            For Each row_item_list In dt_item_list.Rows
                Dim bolItemPrinted As Boolean = False

                For Each dtRow In dt_posdata.Rows
                    ' The comparisons use late-bound "=" on the row values. The first match ends
                    ' the scan, and grouping allows only one match per pair anyway.
                    If dtRow("adminuuid") = row_prepared_by("adminuuid") And dtRow("itemuuid") = row_item_list("itemuuid") Then

                        txtfile &= row_item_list("itemcode") & "|" & dtRow("itemqty") & vbCrLf
                        bolItemPrinted = True
                        Exit For

                    End If
                Next

                'No record in posdata matches current item, print zero quantity
                If bolItemPrinted = False Then
                    ' An item with no matching aggregate row is printed with "|0", so each staff
                    ' block lists the full item list.
                    txtfile &= row_item_list("itemcode") & "|0" & vbCrLf
                End If

            Next

        Next

        Return txtfile

    End Function

    ''' <summary>
    ''' Pairs each left row with the right row at the same position into one markup line. The
    ''' shorter side is padded with leftEmpty or rightEmpty, and the row count is the larger stack
    ''' size.
    ''' </summary>
    Function combineLeftAndRight(ByVal iLeftSide As Stack(Of String), ByVal iRightSide As Stack(Of String), ByVal leftEmpty As String, ByVal rightEmpty As String) As String
        Dim leftSide As New Stack(Of String)
        ' reverseStack pops every element, so the caller's stacks end up empty. The reversal makes
        ' enumeration index 0 the first value the caller pushed.
        leftSide = reverseStack(iLeftSide)
        Dim rightSide As New Stack(Of String)
        rightSide = reverseStack(iRightSide)
        Dim totalrowcount As Integer
        Dim combinedstring As String
        combinedstring = ""
        totalrowcount = 0
        If leftSide.Count >= rightSide.Count Then
            totalrowcount = leftSide.Count
        Else
            totalrowcount = rightSide.Count
        End If

        ' Example: 5 left rows and 4 right rows give rows 0 to 4, and row 4 becomes the left text,
        ' "|", and then rightEmpty.
        For i = 0 To totalrowcount - 1
            If leftSide.Count - 1 < i Then 'left side does not have enough, use the default width
                ' Indexing a Stack goes through its enumeration order, top first, which after the
                ' reversal is the original push order.
                combinedstring &= leftEmpty & "|" & rightSide(i) & vbCrLf
            ElseIf rightSide.Count - 1 < i Then 'right side does not have enough, use the default width
                combinedstring &= leftSide(i) & "|" & rightEmpty & vbCrLf
            Else
                combinedstring &= leftSide(i) & "|" & rightSide(i) & vbCrLf
            End If


        Next

        Return combinedstring
    End Function

    ''' <summary>
    ''' Pops each element of iStack onto a new stack, which reverses the order and leaves iStack
    ''' empty.
    ''' </summary>
    Function reverseStack(ByVal iStack As Stack(Of String)) As Stack(Of String)
        Dim oStack As New Stack(Of String)
        Dim Poppedvalues As String
        ' The guard is needed because Do...Loop Until checks only after the first pass, and
        ' popping an empty stack throws.
        If iStack.Count > 0 Then
            Do
                Poppedvalues = iStack.Pop
                oStack.Push(Poppedvalues)

            Loop Until (iStack.Count) = 0
        End If

        Return oStack
    End Function

    ''' <summary>
    ''' Doubles every double quote for CSV, for example He said "hi" becomes He said ""hi"". It does
    ''' not add surrounding quotes, and Nothing is returned unchanged.
    ''' </summary>
    Function qualifyCSV(ByVal data As String) As String
        If data IsNot Nothing Then
            data = data.Replace("""", """""")
        End If

        Return data
    End Function

    ''' <summary>
    ''' Results are cached under "posuuid_itemuuid" in the dictionary passed ByRef. A repeated pair
    ''' returns the cached price without opening a connection.
    ''' </summary>
    Private Function getReceiptItemSellPrice(ByVal posuuid As String, ByVal itemuuid As String, ByRef cachedReceiptPrice As Dictionary(Of String, Double)) As Double
        Dim dr As SqlClient.SqlDataReader
        Dim sqlstmt As String
        Dim result As Double

        'check if already have cache
        If cachedReceiptPrice.ContainsKey(posuuid & "_" & itemuuid) Then
            Return cachedReceiptPrice(posuuid & "_" & itemuuid)
        End If

        Dim cmd As SqlClient.SqlCommand = db.getCmd

        cmd.Connection.Open()

        sqlstmt = ""
        'if posuuid is blank, take item's price directly
        If posuuid = "" Then
            ' In VB, a Nothing string equals "", so a null posuuid also selects the item's own
            ' price from itemprice.
            sqlstmt = "select price from itemprice where itemuuid = @itemuuid;"
        Else
            sqlstmt = "select price from posdetail where posuuid = @posuuid and itemuuid = @itemuuid;"
        End If

        cmd.CommandText = sqlstmt
        ' Both parameters are always added, and the itemprice query simply ignores @posuuid.
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        dr = cmd.ExecuteReader
        result = 0

        ' If several rows match, the last row's price wins. If none match, the result stays 0.
        While dr.Read
            result = Val(dr("price").ToString)
        End While

        ' The result is cached even when it is 0, so a missing price is not queried again for the
        ' same pair.
        cmd.Connection.Close()

        'build the cache into the dictionary list
        cachedReceiptPrice.Add(posuuid & "_" & itemuuid, result)


        Return result
    End Function

End Class
