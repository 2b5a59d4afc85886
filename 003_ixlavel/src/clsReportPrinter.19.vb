' Builds printable layout scripts for three documents (a stock request, a stock issue and a
' purchase order) as one string of lines. Lines starting with "~~" set margins, logo, column
' widths, alignment, font, rules and blank lines. Other lines are rows whose cells are separated
' by "|" and filled left to right in the most recent column layout. Each function opens a command
' from db.getCmd and reads the first result row for header fields. It then runs a second reader on
' the same open command for the line items, closes the connection and appends footer rows. All
' three read margins and logo switches from WELSALIXAdmin3x; the two stock reports filter by
' welsalix3x.companyid.
Imports ixlavel.clsReportPrinter

Partial Public Class clsReportPrinter
#Region "Stock Request"


    ''' <summary>
    ''' The same query feeds both the header and the item table: the first reader takes only its
    ''' first row for header fields, then the identical query is run again to list every detail row.
    ''' </summary>
    Function prepareStockRequest(ByVal rpt_type As clsReportPrinter.rptType_selection, ByVal requestuuid As String) As String
        Dim str As String = ""

        Dim cmd As SqlClient.SqlCommand = db.getCmd
        ' The connection stays open across both readers and is closed only after the item loop, so
        ' each reader must be closed before the command is executed again.
        cmd.Connection.Open()

        Dim sSQL As String = ""
        ' locfrom supplies the plain location columns and locto the ones aliased with "_from", so
        ' locname is the source location and locname_from is the destination. Detail rows with
        ' offline '3' are dropped while null offline rows are kept. Left joins leave missing
        ' lookups as DBNull, which ToString prints as an empty string.
        sSQL = "Select b.letter_head, i.itemcode, i.itemdesc, sr.itemqty, s.requestno, sr.requestuuid, sr.fr_locuuid, sr.to_locuuid, companyinfo.comlogo, s.requestdate, locfrom.locname, locfrom.locadd, locfrom.locadd2, locfrom.city, locfrom.state, locfrom.postcode, locfrom.country, locto.locadd As locadd_from, locto.locadd2 As locadd2_from, locto.city As city_from, locto.state As state_from, locto.postcode As postcode_from, locto.country As country_from, locto.locname As locname_from, b.branch_name, unit.unitname, admin.username, sr.remark " _
        & "From stockrequestdtl sr " _
        & "Left Join stockrequest s On s.requestuuid = sr.requestuuid " _
        & "Left Join company_branch b On b.branchuuid = s.branchuuid " _
        & "Left Join inventoryitem i On i.itemuuid = sr.itemuuid " _
        & "Left Join companyinfo On companyinfo.companyid = b.companyid " _
        & "Left Join inventorylocation locfrom On locfrom.locuuid = sr.fr_locuuid " _
        & "Left Join inventorylocation locto On locto.locuuid = sr.to_locuuid " _
        & "Left Join unit On unit.unituuid = sr.qtyunituuid " _
        & "Left Join admin On admin.admin_id = s.insertby " _
        & "WHERE s.companyid = @companyid AND sr.requestuuid=@requestuuid and (sr.offline != '3' or sr.offline is null);"
        cmd.CommandText = sSQL
        ' These parameters stay on the command and are reused unchanged when the query is
        ' re-executed for the item rows.
        cmd.Parameters.AddWithValue("@companyid", welsalix3x.companyid)
        cmd.Parameters.AddWithValue("@requestuuid", requestuuid)

        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        ' Only the first row is consumed here; the header columns come from the parent request
        ' joins, so they repeat on every detail row.
        rd.Read()

        str = ""

        'header 
        str = str & "~~header start~~" & vbCrLf
        str = str & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        str = str & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        If WELSALIXAdmin3x.varReportImageCustom = True Then
            str = str & "~~corporate report logo~~" & vbCrLf
        End If

        'title
        Dim title As String

        title = ""
        ' Three columns summing to 810 with centre alignment; the empty first and last cells in
        ' the title row put the text in the wide middle cell.
        title = title & "~~column size~~10|790|10" & vbCrLf
        title = title & "~~alignDef~~L|C|R" & vbCrLf
        title = title & "~~font size~~28~~font style~~bold" & vbCrLf
        title = title & "|STOCK REQUEST|" & vbCrLf

        str = str & title


        ' The request number and date rows start with "|", so their first, widest column stays
        ' empty and the label and value sit right-aligned in the two narrow columns.
        str = str & "~~column size~~510|150|150" & vbCrLf
        str = str & "~~alignDef~~L|R|R" & vbCrLf
        str = str & "~~font size~~10~~font style~~bold" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf

        str = str & "|REQUEST NO. :|" & rd.Item("requestno").ToString & vbCrLf

        'DATE REQUEST
        Dim request_date As String = ""
        Try
            Dim actualdate As Date
            ' When parsing fails, TryParse leaves actualdate at Date.MinValue (year 1), so the
            ' year check below blanks both unparsable values and any date in 2010 or earlier. A
            ' later date prints as day, short month name and four-digit year.
            Date.TryParse(rd.Item("requestdate").ToString, actualdate)
            If rd.Item("requestdate").ToString <> "" And actualdate.Year > Val("2010") Then
                request_date = actualdate.ToString("dd MMM yyyy")
            End If
        Catch ex As Exception

        End Try
        ' Any exception in the date block is swallowed, so this row is still written, just with an
        ' empty date.
        str = str & "|DATE REQUEST:|" & request_date & vbCrLf

        str = str & "~~emptyline~~" & vbCrLf

        str = str & "~~column size~~405|405" & vbCrLf
        str = str & "~~alignDef~~L|L" & vbCrLf

        str = str & "REQUEST FROM|SEND TO" & vbCrLf
        ' The left cell under REQUEST FROM is the source location and the right cell under SEND TO
        ' is the destination, per the aliases in the query.
        str = str & rd.Item("locname").ToString & "|" & rd.Item("locname_from").ToString & vbCrLf

        str = str & "~~emptyline~~" & vbCrLf

        ' Five item columns again sum to 810, matching the title width; the quantity and unit
        ' columns are right-aligned.
        str = str & "~~column size~~50|200|430|50|80" & vbCrLf
        str = str & "~~alignDef~~L|L|L|R|R" & vbCrLf
        str = str & "~~font size~~10~~font style~~bold" & vbCrLf
        str = str & "~~line~~" & vbCrLf
        str = str & "No.|Description|Remark|QTY.|UOM" & vbCrLf
        str = str & "~~line~~" & vbCrLf

        str = str & "~~font size~~10~~font style~~default" & vbCrLf
        ' The requester name is copied out now because rd is closed and then reassigned to the
        ' item reader.
        Dim requestby As String = rd.Item("username").ToString()

        rd.Close()

        Dim icount As Integer = 1
        cmd.CommandText = sSQL
        rd = cmd.ExecuteReader()

        While rd.Read
            Dim remark As String = rd.Item("itemdesc").ToString
            ' The variable named remark actually holds itemdesc, which is placed under the item
            ' code on a second line only when it is non-empty. The Remark column takes the detail
            ' row's remark field. Row numbers start at 1 and rise per detail row.
            str = str & icount & "|" & rd.Item("itemcode").ToString & If(remark <> "", "~~newline~~" & remark, "") & "|" & rd.Item("remark").ToString & "|" & rd.Item("itemqty").ToString & "|" & rd.Item("unitname").ToString & vbCrLf

            icount += 1
        End While
        rd.Close()

        cmd.Connection.Close()

        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~line~~" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~column size~~405|405" & vbCrLf
        str = str & "~~alignDef~~L|L" & vbCrLf
        str = str & "~~font size~~10~~font style~~bold" & vbCrLf

        ' The trailing "|" leaves the second of the two footer columns empty.
        str = str & "REQUEST BY: " & requestby & "|" & vbCrLf


        Return str
    End Function


#End Region

#Region "Stock Issue"
    Function prepareStockIssue(ByVal rpt_type As clsReportPrinter.rptType_selection, ByVal issueuuid As String) As String
        Dim str As String = ""

        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim sSQL As String = ""
        ' coalesce turns a missing linked request into an empty requestno, so Ref. Doc. No. prints
        ' blank for issues created without a request.
        sSQL = "Select a.*, d.companyname, d.companyadd, d.companyadd2, d.companypostcode, d.companystate, e.country_name, d.companyphone, d.companycsphone, d.companyfax, d.companywebadd, c.username As issuename, f.username As receivename, d.company_reg_no, d.comlogo, d.letterhead ,g.letter_head, h.locname As fr_locname, i.locname As to_locname, z.usercode AS recovery_receiveby, y.usercode AS returnby, coalesce(sr.requestno, '') as requestno " _
              & "From stockissue a " _
              & "Left Join admin c On c.admin_id = a.issueperson " _
              & "Left Join admin f On f.admin_id = a.receiveperson " _
              & "Left Join companyinfo d On d.companyid = a.companyid " _
              & "Left Join country e On e.country_id = d.companycountry " _
              & "Left Join company_branch g On g.branchuuid = a.branchuuid " _
              & "Left Join inventorylocation h On h.locuuid = a.fr_locuuid " _
              & "Left Join inventorylocation i On i.locuuid = a.to_locuuid " _
              & "Left Join admin z on z.adminuuid = a.stock_recover_received_by " _
              & "Left Join admin y on y.adminuuid = a.stock_recover_by_adminuuid " _
              & "Left Join stockrequest sr on sr.requestuuid = a.requestuuid " _
              & "WHERE a.companyid = @companyid AND a.issueuuid=@issueuuid;"
        cmd.CommandText = sSQL
        cmd.Parameters.AddWithValue("@companyid", welsalix3x.companyid)
        cmd.Parameters.AddWithValue("@issueuuid", issueuuid)

        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        rd.Read()

        str = ""

        'header 
        str = str & "~~header start~~" & vbCrLf
        str = str & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        str = str & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        If WELSALIXAdmin3x.varReportImageCustom = True Then
            str = str & "~~corporate report logo~~" & vbCrLf
        End If

        'title
        Dim title As String

        title = ""
        title = title & "~~column size~~10|790|10" & vbCrLf
        title = title & "~~alignDef~~L|C|R" & vbCrLf
        title = title & "~~font size~~28~~font style~~bold" & vbCrLf
        title = title & "|STOCK ISSUE|" & vbCrLf

        str = str & title


        ' print normal font
        str = str & "~~column size~~150|360|150|150" & vbCrLf
        str = str & "~~alignDef~~L|L|L|L" & vbCrLf
        str = str & "~~font size~~10~~font style~~default" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf

        ' Carriage-return/line-feed pairs in the free-text description become ~~newline~~ so the
        ' text stays inside one cell. It follows the destination name on a second line, after the
        ' "STOCK ISSUE TO" prefix written below.
        Dim description As String = rd.Item("to_locname").ToString & "~~newline~~" & rd.Item("description").ToString.Replace(vbCrLf, "~~newline~~")

        str = str & "Description:|STOCK ISSUE TO " & description & "|No.:|" & rd.Item("issueno").ToString & vbCrLf


        'ISSUE DATE
        Dim issue_date As String = ""
        Try
            Dim actualdate As Date
            Date.TryParse(rd.Item("issuedate").ToString, actualdate)
            If rd.Item("issuedate").ToString <> "" And actualdate.Year > Val("2010") Then
                ' This report writes dates as dd/MM/yyyy, unlike the month-name format in the
                ' stock request.
                issue_date = actualdate.ToString("dd/MM/yyyy")
            End If
        Catch ex As Exception

        End Try
        str = str & "Ref. Doc. No:|" & rd.Item("requestno").ToString & "|Date:|" & issue_date & vbCrLf
        str = str & "Created By:|" & rd.Item("issuename").ToString & "|From Location:|" & rd.Item("fr_locname").ToString & vbCrLf
        ' The two empty leading cells line To Location up under From Location in the third column.
        str = str & "||To Location:|" & rd.Item("to_locname").ToString & vbCrLf


        str = str & "~~emptyline~~" & vbCrLf

        str = str & "~~column size~~50|200|430|50|80" & vbCrLf
        str = str & "~~alignDef~~L|L|L|R|R" & vbCrLf
        str = str & "~~line~~" & vbCrLf
        str = str & "~~font size~~10~~font style~~bold" & vbCrLf
        str = str & "No.|Description|Remark|QTY.|UOM" & vbCrLf
        str = str & "~~line~~" & vbCrLf

        str = str & "~~font size~~10~~font style~~default" & vbCrLf
        ' The issuer name is kept before the header reader closes, for the signature footer.
        Dim issueby As String = rd.Item("issuename").ToString
        rd.Close()

        Dim icount As Integer = 1
        ' Reusing the command keeps both parameters. Item rows get the same offline filter as the
        ' stock request, written as si.offline != '3' or si.offline is null.
        cmd.CommandText = "Select i.itemcode, i.itemdesc, si.itemqty, si.remark, unit.unitname " _
        & "From stockissuedtl si " _
        & "Left Join inventoryitem i On i.itemuuid = si.itemuuid " _
        & "Left Join unit On unit.unituuid = si.qtyunituuid " _
        & "WHERE si.companyid = @companyid AND si.issueuuid =@issueuuid and (si.offline != '3' or si.offline is null);"
        rd = cmd.ExecuteReader()

        While rd.Read
            Dim remark As String = rd.Item("itemdesc").ToString
            str = str & icount & "|" & rd.Item("itemcode").ToString & If(remark <> "", "~~newline~~" & remark, "") & "|" & rd.Item("remark").ToString & "|" & rd.Item("itemqty").ToString & "|" & rd.Item("unitname").ToString & vbCrLf

            icount += 1
        End While
        rd.Close()

        cmd.Connection.Close()

        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~line~~" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf
        ' Three signature columns with an empty centre gap; the four blank lines below leave room
        ' to sign above the underscores.
        str = str & "~~column size~~300|210|300" & vbCrLf
        str = str & "~~alignDef~~L|C|L" & vbCrLf
        str = str & "~~font size~~10~~font style~~bold" & vbCrLf

        str = str & "Issued By: " & issueby & "||Received By" & vbCrLf

        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf
        str = str & "____________________________||____________________________" & vbCrLf


        Return str
    End Function
#End Region

#Region "Purchase Order"
    Function preparePurchaseOrder(ByVal rpt_type As clsReportPrinter.rptType_selection, ByVal pouuid As String) As String
        Dim str As String = ""

        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim sSQL As String = ""

        sSQL = "select po.pono, po.podate, v.vendorcode, po.vendor_addr, po.loc_addr, po.contact, sm.description, a.usercode as prepared_by, b.usercode as requested_by, il.locname, po.duedate " & _
        "from po " & _
        "left join vendor v on v.vendor_uuid = po.vendoruuid " & _
        "left join shipping_method sm on sm.shipping_uuid = po.shippingmethoduuid " & _
        "left join admin a on a.admin_id = po.prepared_by " & _
        "left join admin b on b.adminuuid = po.requestbyuuid " & _
        "left join inventorylocation il on il.locuuid = po.locuuid " & _
        "where pouuid = @pouuid ;"
        cmd.CommandText = sSQL
        cmd.Parameters.AddWithValue("@pouuid", pouuid)

        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        rd.Read()

        str = ""

        'header 
        str = str & "~~header start~~" & vbCrLf
        str = str & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        str = str & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        ' The logo switch and directive differ from the stock reports: varReceiptImageCustom and
        ' "~~corporate logo~~" instead of varReportImageCustom and "~~corporate report logo~~".
        If WELSALIXAdmin3x.varReceiptImageCustom = True Then
            str = str & "~~corporate logo~~" & vbCrLf
        End If

        'title
        Dim title As String

        title = ""
        title = title & "~~column size~~10|790|10" & vbCrLf
        title = title & "~~alignDef~~L|C|R" & vbCrLf
        ' Title font size and title text both come from settings rather than fixed values.
        title = title & "~~font size~~" & WELSALIXAdmin3x.varTitleForPOFont.ToString & "~~font style~~bold" & vbCrLf
        title = title & "|" & WELSALIXAdmin3x.varTitleForPO & "|" & vbCrLf

        str = str & title


        ' print normal font
        str = str & "~~column size~~150|360|150|150" & vbCrLf
        str = str & "~~alignDef~~L|L|L|L" & vbCrLf
        str = str & "~~font size~~10~~font style~~default" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf

        ' Two empty leading cells push the PO number into the third and fourth columns.
        str = str & "||PO No.:|" & rd.Item("pono").ToString & vbCrLf

        'PO Date
        Dim po_date As String = ""
        Try
            Dim actualdate As Date
            Date.TryParse(rd.Item("podate").ToString, actualdate)
            If rd.Item("podate").ToString <> "" And actualdate.Year > Val("2010") Then
                po_date = actualdate.ToString("dd/MM/yyyy")
            End If
        Catch ex As Exception

        End Try

        str = str & "||PO Date:|" & po_date & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf

        str = str & "~~column size~~510|300" & vbCrLf
        str = str & "~~alignDef~~L|L" & vbCrLf
        str = str & rd.Item("vendorcode").ToString & "|Ship To: " & rd.Item("locname").ToString & vbCrLf

        'Delivery Address
        Dim vendor_addr As String = ""
        ' Stored addresses use "<br>" as a line break, converted to ~~newline~~ so each address
        ' stays in one cell.
        vendor_addr = rd.Item("vendor_addr").ToString.Replace("<br>", "~~newline~~")

        Dim loc_addr As String = ""
        loc_addr = rd.Item("loc_addr").ToString.Replace("<br>", "~~newline~~")

        str = str & vendor_addr & "|" & loc_addr & vbCrLf

        str = str & "~~emptyline~~" & vbCrLf
        str = str & "Attn: " & rd.Item("contact").ToString & "|" & vbCrLf


        ' Nine columns (50|200 plus seven of 80) again total 810.
        str = str & "~~column size~~50|200|80|80|80|80|80|80|80" & vbCrLf
        str = str & "~~alignDef~~L|L|L|R|R|R|R|R|R" & vbCrLf
        str = str & "~~line~~" & vbCrLf
        str = str & "~~font size~~10~~font style~~bold" & vbCrLf
        str = str & "No.|Description|Qty|UOM|Unit Price|Taxable Amt|Tax Rate|Tax Value|Total" & vbCrLf
        str = str & "~~line~~" & vbCrLf

        str = str & "~~font size~~10~~font style~~default" & vbCrLf

        'Expected Delivery Date
        Dim expected_date As String = ""
        Try
            Dim actualdate As Date
            Date.TryParse(rd.Item("duedate").ToString, actualdate)
            If rd.Item("duedate").ToString <> "" And actualdate.Year > Val("2010") Then
                expected_date = actualdate.ToString("dd/MM/yyyy")
            End If
        Catch ex As Exception

        End Try


        ' The footer lines are built while the header row is still current, because the reader is
        ' closed next; they are appended after the totals. Each line ends with "||" to fill the
        ' three-column footer layout.
        Dim footercontent As String = ""

        footercontent = footercontent & "Expected Delivery Date: " & expected_date & "||" & vbCrLf
        footercontent = footercontent & "Shipping Method: " & rd.Item("description").ToString & "||" & vbCrLf
        footercontent = footercontent & "Prepared By: " & rd.Item("prepared_by").ToString & "||" & vbCrLf
        footercontent = footercontent & "Requested By: " & rd.Item("requested_by").ToString & "||" & vbCrLf

        rd.Close()

        Dim icount As Integer = 1
        cmd.CommandText = "select i.itemcode, pd.itemdesc, pd.itemqty, u.unitname, pd.itemprice, pd.tax_amount, pd.tax_type, pd.tax_value " & _
        "from invpodetail pd " & _
        "left join inventoryitem i on i.itemuuid = pd.itemuuid " & _
        "left join unit u on u.unituuid = pd.unituuid " & _
        "where pouuid = @pouuid and (pd.offline is null or pd.offline <> 3);"
        rd = cmd.ExecuteReader()

        Dim product_total As Double = 0
        Dim tax_total As Double = 0

        While rd.Read
            Dim remark As String = rd.Item("itemdesc").ToString

            Dim total_amt As Double = 0
            Dim total_val As Double = 0
            Dim tax_amount As String = rd.Item("tax_amount").ToString


            ' For "Percentage", the taxable amount is price times quantity and the total adds
            ' tax_value. Example: price 10, qty 3, tax_value 1.8 gives 30.00 and 31.80, with
            ' tax_amount shown as "6% excl" when it holds 6. For "Inclusive Percentage", the total
            ' equals the taxable amount and tax_value is shown but not added. Any other type
            ' leaves the taxable amount at 0 and prints tax_amount as stored.
            If rd.Item("tax_type").ToString = "Percentage" Then
                tax_amount = tax_amount & "% excl"
                ' Val reads the leading numeric part of the text and returns 0 for an empty
                ' string, so a DBNull price or quantity yields zero amounts instead of an error.
                total_amt = Val(rd.Item("itemprice").ToString) * Val(rd.Item("itemqty").ToString)

                total_val = total_amt + Val(rd.Item("tax_value").ToString)
            ElseIf rd.Item("tax_type").ToString = "Inclusive Percentage" Then
                tax_amount = tax_amount & "% incl"
                total_amt = Val(rd.Item("itemprice").ToString) * Val(rd.Item("itemqty").ToString)
                total_val = total_amt
            Else
                total_val = Val(rd.Item("itemprice").ToString) * Val(rd.Item("itemqty").ToString)
            End If

            ' Description lines are trimmed at the end and their line breaks converted to
            ' ~~newline~~. Numeric cells pass through FormatNumber, which by default gives two
            ' decimals with culture digit grouping.
            str = str & icount & "|" & rd.Item("itemcode").ToString & If(remark <> "", "~~newline~~" & remark.TrimEnd.Replace(vbCrLf, "~~newline~~"), "") & "|" & rd.Item("itemqty").ToString & "|" & rd.Item("unitname").ToString & "|" & FormatNumber(Val(rd.Item("itemprice").ToString())).ToString() & "|" & FormatNumber(Val(total_amt.ToString)).ToString & "|" & tax_amount & "|" & FormatNumber(Val(rd.Item("tax_value").ToString)).ToString & "|" & FormatNumber(Val(total_val.ToString)).ToString & vbCrLf


            ' product_total sums the per-line totals, which already include tax for exclusive
            ' lines; tax_total sums tax_value over every line, inclusive ones too.
            product_total = product_total + total_val
            tax_total = tax_total + (Val(rd.Item("tax_value").ToString))

            icount += 1
        End While
        rd.Close()

        cmd.Connection.Close()

        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~emptyline~~" & vbCrLf

        'TOTAL
        str = str & "|||||||Total:|" & FormatNumber(Val(product_total.ToString)).ToString & vbCrLf
        str = str & "|||||||Tax:|" & FormatNumber(Val(tax_total.ToString)).ToString & vbCrLf

        str = str & "~~line~~" & vbCrLf
        ' Net prints the same product_total as the Total row; tax_total is not added to it.
        str = str & "|||||||Net:|" & FormatNumber(Val(product_total.ToString)).ToString & vbCrLf
        str = str & "~~line~~" & vbCrLf

        str = str & "~~emptyline~~" & vbCrLf
        str = str & "~~column size~~400|110|300" & vbCrLf
        str = str & "~~alignDef~~L|C|L" & vbCrLf
        str = str & "~~font size~~10~~font style~~bold" & vbCrLf
        str = str & footercontent & vbCrLf

        Return str
    End Function

#End Region

End Class
