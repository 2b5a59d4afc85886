' Builds the A4 invoice printout for one invoice as a single text layout string. Rows are
' separated by line breaks, cells by "|", and ~~marker~~ lines set column widths, alignment,
' fonts, images, lines and the header and page-footer sections. The invoice and customer header
' row is read once through cmd and its reader stays open until the very end, because the footer
' still reads paidamount, extra_disc and the surcharge fields from it. All other queries therefore
' run on a second connection, cmd2, one reader at a time. Vehicle and service details come first,
' then the detail lines, then official receipt details. The detail loop fills itemdetaillist, and
' tax_cls uses that list to compute the totals, tax, service charge and rounding printed in the
' footer.
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns the layout text for the invoice with uuid invoiceuuid in the current company. The
    ''' dummy flag only changes the table suffix passed to the item count, and rpt_type is not read
    ''' in this method.
    ''' </summary>
    Public Function prepareInvoiceA4layout6(rpt_type As rptType_selection, invoiceuuid As String, dummy As Boolean) As String
        ' An empty uuid returns an empty layout before any database work is done.
        If invoiceuuid = "" Then Return ""
        Dim invoicedatatype As String
        invoicedatatype = "invoice"
        Dim dummy_suffix As String = ""
        If dummy = True Then
            dummy_suffix = "_dummy"
        End If
        Dim invoicedb As DataTable
        ' This cached table is not used for the header. It is handed unchanged to every
        ' detail-line render call in the loop below.
        invoicedb = pos_cls.cache_inventory_barcode(invoiceuuid, invoicedatatype)

        ' Two open connections are needed because dr on cmd is read from here until the end, while
        ' cmd2 runs the other queries in turn.
        Dim cmd, cmd2 As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        cmd2 = getCmd()
        cmd2.Connection.Open()
        Dim rtbprint As String
        rtbprint = ""
        ' Left joins keep the invoice row even when its customer, shipping method, currency,
        ' salesperson or pos header is missing; those columns then read as empty strings. Coalesce
        ' gives totals, paid amount and rounding a numeric 0 instead of NULL.
        cmd.CommandText = "Select i.invoiceno, i.invoicedate, i.customeruuid, c.comname, c.salutation, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, i.status, s.description, curr.code, i.duedate, admin.username, c.office_no,c.email, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, c.custom_member_no, ph.imagepath, i.insertby, i.discount,Coalesce(i.totalamount,0) as totalamount, Coalesce(i.paidamount,0) as paidamount, i.s_charge_type, i.remark, i.s_charge_amount, i.extra_disc, i.surchargetype, i.surcharge,coalesce(i.rounding_value,0) as rounding_value, order_by, passenger_name, passenger_contact, c.contact_person From invoice i Left Join customer c On i.customeruuid = c.customeruuid Left Join shipping_method s On i.shippingmethoduuid = s.shipping_uuid Left Join currencies curr On i.currencyuuid = curr.currencies_uuid Left Join admin On i.salespersonuuid = admin.adminuuid Left Join pos_header ph On i.headeruuid = ph.pos_headeruuid Where i.invoiceuuid =@invoiceuuid and i.companyid=@companyid"
        cmd.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim dr As SqlDataReader = cmd.ExecuteReader()
        ' The invoice is expected to exist for this company. If Read returns False, the column
        ' reads that follow raise an exception.
        dr.Read()
        Dim invoiceNo As String = dr("invoiceno").ToString
        Dim remark As String = dr("remark").ToString
        Dim merchantname As String = dr("comname").ToString
        Dim pic As String = dr("contact_person").ToString
        Dim merchantphoneno As String = dr("office_no").ToString
        Dim merchantemail As String = dr("email").ToString
        Dim salutation As String = dr("salutation").ToString
        Dim merchantaddress As String = dr("add1").ToString
        Dim merchantaddress2 As String = dr("add2").ToString
        Dim merchantaddress3 As String = dr("add3").ToString
        Dim merchantaddress4 As String = dr("add4").ToString
        Dim merchantcity As String = dr("city").ToString
        Dim merchantstate As String = dr("state").ToString
        Dim merchantPostcode As String = dr("postcode").ToString
        Dim merchantcountry As String = dr("country").ToString
        Dim statuscode As String = dr("status").ToString
        Dim shipping_desc As String = dr("description").ToString
        Dim currency As String = dr("code").ToString
        Dim insertby As String = dr("username").ToString
        Dim member_uuid As String = dr("customeruuid").ToString
        ' Coalesce in the query guarantees a number here, so CDbl does not see DBNull.
        Dim roundingvalue As Double = CDbl(dr("rounding_value").ToString)
        Dim order_by As String = dr("order_by").ToString
        Dim passenger_name As String = dr("passenger_name").ToString
        Dim passenger_contact As String = dr("passenger_contact").ToString

        Dim print_order_by_heading As String = ""
        Dim print_passenger_name_heading As String = ""
        Dim print_passenger_contact_heading As String = ""
        Dim print_due_date As String = ""
        Dim print_due_date_heading As String = ""

        Dim invoicedate As Date
        Try
            ' If parsing fails, TryParse leaves invoicedate at Date.MinValue, whose year 1 fails
            ' the 2010 test. A missing or placeholder due date therefore prints nothing rather
            ' than a bogus date.
            Date.TryParse(dr("duedate").ToString, invoicedate)
            ' Val("2010") is the number 2010, so only due dates in 2011 or later are printed. For
            ' example, 15 Mar 2024 prints as "15 Mar 2024".
            If dr("duedate").ToString <> "" And invoicedate.Year > Val("2010") Then
                print_due_date = invoicedate.ToString("dd MMM yyyy")
                print_due_date_heading = "Due Date: "
            End If
        Catch ex As Exception

        End Try

        '=============To Create The Header================
        rtbprint = rtbprint & " " & vbNewLine

        ' Everything from here to "~~header end~~" forms the header section of the layout,
        ' including the item table column titles.
        rtbprint = rtbprint & "~~header start~~" & vbNewLine
        rtbprint = rtbprint & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4InvoiceLeftMargin & vbNewLine
        rtbprint = rtbprint & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine

        If WELSALIXAdmin3x.varReceiptImageCustom = True Then
            rtbprint = rtbprint & "~~corporate logo~~" & vbNewLine
        End If
        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            rtbprint = rtbprint & "~~barcode_start~~" & invoiceNo & "~~barcode_end~~" & vbNewLine
        End If

        Dim varheaderopen As String
        Dim varheaderopenTxt As String
        varheaderopen = ""
        varheaderopenTxt = ""
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            varheaderopenTxt = "Opened By: "
            varheaderopen = insertby
        End If

        Dim header_imgpath As String = ""

        ' Picks at most one header image. With custom headers on, it uses the invoice's pos_header
        ' image under generalImgPath\custom_header. With custom headers off, it uses
        ' receiptLogoNew.jpg in My.Settings.fileLoc. Either path is used only when the file exists
        ' on disk.
        If WELSALIXAdmin3x.varUseLogo = True Then
            If WELSALIXAdmin3x.varUseHeaderCustom = True And dr("imagepath").ToString <> "" Then
                If System.IO.File.Exists(generalImgPath & "\custom_header\" & dr("imagepath").ToString) = True Then
                    header_imgpath = generalImgPath & "\custom_header\" & dr("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False Then
                If System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then
                    header_imgpath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
                End If
            End If
            If header_imgpath <> "" Then
                Dim padding As Integer
                ' Splits the width left after the logo column and a fixed 201 column into two
                ' equal padding columns out of 826. For example, a logo size of 200 gives
                ' Floor((826-200-201)/2) = Floor(212.5) = 212, so the row becomes
                ' 200|201|212|212|1|1.
                padding = Math.Floor((826 - WELSALIXAdmin3x.varA4LogoSize - 201) / 2)
                rtbprint = rtbprint & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & padding & "|" & padding & "|1|1" & vbNewLine
                rtbprint = rtbprint & "~~imgpathstart~~" & header_imgpath & "~~imgpathend~~||||" & vbNewLine
                ' Resets the layout to a 350|||350 grid after the image row, so the next rows do
                ' not inherit the logo widths.
                rtbprint = rtbprint & "~~column size~~350|||350|" & vbNewLine
            End If
        End If

        Dim invoice_title As String = ""
        ' The title is only built here. It is emitted in the receipt-header and default branches
        ' below, not in the pos_header branch.
        If WELSALIXAdmin3x.varTitleForInvoice <> "" Then
            invoice_title = invoice_title & "~~column size~~200|410|200" & vbNewLine
            invoice_title = invoice_title & "~~alignDef~~L|C|R" & vbNewLine
            invoice_title = invoice_title & "~~font size~~" & WELSALIXAdmin3x.varTitleForInvoiceFont.ToString & "~~font style~~bold" & vbNewLine
            ' The title sits in the centre column of a 200|410|200 row. When a logo row was
            ' emitted above, two newline markers push the title down so it clears the image.
            invoice_title = invoice_title & "|" & If(header_imgpath <> "", "~~newline~~~~newline~~", "") & WELSALIXAdmin3x.varTitleForInvoice & "|" & vbNewLine
            invoice_title = invoice_title & "~~font size~~default" & vbNewLine
            invoice_title = invoice_title & "~~column size~~200|410|200" & vbNewLine
            invoice_title = invoice_title & "~~alignDef~~L|C|L" & vbNewLine
        End If

        Dim header_address As String = ""
        ' With custom headers on and a pos_header linked to the invoice, each non-empty line of
        ' pos_line1..5 becomes its own row in the first column. Blank lines are skipped, so no gap
        ' rows appear.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And dr("pos_headeruuid").ToString <> "" Then
            Dim merchant_headeraddr As String = ""
            If dr("pos_line1").ToString <> "" Then
                merchant_headeraddr = merchant_headeraddr & dr("pos_line1").ToString & "|" & vbNewLine
            End If
            If dr("pos_line2").ToString <> "" Then
                merchant_headeraddr = merchant_headeraddr & dr("pos_line2").ToString & "|" & vbNewLine
            End If
            If dr("pos_line3").ToString <> "" Then
                merchant_headeraddr = merchant_headeraddr & dr("pos_line3").ToString & "|" & vbNewLine
            End If
            If dr("pos_line4").ToString <> "" Then
                merchant_headeraddr = merchant_headeraddr & dr("pos_line4").ToString & "|" & vbNewLine
            End If
            If dr("pos_line5").ToString <> "" Then
                merchant_headeraddr = merchant_headeraddr & dr("pos_line5").ToString & "|" & vbNewLine
            End If
            rtbprint = rtbprint & merchant_headeraddr
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom Then
            Dim header_row As String = ""
            header_row = header_row & "~~imgpathstart~~" & header_imgpath & "~~imgpathend~~|"
            rtbprint = rtbprint & invoice_title & vbNewLine
            rtbprint = rtbprint & "~~column size~~200|410|200" & vbNewLine
            rtbprint = rtbprint & "~~alignDef~~L|C|L" & vbNewLine
            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then header_row = header_row & WELSALIXAdmin3x.varReceiptHeader1 & "~~newline~~"

            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then header_row = header_row & WELSALIXAdmin3x.varReceiptHeader2 & "~~newline~~"

            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then header_row = header_row & WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"

            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then header_row = header_row & WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"

            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then header_row = header_row & WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"

            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then header_row = header_row & WELSALIXAdmin3x.varReceiptHeader6

            header_row = header_row & "|" & vbNewLine
            rtbprint = rtbprint & header_row
        Else
            ' The fallback header prints the title and then the company-wide headeraddr in the
            ' centre column.
            rtbprint = rtbprint & invoice_title & vbNewLine
            rtbprint = rtbprint & "~~column size~~200|410|200" & vbNewLine
            rtbprint = rtbprint & "~~alignDef~~L|C|L" & vbNewLine
            rtbprint = rtbprint & "|" & WELSALIX3x.headeraddr & "|" & vbNewLine
        End If
        rtbprint = rtbprint & "~~font size~~default" & vbNewLine
        ' Seven columns: label, colon and value for the customer block on the left, a 235 spacer,
        ' then label, colon and value for the invoice block on the right. The text written at the
        ' customer block ends with "|" and the invoice block starts with "|", which together leave
        ' the spacer cell empty.
        rtbprint = rtbprint & "~~column size~~100|5|200|235|150|5|120" & vbNewLine
        rtbprint = rtbprint & "~~alignDef~~L|C|L|C|L|C|L" & vbNewLine

        ' This query shares the invoice uuid and company filters with the first query. Its left
        ' joins to vehicle_doc and vehicle mean the vehicle columns read as empty when the invoice
        ' has no vehicle document.
        cmd2.CommandText = "Select i.invoiceno,v.*,servPers.usercode as serviceperson,salesPers.usercode as saleperson, vd.mileage as doc_mileage, Coalesce(vd.next_serv_date, '') as next_serv_date, vd.next_serv_remark FROM invoice i LEFT JOIN customer c ON c.customeruuid = i.customeruuid LEFT JOIN customer_address ca ON ca.custaddruuid = i.custaddruuid LEFT JOIN currencies cu ON cu.currencies_uuid = i.currencyuuid LEFT JOIN vehicle_doc vd ON vd.refuuid = i.invoiceuuid LEFT JOIN vehicle v ON v.vhcuuid = vd.vhcuuid LEFT JOIN admin servPers ON servPers.adminuuid = i.servpersonuuid LEFT JOIN admin salesPers ON salesPers.adminuuid = i.salespersonuuid WHERE i.invoiceuuid =@invoiceuuid and i.companyid=@companyid"
        cmd2.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim dr2 As SqlDataReader = cmd2.ExecuteReader()
        dr2.Read()
        Dim item1, item2 As String
        item1 = ""
        item2 = ""
        Dim tempstr_col1 As String = ""
        Dim tempstr_col2 As String = ""
        Dim tempstr_col3 As String = ""

        Dim tempstr_col1_var2 As String = ""   '=== variable to add MEMBER information
        Dim tempstr_col2_var2 As String = ""
        Dim tempstr_col3_var2 As String = ""
        Dim tempstr_add_var As String
        Dim tempstr_add_var2 As String
        Dim address_variable As String = ""
        Dim email_variable As String = ""
        Dim tel_variable As String = ""


        Dim col1_tempstring As String
        Dim col2_tempstring As String
        Dim col3_tempstring As String
        Dim col4_tempstring As String
        Dim col5_tempstring As String
        Dim col6_tempstring As String


        ' Each customer-side field is appended to three parallel strings (label, ":" and value),
        ' each ending in a newline marker. This keeps the three cells of the row line-aligned. A
        ' field whose value is empty is left out of all three.
        tempstr_add_var = "Service By"
        tempstr_add_var2 = dr2("serviceperson").ToString
        If tempstr_add_var2 <> "" Then
            tempstr_col1 = tempstr_col1 & tempstr_add_var & "~~newline~~"
            tempstr_col2 = tempstr_col2 & ":~~newline~~"
            tempstr_col3 = tempstr_col3 & tempstr_add_var2 & "~~newline~~"
        End If

        tempstr_add_var = "Sales By"
        tempstr_add_var2 = dr2("saleperson").ToString
        If tempstr_add_var2 <> "" Then
            tempstr_col1 = tempstr_col1 & tempstr_add_var & "~~newline~~"
            tempstr_col2 = tempstr_col2 & ":~~newline~~"
            tempstr_col3 = tempstr_col3 & tempstr_add_var2 & "~~newline~~"
        End If

        ' The Bill To name is printed only when the contact name option is on and the customer has
        ' a company name.
        If WELSALIXAdmin3x.varReceiptContactName = True Then
            If merchantname <> "" Then
                tempstr_add_var = "Bill To"
                tempstr_add_var2 = dr("comname").ToString
                tempstr_col1 = tempstr_col1 & tempstr_add_var & "~~newline~~"
                tempstr_col2 = tempstr_col2 & ":~~newline~~"
                tempstr_col3 = tempstr_col3 & tempstr_add_var2 & "~~newline~~"
                If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                    Dim prepaied_credit_str As String
                    ' The credit balance text is tested with Val, so zero, negative or non-numeric
                    ' text counts as no credit.
                    prepaied_credit_str = contact_dll.getMemberCreditBalance(member_uuid)
                    If Val(prepaied_credit_str) > 0 Then
                        col4_tempstring = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                        col5_tempstring = prepaied_credit_str
                    End If
                End If
            End If
        End If


        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If pic <> "" Then
                tempstr_col1 = tempstr_col1 & "Contact Person" & "~~newline~~"
                tempstr_col2 = tempstr_col2 & ":~~newline~~"
                tempstr_col3 = tempstr_col3 & dr("contact_person").ToString & "~~newline~~"
            End If
        End If

        tel_variable = ""
        col4_tempstring = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If merchantphoneno <> "" Then
                tel_variable = merchantphoneno
                col4_tempstring = "Phone"
                tempstr_col1 = tempstr_col1 & col4_tempstring & "~~newline~~"
                tempstr_col2 = tempstr_col2 & ":~~newline~~"
                tempstr_col3 = tempstr_col3 & tel_variable & "~~newline~~"
            End If
        End If

        email_variable = ""
        col4_tempstring = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If merchantemail <> "" Then
                email_variable = merchantemail
                col4_tempstring = "Email"
                tempstr_col1 = tempstr_col1 & col4_tempstring & "~~newline~~"
                tempstr_col2 = tempstr_col2 & ":~~newline~~"
                tempstr_col3 = tempstr_col3 & email_variable & "~~newline~~"
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            ' Line breaks in the stored address become newline markers so the whole address stays
            ' inside one value cell. The label and colon cells get three newline markers to leave
            ' room for the extra address lines beside them.
            address_variable = contact_dll.getAddress(member_uuid)
            address_variable = address_variable.Replace(vbNewLine, "~~newline~~")
            Dim haha As String
            haha = address_variable
            If Trim(address_variable) <> "" Then
                col4_tempstring = "Address"
                tempstr_col1 = tempstr_col1 & col4_tempstring & "~~newline~~~~newline~~~~newline~~"
                tempstr_col2 = tempstr_col2 & ":~~newline~~~~newline~~~~newline~~"
                tempstr_col3 = tempstr_col3 & address_variable & "~~newline~~~~newline~~~~newline~~"
            End If
        End If

        If order_by <> "" Then
            print_order_by_heading = "Order By"
            tempstr_col1 = tempstr_col1 & print_order_by_heading & "~~newline~~"
            tempstr_col2 = tempstr_col2 & ":~~newline~~"
            tempstr_col3 = tempstr_col3 & order_by & "~~newline~~"
        End If
        ' Closes the left half of the seven-column row: label cell, colon cell, value cell and the
        ' start of the spacer cell.
        rtbprint = rtbprint & tempstr_col1 & "|" & tempstr_col2 & "|" & tempstr_col3 & "|"

        tempstr_col1 = ""
        tempstr_col2 = ""
        tempstr_col3 = ""

        tempstr_col1_var2 = ""
        tempstr_col2_var2 = ""
        tempstr_col3_var2 = ""

        ' Invoice No., Invoice Date and Due Date are always written on the right side, in that
        ' order. Due Date keeps its label even when print_due_date is empty.
        col1_tempstring = "Invoice Date"
        Try
            ' The invoicedate variable is reused from the due-date parse. A failed parse here
            ' leaves Date.MinValue, which prints as "01 Jan 0001".
            Date.TryParse(dr("invoicedate").ToString, invoicedate)
        Catch ex As Exception
            invoicedate = Date.Now()
        End Try
        col2_tempstring = "Invoice No."
        ' The invoice number comes from dr2, which reads the same invoice row as dr.
        col3_tempstring = dr2("invoiceno").ToString
        col4_tempstring = "Due Date"
        col5_tempstring = print_due_date
        col6_tempstring = ""

        tempstr_col1_var2 = col2_tempstring & "~~newline~~"
        tempstr_col2_var2 = ":~~newline~~"
        tempstr_col3_var2 = col3_tempstring & "~~newline~~"

        tempstr_col1_var2 = tempstr_col1_var2 & col1_tempstring & "~~newline~~"
        tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
        tempstr_col3_var2 = tempstr_col3_var2 & invoicedate.ToString("dd MMM yyyy") & "~~newline~~"

        tempstr_col1_var2 = tempstr_col1_var2 & col4_tempstring & "~~newline~~"
        tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
        tempstr_col3_var2 = tempstr_col3_var2 & print_due_date & "~~newline~~"

        If passenger_name <> "" Then
            print_passenger_name_heading = "Passenger Name"
            tempstr_col1_var2 = tempstr_col1_var2 & print_passenger_name_heading & "~~newline~~"
            tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
            tempstr_col3_var2 = tempstr_col3_var2 & passenger_name & "~~newline~~"
        End If
        If passenger_contact <> "" Then
            print_passenger_contact_heading = "Passenger Contact"
            tempstr_col1_var2 = tempstr_col1_var2 & print_passenger_contact_heading & "~~newline~~"
            tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
            tempstr_col3_var2 = tempstr_col3_var2 & passenger_contact & "~~newline~~"
        End If

        col1_tempstring = "No. Plates"
        col2_tempstring = dr2("regno").ToString
        If col2_tempstring <> "" Then
            tempstr_col1_var2 = tempstr_col1_var2 & col1_tempstring & "~~newline~~"
            tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
            tempstr_col3_var2 = tempstr_col3_var2 & col2_tempstring & "~~newline~~"
        End If
        col1_tempstring = "Mileage"
        col2_tempstring = dr2("doc_mileage").ToString
        ' Mileage is printed only when it parses as a positive number, so "0" or text that does
        ' not start with a number is skipped.
        If col2_tempstring <> "" And Val(col2_tempstring) > 0 Then
            tempstr_col1_var2 = tempstr_col1_var2 & col1_tempstring & "~~newline~~"
            tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
            tempstr_col3_var2 = tempstr_col3_var2 & col2_tempstring & "~~newline~~"
        End If

        col1_tempstring = "Engine No"
        col2_tempstring = dr2("engine_no").ToString
        If col2_tempstring <> "" Then
            tempstr_col1_var2 = tempstr_col1_var2 & col1_tempstring & "~~newline~~"
            tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
            tempstr_col3_var2 = tempstr_col3_var2 & col2_tempstring & "~~newline~~"
        End If
        col1_tempstring = "Chassis No"
        col2_tempstring = dr2("chassis_no").ToString
        If col2_tempstring <> "" Then
            tempstr_col1_var2 = tempstr_col1_var2 & col1_tempstring & "~~newline~~"
            tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
            tempstr_col3_var2 = tempstr_col3_var2 & col2_tempstring & "~~newline~~"
        End If

        col1_tempstring = "Next Service Date"
        ' The value is converted without a TryParse. The 2010 cutoff then hides early or
        ' placeholder dates, the same way as the due date.
        Dim nextservicedate As Date = CDate(dr2("next_serv_date"))
        If nextservicedate.Year > 2010 Then
            tempstr_col1_var2 = tempstr_col1_var2 & col1_tempstring & "~~newline~~"
            tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
            tempstr_col3_var2 = tempstr_col3_var2 & nextservicedate.ToString("dd-MMM-yyyy") & "~~newline~~"
        End If
        col1_tempstring = "Next Service Remark"
        col2_tempstring = dr2("next_serv_remark").ToString
        If col2_tempstring <> "" Then
            tempstr_col1_var2 = tempstr_col1_var2 & col1_tempstring & "~~newline~~"
            tempstr_col2_var2 = tempstr_col2_var2 & ":~~newline~~"
            tempstr_col3_var2 = tempstr_col3_var2 & col2_tempstring & "~~newline~~"
        End If
        ' dr2 must be closed before cmd2 runs the detail query at the item table, because a
        ' connection can serve only one open data reader at a time.
        dr2.Close()

        ' Completes the seven-column row with the right-hand label, colon and value cells built
        ' above.
        rtbprint = rtbprint & "|" & tempstr_col1_var2 & "|" & tempstr_col2_var2 & "|" & tempstr_col3_var2 & vbNewLine

        '===================================================

        rtbprint = rtbprint & " " & vbNewLine
        rtbprint = rtbprint & "~~line~~" & vbNewLine

        '===================================================
        rtbprint = rtbprint & "~~column size~~" & vbNewLine
        Dim total_sub As Decimal = 0
        Dim total_items As Decimal = 0
        Dim item_remark As String = ""
        Dim total_qty_received As Decimal = 0

        Dim uniqueid_arr As New List(Of String)
        '===================================================
        '=== to create item detail info object (to replace the older tax-amount related calculation)

        Dim stotal_items As Integer
        ' The item count for the invoice, in the table chosen by the dummy suffix, sizes the array
        ' used for tax totals.
        stotal_items = tax_cls.getItemCountInInvoiceDetail(invoiceuuid, dummy_suffix)
        ' A VB array declared with upper bound stotal_items has stotal_items+1 slots. Only
        ' top-level detail rows fill slots, from index 0 upward, and the unused slots keep their
        ' default values.
        Dim itemdetaillist(stotal_items) As ixlavel.clsTax.itemdetail
        Dim itemdetail_idx As Integer = 0
        ' Detail rows with offline = 3 are excluded, and rows come back in orderno order, which
        ' sets the printed line numbering.
        cmd2.CommandText = "Select invdtl.invoiceuuid, invdtl.orderno, invdtl.itemdesc, invdtl.itemuuid, invdtl.priceuuid, invdtl.unituuid, invdtl.quantity, invdtl.discount, invdtl.itemcode As dtlitemcode, invdtl.price, invdtl.up_net, invdtl.qtyprice, invdtl.invdtluuid, i.itemcode, Coalesce(invdtl.invoicedetail_parentuuid, '') As invoicedetail_parentuuid, invDtl.itemcost, invDtl.remark, unit.unitname, i.tax_code,taxcode.taxcode,invdtl.tax_type, invdtl.tax_amount, invdtl.discounttype, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From invoicedetail invdtl Left Join inventoryitem i On invdtl.itemuuid = i.itemuuid Left Join unit On invdtl.unituuid = unit.unituuid Left Join taxcode On i.tax_code = taxcode.taxcodeuuid Where invDtl.invoiceuuid =@invoiceuuid and (invdtl.offline is null or invdtl.offline <> 3) order by invDtl.orderno"
        Dim dr3 As SqlDataReader = cmd2.ExecuteReader()

        rtbprint = rtbprint & "~~font style~~bold" & vbNewLine
        ' The six item columns (NO, ITEM, QTY, UNIT PRICE, DISC, AMOUNT) are fixed here as the
        ' last part of the header section.
        rtbprint = rtbprint & "~~column size~~60|400|90|90|90|90" & vbNewLine
        rtbprint = rtbprint & "~~alignDef~~L|L|R|R|R|R" & vbNewLine
        rtbprint = rtbprint & "NO|ITEM|QTY|UNIT PRICE|DISC|AMOUNT" & vbNewLine
        rtbprint = rtbprint & "~~font style~~default" & vbNewLine
        '=== line
        rtbprint = rtbprint & "~~line~~" & vbNewLine
        rtbprint = rtbprint & "~~header end~~" & vbNewLine
        Dim ordernum As Integer
        ordernum = 0

        ' Each detail row is turned into plain strings, with single quotes stripped from most
        ' fields, and then passed to the line renderer. Only top-level rows feed the tax
        ' calculation.
        While dr3.Read()
            'itemuuid(0), itemtotal(1), qty(2), discount(3), qtyprice(4), itemcode(5), itemdesc(6), optionuuid(7), optionname(8), optionprice, unitname, itemoptionstr, condition, optionremark, dtl_uuid, price, condition_uuid
            '=== 1. create itemprice, qtyprice, itemtotal, qty, discount, itemuuid, itemcode, itemdesc variables
            Dim itemdtluuid, itemuuid, itemtotal, qtyprice, itemprice As String
            itemuuid = dr3("itemuuid").ToString.Replace("'", "")
            ' The line total is price times quantity before any discount. For example, a price of
            ' 50 and a quantity of 2 give "100".
            itemtotal = (Val(dr3("price").ToString.Replace("'", "")) * Val(dr3("quantity").ToString.Replace("'", ""))).ToString
            itemprice = dr3("price").ToString.Replace("'", "")
            qtyprice = dr3("quantity").ToString.Replace("'", "")
            Dim itemcode, itemdesc, itemremark, strSplit() As String
            itemcode = dr3("itemcode").ToString
            Dim detail_itemcode As String
            detail_itemcode = dr3("dtlitemcode").ToString
            ' A detail-level item code, when present, takes precedence over the inventory item's
            ' own code.
            If detail_itemcode <> "" Then itemcode = detail_itemcode
            itemdesc = dr3("itemdesc").ToString.Replace("'", "")
            ' Only the text before the first "**serial**" marker of the detail remark is printed
            ' as the item remark.
            strSplit = dr3("remark").ToString.Split(New String() {"**serial**"}, StringSplitOptions.None)
            itemremark = strSplit(0).ToString.Replace("'", "")
            Dim optionnamelist_nopricing As String
            optionnamelist_nopricing = ""
            Dim dtl_disc As String
            Dim dtl_disc_percentage As String
            dtl_disc = "0"
            dtl_disc_percentage = "0"
            ' An "Amount" discount is per unit: a price of 50 with a discount of 5 and a quantity
            ' of 2 gives a percentage of 5/50*100 = 10 and a line discount of 5*2 = 10. Any other
            ' type is treated as a percentage: a discount of 10 on a price of 50 with a quantity
            ' of 2 gives 10/100*50*2 = 10.
            If dr3("discounttype").ToString.Replace("'", "") = "Amount" Then
                dtl_disc_percentage = Val(dr3("discount").ToString.Replace("'", "")) / Val(dr3("price").ToString.Replace("'", "")) * 100
                dtl_disc = (dr3("discount").ToString.Replace("'", "")) * Val(qtyprice)
            Else
                dtl_disc_percentage = dr3("discount").ToString.Replace("'", "")
                dtl_disc = (dr3("discount").ToString.Replace("'", "")) / 100 * Val(dr3("price").ToString.Replace("'", "")) * Val(qtyprice)
            End If

            '=== 2. create qty unit
            Dim itemunit As String
            itemunit = dr3("unitname").ToString.Replace("'", "")

            '=== 3. create item option
            Dim itemoptionstr As String
            itemoptionstr = inventory3x_cls.getItemOptionsInPOSDtl(dr3("invdtluuid").ToString.Replace("'", ""))


            Dim serialstr, conditionstr As String
            serialstr = ""
            itemdtluuid = dr3("invdtluuid").ToString.Replace("'", "")
            conditionstr = ""

            '=== 8. for transaction, create invoicedetail_parentuuid
            Dim transaction_invoicedetail_parentuuid As String
            transaction_invoicedetail_parentuuid = dr3("invoicedetail_parentuuid").ToString.Replace("'", "")
            '===================
            '=== to create tax-related info ===
            Dim taxAmount As Double = Val(dr3("tax_amount").ToString.Replace("'", ""))
            Dim tax_type As String = dr3("tax_type").ToString.Replace("'", "")
            Dim taxcode As String = dr3("taxcode").ToString.Replace("'", "")
            Dim serialctrlonline As Integer = Val(dr3("serial_ctrl_online").ToString.Replace("'", ""))
            '=== to create uniqueid (to view whether the item was printed) ===
            Dim dtl_unique_id As String
            dtl_unique_id = ""
            '========================
            If True Then
                '=== check if the item was printed before for matrix item ====
                uniqueid_arr.Add(itemuuid & "~~" & itemtotal & "~~" & qtyprice & "~~" & dtl_disc)
                '====================
                Dim linenum As String
                linenum = ""
                Dim taxchargestr As String
                taxchargestr = ""
                ' Rows with a parent detail uuid get no line number and stay out of
                ' itemdetaillist. When the option to hide set details is on, they are skipped
                ' entirely: they are not printed and not added to the running sums.
                If transaction_invoicedetail_parentuuid <> "" Then
                    linenum = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    ' Only top-level rows advance the printed line number, so child rows do not
                    ' break the 1, 2, 3 sequence.
                    ordernum = ordernum + 1
                    linenum = ordernum.ToString
                    '=== 5. for transaction, calculate unit price and create element_tax_id
                    '=== 6. for transaction, create qty, taxcode
                    Dim unit_price2 As Double
                    unit_price2 = itemprice
                    ' Stores the net unit price after the percentage discount. For example, a
                    ' price of 50 at 10 percent gives 50 - 50*10/100 = 45.
                    itemdetaillist(itemdetail_idx).unitPrice = unit_price2 - (unit_price2 * dtl_disc_percentage / 100)
                    itemdetaillist(itemdetail_idx).qty = qtyprice
                    itemdetaillist(itemdetail_idx).discount_percentage = dtl_disc_percentage
                    ' The tax string and tax type are set only when the row has a positive tax
                    ' amount. Otherwise taxchargestr stays empty for the line renderer too.
                    If taxAmount > 0 Then
                        taxchargestr = tax_cls.getTaxChargeString(tax_type, taxAmount)
                        itemdetaillist(itemdetail_idx).tax = taxchargestr
                        itemdetaillist(itemdetail_idx).tax_type = tax_type
                    End If
                    itemdetail_idx = itemdetail_idx + 1
                End If
                ' Both child and top-level rows are rendered here, followed by a dashed separator.
                ' The cached barcode table and the parent uuid are passed in for the renderer to
                ' use.
                rtbprint = rtbprint & prepareReceiptString_itemDtl_simple(linenum, invoiceuuid, itemuuid, itemtotal, itemprice, qtyprice, itemcode, itemdesc, itemremark, optionnamelist_nopricing, dtl_disc, itemunit, itemoptionstr, item_remark, serialstr, itemdtluuid, conditionstr, transaction_invoicedetail_parentuuid, taxchargestr, taxcode, invoicedb, serialctrlonline, dtl_unique_id)
                rtbprint = rtbprint & "~~dashline~~" & vbNewLine
                ' These running sums add up the line discounts, gross line totals and quantities
                ' of every printed row.
                total_sub = total_sub + CDec(Val(dtl_disc))
                total_items = total_items + Val(itemtotal)
                total_qty_received = total_qty_received + Val(qtyprice)
            End If

        End While
        dr3.Close()
        '=== print customer locker items ================
        If WELSALIXAdmin3x.varCustomerLocker And member_uuid <> "" Then
            Dim memberItem As New DataTable
            Dim sql As String
            ' The query selects locker entries with no effective end date: the end date is null,
            ' empty, earlier than 1999-01-01 00:00:01, or falls in a year before 2010.
            sql = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            Dim dAdp As SqlClient.SqlDataAdapter
            dAdp = getAdp(sql)
            dAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", member_uuid)
            Try
                ' A query error is shown in a message box. The layout continues with an empty
                ' table, so no locker rows are printed.
                dAdp.Fill(memberItem)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If memberItem.Rows.Count > 0 Then
                rtbprint = rtbprint & "|List Of Items In Locker||||" & vbNewLine
                For Each r As DataRow In memberItem.Rows
                    rtbprint = rtbprint & "|" & r("qty").ToString & "x " & r("itemcode").ToString & "||||" & vbNewLine
                Next
            End If
        End If
        '=== end of print customer locker items =======
        rtbprint = rtbprint & "~~dashline~~" & vbNewLine
        ' The remaining totals, remarks and signature lines belong to the page footer section,
        ' which ends at "~~pagefooter_end~~".
        rtbprint = rtbprint & "~~pagefooter_start~~" & vbNewLine
        '===============================================
        '=== to print receipt info
        cmd2.CommandText = "Select ordtl.ordtluuid, ordtl.oruuid, ordtl.invoiceuuid, ordtl.invoiceno, ordtl.amount, ordtl.remark, ordtl.datecreation, ordtl.insertbyuuid, ordtl.companyid From officialreceiptdetail ordtl Where ordtl.invoiceuuid =@invoiceuuid"
        Dim dr4 As SqlDataReader = cmd2.ExecuteReader()
        rtbprint = rtbprint & "~~line~~" & vbNewLine
        '=======================
        Dim total_paid_amount As Double
        Dim extra_discount As Double
        Dim grand_total As Double
        Dim total_net_before_srvc As Double
        Dim total_item As Double
        Dim srvc_str As String
        Dim srvc_amount As Double
        Dim pre_tax_total As Double
        Dim total_inclusive_tax_and_srvc As Double
        Dim srvc_amount_str As String
        total_paid_amount = CDec(Val(dr("paidamount").ToString.Replace("'", "")))
        extra_discount = CDec(Val(dr("extra_disc").ToString.Replace("'", "")))
        ' Grand total, item total and the taxed and inclusive amounts all come from the per-line
        ' data collected in itemdetaillist during the loop. Only extra_disc and the surcharge
        ' fields are read from the invoice row.
        grand_total = tax_cls.getGrandTotalBeforeExtraDiscount(itemdetaillist)
        total_item = tax_cls.getTotalItem(itemdetaillist)
        ' The net amount before service charge is the grand total minus the invoice's extra
        ' discount.
        total_net_before_srvc = tax_cls.getGrandTotalBeforeExtraDiscount(itemdetaillist) - extra_discount
        srvc_amount_str = ""
        srvc_amount = 0
        srvc_str = tax_cls.getServiceChargeString(dr("surchargetype").ToString, dr("surcharge").ToString)
        Dim netAmount As Double = srvc_add(total_net_before_srvc, srvc_amount_str, srvc_str)
        Dim pre_taxable As Double = 0
        Dim taxable As Double = 0
        total_inclusive_tax_and_srvc = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemdetaillist, total_item, extra_discount, srvc_amount, srvc_str, "Percentage")
        pre_tax_total = tax_cls.getTotalValueTaxed(itemdetaillist, total_item, extra_discount, srvc_amount, WELSALIXAdmin3x.varTaxAmount)
        ' After this line srvc_amount_str always holds a formatted number such as "0.00". The
        ' service line below therefore depends only on the footer service option.
        srvc_amount_str = srvc_amount.ToString("0.00")

        rtbprint = rtbprint & "~~line~~" & vbNewLine
        rtbprint = rtbprint & "~~column size~~|100" & vbNewLine
        rtbprint = rtbprint & "~~alignDef~~R|R" & vbNewLine
        rtbprint = rtbprint & "Grand Total|" & grand_total.ToString("0.00") & vbNewLine
        ' Guards the extra discount percentage against division by zero. For example, an extra
        ' discount of 5 on an item total of 100 prints "(5.00%)".
        If total_item = 0 Then total_item = 1
        If WELSALIXAdmin3x.varFooterExtraDisc = True Then
            rtbprint = rtbprint & "Extra Disc (" & Math.Round(extra_discount / total_item * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|" & extra_discount.ToString("0.00") & vbNewLine
        End If
        '=== to print header for receiptfooter
        If srvc_amount_str <> "" Then
            If WELSALIXAdmin3x.varFooterSrvc = True Then
                rtbprint = rtbprint & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & srvc_str & ")", "") & "|" & srvc_amount_str & vbNewLine
            End If
        End If
        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim tax_desc As String
            tax_desc = ""
            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                tax_desc = tax_cls.getTaxDescString(itemdetaillist)
                ' The printed tax rate is tax divided by the tax-and-service-inclusive total,
                ' rounded to one decimal. For example, 6 over 100 prints "6.00%".
                If tax_desc <> "" Then tax_desc = "(" & tax_desc & " " & Math.Round((pre_tax_total / total_inclusive_tax_and_srvc) * 100, 1).ToString("0.00") & "%)"
            End If
            rtbprint = rtbprint & WELSALIXAdmin3x.varTaxLabel & tax_desc & "|" & pre_tax_total.ToString("0.00") & vbNewLine
        End If
        '=== to check if grandtotal needs to be rounded up
        Dim varGrandTotalRounded As Decimal
        ' The sum of the inclusive total and the tax is passed to roundup with a step of 0.05. The
        ' Rounding line shows the difference between the result and the unrounded sum, and is
        ' omitted when that difference is zero.
        varGrandTotalRounded = roundup(total_inclusive_tax_and_srvc + pre_tax_total, 0.05)
        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            Dim varRound As Double
            varRound = varGrandTotalRounded - total_inclusive_tax_and_srvc - pre_tax_total
            If varRound <> 0 Then
                rtbprint = rtbprint & "Rounding|" & varRound.ToString("0.00") & vbNewLine
            End If
        End If
        If WELSALIXAdmin3x.varFooterNett = True Then
            Dim angka As Double
            ' The amount is passed through two-decimal text so the amount in words matches the
            ' printed figure exactly.
            angka = Val(varGrandTotalRounded.ToString("0.00"))
            Dim tran As New Converter(angka, Converter.ConvertStyle.English)
            Dim terbilang As String
            terbilang = tran.Convert()
            ' " only" is appended only when the converter returned text, so an empty conversion
            ' leaves the row blank.
            If terbilang <> "" Then terbilang = terbilang & " only"
            rtbprint = rtbprint & WELSALIXAdmin3x.varTextNett & "|" & varGrandTotalRounded.ToString("0.00") & vbNewLine
            rtbprint = rtbprint & "~~line~~" & vbNewLine
            rtbprint = rtbprint & "~~alignDef~~L|R" & vbNewLine
            rtbprint = rtbprint & terbilang & "|" & vbNewLine
            rtbprint = rtbprint & "~~line~~" & vbNewLine
        End If


        Dim template_row_2cols As String
        template_row_2cols = ""
        ' A three-column template whose first column takes the width and whose other two are 1
        ' wide. It is reused for item remarks and the configured footer text.
        template_row_2cols = template_row_2cols & "~~column size~~|1|1" & vbNewLine
        template_row_2cols = template_row_2cols & "~~alignDef~~L|L|L" & vbNewLine

        If item_remark <> "" Then
            rtbprint = rtbprint & " " & vbNewLine
            rtbprint = rtbprint & template_row_2cols
            rtbprint = rtbprint & item_remark & vbNewLine

        End If
        rtbprint = rtbprint & " " & vbNewLine

        If WELSALIXAdmin3x.varFooterAtPrintInvoice = True Then
            rtbprint = rtbprint & template_row_2cols & vbNewLine
            ' Bare line-feed characters in the configured footer are turned into layout line
            ' breaks, so each footer line becomes its own row.
            rtbprint = rtbprint & WELSALIXAdmin3x.varInvoicePrinterFooter.Replace(ChrW(10), vbNewLine) & vbNewLine
        End If
        '=== to print remark======================
        rtbprint = rtbprint & "~~column size~~1|400|400|1" & vbNewLine
        rtbprint = rtbprint & "~~alignDef~~L|L|L|L" & vbNewLine

        If remark <> "" Then
            rtbprint = rtbprint & "|Remark:||" & vbNewLine
            Dim total_split_print As String
            total_split_print = ""
            Dim split_print() As String
            Dim ij As Integer
            ' Line breaks in the invoice remark are rejoined with newline markers so the whole
            ' remark fills one cell of the 400-wide second column. For example, "A" and "B" on two
            ' lines become "A~~newline~~B".
            split_print = remark.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            For ij = 0 To split_print.Count - 1
                If total_split_print = "" Then
                    total_split_print = split_print(ij)
                Else
                    total_split_print = total_split_print & "~~newline~~" & split_print(ij)
                End If
            Next
            rtbprint = rtbprint & "|" & total_split_print & "||" & vbNewLine

        End If

        '=== end of: to print remark======================
        '=== add in signature line ====================
        rtbprint = rtbprint & "~~column size~~|" & vbNewLine
        rtbprint = rtbprint & "~~alignDef~~C|C" & vbNewLine
        rtbprint = rtbprint & " " & vbNewLine
        ' The signature block has two centred columns: the customer's receipt on the left and the
        ' company header address on the right, each above an underline.
        rtbprint = rtbprint & "RECEIVED BY |" & WELSALIX3x.headeraddr & vbNewLine
        rtbprint = rtbprint & " " & vbNewLine
        rtbprint = rtbprint & " " & vbNewLine
        rtbprint = rtbprint & " " & vbNewLine
        rtbprint = rtbprint & "_______________________________|_______________________________" & vbNewLine
        rtbprint = rtbprint & "~~font size~~8 ~~font style~~default " & vbNewLine
        rtbprint = rtbprint & "COMPANY CHOP & SIGNATURE | (AUTHORISED SIGNATURE)" & vbNewLine
        '=== end of add in signature line ====================
        rtbprint = rtbprint & "~~pagefooter_end~~" & vbNewLine
        ' The header reader is closed only after the footer has read its last fields from it.
        dr.Close()

        ' Closing both connections here also releases the readers still attached to them.
        cmd.Connection.Close()
        cmd2.Connection.Close()

        Return rtbprint
    End Function


End Class
