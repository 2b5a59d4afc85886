' Builds an A4 invoice as one text script of "~~directive~~" lines and pipe-separated table rows,
' which a printer or PDF renderer lays out. The script has a header block (title, logo, invoice
' number and date, shop header, customer details) and an item table. Each item row comes from
' prepareReceiptString_itemDtl_layout5, followed by any customer-locker list and a page footer of
' totals and rounding. The invoice header row is read through one connection and the detail rows
' through a second, because the header reader stays open until the end and later steps still read
' columns from it. Totals in the footer come from tax_cls working on the invoiceTotalTax array
' that the item loop fills. Switches on WELSALIXAdmin3x decide which lines are written.
Imports System.Data.SqlClient
Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the markup script for one invoice, or an empty string when no invoice id is given.
    ''' When dummy is True the "_dummy" suffix goes to tax_cls.getItemCountInInvoiceDetail, so the
    ''' array is sized from the dummy detail data.
    ''' </summary>
    Public Function prepareInvoiceA4layout5(rpt_type As rptType_selection, invoiceuuid As String, dummy As Boolean) As String
        'Normal A4 Size Invoice, used to print in Printer or PDF.

        Dim dummySuffix As String = ""
        If dummy = True Then dummySuffix = "_dummy"

        ' Exits before any connection is opened, so an empty id costs no database work.
        If invoiceuuid = "" Then Return ""

        Dim invBarc As DataTable
        ' Barcode data for this invoice, fetched once here and handed to every item row below.
        invBarc = pos_cls.cache_inventory_barcode(invoiceuuid, "invoice")

        Dim invoiceno As String, company_name As String, salutation As String
        Dim add1 As String, add2 As String, add3 As String, add4 As String
        Dim city As String, state As String, postcode As String, country As String
        Dim strAddress As String, strInvoicedate As String, customeruuid As String
        Dim serviceperson As String, salesperson As String
        Dim strInvoicecontact As String, strCustomerContact As String, strCustomerContactLabel As String

        Dim invstatus As String, invstatusDisplayname As String
        Dim invRoundingValue As Double

        Dim invoicedate As String, currcode As String, duedate As String, duedateLabel As String

        Dim openby As String, openbyLabel As String, openedbyStr As String
        '
        Dim Address As String, strPhoneNo As String, strAddressLabel As String
        Dim strPhoneNoLabel As String, strPhoneNoValue As String, strEmail As String, strEmailValue As String
        '
        Dim strEmailLabel As String, strCustomerNoValue As String, strCustomerNoLabel As String
        Dim strRemark As String, strRemarkLabel As String, strSalespersonLabel As String, strSalesperson As String
        Dim strServicePersonLabel As String, strServicePerson As String
        Dim strHdrpointlabel As String, strHdrpointsValue As String
        Dim strHdrPreCreditlabel As String, strHdrPreCreditValue As String
        Dim redeemBalance As String, creditBalance As String
        '
        Dim itemCountInInvoiceDetail As Integer
        '
        Dim extradisc As Double
        Dim exceedingRounding As Double
        Dim custom_memberno As String
        '
        Dim headeraddr As String
        Dim posHeader As String
        Dim receiptHeader As String
        Dim imgPath As String
        Dim logoPadding As Integer
        Dim ltitle As String
        Dim strInvoiceInfo As String
        Dim nick As String
        Dim serial As String
        Dim itempicture_url As String
        Dim strRemark_hideFilter As String

        Dim standardRoundingTotal As Double
        Dim totalitemnumber As Double
        Dim nett As Double
        Dim srvcChrg As Double
        Dim SrvcChrgPrcnt As Double
        Dim ttlSrvcPrcnt As String
        Dim srvcChargeString As String

        'item detail working variables
        Dim productId As String
        Dim grossTotal As Double
        Dim itmNo As String
        Dim unitPriceAfterDiscoutChanges As String
        Dim itmQty As String
        Dim itmCode As String
        Dim itmCode2 As String
        Dim invoiceDtlDesc As String
        Dim itm_Perdisc As String
        Dim InvoiceDiscountAmt As String
        Dim itemQty_discPercent As String
        Dim invoiceDtlDiscPercent As String
        Dim itmUnit As String
        Dim ItemOptions As String
        Dim UnitNumber_line As String
        Dim itm_InvoiceDtlUUID As String
        Dim concatItemCode_ItemDesc_SameTitleAsDB As String
        Dim itm_PrdtDtluuid As String
        Dim tax_amount As Double
        Dim tax_type As String
        Dim tax_code As String
        Dim ItemSerialCtrlOnline As Integer
        Dim itmNumbering As String
        Dim TaxInfoDisplay As String
        Dim productPrice As Double

        ' One entry per top-level invoice line, holding unit price, quantity, discount and tax;
        ' tax_cls reads it for all footer totals.
        Dim invoiceTotalTax() As ixlavel.clsTax.itemdetail
        Dim count As Integer

        '********************************************************************************
        '*** POPULATING ALL THE INVOICE DETAILS                                       ***
        '********************************************************************************
        Dim sqlcmd As SqlCommand
        ' The header reader opened on this connection stays open until the end of the method, so
        ' detail and payment queries need their own connection.
        sqlcmd = getCmd()
        sqlcmd.Connection.Open()

        Dim sqlcmd_itm As SqlCommand
        ' Second connection, used first for the item reader and later for the payment query. Each
        ' reader must be closed before the next one runs on it.
        sqlcmd_itm = modGlobals.getCmd
        sqlcmd_itm.Connection.Open()

        Dim javascriptstr As String = ""

        ' Left joins keep the invoice row even when its customer, currency, staff or POS header
        ' row is missing; those columns then read as empty strings below. Coalesce gives zero or
        ' empty text for amounts and staff codes.
        sqlcmd.CommandText = "Select i.invoiceno, i.invoicedate, i.customeruuid, c.comname, c.salutation, c.add1, c.add2, c.add3, " & _
                             "c.add4, c.city, c.state, c.postcode, c.country, i.status, s.description, " & _
                             "curr.code, i.duedate, coalesce(admin.username, '') as username, c.office_no,c.email, ph.pos_headeruuid, " & _
                             "ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, c.custom_member_no, " & _
                             "ph.imagepath, i.insertby, i.discount,Coalesce(i.totalamount,0) as totalamount, Coalesce(i.paidamount,0) as paidamount, i.s_charge_type," & _
                             "i.s_charge_amount, i.extra_disc, i.surchargetype, i.surcharge, i.remark, coalesce(servPers.usercode, '') as serviceperson, coalesce(admin.usercode, '') as salesperson, " & _
                             "Coalesce(i.rounding_value,0) as rounding_value, c.contact_person " & _
                             "From invoice i Left Join customer c On i.customeruuid = c.customeruuid " & _
                             "Left Join shipping_method s On i.shippingmethoduuid = s.shipping_uuid " & _
                             "Left Join currencies curr On i.currencyuuid = curr.currencies_uuid " & _
                             "Left Join admin On i.salespersonuuid = admin.adminuuid " & _
                             "Left Join pos_header ph On i.headeruuid = ph.pos_headeruuid " & _
                             "LEFT JOIN admin servPers ON servPers.adminuuid = i.servpersonuuid " & _
                             "Where i.invoiceuuid = @invoiceuuid and i.companyid=" & WELSALIX3x.companyid
        sqlcmd.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        Dim sqlread As SqlDataReader
        sqlread = sqlcmd.ExecuteReader
        ' Every column read below depends on this call having found the invoice row.
        sqlread.Read()

        invoiceno = sqlread.Item("invoiceno").ToString
        company_name = sqlread.Item("comname").ToString
        strInvoicecontact = sqlread.Item("contact_person").ToString
        strPhoneNo = sqlread.Item("office_no").ToString
        strEmail = sqlread.Item("email").ToString
        salutation = sqlread.Item("salutation").ToString
        add1 = sqlread.Item("add1").ToString
        add2 = sqlread.Item("add2").ToString
        add3 = sqlread.Item("add3").ToString
        add4 = sqlread.Item("add4").ToString
        city = sqlread.Item("city").ToString
        state = sqlread.Item("state").ToString
        postcode = sqlread.Item("postcode").ToString
        country = sqlread.Item("country").ToString

        invstatus = sqlread.Item("status").ToString
        invstatusDisplayname = sqlread.Item("description").ToString
        currcode = sqlread.Item("code").ToString

        openby = sqlread.Item("username").ToString
        customeruuid = sqlread.Item("customeruuid").ToString
        salesperson = sqlread.Item("salesperson").ToString
        serviceperson = sqlread.Item("serviceperson").ToString
        ' rounding_value is coalesced to 0 in the query, so the text always converts to a number.
        invRoundingValue = sqlread.Item("rounding_value").ToString

        duedate = ""
        duedateLabel = ""
        ' On a failed parse TryParse leaves dd at year 1, so the year check below hides it. Any
        ' date in 2010 or earlier is also treated as unset, and the label stays empty. Example:
        ' "2024-03-05 14:30" prints as "5 Mar 2024 02:30:00 PM".
        Dim dd As Date
        Try
            Date.TryParse(sqlread.Item("duedate").ToString, dd)
            If sqlread.Item("duedate").ToString <> "" And dd.Year > Val("2010") Then
                duedate = dd.ToString("d MMM yyyy hh:mm:ss tt")
                duedateLabel = "Due Date: "
            End If

        Catch ex As Exception
        End Try

        strInvoicedate = ""
        invoicedate = ""
        Dim id As Date
        Try
            ' Same rule as the due date: blank, unparsable or pre-2011 dates leave both the value
            ' and the "Invoice Date: " text empty.
            Date.TryParse(sqlread.Item("invoicedate").ToString, id)
            If sqlread.Item("invoicedate").ToString <> "" And id.Year > Val("2010") Then
                strInvoicedate = id.ToString("d MMM yyyy hh:mm:ss tt")
                invoicedate = "Invoice Date: "
            End If

        Catch ex As Exception
        End Try


        ' A single-space line keeps a blank line at the top of the script.
        javascriptstr &= " " & vbNewLine

        'generate header
        javascriptstr &= "~~header start~~" & vbNewLine
        ' The margin values come straight from settings, so the renderer receives them unchanged.
        javascriptstr &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
        javascriptstr &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine
        If WELSALIXAdmin3x.varReceiptImageCustom = True Then
            javascriptstr &= "~~corporate logo~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            javascriptstr &= "~~barcode_start~~" & invoiceno & "~~barcode_end~~" & vbNewLine
        End If

        openedbyStr = ""
        openbyLabel = ""
        ' The label and value are filled only together, so the header never shows "Opened By"
        ' without a name.
        If WELSALIXAdmin3x.varHeaderOpenedBy = True And openby <> "" Then
            openbyLabel = "Opened By"
            openedbyStr = ": " & openby
        End If

        'invoice title
        ltitle = ""
        ' The title row uses three equal columns with the title in the centered middle cell.
        ' Afterwards the font goes back to default and a five-column layout is set for the header
        ' rows that follow.
        If WELSALIXAdmin3x.varTitleForInvoice <> "" Then
            ltitle &= "~~column size~~|||" & vbNewLine
            ltitle &= "~~alignDef~~L|C|R" & vbNewLine
            ltitle &= "~~font size~~" & WELSALIXAdmin3x.varTitleForInvoiceFont.ToString & "~~font style~~bold" & vbNewLine
            ltitle &= "|" & WELSALIXAdmin3x.varTitleForInvoice & "|" & vbNewLine
            ltitle &= "~~font size~~default" & vbNewLine
            ltitle &= "~~column size~~100|200|300|180|30" & vbNewLine
            ltitle &= "~~alignDef~~L|R|R|L|" & vbNewLine
        End If

        'HEADER - RIGHT - invoice no, invoice date, opened by
        strInvoiceInfo = If(WELSALIXAdmin3x.varInvoiceNoLabel <> "", WELSALIXAdmin3x.varInvoiceNoLabel, "Invoice No.") & "~~newline~~Date: ~~newline~~" & openbyLabel & "|: " & invoiceno & "~~newline~~: " & strInvoicedate & "~~newline~~" & openedbyStr

        ' With the logo option on, the title and invoice info are written only together with the
        ' logo. Without it they are written here, and the number and date appear later beside the
        ' customer rows.
        If WELSALIXAdmin3x.varUseLogo Then
            imgPath = ""
            ' A POS header image is used only when custom headers are on and the file exists in
            ' the custom_header folder. Otherwise the fixed receiptLogoNew.jpg is used, but only
            ' when custom headers are off.
            If WELSALIXAdmin3x.varUseHeaderCustom And sqlread.Item("imagepath").ToString <> "" Then
                If System.IO.File.Exists(generalImgPath & "\custom_header\" & sqlread.Item("imagepath").ToString) Then
                    imgPath = generalImgPath & "\custom_header\" & sqlread.Item("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                imgPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            ' Only when an image path was found are the title and the invoice-info block written;
            ' otherwise this logo branch adds nothing.
            If imgPath <> "" Then
                ' Centers the logo block on an 826-wide page, with 201 reserved for the info
                ' columns. Example: logo size 225 gives Floor((826-225-201)/2) = 200. The columns
                ' become 225|281|120|200|1, where the second is 201+200-120.
                logoPadding = CInt(Math.Floor((826 - WELSALIXAdmin3x.varA4LogoSize - 201) / 2))
                javascriptstr &= ltitle & vbNewLine
                ' The info column is fixed at 120, and the column before it absorbs whatever
                ' padding remains.
                javascriptstr &= "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|" & (201 + logoPadding - 120).ToString & "|" & (120).ToString & "|" & logoPadding & "|1" & vbNewLine
                javascriptstr &= "~~alignDef~~L|R|L|L|" & vbNewLine
                javascriptstr &= "~~imgpathstart~~" & imgPath & "~~imgpathend~~||" & strInvoiceInfo & "|" & vbNewLine
                javascriptstr &= "~~column size~~||||" & vbNewLine
            End If
        Else
            javascriptstr &= ltitle & vbNewLine
            javascriptstr &= "~~column size~~||||" & vbNewLine
        End If

        'HEADER - LEFT - company name & address
        headeraddr = ""
        ' The shop header comes from the first of three sources that applies: the invoice's own
        ' POS header lines, the six configured receipt header lines, or the global headeraddr.
        ' Blank lines are skipped so no empty rows appear.
        If WELSALIXAdmin3x.varUseHeaderCustom And sqlread.Item("pos_headeruuid").ToString <> "" Then
            posHeader = ""
            If sqlread.Item("pos_line1").ToString <> "" Then
                posHeader &= sqlread.Item("pos_line1").ToString & "~~newline~~"
            End If
            If sqlread.Item("pos_line2").ToString <> "" Then
                posHeader &= sqlread.Item("pos_line2").ToString & "~~newline~~"
            End If
            If sqlread.Item("pos_line3").ToString <> "" Then
                posHeader &= sqlread.Item("pos_line3").ToString & "~~newline~~"
            End If
            If sqlread.Item("pos_line4").ToString <> "" Then
                posHeader &= sqlread.Item("pos_line4").ToString & "~~newline~~"
            End If
            If sqlread.Item("pos_line5").ToString <> "" Then
                posHeader &= sqlread.Item("pos_line5").ToString & "~~newline~~"
            End If
            javascriptstr &= posHeader & vbNewLine
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom Then
            receiptHeader = ""
            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                receiptHeader &= WELSALIXAdmin3x.varReceiptHeader1 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                receiptHeader &= WELSALIXAdmin3x.varReceiptHeader2 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                receiptHeader &= WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                receiptHeader &= WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                receiptHeader &= WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                receiptHeader &= WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
            End If
            javascriptstr &= receiptHeader & vbNewLine
        Else
            javascriptstr &= WELSALIX3x.headeraddr & vbNewLine
        End If

        'HEADER - GST NO./ Reg No.
        If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then
            ' Printed only when the setting is on and a tax number is configured, using the
            ' configured tax label.
            javascriptstr &= WELSALIXAdmin3x.varTaxLabel & " No.: " & WELSALIXAdmin3x.varGSTNo & vbNewLine
        End If

        javascriptstr &= " " & vbNewLine

        'customer & member information
        strCustomerContact = ""
        ' Every label and value is reset so that turned-off fields print as empty cells rather
        ' than keeping stale text.
        strCustomerContactLabel = ""
        strHdrpointsValue = ""
        strHdrpointlabel = ""
        strHdrPreCreditValue = ""
        strHdrPreCreditlabel = ""
        strAddress = ""
        strAddressLabel = ""
        strSalesperson = ""
        strSalespersonLabel = ""
        strServicePerson = ""
        strServicePersonLabel = ""

        ' The "To:" line needs a company name. Redeem points and prepaid credit are looked up only
        ' inside this branch and shown only when Val of the balance is above zero, so zero or
        ' non-numeric balances stay hidden.
        If WELSALIXAdmin3x.varReceiptContactName = True AndAlso company_name <> "" Then
            strCustomerContactLabel = "To: "
            strCustomerContact = sqlread.Item("comname").ToString

            If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                redeemBalance = contact_dll.getMemberRedeemBalance(customeruuid)
                If Val(redeemBalance) > 0 Then
                    strHdrpointlabel = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                    strHdrpointsValue = redeemBalance
                End If
            End If

            If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                creditBalance = contact_dll.getMemberCreditBalance(customeruuid)
                If Val(creditBalance) > 0 Then
                    strHdrPreCreditlabel = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                    strHdrPreCreditValue = creditBalance
                End If
            End If
        End If

        ' When a name line already exists, both the label and the value get a ~~newline~~, so
        ' "Contact Person:" lines up with its value in the next cell.
        If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso strInvoicecontact <> "" Then
            If strCustomerContact <> "" Then
                strCustomerContactLabel &= "~~newline~~"
                strCustomerContact &= "~~newline~~"
            End If
            strCustomerContactLabel &= "Contact Person: "
            strCustomerContact &= sqlread.Item("contact_person").ToString
        End If

        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            ' The address lines are joined with ~~newline~~ so the address prints as stacked lines
            ' in one cell. The label is set only when the address is not blank.
            strAddress = contact_dll.getAddress(customeruuid)
            strAddress = strAddress.Replace(vbCrLf, "~~newline~~")
            Address = strAddress
            If Trim(strAddress) <> "" Then
                strAddressLabel = "Address: "
            End If
        End If

        strPhoneNoValue = ""
        strPhoneNoLabel = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True AndAlso strPhoneNo <> "" Then
            strPhoneNoValue = strPhoneNo
            strPhoneNoLabel = "Phone: "
        End If

        strEmailValue = ""
        strEmailLabel = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True AndAlso strEmail <> "" Then
            strEmailValue = strEmail
            strEmailLabel = "Email: "
        End If

        custom_memberno = sqlread.Item("custom_member_no").ToString
        strCustomerNoValue = ""
        strCustomerNoLabel = ""

        ' The member number prints only when the customer has one and the setting is on.
        If custom_memberno <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            strCustomerNoLabel = "Member No: "
            strCustomerNoValue = custom_memberno
        End If

        strRemark = sqlread.Item("remark").ToString
        strRemark_hideFilter = ""
        strRemarkLabel = ""

        ' The remark row is written further down only when a remark exists.
        If strRemark <> "" Then
            strRemarkLabel = "Remark: "
            strRemark_hideFilter = strRemark
        End If


        ' Sets the five-column layout used by all the customer rows that follow.
        javascriptstr &= "~~column size~~150|260|130|200|30" & vbNewLine
        javascriptstr &= "~~alignDef~~L|L|L|L|L" & vbNewLine

        ' The sales and service person rows are written only when a user code was found; the query
        ' returns an empty string when no staff is linked.
        If salesperson <> "" Then
            strSalespersonLabel = "Sales By:"
            strSalesperson = salesperson
            javascriptstr &= strSalespersonLabel & "|" & strSalesperson & "|||" & vbNewLine
        End If

        If serviceperson <> "" Then
            strServicePersonLabel = "Service By:"
            strServicePerson = serviceperson
            javascriptstr &= strServicePersonLabel & "|" & strServicePerson & "|||" & vbNewLine
        End If


        ' Without a logo the invoice number, date and opened-by go in columns three and four of
        ' the first customer rows, since the header block did not print them.
        If WELSALIXAdmin3x.varUseLogo = False Then

            javascriptstr &= strCustomerContactLabel & "|" & strCustomerContact & "|" & If(WELSALIXAdmin3x.varInvoiceNoLabel <> "", WELSALIXAdmin3x.varInvoiceNoLabel, "Invoice No.") & " |" & invoiceno & "|" & vbNewLine
            javascriptstr &= strAddressLabel & "|" & strAddress & "|Date: ~~newline~~" & openbyLabel & "|" & strInvoicedate & "~~newline~~" & openedbyStr & "|" & vbNewLine
            javascriptstr &= strPhoneNoLabel & "|" & strPhoneNoValue & "|||" & vbNewLine

        Else
            ' With a logo the invoice info was already placed next to the image, so these rows
            ' carry customer data only.
            javascriptstr &= strCustomerContactLabel & "|" & strCustomerContact & "|||" & vbNewLine
            javascriptstr &= strAddressLabel & "|" & strAddress & "|||" & vbNewLine
            javascriptstr &= strPhoneNoLabel & "|" & strPhoneNoValue & "|||" & vbNewLine
        End If

        ' The points and credit rows are always written, so when empty they still take up blank
        ' lines.
        javascriptstr &= strHdrpointlabel & "|" & strHdrpointsValue & "|||" & vbNewLine
        javascriptstr &= strHdrPreCreditlabel & "|" & strHdrPreCreditValue & "|||" & vbNewLine


        ' Email, member number, insert-by and remark rows are added only when they have content or
        ' are switched on, so no empty rows are left.
        If strEmailValue + strEmailLabel <> "" Then
            javascriptstr &= strEmailLabel & "|" & strEmailValue & "|||" & vbNewLine
        End If


        If strCustomerNoLabel + strCustomerNoValue <> "" Then
            javascriptstr &= strCustomerNoLabel & "|" & strCustomerNoValue & "|||" & vbNewLine
        End If

        If WELSALIXAdmin3x.varHeaderInsertBy = True Then
            ' insertby is turned into the user code of the staff member who inserted the invoice.
            javascriptstr &= "Insert By:|" & WELSALIX3x.getAdminUserCodeFromAdminID(sqlread.Item("insertby")).ToString & "|||" & vbNewLine
        End If

        If strRemarkLabel + strRemark_hideFilter <> "" Then
            javascriptstr &= strRemarkLabel & "|" & strRemark_hideFilter & "|||" & vbNewLine
        End If

        ' A blank line and a rule close the customer block before the item table.
        javascriptstr &= " " & vbNewLine
        javascriptstr &= "~~line~~" & vbNewLine

        'show table column label
        javascriptstr &= "~~column size~~" & vbNewLine

        'invoice details
        Dim sumQty As Decimal = 0
        ' Running totals kept for the table's total row: sumPrice adds up discount amounts, sumQty
        ' adds up line gross totals and orderTotal adds up quantities.
        Dim sumPrice As Decimal = 0
        '
        Dim discTypeOfItem As String = ""
        Dim orderTotal As Decimal = 0
        '
        Dim rcptFreeitem As New List(Of String)
        'calculate header tax by itemdetail
        itemCountInInvoiceDetail = tax_cls.getItemCountInInvoiceDetail(invoiceuuid, dummySuffix)
        ReDim invoiceTotalTax(itemCountInInvoiceDetail)
        count = 0

        ' Rows with offline = 3 are left out, and rows keep their order number. Item code, tax
        ' code and nickname come from the inventory item, while the detail's own code comes back
        ' as dtlitemcode.
        sqlcmd_itm.CommandText = "Select invdtl.invoiceuuid, invdtl.orderno, invdtl.itemdesc, invdtl.itemuuid, invdtl.priceuuid, invdtl.unituuid, invdtl.quantity, invdtl.discount, invdtl.itemcode As dtlitemcode, invdtl.price, invdtl.up_net, invdtl.qtyprice, invdtl.invdtluuid, i.itemcode, Coalesce(invdtl.invoicedetail_parentuuid, '') As invoicedetail_parentuuid, " & _
                                 "invDtl.itemcost, invDtl.remark, unit.unitname, i.tax_code,taxcode.taxcode,invdtl.tax_type, invdtl.tax_amount, invdtl.discounttype, coalesce(serial_ctrl_online, 0) as serial_ctrl_online,coalesce(nickname,'') as nickname " & _
                                 "From invoicedetail invdtl " & _
                                 "Left Join inventoryitem i On invdtl.itemuuid = i.itemuuid " & _
                                 "Left Join unit On invdtl.unituuid = unit.unituuid " & _
                                 "Left Join taxcode On i.tax_code = taxcode.taxcodeuuid " & _
                                 "Where invDtl.invoiceuuid = @invoiceuuid and (invdtl.offline is null or invdtl.offline <> 3) " & _
                                 "order by invDtl.orderno"
        ' Parameter stays on this command and is reused by the payment query later.
        sqlcmd_itm.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)

        Dim sqlread_itm As SqlDataReader
        sqlread_itm = sqlcmd_itm.ExecuteReader

        ' The item table has eleven columns: the bold heading row is followed by vertical dividers
        ' between each pair of columns. The matching straightline_end closes them after the total
        ' row.
        javascriptstr &= "~~font style~~bold" & vbNewLine
        javascriptstr &= "~~column size~~40|200|||||||||" & vbNewLine
        javascriptstr &= "~~alignDef~~L|L|R|R|R|R|R|R|R|R|R" & vbNewLine
        javascriptstr &= "~~straightline_start~~1|1|1|1|1|1|1|1|1|1|0" & vbNewLine
        javascriptstr &= "NO|ITEM|QTY|PRICE|TOTAL|DISC|DISC AMT|TAX|TAX AMT|NETT|TAX CODE" & vbNewLine
        javascriptstr &= "~~font style~~default" & vbNewLine
        javascriptstr &= "~~line~~" & vbNewLine
        '
        javascriptstr &= "~~header end~~" & vbNewLine

        ' Running number for top-level lines only; set components do not advance it.
        Dim seq As Integer = 0
        While sqlread_itm.Read
            productId = sqlread_itm.Item("itemuuid").ToString.Replace("'", "")
            ' Gross line total, price times quantity; itmNo carries it as text into the row
            ' builder and into sumQty.
            grossTotal = Val(sqlread_itm.Item("price").ToString.Replace("'", "")) * Val(sqlread_itm.Item("quantity").ToString.Replace("'", ""))
            itmNo = grossTotal.ToString
            unitPriceAfterDiscoutChanges = sqlread_itm.Item("price").ToString.Replace("'", "")
            itmQty = sqlread_itm.Item("quantity").ToString.Replace("'", "")
            itmCode = sqlread_itm.Item("itemcode").ToString
            'overwrite product itemcode with custom code
            itmCode2 = sqlread_itm.Item("dtlitemcode").ToString
            ' The detail's own item code takes precedence over the inventory code; the nickname
            ' below can in turn take precedence over both.
            If itmCode2 <> "" Then itmCode = itmCode2

            invoiceDtlDesc = sqlread_itm.Item("itemdesc").ToString.Replace("'", "")
            ' Only the text before the "**serial**" marker in the remark is passed on as the
            ' serial value.
            Dim remark_split As String() = sqlread_itm.Item("remark").split(New String() {"**serial**"}, StringSplitOptions.None)
            serial = remark_split(0).ToString.Replace("'", "")
            itm_Perdisc = ""
            'discount value for discounttype option in invoicedetail
            InvoiceDiscountAmt = "0"
            itemQty_discPercent = "0"       'Percentage
            ' Amount discounts are per unit. Example: price 20, discount 5, quantity 3 gives 25
            ' percent, an amount of 15 and the label "5 amt".
            If sqlread_itm.Item("discounttype").ToString.Replace("'", "") = "Amount" Then
                itemQty_discPercent = Val(sqlread_itm.Item("discount").ToString.Replace("'", "")) / Val(sqlread_itm.Item("price").ToString.Replace("'", "")) * 100      'Percentage
                InvoiceDiscountAmt = sqlread_itm.Item("discount").ToString.Replace("'", "") * Val(itmQty)
                invoiceDtlDiscPercent = sqlread_itm.Item("discount").ToString & " amt"
            Else
                ' Percentage discounts keep the stored figure as the percent. Example: 10 at price
                ' 20 and quantity 3 gives an amount of 6 and the label "10%".
                itemQty_discPercent = sqlread_itm.Item("discount").ToString.Replace("'", "")       'Percentage
                InvoiceDiscountAmt = ((sqlread_itm.Item("discount").ToString.Replace("'", "")) / 100) * Val(sqlread_itm.Item("price").ToString.Replace("'", "")) * Val(itmQty)
                invoiceDtlDiscPercent = sqlread_itm.Item("discount").ToString & "%"
            End If

            itmUnit = sqlread_itm.Item("unitname").ToString.Replace("'", "")
            ' Options chosen for this detail line are fetched per row and printed with the item.
            ItemOptions = inventory3x_cls.getItemOptionsInPOSDtl(sqlread_itm.Item("invdtluuid").ToString.Replace("'", ""))
            UnitNumber_line = ""
            itm_InvoiceDtlUUID = sqlread_itm.Item("invdtluuid").ToString.Replace("'", "")
            concatItemCode_ItemDesc_SameTitleAsDB = ""
            ' A non-empty parent id marks the row as a component of a set.
            itm_PrdtDtluuid = sqlread_itm.Item("invoicedetail_parentuuid").ToString.Replace("'", "")

            tax_amount = Val(sqlread_itm.Item("tax_amount").ToString.Replace("'", ""))
            tax_type = sqlread_itm.Item("tax_type").ToString.Replace("'", "")
            tax_code = sqlread_itm.Item("taxcode").ToString.Replace("'", "")
            ItemSerialCtrlOnline = Val(sqlread_itm.Item("serial_ctrl_online").ToString.Replace("'", ""))
            nick = sqlread_itm.Item("nickname").ToString.Replace("'", "")
            itempicture_url = ""

            If WELSALIXAdmin3x.varDtlNameWithNick = True And nick <> "" Then
                itmCode = nick
            End If

            ' Each processed row is recorded as product~~gross~~qty~~discount amount; rows skipped
            ' for hidden set details are still recorded.
            rcptFreeitem.Add(productId + "~~" + itmNo + "~~" + itmQty + "~~" + InvoiceDiscountAmt)

            itmNumbering = ""
            TaxInfoDisplay = ""
            ' Set components get no number and are never entered in the tax array. When set
            ' details are hidden they are skipped before printing, so they also stay out of the
            ' running sums.
            If itm_PrdtDtluuid <> "" Then
                itmNumbering = ""
                If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                    Continue While
                End If
            Else
                seq = seq + 1
                itmNumbering = seq.ToString
                ' Stores the unit price after the percentage discount. Example: price 20 at 25
                ' percent gives 15. Quantity and percent are stored alongside for tax_cls.
                productPrice = CDbl(unitPriceAfterDiscoutChanges)
                invoiceTotalTax(count).unitPrice = productPrice - productPrice * CDbl(itemQty_discPercent) / 100
                invoiceTotalTax(count).qty = CDbl(itmQty)
                invoiceTotalTax(count).discount_percentage = CDbl(itemQty_discPercent)

                ' Tax text and type are stored only for taxed lines; untaxed entries keep empty
                ' tax fields.
                If tax_amount > 0 Then
                    TaxInfoDisplay = tax_cls.getTaxChargeString(tax_type, tax_amount)
                    invoiceTotalTax(count).tax = TaxInfoDisplay
                    invoiceTotalTax(count).tax_type = tax_type
                End If

                ' count advances only for top-level lines, so it must stay within the array size
                ' set above.
                count = count + 1
            End If

            ' The row builder formats the whole table row for this line, with numbering, codes,
            ' discount, tax text, barcode and serial.
            javascriptstr &= prepareReceiptString_itemDtl_layout5(itmNumbering, invoiceuuid, productId, itmNo, unitPriceAfterDiscoutChanges, itmQty, itmCode, invoiceDtlDesc, serial, itm_Perdisc, InvoiceDiscountAmt, invoiceDtlDiscPercent, itmUnit, ItemOptions, discTypeOfItem, UnitNumber_line, itm_InvoiceDtlUUID, concatItemCode_ItemDesc_SameTitleAsDB, itm_PrdtDtluuid, TaxInfoDisplay, tax_code, invBarc, ItemSerialCtrlOnline, nick, itempicture_url)
            javascriptstr &= "~~dashline~~" & vbNewLine
            ' Child rows that were not skipped add to these three sums too, even though they are
            ' not in the tax array.
            sumPrice += CDec(Val(InvoiceDiscountAmt))
            sumQty += Val(itmNo)
            orderTotal += Val(itmQty)
        End While
        ' Must close before sqlcmd_itm runs its next query on the same connection.
        sqlread_itm.Close()

        'display items in customer locker
        If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then

            Dim lockerAdp As SqlDataAdapter
            Dim locker As New DataTable
            Dim sqllockercmd As String
            ' Lists locker items with no real end date: null, empty, before 1999, or a year before
            ' 2010. The current time inside COALESCE is reached only when date_end is null.
            sqllockercmd = "select i.itemcode, cl.qty from customer_locker cl " & _
                      "left join inventoryitem i on i.itemuuid = cl.itemuuid " & _
                      "where cl.customeruuid = @customeruuid and " & _
                      "(cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"

            lockerAdp = getAdp(sqllockercmd)
            lockerAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            ' A failed load shows the error in a message box and leaves the table empty, so no
            ' locker rows print.
            Try
                lockerAdp.Fill(locker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' Each locker item goes in the ITEM column as "qty x itemcode".
            If locker.Rows.Count > 0 Then
                javascriptstr &= "|List Of Items In Locker|||||||||" & vbNewLine
                For Each rowLocker As DataRow In locker.Rows
                    javascriptstr &= "|" & rowLocker("qty").ToString & "x " & rowLocker("itemcode").ToString & "|||||||||" & vbNewLine
                Next
            End If
        End If

        javascriptstr &= "~~dashline~~" & vbNewLine
        ' Everything from here to pagefooter_end forms the footer block of the page.
        javascriptstr &= "~~pagefooter_start~~" & vbNewLine

        '********************************************************************************
        '*** PAYMENT DETAILS - NOT USED.                                              ***
        '********************************************************************************
        Dim sqlreadpayment As SqlDataReader

        sqlcmd_itm.CommandText = "Select ordtl.ordtluuid, ordtl.oruuid, ordtl.invoiceuuid, ordtl.invoiceno, ordtl.amount, ordtl.remark, " & _
                                    "ordtl.datecreation, ordtl.insertbyuuid, ordtl.companyid " & _
                                    "From officialreceiptdetail ordtl " & _
                                    "Where ordtl.invoiceuuid = @invoiceuuid"
        ' Runs on the item connection, which is free now that the item reader is closed; it reuses
        ' the @invoiceuuid parameter added earlier.
        sqlreadpayment = sqlcmd_itm.ExecuteReader

        javascriptstr &= "~~line~~" & vbNewLine

        ' Read from the header reader, which is still open for exactly this kind of late access.
        Dim paidamount As Double = CDec(Val(sqlread.Item("paidamount").ToString.Replace("'", ""))) 'nett

        '***************************************************************************************
        '*** RECEIPT TAX LOGIC REFER: clsTax => getTotalValueTaxed, getTotalValueInclusiveTax,***
        '*** getTotalValueTaxedGSTPriceExlusive functions are getting total tax from         ***
        '*** the item that includes these 3 type of tax: 1. tax at net amt - exclusive       ***
        '*** tax, 2. tax at net amt - inclusive tax, 3. tax at each item                    ***
        '***                                                                                ***
        '*** To retrieve tax information, use the itemdetail array available in             ***
        '*** clsReportPrinter.vb only. If there is any other array name "itemDetail"        ***
        '*** or similar array retrieval function call, please do not use it.                ***
        '***************************************************************************************


        extradisc = CDec(Val(sqlread.Item("extra_disc").ToString.Replace("'", "")))
        ' The grand total before extra discount and the total item value are both taken from the
        ' tax array, so set components do not count. Nett takes off the invoice's extra discount
        ' amount.
        standardRoundingTotal = CDbl(tax_cls.getGrandTotalBeforeExtraDiscount(invoiceTotalTax))
        totalitemnumber = CDbl(tax_cls.getTotalItem(invoiceTotalTax))
        nett = CDbl(tax_cls.getGrandTotalBeforeExtraDiscount(invoiceTotalTax)) - extradisc

        ttlSrvcPrcnt = ""
        SrvcChrgPrcnt = 0
        ' Builds the service charge text from the invoice's surcharge type and value, and srvc_add
        ' applies it to nett.
        srvcChargeString = tax_cls.getServiceChargeString(sqlread.Item("surchargetype").ToString, sqlread.Item("surcharge").ToString)
        srvcChrg = CDbl(srvc_add(nett, ttlSrvcPrcnt, srvcChargeString))
        'taxation
        Dim totalValueTaxed As Double = 0
        Dim totalValueWithTax As Double = 0
        ' The inclusive-tax total and the taxed amount both account for the extra discount and
        ' service charge. They feed the tax row, the tax percentage and the rounded nett below.
        totalValueWithTax = tax_cls.getTotalValueInclusiveTaxAndSrvc(invoiceTotalTax, totalitemnumber, extradisc, SrvcChrgPrcnt, srvcChargeString, "Percentage") 'srvc_mode
        totalValueTaxed = tax_cls.getTotalValueTaxed(invoiceTotalTax, totalitemnumber, extradisc, SrvcChrgPrcnt, WELSALIXAdmin3x.varTaxAmount) 'srvc_mode
        ' Formatting a number always gives text, so from here on ttlSrvcPrcnt is never empty and
        ' only the setting decides whether the service row prints.
        ttlSrvcPrcnt = SrvcChrgPrcnt.ToString("0.00")
        '

        'display footer
        javascriptstr &= "~~line~~" & vbNewLine

        ' Total row under the table: QTY shows orderTotal, TOTAL shows standardRoundingTotal plus
        ' the summed discounts, DISC AMT shows the summed discounts and NETT shows
        ' totalitemnumber.
        javascriptstr &= "||" & orderTotal.ToString & "||" & (standardRoundingTotal + sumPrice).ToString("0.00") & "||" & sumPrice.ToString("0.00") & "|||" & totalitemnumber.ToString("0.00") & "|" & vbNewLine

        javascriptstr &= "~~straightline_end~~1|1|1|1|1|1|1|1|1|1|1" & vbNewLine
        javascriptstr &= "~~line~~" & vbNewLine

        ' Column layout for the summary rows: the label goes in the sixth cell and the amount in
        ' the eighth.
        javascriptstr &= "~~column size~~|||||200|10|100|35|35" & vbNewLine

        ' Guards the percentage division below. This happens after the total row, so that row
        ' still shows 0.00.
        If totalitemnumber = 0 Then
            totalitemnumber = 1
        End If

        'Extra Discount is in Amount
        If WELSALIXAdmin3x.varFooterExtraDisc = True Then
            ' Converts the extra discount amount into a percent of the item total. Example: 5 off
            ' 200 gives 2.50%, rounded half away from zero to the configured decimals.
            javascriptstr &= "|||||Extra Disc (" & Math.Round(extradisc / totalitemnumber * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)" & "||" & extradisc.ToString("0.00") & "||" & vbNewLine
        End If

        'service charge
        If ttlSrvcPrcnt <> "" AndAlso WELSALIXAdmin3x.varFooterSrvc = True Then
            ' The service charge text is added in brackets only when the description setting is
            ' on.
            javascriptstr &= "|||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & srvcChargeString & ")", "") & "||" & ttlSrvcPrcnt & "||" & vbNewLine
        End If

        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim varfooterTaxDesc_html As String = ""

            ' The bracketed description adds the effective rate of the taxed amount against the
            ' inclusive total. Example: 6 on 100 gives "6.00%".
            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                varfooterTaxDesc_html = tax_cls.getTaxDescString(invoiceTotalTax)

                If varfooterTaxDesc_html <> "" Then
                    varfooterTaxDesc_html = "(" & varfooterTaxDesc_html & " " &
                    Math.Round(totalValueTaxed / totalValueWithTax * 100, 1).ToString("0.00") & "%)"
                End If
            End If

            javascriptstr &= "|||||" & WELSALIXAdmin3x.varTaxLabel & varfooterTaxDesc_html & "||" & totalValueTaxed.ToString("0.00") & "||" & vbNewLine

        End If

        ' The nett is rounded through roundup with a step of 0.05, and both the rounding row and
        ' the nett row use this value.
        Dim invRoundUpValue As Decimal = roundup(totalValueWithTax + totalValueTaxed, 0.05)

        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            ' The rounding row shows the rounded nett minus the unrounded amount. Example: 106.02
            ' rounded to 106.05 shows 0.03; a difference of zero prints no row.
            exceedingRounding = invRoundUpValue - totalValueWithTax - totalValueTaxed
            If exceedingRounding <> 0 Then
                javascriptstr &= "|||||Rounding||" & exceedingRounding.ToString("0.00") & "||" & vbNewLine
            End If
        End If

        'Display NETT
        If WELSALIXAdmin3x.varFooterNett = True Then
            ' The two-decimal text is turned back into a number so the words match the printed
            ' nett exactly.
            Dim DayStr As Double = Val(invRoundUpValue.ToString("0.00"))
            Dim Numword As New Converter(DayStr, Converter.ConvertStyle.English)
            ' " only" is appended unless the conversion returns nothing.
            Dim total As String = Numword.Convert()
            If total <> "" Then total = total & " only"


            javascriptstr &= "|||||" & WELSALIXAdmin3x.varTextNett & "||" & invRoundUpValue.ToString("0.00") & "||" & vbNewLine

            javascriptstr &= "~~line~~" & vbNewLine
            ' The amount in words spans one wide cell, and then column sizes are set for the rows
            ' after it.
            javascriptstr &= "~~column size~~10|740||||||||" & vbNewLine
            javascriptstr &= "|" & total & "||||||||" & vbNewLine
            javascriptstr &= "~~column size~~64|64|64|64|64|300|95|95" & vbNewLine

            javascriptstr &= "~~line~~" & vbNewLine
        End If

        'footer alignment L C R
        Dim invlastlinehtml_start As String = ""
        ' Builds a three-column layout in which the empty column takes up the remaining space,
        ' placing footer text left, right or, by default, in the center.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            invlastlinehtml_start &= "~~column size~~|1|1" & vbNewLine
            invlastlinehtml_start &= "~~alignDef~~L|L|L" & vbNewLine
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            invlastlinehtml_start &= "~~column size~~1|1|" & vbNewLine
            invlastlinehtml_start &= "~~alignDef~~R|R|R" & vbNewLine
        Else
            invlastlinehtml_start &= "~~column size~~1||1" & vbNewLine
            invlastlinehtml_start &= "~~alignDef~~C|C|C" & vbNewLine
        End If

        ' The item discount note prints only if discTypeOfItem is no longer empty after the item
        ' loop.
        If discTypeOfItem <> "" Then
            javascriptstr &= " " & vbNewLine
            javascriptstr &= invlastlinehtml_start
            javascriptstr &= discTypeOfItem & vbNewLine
        End If

        javascriptstr &= " " & vbNewLine


        'show invoice footer
        If WELSALIXAdmin3x.varFooterAtPrintInvoice = True Then
            ' Line feeds in the configured invoice footer are turned into full newlines so each
            ' footer line becomes its own script line.
            javascriptstr &= invlastlinehtml_start & vbNewLine
            javascriptstr &= WELSALIXAdmin3x.varInvoicePrinterFooter.Replace(vbLf, vbNewLine) & vbNewLine
        End If

        ' Closes the footer block opened before the payment query.
        javascriptstr &= "~~pagefooter_end~~" & vbNewLine

        '********************************************************************************
        '*** CLOSING ALL SQLREADERS AND CMD                                           ***
        '********************************************************************************

        sqlread.Close()
        ' The header reader is closed only here, because the footer still read amounts from it.
        sqlcmd.Connection.Close()
        sqlcmd_itm.Connection.Close()

        ' The caller gets the whole layout as a single string.
        Return javascriptstr
    End Function

End Class
