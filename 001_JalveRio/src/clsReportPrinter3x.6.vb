' Builds the A4 invoice printout for one invoice as a single text string: rows of pipe-separated
' cells, with layout directives between double tildes (column sizes, alignment, fonts, lines,
' images, page header and footer bounds). It reads the invoice header with one reader and keeps it
' open to the end. The item lines, category list and receipt details run one after another on a
' second command. Item lines are written through prepareReceiptString_itemDtl, and top-level lines
' are also gathered into an array of clsTax.itemdetail. The tax_cls totals functions read that
' array to build the footer figures. Many WELSALIXAdmin3x settings decide which rows appear and in
' what form.
Imports JalveRio.modGlobals
Imports System.Drawing.Printing
Imports ixlavel

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the finished report string, or an empty string when invoiceuuid is empty. The
    ''' invoice must exist under WELSALIX3x.companyid: the header reader is read once without
    ''' checking the result, so a missing row makes the first Item read throw. When dummy is True,
    ''' only the item count lookup is sent to the "_dummy" table variant; every SQL query in this
    ''' method reads the normal tables. The order of work is header block, customer block, item
    ''' table, optional locker list, then footer totals.
    ''' </summary>
    Public Function prepareInvoiceA4layout1(ByVal rpt_type As rptType_selection, ByVal invoiceuuid As String, ByVal dummy As Boolean) As String
        Dim soRd As SqlClient.SqlDataReader
        Dim orderno As String
        Dim contact1, contact2, contact3, postcode, country, status As String
        Dim currcode As String
        Dim reportString As String

        Dim duedate, dueDateStr, invoicedate, invoicedate_stmp, invoicenoLB, fullname, office_no, email As String
        Dim contact_person As String
        Dim custcode As String
        Dim salesPerson, serviceBy As String
        Dim varRoundUp As Double
        Dim gt, gtBeforeExtraDisc, totalItemBeforeDisc, service_amt, service_val As Double
        Dim total_srvc_chrg As String
        Dim CS_state_stmp As String
        Dim dummyTable As String = ""
        ' The suffix is handed only to tax_cls.getItemCountInInvoiceDetail, so dummy affects how
        ' large the item array is and nothing else in this method.
        If dummy Then
            dummyTable = "_dummy"
        End If
        ' Returns before any command is created or connection opened, so nothing is left to close
        ' on this path.
        If invoiceuuid = "" Then
            Return ""
        End If

        ' Barcode data cached for this invoice, built once here and passed unchanged to the
        ' renderer for every item line in both listing branches.
        Dim barcode_dt As DataTable = pos_cls.cache_inventory_barcode(invoiceuuid, "invoice")

        Dim salutation As String

        Dim paidamount As Double
        Dim extra_disc As Double
        Dim shippingmethod As String

        ' There are two commands, each with its own connection, because soRd stays open until the
        ' end of the method. The footer still reads paidamount, extra_disc and surcharge from it.
        ' A connection without MARS allows only one open reader, so every other query goes through
        ' WELSALIXCmd.
        Dim soCmd As SqlClient.SqlCommand = getCmd()
        soCmd.Connection.Open()
        Dim WELSALIXCmd As SqlClient.SqlCommand = getCmd()
        WELSALIXCmd.Connection.Open()
        ' Added once and reused by every later query on WELSALIXCmd: categories, item lines and
        ' receipt details.
        WELSALIXCmd.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        reportString = ""
        ' One row joining the invoice to customer, shipping method, currency, salesperson, header
        ' template and service person. Every join is a LEFT JOIN, so missing lookups come back as
        ' NULL and ToString turns them into empty strings. The salesperson join feeds both
        ' username and salesperson, and COALESCE makes those two fields empty strings rather than
        ' NULL.
        soCmd.CommandText = "Select i.invoiceno, i.invoicedate, i.customeruuid, c.comname, c.salutation, c.add1, " & _
                        "c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, i.status, s.description, " & _
                        "curr.code, i.duedate, coalesce(admin.username, '') as username, c.office_no,c.email, ph.pos_headeruuid, " & _
                        "ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, c.custom_member_no, ph.imagepath," & _
                        " i.insertby, i.discount,Coalesce(i.totalamount,0) as totalamount, Coalesce(i.paidamount,0) as paidamount, " & _
                        "i.s_charge_type,i.s_charge_amount, i.extra_disc, i.surchargetype, i.surcharge, i.remark, " & _
                        "coalesce(servPers.usercode, '') as serviceperson, coalesce(admin.usercode, '') as salesperson, " & _
                        "Coalesce(i.rounding_value,0) as rounding_value, c.contact_person " & _
                        "From invoice i " & _
                        "Left Join customer c On i.customeruuid = c.customeruuid " & _
                        "Left Join shipping_method s On i.shippingmethoduuid = s.shipping_uuid " & _
                        "Left Join currencies curr On i.currencyuuid = curr.currencies_uuid " & _
                        "Left Join admin On i.salespersonuuid = admin.adminuuid " & _
                        "Left Join pos_header ph On i.headeruuid = ph.pos_headeruuid " & _
                        "LEFT JOIN admin servPers ON servPers.adminuuid = i.servpersonuuid " & _
                        "Where i.invoiceuuid = @invoiceuuid " & _
                        "and i.companyid = @companyid"
        soCmd.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        soCmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        ' This reader is the single source for every header, customer and footer value in the
        ' method, so it is closed only after the footer is built.
        soRd = soCmd.ExecuteReader()
        soRd.Read()
        orderno = soRd.Item("invoiceno").ToString
        fullname = soRd.Item("comname").ToString
        contact_person = soRd.Item("contact_person").ToString
        office_no = soRd.Item("office_no").ToString
        email = soRd.Item("email").ToString()
        salutation = soRd.Item("salutation").ToString
        contact1 = soRd.Item("add1").ToString
        contact2 = soRd.Item("add2").ToString
        contact3 = soRd.Item("add3").ToString
        Dim contact4 As String = soRd.Item("add4").ToString

        Dim str_city As String = soRd.Item("city").ToString
        Dim str_state As String = soRd.Item("state").ToString

        postcode = soRd.Item("postcode").ToString
        country = soRd.Item("country").ToString
        status = soRd.Item("status").ToString
        shippingmethod = soRd.Item("description").ToString
        currcode = soRd.Item("code").ToString
        Dim username As String = soRd.Item("username").ToString

        custcode = soRd.Item("customeruuid").ToString
        salesPerson = soRd.Item("salesperson").ToString
        serviceBy = soRd.Item("serviceperson").ToString
        ' Read here but not used anywhere below; rounding in the footer is computed again from the
        ' totals.
        varRoundUp = CDbl(soRd.Item("rounding_value").ToString)

        Dim datedue As Date
        duedate = ""
        dueDateStr = ""
        Try
            ' When TryParse fails, datedue keeps its default year 1, and the Year > 2010 test then
            ' hides it. Any stored due date in or before 2010 is hidden the same way, and the
            ' label stays empty along with it.
            Date.TryParse(soRd.Item("duedate").ToString, datedue)
            If soRd.Item("duedate").ToString <> "" And datedue.Year > Val("2010") Then
                ' The pattern uses hh with tt, giving 12-hour time, for example "5 Mar 2021
                ' 03:07:09 PM".
                duedate = datedue.ToString("d MMM yyyy hh:mm:ss tt")
                dueDateStr = "Due Date: "
            End If
        Catch ex As Exception

        End Try


        invoicedate_stmp = ""
        invoicedate = ""
        Dim invdate_inv As Date
        Try
            Date.TryParse(soRd.Item("invoicedate").ToString, invdate_inv)
            ' Same filter as the due date. Only invoicedate_stmp is used further down, inside the
            ' invoice number cell; the "Invoice Date: " label set here is later overwritten with
            ' an empty string and never printed.
            If soRd.Item("invoicedate").ToString <> "" And invdate_inv.Year > Val("2010") Then
                invoicedate_stmp = invdate_inv.ToString("d MMM yyyy hh:mm:ss tt")
                invoicedate = "Invoice Date: "
            End If
        Catch ex As Exception

        End Try


        reportString += " " + vbCrLf
        ' Everything from here to the header end marker belongs to the page header area. The
        ' margins come from the admin A4 settings.
        reportString += "~~header start~~" + vbCrLf
        reportString += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        reportString += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        If WELSALIXAdmin3x.varReceiptImageCustom Then
            reportString += "~~corporate logo~~" + vbCrLf
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            ' The barcode encodes the invoice number (orderno), wrapped in start and end markers.
            reportString += "~~barcode_start~~" & orderno & "~~barcode_end~~" + vbCrLf
        End If

        Dim header_opendtime As String = ""
        invoicenoLB = ""
        ' Adds an "Opened By" row under Invoice No. and Date. It needs both the setting and a
        ' non-empty salesperson username; otherwise both parts stay empty and that row is blank.
        If WELSALIXAdmin3x.varHeaderOpenedBy And username <> "" Then
            invoicenoLB = "Opened By"
            header_opendtime = ": " & username
        End If

        Dim headerStr As String = ""
        ' Optional title row. It uses a three-column, left/centre/right layout, puts the title in
        ' the middle cell in bold at the configured font size, then restores the default font and
        ' a five-column layout for the rows that follow.
        If WELSALIXAdmin3x.varTitleForInvoice <> "" Then
            headerStr += "~~column size~~|||" + vbCrLf
            headerStr += "~~alignDef~~L|C|R" + vbCrLf
            headerStr += "~~font size~~" & WELSALIXAdmin3x.varTitleForInvoiceFont.ToString & "~~font style~~bold" + vbCrLf
            headerStr += "|" & WELSALIXAdmin3x.varTitleForInvoice & "|" + vbCrLf
            headerStr += "~~font size~~default" + vbCrLf
            headerStr += "~~column size~~100|200|300|180|30" + vbCrLf
            headerStr += "~~alignDef~~L|R|R|L|" + vbCrLf
        End If

        ' One label cell and one value cell. ~~newline~~ stacks the invoice number label, "Date:"
        ' and the optional "Opened By" label on the left, with ": orderno", ": date" and ":
        ' username" beside them. The label falls back to "Invoice No." when varInvoiceNoLabel is
        ' empty.
        Dim invoicenoLBStmp As String = If(WELSALIXAdmin3x.varInvoiceNoLabel <> "", WELSALIXAdmin3x.varInvoiceNoLabel, "Invoice No.") & "~~newline~~Date: ~~newline~~" & invoicenoLB & "|: " & orderno & "~~newline~~: " & invoicedate_stmp & "~~newline~~" & header_opendtime
        If WELSALIXAdmin3x.varUseLogo Then
            Dim stmp_image_path As String = ""
            ' With the custom header setting on, the image comes from the invoice's own header
            ' template under generalImgPath\custom_header and must exist on disk. With the setting
            ' off, the fixed receiptLogoNew.jpg under My.Settings.fileLoc is used if that file
            ' exists.
            If WELSALIXAdmin3x.varUseHeaderCustom And soRd.Item("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & soRd.Item("imagepath").ToString) Then
                    stmp_image_path = generalImgPath & "\custom_header\" & soRd.Item("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                stmp_image_path = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            ' When no image file is found, nothing from this block is written, and that includes
            ' the title rows in headerStr.
            If stmp_image_path <> "" Then
                ' Centres the invoice number block in the space beside the logo. Example with
                ' varA4LogoSize 200: (826 - 200 - 201) / 2 = 212.5, floored to 212. The columns
                ' become 200 | 293 | 120 | 212 | 1, which add up to 826.
                Dim logoMarginLeft As Integer = (Math.Floor(((826 - WELSALIXAdmin3x.varA4LogoSize) - 201) / 2))

                reportString += headerStr + vbCrLf
                reportString += "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|" & (201 + logoMarginLeft - 120).ToString & "|" & (120).ToString & "|" & logoMarginLeft & "|1" + vbCrLf

                reportString += "~~alignDef~~L|R|L|L|" + vbCrLf
                ' Cells: image, an empty spacer, the invoice number labels, their values, and an
                ' empty trailing cell. The next directive clears the column sizes for the address
                ' lines.
                reportString += "~~imgpathstart~~" & stmp_image_path & "~~imgpathend~~||" & invoicenoLBStmp & "|" + vbCrLf
                reportString += "~~column size~~||||" + vbCrLf
            End If
        Else
            reportString += headerStr + vbCrLf
            reportString += "~~column size~~||||" + vbCrLf
        End If

        Dim headerAddress As String = ""
        If WELSALIXAdmin3x.varUseHeaderCustom And soRd.Item("pos_headeruuid").ToString <> "" Then
            Dim headerAddr As String = ""
            If soRd.Item("pos_line1").ToString <> "" Then
                headerAddr = headerAddr & soRd.Item("pos_line1").ToString & "~~newline~~"
            End If
            If soRd.Item("pos_line2").ToString <> "" Then
                headerAddr = headerAddr & soRd.Item("pos_line2").ToString & "~~newline~~"
            End If
            If soRd.Item("pos_line3").ToString <> "" Then
                headerAddr = headerAddr & soRd.Item("pos_line3").ToString & "~~newline~~"
            End If
            If soRd.Item("pos_line4").ToString <> "" Then
                headerAddr = headerAddr & soRd.Item("pos_line4").ToString & "~~newline~~"
            End If
            If soRd.Item("pos_line5").ToString <> "" Then
                headerAddr = headerAddr & soRd.Item("pos_line5").ToString & "~~newline~~"
            End If
            reportString += headerAddr + vbCrLf
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom Then
            Dim headerAddr As String = ""
            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                headerAddr = headerAddr & WELSALIXAdmin3x.varReceiptHeader1 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                headerAddr = headerAddr & WELSALIXAdmin3x.varReceiptHeader2 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                headerAddr = headerAddr & WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                headerAddr = headerAddr & WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                headerAddr = headerAddr & WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                headerAddr = headerAddr & WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
            End If
            reportString += headerAddr + vbCrLf
        Else
            reportString += WELSALIX3x.headeraddr + vbCrLf
        End If
        ' The tax registration line appears only when the setting is on and a number is
        ' configured. It is prefixed with the configured tax label, for example "GST No.: ...".
        If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then
            reportString += WELSALIXAdmin3x.varTaxLabel & " No.: " & WELSALIXAdmin3x.varGSTNo & vbCrLf
        End If
        reportString += " " + vbCrLf
        Dim CS_desc_stmp As String = ""
        Dim CS_label_stmp As String = ""
        Dim redeem_val As String = ""
        Dim redeem_stmp As String = ""
        Dim prepaidcredit_val As String = ""
        Dim prepaidcredit_stmp As String = ""
        Dim address_val As String = ""
        Dim address_stmp As String = ""
        Dim Sales_by_stmp_num As String = ""
        Dim Sales_by_stmp_label As String = ""
        Dim Service_by_stmp_num As String = ""
        Dim Service_by_stmp_label As String = ""

        ' Redeem points and prepaid credit are looked up only when the customer name is printed.
        ' Each is shown only when its balance, read with Val, is above zero, so a balance of zero
        ' or a non-numeric balance stays blank.
        If WELSALIXAdmin3x.varReceiptContactName Then
            If fullname <> "" Then
                CS_label_stmp = "To: "
                CS_desc_stmp = soRd.Item("comname").ToString
                If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                    Dim redeemPoint As String = contact_dll.getMemberRedeemBalance(custcode)
                    If Val(redeemPoint) > 0 Then
                        redeem_stmp = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                        redeem_val = redeemPoint
                    End If
                End If
                If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                    Dim prepaidCredit As String = contact_dll.getMemberCreditBalance(custcode)
                    If Val(prepaidCredit) > 0 Then
                        prepaidcredit_stmp = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                        prepaidcredit_val = prepaidCredit
                    End If
                End If
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactPIC Then
            If contact_person <> "" Then

                ' When a name is already present, both the label cell and the value cell get a
                ' ~~newline~~, so "Name:" lines up under "To:" in the next row of both columns.
                If CS_desc_stmp <> "" Then
                    CS_label_stmp += "~~newline~~"
                    CS_desc_stmp += "~~newline~~"
                End If
                CS_label_stmp += "Name: "
                CS_desc_stmp += soRd.Item("contact_person").ToString

            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactAddress Then
            address_val = contact_dll.getAddress(custcode)
            ' The address comes back with CRLF line breaks, which become ~~newline~~ markers so
            ' the whole address fits into one cell. A blank or whitespace-only address leaves the
            ' "Address: " label off.
            address_val = address_val.Replace(vbCrLf, "~~newline~~")
            CS_state_stmp = address_val

            If Trim(address_val) <> "" Then
                address_stmp = "Address: "
            End If

        End If

        Dim CS_phone_str As String
        Dim CS_phone_desc_str As String
        CS_phone_str = ""
        CS_phone_desc_str = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
            If office_no <> "" Then
                CS_phone_str = office_no
                CS_phone_desc_str = "Phone: "
            End If
        End If

        Dim CS_email_str As String
        Dim CS_email_desc_str As String
        CS_email_str = ""
        CS_email_desc_str = ""
        If WELSALIXAdmin3x.varReceiptContactEmail Then
            If email <> "" Then
                CS_email_str = email
                CS_email_desc_str = "Email: "
            End If
        End If

        Dim CS_custnumber_num As String
        Dim CS_custnumber_Str As String
        Dim CS_custnumber_num_label As String
        CS_custnumber_num = soRd.Item("custom_member_no").ToString
        CS_custnumber_Str = ""
        CS_custnumber_num_label = ""
        ' The member number row needs both a stored custom_member_no and the setting.
        If CS_custnumber_num <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
            CS_custnumber_num_label = "Member No: "
            CS_custnumber_Str = CS_custnumber_num
        End If
        Dim remark_val As String = soRd.Item("remark").ToString
        Dim remark_val_stmp As String = ""
        Dim remark_label_stmp As String = ""
        If remark_val <> "" Then
            remark_label_stmp = "Remark: "
            remark_val_stmp = remark_val

        End If
        ' The customer block uses label | value | label | value | padding columns. The second pair
        ' holds invoice number and date only in the layout without a logo.
        reportString += "~~column size~~150|260|130|200|30" + vbCrLf

        reportString += "~~alignDef~~L|L|L|L|L" + vbCrLf

        ' The Sales By and Service By rows use the salesperson and service person usercodes, which
        ' are empty when the join finds no match. Each row is written only when its usercode is
        ' non-empty.
        If salesPerson <> "" Then
            Sales_by_stmp_label = "Sales By:"
            Sales_by_stmp_num = salesPerson

            reportString += Sales_by_stmp_label & "|" & Sales_by_stmp_num & "|||" + vbCrLf
        End If

        If serviceBy <> "" Then
            Service_by_stmp_label = "Service By:"
            Service_by_stmp_num = serviceBy
            reportString += Service_by_stmp_label & "|" & Service_by_stmp_num & "|||" + vbCrLf
        End If

        ' Without a logo, the invoice number and date go into the right-hand cells of the first
        ' two customer rows. With a logo, they were already placed beside the image, so these rows
        ' leave the right-hand cells empty.
        If Not WELSALIXAdmin3x.varUseLogo Then
            reportString += CS_label_stmp & "|" & CS_desc_stmp & "|" & If(WELSALIXAdmin3x.varInvoiceNoLabel <> "", WELSALIXAdmin3x.varInvoiceNoLabel, "Invoice No.") & " |" & orderno & "|" + vbCrLf
            reportString += address_stmp & "|" & address_val & "|Date: ~~newline~~" & invoicenoLB & "|" & invoicedate_stmp & "~~newline~~" & header_opendtime & "|" + vbCrLf

            reportString += CS_phone_desc_str & "|" & CS_phone_str & "|||" + vbCrLf
        Else
            reportString += CS_label_stmp & "|" & CS_desc_stmp & "|||" + vbCrLf

            reportString += address_stmp & "|" & address_val & "|||" + vbCrLf

            reportString += CS_phone_desc_str & "|" & CS_phone_str & "|||" + vbCrLf
        End If

        ' The redeem and prepaid rows are always written, as blank rows when no positive balance
        ' was found. Email and member number rows are written only when they have content.
        reportString += redeem_stmp & "|" & redeem_val & "|||" + vbCrLf
        reportString += prepaidcredit_stmp & "|" & prepaidcredit_val & "|||" + vbCrLf
        If CS_email_str + CS_email_desc_str <> "" Then
            reportString += CS_email_desc_str & "|" & CS_email_str & "|||" + vbCrLf
        End If
        If CS_custnumber_num_label + CS_custnumber_Str <> "" Then
            reportString += CS_custnumber_num_label & "|" & CS_custnumber_Str & "|||" + vbCrLf
        End If

        If WELSALIXAdmin3x.varHeaderInsertBy Then
            ' insertby is converted with CInt before the usercode lookup, so a NULL insertby would
            ' fail at this point.
            reportString += "Insert By:|" & WELSALIX3x.getAdminUserCodeFromAdminID(CInt(soRd.Item("insertby"))).ToString & "|||" + vbCrLf
        End If


        If remark_label_stmp + remark_val_stmp <> "" Then
            Dim remarkStmp As String = ""
            ' The remark is split on Environment.NewLine and rejoined with single spaces so it
            ' prints on one cell line. For example, "Deliver" CRLF "before noon" becomes "Deliver
            ' before noon".
            Dim remark_val1 As String() = remark_val_stmp.Split({Environment.NewLine}, StringSplitOptions.None)
            For rem_cnt As Integer = 0 To remark_val1.Count - 1

                If remarkStmp = "" Then
                    remarkStmp = remark_val1(rem_cnt)
                Else
                    remarkStmp = remarkStmp & " " & remark_val1(rem_cnt)
                End If

            Next
            reportString += remark_label_stmp & "|" & remarkStmp & "|||" + vbCrLf
        End If


        reportString += " " + vbCrLf
        reportString = reportString + "~~line~~" + vbCrLf

        ' An empty column size directive comes before the item table, which then sets its own
        ' ten-column layout.
        reportString += "~~column size~~" + vbCrLf

        Dim invtotalprice As Decimal = 0
        Dim invtotaldisc As Decimal = 0
        Dim sp_footerTitle1 As String = ""
        Dim invtotalqty As Decimal = 0
        Dim qtyOrder As New List(Of String)
        ' The array is declared with upper bound itemCount, so it has itemCount + 1 slots. Only
        ' top-level lines fill it, in reading order, through itemArrCnt. Slots left unused keep
        ' default values, and the tax_cls totals functions receive the whole array.
        Dim itemCount As Integer = tax_cls.getItemCountInInvoiceDetail(invoiceuuid, dummyTable)
        Dim dtlArr(itemCount) As clsTax.itemdetail
        Dim itemArrCnt As Integer = 0
        ' Maps categoryuuid to category name with one entry per distinct category. Lines with no
        ' category come back as NULL, so they all share the empty-string key.
        Dim cat_hash As New Dictionary(Of String, String)
        Dim stmpPriceBeforDisk As Double
        If WELSALIXAdmin3x.varCategorizeItem Then

            ' Finds the categories used by this invoice's lines. It uses the same offline filter
            ' as the item queries, so lines with offline = 3 do not produce a category heading.
            WELSALIXCmd.CommandText = "Select c.category, c.categoryuuid From invoicedetail dtl " &
                "Left Join inventoryitem On dtl.itemuuid = inventoryitem.itemuuid " &
                "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " &
                "Where dtl.invoiceuuid = @invoiceuuid  and (dtl.offline is null or dtl.offline <> 3) "

            Dim rd_cat As SqlClient.SqlDataReader
            rd_cat = WELSALIXCmd.ExecuteReader

            While rd_cat.Read
                If Not cat_hash.ContainsKey(rd_cat.Item("categoryuuid").ToString) Then
                    cat_hash.Add(rd_cat.Item("categoryuuid").ToString, rd_cat.Item("category").ToString)
                End If
            End While
            rd_cat.Close()

            ' The parameter is added once before the loop and only its value changes for each
            ' category, so the shared command carries a single @categoryuuid through every
            ' iteration.
            WELSALIXCmd.Parameters.AddWithValue("@categoryuuid", "")
            For Each pair As KeyValuePair(Of String, String) In cat_hash
                ' Each category gets its own bold heading, column layout, column titles and
                ' ~~header end~~ marker ahead of its own item rows.
                reportString += "~~font style~~bold" & vbCrLf
                reportString += "Category : " & pair.Value & vbCrLf
                reportString += "~~column size~~40|200||||||||" + vbCrLf
                reportString += "~~alignDef~~L|L|R|R|R|R|R|R|R|R" + vbCrLf
                reportString += "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" + vbCrLf
                reportString += "NO|ITEM|QTY|UNIT|PRICE|TOTAL|DISC|TAX|NETT|TAX CODE" + vbCrLf
                reportString += "~~font style~~default" + vbCrLf
                reportString += "~~line~~" + vbCrLf
                reportString += "~~header end~~" & vbCrLf
                Dim cat_str As String = ""

                ' The empty key stands for lines with no category. Those are matched with IS NULL,
                ' and the parameter value is left as it was because the SQL no longer refers to
                ' it.
                If pair.Key <> "" Then
                    cat_str = " and i.categoryuuid=@categoryuuid "
                    WELSALIXCmd.Parameters("@categoryuuid").Value = pair.Key
                Else
                    cat_str = " and i.categoryuuid is null "
                End If

                WELSALIXCmd.CommandText = "Select invdtl.invoiceuuid, invdtl.orderno, invdtl.itemdesc, " &
                    "invdtl.itemuuid, invdtl.priceuuid, invdtl.unituuid, invdtl.quantity, " &
                    "invdtl.discount, invdtl.itemcode As dtlitemcode, invdtl.price, invdtl.up_net, invdtl.qtyprice, invdtl.invdtluuid, " &
                    "i.itemcode, Coalesce(invdtl.invoicedetail_parentuuid, '') As invoicedetail_parentuuid, invDtl.itemcost, " &
                    "invDtl.remark, unit.unitname, taxcode.taxcode, invdtl.tax_type, invdtl.tax_amount, invdtl.discounttype, " &
                    "coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online, coalesce(nickname,'') as nickname From invoicedetail invdtl " &
                    "Left Join inventoryitem i On invdtl.itemuuid = i.itemuuid " &
                    "Left Join unit On invdtl.unituuid = unit.unituuid " &
                    "Left Join taxcode On i.tax_code = taxcode.taxcodeuuid " &
                    "Where invDtl.invoiceuuid = @invoiceuuid " &
                    " and (invdtl.offline is null or invdtl.offline <> 3)  " &
                    cat_str & " order by invDtl.orderno"
                Dim rdCat As SqlClient.SqlDataReader
                rdCat = WELSALIXCmd.ExecuteReader

                Dim itemcnt_cat As Integer = 0

                While (rdCat.Read())

                    Dim itemPriceUuid As String = rdCat.Item("itemuuid").ToString.Replace("'", "")
                    ' The line amount before discount is price times quantity, read with Val after
                    ' apostrophes are stripped. For example, 12.50 x 4 gives 50.
                    stmpPriceBeforDisk = (Val(rdCat.Item("price").ToString.Replace("'", "")) * Val(rdCat.Item("quantity").ToString.Replace("'", "")))
                    Dim itemamount As String = stmpPriceBeforDisk.ToString
                    Dim itemprice As String = rdCat.Item("price").ToString.Replace("'", "")
                    Dim itemqty As String = rdCat.Item("quantity").ToString.Replace("'", "")
                    Dim itemCodeStmp As String = rdCat.Item("itemcode").ToString
                    Dim tempDtlItemCode As String = rdCat.Item("dtlitemcode").ToString
                    If tempDtlItemCode <> "" Then
                        itemCodeStmp = tempDtlItemCode
                    End If
                    Dim itemTitle2 As String = rdCat.Item("itemdesc").ToString.Replace("'", "")
                    ' Any text after a "**serial**" marker in the remark is dropped. The part
                    ' before it is passed as the item type; for example, "Box**serial**A1" gives
                    ' "Box".
                    Dim remarkArray() As String = rdCat.Item("remark").Split({"**serial**"}, StringSplitOptions.None)
                    Dim itemtype As String = remarkArray(0).ToString.Replace("'", "")
                    Dim Discount As String = ""
                    Dim TDiscount As String = "0"
                    Dim discount_percentage As String = "0"
                    ' Both discount types end up as a percentage and a line total. Amount type:
                    ' discount 5, price 50, quantity 2 gives 10% and 10. Percentage type: discount
                    ' 10, price 50, quantity 2 also gives 10% and 10. For the Amount type the
                    ' price is the divisor, so the percentage depends on a non-zero price.
                    If rdCat.Item("discounttype").ToString.Replace("'", "") = "Amount" Then
                        discount_percentage = Val(rdCat.Item("discount").ToString.Replace("'", "")) / Val(rdCat.Item("price").ToString.Replace("'", "")) * 100
                        TDiscount = CDbl(rdCat.Item("discount").ToString.Replace("'", "")) * Val(itemqty)
                    Else
                        discount_percentage = rdCat.Item("discount").ToString.Replace("'", "")
                        TDiscount = CDbl(rdCat.Item("discount").ToString.Replace("'", "")) / 100 * Val(rdCat.Item("price").ToString.Replace("'", "")) * Val(itemqty)
                    End If
                    Dim itemuom As String = rdCat.Item("unitname").ToString.Replace("'", "")
                    Dim itemOption As String = inventory3x_cls.getItemOptionsInPOSDtl(rdCat.Item("invdtluuid").ToString.Replace("'", ""))
                    Dim itemstatus As String = ""
                    Dim invdtluuid As String = rdCat.Item("invdtluuid").ToString.Replace("'", "")
                    Dim varStatus As String = ""
                    Dim varRefNo As String = rdCat.Item("invoicedetail_parentuuid").ToString.Replace("'", "")
                    Dim taxAmount As Double = Val(rdCat.Item("tax_amount").ToString.Replace("'", ""))
                    Dim taxType As String = rdCat.Item("tax_type").ToString.Replace("'", "")

                    Dim taxCode As String = rdCat.Item("taxcode").ToString.Replace("'", "")
                    Dim item_serial_ctrl_online As Integer = Val(rdCat.Item("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim itemnickname As String = rdCat.Item("nickname").ToString.Replace("'", "")
                    Dim itemSN As String = ""
                    ' When the nickname setting is on, a non-empty nickname replaces the item code
                    ' shown. That item code had already been taken from the line's own code, or
                    ' from the inventory item code when the line code is empty.
                    If WELSALIXAdmin3x.varDtlNameWithNick And itemnickname <> "" Then
                        itemCodeStmp = itemnickname
                    End If

                    ' Records each line as "itemuuid~~amount~~qty~~discount". This happens before
                    ' the hidden-set check, so hidden child lines are recorded as well.
                    qtyOrder.Add(itemPriceUuid & "~~" & itemamount & "~~" & itemqty & "~~" & TDiscount)
                    Dim itemnumber As String = ""
                    Dim varTotalTax As String = ""
                    ' A line with a parent uuid is a set component. It gets no running number,
                    ' never enters the tax array, and is skipped completely, including from the
                    ' table totals, when varDtlHideSetDetails is on.
                    If varRefNo <> "" Then
                        itemnumber = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then
                            Continue While
                        End If
                    Else
                        itemcnt_cat = itemcnt_cat + 1
                        itemnumber = itemcnt_cat.ToString
                        Dim dblItemPrice As Double = itemprice
                        ' The tax array stores the unit price after discount. For example, price
                        ' 50 at 10% gives 50 - 5 = 45. Quantity and the discount percentage are
                        ' stored next to it.
                        dtlArr(itemArrCnt).unitPrice = dblItemPrice - (dblItemPrice * discount_percentage / 100)
                        dtlArr(itemArrCnt).qty = itemqty
                        dtlArr(itemArrCnt).discount_percentage = discount_percentage
                        ' The tax string and tax type are set only when the line carries a
                        ' positive tax amount. For untaxed lines those fields keep their defaults.
                        If taxAmount > 0 Then
                            varTotalTax = tax_cls.getTaxChargeString(taxType, taxAmount)

                            dtlArr(itemArrCnt).tax = varTotalTax

                            dtlArr(itemArrCnt).tax_type = taxType
                        End If
                        itemArrCnt += 1
                    End If
                    reportString += prepareReceiptString_itemDtl(itemnumber, invoiceuuid, itemPriceUuid, itemamount, itemprice, itemqty, itemCodeStmp, itemTitle2, itemtype,
                                                             Discount, TDiscount, itemuom, itemOption, sp_footerTitle1, itemstatus,
                                                             invdtluuid, varStatus, varRefNo,
                                                             varTotalTax, taxCode, barcode_dt, item_serial_ctrl_online, itemnickname, itemSN)

                    ' Table totals include every line that gets printed, child lines too. They use
                    ' the amount before discount and the line discount.
                    invtotaldisc = invtotaldisc + CDec(Val(TDiscount))

                    invtotalprice = invtotalprice + Val(itemamount)
                    invtotalqty = invtotalqty + Val(itemqty)
                End While
                rdCat.Close()

            Next

        Else
            ' Same columns as the per-category query but without the category filter, ordered by
            ' the line's orderno. All lines go under one column heading.
            WELSALIXCmd.CommandText = "Select invdtl.invoiceuuid, invdtl.orderno, invdtl.itemdesc, " &
                "invdtl.itemuuid, invdtl.priceuuid, invdtl.unituuid, invdtl.quantity, " &
                "invdtl.discount, invdtl.itemcode As dtlitemcode, invdtl.price, invdtl.up_net, invdtl.qtyprice, invdtl.invdtluuid, " &
                "i.itemcode, Coalesce(invdtl.invoicedetail_parentuuid, '') As invoicedetail_parentuuid, invDtl.itemcost, " &
                "invDtl.remark, unit.unitname, i.tax_code,taxcode.taxcode,invdtl.tax_type, invdtl.tax_amount, " &
                "invdtl.discounttype, " &
                "coalesce(serial_ctrl_online, 0) as serial_ctrl_online,coalesce(nickname,'') as nickname From invoicedetail invdtl " &
                "Left Join inventoryitem i On invdtl.itemuuid = i.itemuuid " &
                "Left Join unit On invdtl.unituuid = unit.unituuid " &
                "Left Join taxcode On i.tax_code = taxcode.taxcodeuuid " &
                "Where invDtl.invoiceuuid = @invoiceuuid " &
                "and (invdtl.offline is null or invdtl.offline <> 3) " &
                "order by invDtl.orderno"
            Dim rddtl As SqlClient.SqlDataReader
            rddtl = WELSALIXCmd.ExecuteReader
            reportString += "~~font style~~bold" & vbCrLf
            reportString += "~~column size~~40|200||||||||" + vbCrLf
            reportString += "~~alignDef~~L|L|R|R|R|R|R|R|R|R" + vbCrLf
            reportString += "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" + vbCrLf
            reportString += "NO|ITEM|QTY|UNIT|PRICE|TOTAL|DISC|TAX|NETT|TAX CODE" + vbCrLf
            reportString += "~~font style~~default" + vbCrLf
            reportString += "~~line~~" + vbCrLf
            reportString += "~~header end~~" & vbCrLf
            Dim itemcnt_no As Integer = 0

            While (rddtl.Read())
                Dim stmp_itemuuid As String = rddtl.Item("itemuuid").ToString.Replace("'", "")
                stmpPriceBeforDisk = (Val(rddtl.Item("price").ToString.Replace("'", "")) * Val(rddtl.Item("quantity").ToString.Replace("'", "")))
                Dim stmp_itemamount As String = stmpPriceBeforDisk.ToString
                Dim stmp_itemprice As String = rddtl.Item("price").ToString.Replace("'", "")
                Dim stmp_itemqty As String = rddtl.Item("quantity").ToString.Replace("'", "")
                Dim stmp_itemcode As String = rddtl.Item("itemcode").ToString
                Dim stmp_tempDtlItemCode As String = rddtl.Item("dtlitemcode").ToString
                If stmp_tempDtlItemCode <> "" Then
                    stmp_itemcode = stmp_tempDtlItemCode
                End If
                Dim stmp_itemTitle As String = rddtl.Item("itemdesc").ToString.Replace("'", "")
                Dim itemTypeStmp() As String = rddtl.Item("remark").Split({"**serial**"}, StringSplitOptions.None)
                Dim stmp_itemtype As String = itemTypeStmp(0).ToString.Replace("'", "")
                Dim stmp_Discount As String = ""
                Dim stmp_TDiscount As String = "0"
                Dim stmp_discount_percentage As String = "0"
                If rddtl.Item("discounttype").ToString.Replace("'", "") = "Amount" Then
                    stmp_discount_percentage = Val(rddtl.Item("discount").ToString.Replace("'", "")) / Val(rddtl.Item("price").ToString.Replace("'", "")) * 100
                    stmp_TDiscount = CDbl(rddtl.Item("discount").ToString.Replace("'", "")) * Val(stmp_itemqty)
                Else
                    stmp_discount_percentage = rddtl.Item("discount").ToString.Replace("'", "")
                    stmp_TDiscount = CDbl(rddtl.Item("discount").ToString.Replace("'", "")) / 100 * Val(rddtl.Item("price").ToString.Replace("'", "")) * Val(stmp_itemqty)
                End If
                Dim stmp_itemuom As String = rddtl.Item("unitname").ToString.Replace("'", "")
                Dim stmp_itemOption As String = inventory3x_cls.getItemOptionsInPOSDtl(rddtl.Item("invdtluuid").ToString.Replace("'", ""))
                Dim stmp_itemstatus As String = ""
                Dim stmp_invdtluuid As String = rddtl.Item("invdtluuid").ToString.Replace("'", "")
                Dim stmp_varStatus As String = ""
                Dim stmp_varRefNo As String = rddtl.Item("invoicedetail_parentuuid").ToString.Replace("'", "")
                Dim stmp_taxAmount As Double = Val(rddtl.Item("tax_amount").ToString.Replace("'", ""))
                Dim stmp_taxtype As String = rddtl.Item("tax_type").ToString.Replace("'", "")
                Dim stmp_taxcode As String = rddtl.Item("taxcode").ToString.Replace("'", "")
                Dim stmp_item_serial_ctrl_online As Integer = Val(rddtl.Item("serial_ctrl_online").ToString.Replace("'", ""))
                Dim stmp_itemnickname As String = rddtl.Item("nickname").ToString.Replace("'", "")
                Dim stmp_itemSN As String = ""
                If WELSALIXAdmin3x.varDtlNameWithNick And stmp_itemnickname <> "" Then
                    stmp_itemcode = stmp_itemnickname
                End If
                qtyOrder.Add(stmp_itemuuid & "~~" & stmp_itemamount & "~~" & stmp_itemqty & "~~" & stmp_TDiscount)

                Dim stmp_itemnumber As String = ""
                Dim stmp_varTotalTax As String = ""
                If stmp_varRefNo <> "" Then
                    stmp_itemnumber = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails Then
                        Continue While
                    End If
                Else
                    itemcnt_no = itemcnt_no + 1
                    stmp_itemnumber = itemcnt_no.ToString
                    Dim dblItemPrice As Double = stmp_itemprice
                    dtlArr(itemArrCnt).unitPrice = dblItemPrice - (dblItemPrice * stmp_discount_percentage / 100)
                    dtlArr(itemArrCnt).qty = stmp_itemqty
                    dtlArr(itemArrCnt).discount_percentage = stmp_discount_percentage
                    If stmp_taxAmount > 0 Then
                        stmp_varTotalTax = tax_cls.getTaxChargeString(stmp_taxtype, stmp_taxAmount)
                        dtlArr(itemArrCnt).tax = stmp_varTotalTax
                        dtlArr(itemArrCnt).tax_type = stmp_taxtype
                    End If
                    itemArrCnt = itemArrCnt + 1
                End If
                reportString += prepareReceiptString_itemDtl(stmp_itemnumber, invoiceuuid, stmp_itemuuid, stmp_itemamount, stmp_itemprice, stmp_itemqty, stmp_itemcode, stmp_itemTitle, stmp_itemtype,
                                                             stmp_Discount, stmp_TDiscount, stmp_itemuom, stmp_itemOption, sp_footerTitle1, stmp_itemstatus,
                                                             stmp_invdtluuid, stmp_varStatus, stmp_varRefNo,
                                                             stmp_varTotalTax, stmp_taxcode, barcode_dt, stmp_item_serial_ctrl_online, stmp_itemnickname, stmp_itemSN)

                ' In this flat listing a dashed line follows every item. The per-category listing
                ' does not add one.
                reportString += "~~dashline~~" + vbCrLf

                invtotaldisc = invtotaldisc + CDec(Val(stmp_TDiscount))
                invtotalprice = invtotalprice + Val(stmp_itemamount)
                invtotalqty = invtotalqty + Val(stmp_itemqty)


            End While
            rddtl.Close()
        End If

        ' Lists the customer's open locker items: quantity and item code, one row each. The rows
        ' are placed in the second column of the ten-column table.
        If WELSALIXAdmin3x.varCustomerLocker And custcode <> "" Then

            Dim dtCusLocker As New DataTable
            ' An entry counts as open when date_end is NULL, empty, earlier than 1999-01-01
            ' 00:00:01, or in a year before 2010. The current time is written into the SQL text
            ' only as the COALESCE fallback, and it is used only when date_end is NULL, a case the
            ' first condition already accepts.
            Dim sqlCusLocker As String = ("select i.itemcode, cl.qty from customer_locker cl " &
                                                "left join inventoryitem i on i.itemuuid = cl.itemuuid " &
                                                "where cl.customeruuid = @customeruuid and " &
                                                "(cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or " &
                                                " datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');")
            Dim adp As SqlClient.SqlDataAdapter
            adp = getAdp(sqlCusLocker)
            adp.SelectCommand.Parameters.AddWithValue("@customeruuid", custcode)
            Try
                adp.Fill(dtCusLocker)
            Catch ex As Exception
                ' A failed query shows a message box and leaves the table empty, so the locker
                ' section is skipped and the report continues.
                MsgBox(ex.Message)
            End Try
            If dtCusLocker.Rows.Count > 0 Then
                reportString += "|List Of Items In Locker||||||||" & vbCrLf
                For Each dr As DataRow In dtCusLocker.Rows
                    reportString += "|" & dr("qty").ToString & "x " & dr("itemcode").ToString & "||||||||" & vbCrLf
                Next
            End If
        End If

        reportString = reportString + "~~dashline~~" + vbCrLf

        '-----------footer ------------------
        reportString += "~~pagefooter_start~~" + vbCrLf
        ' This query runs on the shared command and reuses its @invoiceuuid parameter. The
        ' category parameter, if one was added, stays on the command but is not referred to in
        ' this SQL.
        WELSALIXCmd.CommandText = "Select ordtl.ordtluuid, ordtl.oruuid, ordtl.invoiceuuid, " &
            "ordtl.invoiceno, ordtl.amount, ordtl.remark, ordtl.datecreation, " &
            "ordtl.insertbyuuid, ordtl.companyid From officialreceiptdetail ordtl " &
            "Where ordtl.invoiceuuid = @invoiceuuid"

        Dim pdRd As SqlClient.SqlDataReader
        pdRd = WELSALIXCmd.ExecuteReader

        reportString = reportString + "~~line~~" + vbCrLf
        ' Paid amount and extra discount come from the header reader. Apostrophes are stripped and
        ' the value goes through Val, so NULL or non-numeric text becomes 0.
        paidamount = CDec(Val(soRd.Item("paidamount").ToString.Replace("'", "")))
        extra_disc = CDec(Val(soRd.Item("extra_disc").ToString.Replace("'", "")))
        ' Footer figures come from the tax array of top-level lines only, so child lines counted
        ' in the table totals do not change these amounts.
        gtBeforeExtraDisc = tax_cls.getGrandTotalBeforeExtraDiscount(dtlArr)
        totalItemBeforeDisc = tax_cls.getTotalItem(dtlArr)
        ' The total after extra discount is the base for the service charge call, along with the
        ' description built from the invoice's surcharge type and value.
        gt = tax_cls.getGrandTotalBeforeExtraDiscount(dtlArr) - extra_disc
        total_srvc_chrg = ""
        service_val = 0
        Dim servicePercent As String = tax_cls.getServiceChargeString(soRd.Item("surchargetype").ToString, soRd.Item("surcharge").ToString)
        service_amt = srvc_add(gt, total_srvc_chrg, servicePercent)
        Dim exclusiveTotalAmount As Double = 0
        Dim stmp_gt As Double = 0
        ' The grand total before tax. It is computed from the tax array, item total, extra
        ' discount, service value and service description, with "Percentage" as the mode argument.
        stmp_gt = tax_cls.getTotalValueInclusiveTaxAndSrvc(dtlArr, totalItemBeforeDisc, extra_disc, service_val, servicePercent, "Percentage")

        Dim stmp_grandTotal As Decimal

        ' The tax amount, computed from the same inputs plus the admin tax rate varTaxAmount.
        exclusiveTotalAmount = tax_cls.getTotalValueTaxed(dtlArr, totalItemBeforeDisc, extra_disc, service_val, CDbl(WELSALIXAdmin3x.varTaxAmount))

        ' The service charge text is formatted here with two decimals, so it is never empty when
        ' the footer test further down runs.
        total_srvc_chrg = service_val.ToString("0.00")

        reportString += "~~line~~" + vbCrLf


        ' The totals row sits under the table columns: quantity under QTY, gross (the total before
        ' extra discount plus the line discounts) under TOTAL, summed line discounts under DISC,
        ' and the item total under NETT.
        reportString += "||" & invtotalqty.ToString & "|||" & (gtBeforeExtraDisc + invtotaldisc).ToString("0.00") & "|" & invtotaldisc.ToString("0.00") & "||" & totalItemBeforeDisc.ToString("0.00") & "|" + vbCrLf

        ' Closes the vertical column lines opened by the straightline_start directive above the
        ' item table.
        reportString += "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" + vbCrLf

        reportString += "~~line~~" + vbCrLf
        ' A new ten-column layout for the summary rows. The label sits in the sixth column and the
        ' amount in the eighth.
        reportString += "~~column size~~|||||200|10|100|35|35" & vbCrLf

        ' Prevents division by zero in the extra discount percentage. The totals row has already
        ' been printed by this point, so it still shows the real zero.
        If totalItemBeforeDisc = 0 Then totalItemBeforeDisc = 1
        If WELSALIXAdmin3x.varFooterExtraDisc Then
            ' Example: extra discount 5 on an item total of 200 gives 2.5. It is rounded away from
            ' zero to varExtraDiscPercentDecimal places, then always shown with two decimals, here
            ' "2.50%".
            reportString += "|||||Extra Disc (" & Math.Round((extra_disc / totalItemBeforeDisc) * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)" & "||" & extra_disc.ToString("0.00") & "||" & vbCrLf
        End If
        ' Since the charge text was just formatted, this test always passes; only varFooterSrvc
        ' decides whether the row appears. The description in brackets is added when
        ' varFooterSrvcDesc is on.
        If total_srvc_chrg <> "" Then
            If WELSALIXAdmin3x.varFooterSrvc Then
                reportString += "|||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & servicePercent & ")", "") & "||" & total_srvc_chrg & "||" & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varFooterTax Then
            Dim var_taxdescription As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then
                var_taxdescription = tax_cls.getTaxDescString(dtlArr)
                If var_taxdescription <> "" Then
                    ' The effective tax rate is tax divided by the pre-tax grand total. For
                    ' example, tax 6 on 100 gives "(<description> 6.00%)". The brackets are added
                    ' only when tax_cls returns a description.
                    var_taxdescription = "(" & var_taxdescription & " " & (Math.Round((exclusiveTotalAmount / stmp_gt) * 100, 1).ToString("0.00")) & "%)"
                End If
            End If
            reportString += "|||||" & WELSALIXAdmin3x.varTaxLabel & var_taxdescription & "||" & exclusiveTotalAmount.ToString("0.00") & "||" + vbCrLf
        End If

        ' The payable total is the pre-tax total plus tax, passed through roundup with a 0.05
        ' step.
        stmp_grandTotal = roundup(stmp_gt + exclusiveTotalAmount, 0.05)
        If WELSALIXAdmin3x.varFooterRoundUp Then
            ' The rounding row shows the difference between the rounded total and the unrounded
            ' sum. For example, if roundup turns 100.03 into 100.05, the row shows 0.02. A zero
            ' difference writes no row.
            Dim stmp_rounding As Double = stmp_grandTotal - stmp_gt - exclusiveTotalAmount
            If stmp_rounding <> 0 Then
                reportString += "|||||Rounding||" & stmp_rounding.ToString("0.00") & "||" + vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varFooterNett Then
            ' The total is cut to two decimals through its formatted text before conversion to
            ' English words. The word text gets " only" added unless the converter returns
            ' nothing.
            Dim englishString As Double = Val(stmp_grandTotal.ToString("0.00"))
            Dim c As New Converter(englishString, Converter.ConvertStyle.English)
            Dim strNum As String = c.Convert()
            If strNum <> "" Then strNum = strNum & " only"

            reportString += "|||||" & WELSALIXAdmin3x.varTextNett & "||" & stmp_grandTotal.ToString("0.00") & "||" + vbCrLf
            reportString += "~~line~~" + vbCrLf
            ' The amount in words goes in a wide second column, and a layout of eight columns
            ' follows for the closing lines.
            reportString += "~~column size~~10|740||||||||" + vbCrLf
            reportString += "|" & strNum & "||||||||" + vbCrLf
            reportString += "~~column size~~64|64|64|64|64|300|95|95" + vbCrLf
            reportString += "~~line~~" & vbCrLf
        End If

        Dim footerAlignment As String = ""

        ' Sets the three-column size and alignment directives for the closing text. Any value
        ' other than "Left" or "Right" gives the centred layout.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            footerAlignment += "~~column size~~|1|1" & vbCrLf
            footerAlignment += "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            footerAlignment += "~~column size~~1|1|" & vbCrLf
            footerAlignment += "~~alignDef~~R|R|R" & vbCrLf
        Else
            footerAlignment += "~~column size~~1||1" & vbCrLf
            footerAlignment += "~~alignDef~~C|C|C" & vbCrLf
        End If

        ' This footer title is written only when it is non-empty by the time the footer is built.
        ' It has not been assigned in this method before its use in the item rows.
        If sp_footerTitle1 <> "" Then
            reportString += " " & vbCrLf
            reportString += footerAlignment
            reportString += sp_footerTitle1 & vbCrLf
        End If


        reportString += " " + vbCrLf
        If WELSALIXAdmin3x.varFooterAtPrintInvoice Then
            reportString += footerAlignment & vbCrLf
            ' The configured invoice footer text has each line feed replaced with a CRLF pair, and
            ' the text follows the alignment directives.
            reportString += WELSALIXAdmin3x.varInvoicePrinterFooter.Replace(vbLf, vbCrLf) & vbCrLf
        End If

        reportString += "~~pagefooter_end~~" + vbCrLf
        ' The header reader is closed only now, after the footer has read paid amount, extra
        ' discount and surcharge from it. The two connections are closed after it, and the string
        ' is returned.
        soRd.Close()
        soCmd.Connection.Close()
        WELSALIXCmd.Connection.Close()
        Return reportString
    End Function

End Class
