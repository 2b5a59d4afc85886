' Builds the print layout for one quotation as a text string of "~~directive~~" lines and
' pipe-separated rows. It first reads the quotation header, with customer, address, staff and
' currency details, to fill the title, the customer block and the totals. It then reuses the same
' command to read the detail lines, which feed the item table, the running subtotal and a GST
' summary. The result starts with margins and an optional logo, then runs through title, parties,
' items, totals and the tax summary, and ends with the terms.
Imports ixlavel.clsProjectGeneral
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Opens its own connection from db.getCmd and closes it only after both queries have been
    ''' read, so the caller receives a finished string and holds no database state. The result is a
    ''' layout markup string, not printed output.
    ''' </summary>
    Function prepareQuotation1(ByVal rpt_type As rptType_selection, ByVal quoteuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim sql As String = ""
        ' Every join is a left join, so a quotation with no customer, address, staff or currency
        ' row still returns one row, and coalesce turns those missing values into empty strings.
        sql = "select q.quoteno, q.quotedate, q.attn," & _
                " coalesce(c.comname, '') as comname," & _
                " coalesce(ca.address1, '') as address1, coalesce(ca.address2, '') as address2, coalesce(ca.address3, '') as address3," & _
                " coalesce(ca.phone, '') as phone, coalesce(ca.email, '') as email," & _
                " coalesce(a.username, '') as salesperson, coalesce(a.mobile_no, '') as mobile_no, coalesce(b.username, '') as preparedby," & _
                " coalesce(cu.code, '') as code," & _
                " q.totalamount, q.rounding_value, q.tax, q.termcon," & _
                " coalesce(c.add1, '') as caddress1, coalesce(c.office_no, '') as cphone, coalesce(c.email, '') as cemail," & _
                " q.custaddruuid" & _
                " from quotation q" & _
                " left join customer c on c.customeruuid = q.customeruuid" & _
                " left join customer_address ca on ca.custaddruuid = q.custaddruuid" & _
                " left join admin a on a.admin_id = q.personid" & _
                " left join admin b on b.admin_id = q.insertby" & _
                " left join currencies cu on cu.currencies_uuid = q.currenciesuuid" & _
                " where quoteuuid = @quoteuuid;"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@quoteuuid", quoteuuid)
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader

        ' Only the first row is used, and the header reader stays open while the layout is built
        ' from it.
        reader.Read()
        Dim custaddress1, custaddress2, custaddress3, custphone, custemail, todayDate As String
        Dim rows, rows2 As Stack(Of String)
        Dim tabledef As String = ""
        tabledef &= "~~header start~~" & vbCrLf
        tabledef &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        tabledef &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        ' The logo directive is added only when the custom receipt image setting is on, and it
        ' sits inside the header section with the margins.
        If WELSALIXAdmin3x.varReceiptImageCustom = True Then
            tabledef &= "~~corporate logo~~" & vbCrLf
        End If

        Dim titledef As String = ""
        titledef &= "~~column size~~10|790|10" & vbCrLf
        titledef &= "~~alignDef~~L|R|R" & vbCrLf
        titledef &= "~~font size~~12~~font style~~bold" & vbCrLf
        titledef &= "|" & reader.Item("quoteno").ToString & "|" & vbCrLf
        titledef &= "~~font size~~10~~font style~~default" & vbCrLf

        todayDate = ""
        Try
            Dim outputDate As DateTime
            DateTime.TryParse(reader.Item("quotedate").ToString, outputDate)
            ' A date that fails to parse leaves outputDate at DateTime.MinValue (year 1), so it is
            ' caught by the year test and the title date stays blank. The same happens for any
            ' date in 2010 or earlier.
            If reader.Item("quotedate").ToString <> "" And outputDate.Year > Val("2010") Then
                todayDate = outputDate.ToString("dd MMMM yyyy")
            End If
        Catch myerror As Exception

        End Try
        titledef &= "|" & todayDate & "|" & vbCrLf

        tabledef &= titledef
        tabledef &= "~~emptyline~~" & vbCrLf

        ' The six widths give a label, a colon and a value for the customer side, then the same
        ' three columns for the company side.
        tabledef &= "~~column size~~150|20|320|150|20|150" & vbCrLf
        tabledef &= "~~alignDef~~L|L|L|L|L|L" & vbCrLf
        tabledef &= "~~font size~~10~~font style~~default" & vbCrLf

        custaddress1 = ""
        custaddress2 = ""
        custaddress3 = ""
        custphone = ""
        custemail = ""

        ' When the quotation has no address of its own, the customer's main address is used
        ' instead. "<br />" tags are removed and line breaks become ~~newline~~ so the address
        ' prints as several lines inside a single cell. Such an address fills only address1, so
        ' the optional lines below are skipped.
        If reader.Item("custaddruuid").ToString = "" Then
            custaddress1 = reader.Item("caddress1").ToString.Replace("<br />", "").Replace(vbCrLf, "~~newline~~")
            custphone = reader.Item("cphone").ToString
            custemail = reader.Item("cemail").ToString
        Else
            custaddress1 = reader.Item("address1").ToString
            custaddress2 = reader.Item("address2").ToString
            custaddress3 = reader.Item("address3").ToString
            custphone = reader.Item("phone").ToString
            custemail = reader.Item("email").ToString
        End If
        ' The customer side and the company side are kept in two separate stacks and handed to
        ' combineLeftAndRight to be set side by side. The extra address lines are pushed only when
        ' they are non-empty.
        rows = New Stack(Of String)
        rows.Push("Attn|:|" & reader.Item("attn").ToString)
        rows.Push("To|:|" & reader.Item("comname").ToString)
        rows.Push("Address|:|" & custaddress1)
        If custaddress2 <> "" Then
            rows.Push("||" & custaddress2)
        End If
        If custaddress3 <> "" Then
            rows.Push("||" & custaddress3)
        End If
        rows.Push("Phone|:|" & custphone)
        rows.Push("Email|:|" & custemail)

        rows2 = New Stack(Of String)
        rows2.Push(WELSALIXAdmin3x.varTaxLabel & "|:|" & WELSALIXAdmin3x.varGSTNo)
        rows2.Push("Sales Person|:|" & reader.Item("salesperson").ToString)
        rows2.Push("Contact No.|:|" & reader.Item("mobile_no").ToString)
        rows2.Push("Prepared By|:|" & reader.Item("preparedby").ToString)

        tabledef &= combineLeftAndRight(rows, rows2, "||", "||")

        Dim currencyCode As String = reader.Item("code").ToString

        ' Ten widths (50+200+8×70 = 810) match the ten header cells and the ten fields written for
        ' each item row.
        tabledef &= "~~column size~~50|200|70|70|70|70|70|70|70|70" & vbCrLf
        tabledef &= "~~alignDef~~L|L|L|R|R|R|R|R|R|R" & vbCrLf
        tabledef &= "~~line~~" & vbCrLf
        tabledef &= "~~font size~~10~~font style~~bold" & vbCrLf
        tabledef &= "No.|Description|Qty|UOM|Price (" & currencyCode & ")|Disc|UP NET|Tax Rate|Tax Value|Sub Total" & vbCrLf

        tabledef &= "~~line~~" & vbCrLf
        tabledef &= "~~font size~~8~~font style~~default" & vbCrLf

        Dim dDate As DateTime
        Try
            DateTime.TryParse(reader.Item("duedate").ToString, dDate)
            If reader.Item("duedate").ToString <> "" And dDate.Year > Val("2010") Then
                todayDate = dDate.ToString("dd/MM/yyyy")
            End If
        Catch myerror As Exception

        End Try

        Dim termCon As String = ""
        termCon &= "~~column size~~10|790|10" & vbCrLf
        termCon &= "~~alignDef~~L|L|R" & vbCrLf
        termCon &= "~~font size~~12~~font style~~bold" & vbCrLf
        termCon &= "|Terms & Conditions:|" & vbCrLf
        termCon &= "~~font size~~8~~font style~~default" & vbCrLf
        termCon &= "|" & reader.Item("termcon").ToString.Replace("<br />", "").Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf

        Dim nettAmount As Double = Val(reader.Item("totalamount").ToString)

        Dim rounding_value As Double = Val(reader.Item("rounding_value").ToString)
        Dim tax As Double = Val(reader.Item("tax").ToString)

        ' The header reader must be closed before the same command runs the detail query, because
        ' the connection serves one open reader at a time. The @quoteuuid parameter is still set,
        ' so the second query reuses it.
        reader.Close()


        Dim i As Integer = 1
        ' Lines whose offline flag is 3 are left out. The explicit "is null" keeps lines that have
        ' no flag, since "<> 3" alone is not true for null.
        sql = "select i.itemcode, qd.itemdesc, qd.itemqty, coalesce(u.unitname, '') as unitname, qd.itemprice, qd.tax_amount, qd.tax_type, qd.tax_value, qd.up_net, qd.discount, qd.discounttype, qd.remark" & _
            " from quotationdetail qd" & _
            " left join inventoryitem i on i.itemuuid = qd.itemuuid" & _
            " left join unit u on u.unituuid = qd.unituuid" & _
            " where quoteuuid = @quoteuuid and (qd.offline is null or qd.offline <> 3);"
        cmd.CommandText = sql
        Dim reader2 As SqlClient.SqlDataReader = cmd.ExecuteReader

        Dim subTotal As Double = 0
        Dim tax_value_summaryA As String = ""
        Dim tax_valueA, unitpriceA, qtyA, lineamountA, unitprice_beforedisc, lineamount_beforedisc As Double
        Dim itemdescA, remarkA, tax_type_summary As String
        Dim discountA As Double
        Dim rowA As String
        While reader2.Read
            unitpriceA = Val(reader2.Item("itemprice").ToString)
            qtyA = Val(reader2.Item("itemqty").ToString)
            itemdescA = reader2.Item("itemdesc").ToString
            remarkA = reader2.Item("remark").ToString
            lineamount_beforedisc = reader2.Item("up_net").ToString
            unitprice_beforedisc = 0
            lineamountA = 0
            tax_valueA = Val(reader2.Item("tax_value").ToString)
            ' Rounds the line tax to two decimals before it is shown, added to a line total or
            ' written to the summary.
            tax_valueA = Val(tax_valueA.ToString("0.00"))
            tax_type_summary = reader2.Item("tax_amount").ToString

            ' Line totals are derived from up_net and the tax type. For Percentage, up_net 100
            ' with tax 6 shows UP NET 100 and Sub Total 106, and adds 100 to subTotal. For
            ' Inclusive Percentage, up_net 106 with tax 6 shows UP NET 100 and Sub Total 106, and
            ' adds 100. For any other type, UP NET shows 0, nothing is added to subTotal, and Sub
            ' Total shows up_net unchanged.
            If reader2.Item("tax_type").ToString = "Percentage" Then
                lineamountA = lineamount_beforedisc
                unitprice_beforedisc = lineamountA
                lineamount_beforedisc = lineamount_beforedisc + tax_valueA
            ElseIf reader2.Item("tax_type").ToString = "Inclusive Percentage" Then 'this one got formula lain
                lineamountA = (lineamount_beforedisc - tax_valueA)
                unitprice_beforedisc = lineamountA
            Else
                unitprice_beforedisc = lineamountA
            End If
            discountA = 0
            ' The discount is only displayed and takes no part in any total. For example, price
            ' 50, quantity 2 and 10 percent give 50×2×10/100 = 10. An unknown discount type shows
            ' 0.
            If reader2.Item("discounttype").ToString = "Percentage" Then
                discountA = unitpriceA * qtyA * Val(reader2.Item("discount").ToString) / 100
            ElseIf reader2.Item("discounttype").ToString = "Amount" Then
                discountA = Val(reader2.Item("discount").ToString)
            End If

            ' The item code, description and remark share the Description cell, joined by
            ' ~~newline~~. An empty description or remark adds no extra line.
            tabledef &= i & "|" & reader2.Item("itemcode").ToString & If(itemdescA <> "", "~~newline~~" & itemdescA.Replace(vbCrLf, "~~newline~~"), "") & If(remarkA <> "", "~~newline~~" & remarkA.Replace(vbCrLf, "~~newline~~"), "") & "|" & qtyA.ToString("0.00") & "|" & reader2.Item("unitname").ToString & "|" & FormatNumber(Val(unitpriceA.ToString("0.00"))).ToString & "|" & FormatNumber(Val(discountA.ToString("0.00"))).ToString & "|" & FormatNumber(Val(lineamountA.ToString("0.00"))).ToString & "|" & Val(tax_type_summary).ToString("0.00") & "%|" & FormatNumber(Val(tax_valueA.ToString("0.00"))).ToString & "|" & FormatNumber(Val(lineamount_beforedisc.ToString("0.00"))).ToString & vbCrLf
            subTotal = subTotal + unitprice_beforedisc

            ' Each line with positive tax adds its own "rate~~amount~~tax" entry to the summary,
            ' and entries are joined with "||". Lines at the same rate are not merged, so two
            ' lines at 6% give two "@6.00%" rows later.
            If tax_valueA > 0 Then
                If tax_value_summaryA = "" Then
                    tax_value_summaryA = Val(tax_type_summary).ToString("0.00") & "~~" & Val(lineamountA).ToString("0.00") & "~~" & Val(tax_valueA).ToString("0.00")
                Else
                    tax_value_summaryA = tax_value_summaryA & "||" & Val(tax_type_summary).ToString("0.00") & "~~" & Val(lineamountA).ToString("0.00") & "~~" & Val(tax_valueA).ToString("0.00")
                End If
            End If

            tabledef &= "~~emptyline~~" & vbCrLf
            tabledef &= "~~dashline~~" & vbCrLf

            i = i + 1
        End While
        reader2.Close()
        cmd.Parameters.Clear()

        cmd.Connection.Close()

        tabledef &= "~~emptyline~~" & vbCrLf
        tabledef &= "~~line~~" & vbCrLf

        ' Five widths place the amount in words in the wide second column, with the total labels
        ' and values beside it.
        tabledef &= "~~column size~~10|395|325|70|10" & vbCrLf
        tabledef &= "~~alignDef~~L|L|L|R|R" & vbCrLf

        ' The words come from nettAmount, the stored quotation total, not from the subTotal summed
        ' here.
        Dim inwordsConverter As New Converter(nettAmount, Converter.ConvertStyle.English)
        Dim Words As String = inwordsConverter.Convert() & " ONLY"

        tabledef &= "|" & Words & "|Sub Total (Excluding GST)|" & FormatNumber(Val(subTotal.ToString)).ToString & "|" & vbCrLf
        tabledef &= "||Payable Tax|" & FormatNumber(Val(tax)).ToString & "|" & vbCrLf
        ' Unlike the other totals, the rounding value is written raw, without FormatNumber.
        tabledef &= "||Rounding Value|" & rounding_value & "|" & vbCrLf
        tabledef &= "~~font size~~10~~font style~~bold" & vbCrLf
        tabledef &= "||Nett|" & FormatNumber(Val(nettAmount.ToString("0.00"))).ToString & "|" & vbCrLf
        tabledef &= "~~font size~~10~~font style~~default" & vbCrLf

        tabledef &= "~~line~~400~~805" & vbCrLf

        tabledef &= "~~column size~~10|395|135|130|130|10" & vbCrLf
        tabledef &= "~~alignDef~~L|L|L|R|R|R" & vbCrLf
        tabledef &= "~~font size~~8~~font style~~default" & vbCrLf

        tabledef &= "||GST Summary|Amount|Tax|" & vbCrLf

        tabledef &= "~~line~~400~~805" & vbCrLf
        ' Unpacks the summary built in the loop: "||" separates lines and "~~" separates rate,
        ' amount and tax. An empty string means no line had tax, so only the summary heading is
        ' printed.
        If tax_value_summaryA <> "" Then
            Dim RowsA() As String = Split(tax_value_summaryA, "||")
            For Each rowA In RowsA
                If rowA <> "" Then
                    Dim ColsA() As String = Split(rowA, "~~")
                    tabledef &= "||@" & ColsA(0) & "%|" & FormatNumber(Val(ColsA(1))).ToString & "|" & FormatNumber(Val(ColsA(2))).ToString & "|" & vbCrLf
                End If
            Next
        End If
        ' The terms block was built while the header reader was open and is appended last, after
        ' the summary.
        tabledef &= termCon & vbCrLf

        Return tabledef
    End Function

End Class
