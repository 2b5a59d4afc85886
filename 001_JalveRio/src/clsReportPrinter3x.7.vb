' Builds an A4 invoice layout as one string of text lines, where "~~...~~" tags set columns,
' alignment, fonts, lines and sections, and "|" separates the cells of a row. The invoice header
' and customer row is read once on the first command, and its reader stays open to the end. The
' vehicle plate, the detail lines and the receipt details run one after another on a second
' command. Each top-level detail line also fills an array of tax item records, and the tax_cls
' totals over that array drive the footer figures. Many blocks are switched by shared settings on
' WELSALIXAdmin3x.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Web
Imports ixlavel

Partial Public Class clsReportPrinter3x


    ''' <summary>
    ''' Returns the layout string for one invoice, or an empty string when invoiceuuid is empty. The
    ''' output runs in three parts: a header section (logo, addresses, customer fields and the
    ''' column titles), the item rows, and a page footer section (totals, amount in words and
    ''' signatures). The dummy flag only changes the suffix passed to the detail line count.
    ''' </summary>
    Public Function prepareInvoiceA4layout2(rpt_type As rptType_selection, invoiceuuid As String, dummy As Boolean) As String
        Dim varSuffix As String = ""
        If dummy = True Then
            varSuffix = "_dummy"
        End If
        ' The early return happens before any connection is opened, so an empty id leaves nothing
        ' to close.
        If invoiceuuid = "" Then
            Return ""
        End If
        ' The cached inventory barcode table is fetched once and handed to every item row call
        ' inside the loop.
        Dim item_cach_list As DataTable = pos_cls.cache_inventory_barcode(invoiceuuid, "invoice")
        ' Two commands, each with its own connection, are needed because the first reader stays
        ' open until the end of the method. ADO.NET allows only one open DataReader per connection
        ' by default, so the later queries cannot share its connection.
        Dim sqlconn, sqlconn2 As SqlCommand
        sqlconn = getCmd()
        sqlconn.Connection.Open()

        sqlconn2 = getCmd()
        sqlconn2.Connection.Open()

        Dim wholestr1 As String = ""


        sqlconn.CommandText = "Select i.invoiceno, i.invoicedate, i.customeruuid, c.comname, c.salutation, " &
       "c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, i.status, " &
       "s.description, curr.code, i.duedate, coalesce(admin.username, '') as username, " &
       "c.office_no,c.email, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, " &
       "ph.pos_line4, ph.pos_line5, c.custom_member_no, ph.imagepath, " &
       "i.insertby, i.discount,Coalesce(i.totalamount,0) as totalamount, Coalesce(i.paidamount,0) as paidamount, " &
       "i.s_charge_type,i.s_charge_amount, i.extra_disc, i.surchargetype, i.surcharge, " &
       "coalesce(servPers.usercode, '') as serviceperson, coalesce(admin.usercode, '') as salesperson, " &
       "Coalesce(i.rounding_value,0) as rounding_value, " &
       "c.contact_person " &
       "From invoice i Left Join customer c On i.customeruuid = c.customeruuid " &
       "Left Join shipping_method s On i.shippingmethoduuid = s.shipping_uuid " &
       "Left Join currencies curr On i.currencyuuid = curr.currencies_uuid " &
       "Left Join admin On i.salespersonuuid = admin.adminuuid " &
       "Left Join pos_header ph On i.headeruuid = ph.pos_headeruuid " &
       "LEFT JOIN admin servPers ON servPers.adminuuid = i.servpersonuuid " &
       "Where i.invoiceuuid = @invoiceuuid and i.companyid=" & WELSALIX3x.companyid
        ' The invoice id is bound as a parameter, while the company id is joined into the SQL
        ' text.
        sqlconn.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        Dim reader = sqlconn.ExecuteReader()
        ' Every header field below is taken from the first row returned.
        reader.Read()
        Dim invoiceno = reader("invoiceno").ToString
        Dim comname = reader("comname").ToString()
        Dim contact_person = reader("contact_person").ToString
        Dim officeno = reader("office_no").ToString()
        Dim email = reader("email").ToString()
        Dim salutation As String = reader("salutation").ToString
        Dim add1 = reader("add1").ToString()
        Dim add2 = reader("add2").ToString()
        Dim add3 = reader("add3").ToString()
        Dim add4 = reader("add4").ToString()
        Dim city = reader("city").ToString()
        Dim state = reader("state").ToString()
        Dim postcode = reader("postcode").ToString()
        Dim country = reader("country").ToString()
        Dim varInvoiceStatus As String = reader("status").ToString()
        Dim description = reader("description").ToString()
        Dim code = reader("code").ToString()
        Dim username As String = reader("username").ToString


        Dim custuuid As String = reader("customeruuid").ToString

        Dim varSales As String = reader("salesperson").ToString
        Dim varServicePerson As String = reader("serviceperson").ToString

        Dim varInvoiceDueDate As String
        Dim varInvoiceBillingheader As String
        Dim varDueDate As DateTime
        varInvoiceDueDate = ""
        varInvoiceBillingheader = ""

        Dim varInvoiceDate As String
        Dim varInvoiceDateHeader As String
        Dim varDocDate As DateTime
        varInvoiceDate = ""
        varInvoiceDateHeader = ""

        Dim varRoundingVal, varRoundingDiff As Double


        varRoundingVal = reader("rounding_value").ToString()
        Try
            ' When TryParse fails, varDueDate stays at DateTime.MinValue (year 1), so the year
            ' test below drops it. Any date in 2010 or earlier is also left blank. For example,
            ' "2015-03-02" prints as "2 Mar 2015 12:00:00 AM" under "Due Date: ".
            DateTime.TryParse(reader("duedate").ToString, varDueDate)
            If reader("duedate").ToString <> "" And varDueDate.Year > Val("2010") Then
                varInvoiceDueDate = varDueDate.ToString("d MMM yyyy hh:mm:ss tt")
                varInvoiceBillingheader = "Due Date: "
            End If
        Catch ex As Exception

        End Try

        Try
            ' Same filter as the due date: unparsable, empty or pre-2011 invoice dates leave both
            ' the label and the value blank.
            DateTime.TryParse(reader("invoicedate").ToString, varDocDate)
            If reader("invoicedate").ToString <> "" And varDocDate.Year > Val("2010") Then
                varInvoiceDate = varDocDate.ToString("d MMM yyyy hh:mm:ss tt")
                varInvoiceDateHeader = "Invoice Date: "
            End If
        Catch ex As Exception

        End Try
        wholestr1 = wholestr1 & " " & vbCrLf
        ' Everything up to the "~~header end~~" tag, written after the column titles, belongs to
        ' the header section.
        wholestr1 = wholestr1 & "~~header start~~" & vbCrLf


        wholestr1 = wholestr1 & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4InvoiceLeftMargin & vbCrLf
        wholestr1 = wholestr1 & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        If WELSALIXAdmin3x.varReceiptImageCustom Then
            wholestr1 = wholestr1 & "~~corporate logo~~" & vbCrLf
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            wholestr1 = wholestr1 & "~~barcode_start~~" & invoiceno & "~~barcode_end~~" & vbCrLf
        End If

        Dim varSecHeadOpenBy As String
        Dim varSecHeadOpenByHead As String

        varSecHeadOpenBy = ""
        varSecHeadOpenByHead = ""

        ' "Opened By" only appears when the setting is on and the joined admin user name is not
        ' empty. Otherwise both parts stay empty and add only empty lines to the invoice info
        ' cell.
        If WELSALIXAdmin3x.varHeaderOpenedBy = True And username <> "" Then
            varSecHeadOpenByHead = "Opened By"
            varSecHeadOpenBy = ": " & username
        End If

        Dim varHeadInvoicePrintTitle As String
        varHeadInvoicePrintTitle = ""

        '-----------------Start Header Title --------------------
        If WELSALIXAdmin3x.varTitleForInvoice <> "" Then
            ' The title row uses three columns with the title in the centre cell. The column sizes
            ' and alignment are then reset to the four-column layout used by the address row that
            ' follows.
            varHeadInvoicePrintTitle &= "~~column size~~||" & vbCrLf
            varHeadInvoicePrintTitle &= "~~alignDef~~L|C|R" & vbCrLf
            varHeadInvoicePrintTitle &= "~~font size~~" & WELSALIXAdmin3x.varTitleForInvoiceFont.ToString & "~~font style~~bold" & vbCrLf
            varHeadInvoicePrintTitle &= "|" & WELSALIXAdmin3x.varTitleForInvoice & "|" & vbCrLf
            varHeadInvoicePrintTitle &= "~~font size~~default" & vbCrLf
            varHeadInvoicePrintTitle &= "~~column size~~460|120|200|30" & vbCrLf
            varHeadInvoicePrintTitle &= "~~alignDef~~L|L|L|L" & vbCrLf
        End If
        '-------------------End Header Title-------------------------

        Dim varSecHeadInvoice As String
        ' The result forms two cells, labels and values, and "~~newline~~" stacks lines inside
        ' each cell. For example: "Invoice No.", "Date" and "Opened By" in the first cell, and ":
        ' INV001", ": 2 Mar 2015 ..." and ": name" in the second.
        varSecHeadInvoice = "" & If(WELSALIXAdmin3x.varInvoiceNoLabel <> "", WELSALIXAdmin3x.varInvoiceNoLabel, "Invoice No.") & "~~newline~~Date~~newline~~" & varSecHeadOpenByHead & "|: " & invoiceno & "~~newline~~: " & varInvoiceDate & "~~newline~~" & varSecHeadOpenBy & ""

        '---------------------Start DetailPage Right---------------------
        If WELSALIXAdmin3x.varUseLogo Then
            Dim custheaderfilename As String
            custheaderfilename = ""

            ' The per-invoice header image is used only when custom headers are on, the record has
            ' an image path, and the file exists under the custom_header folder. When custom
            ' headers are on but the path is empty, the ElseIf branch is not reached, so no logo
            ' prints.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And reader("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & reader("imagepath").ToString) Then
                    custheaderfilename = generalImgPath & "\custom_header\" & reader("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                custheaderfilename = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If custheaderfilename <> "" Then

                Dim varareasizeA4 As Integer

                ' The remaining width of 826 after the logo and a 201 column is split into two
                ' equal columns. For example, a logo size of 200 gives (826 - 200 - 201) / 2 =
                ' 212.5, which floors to 212.
                varareasizeA4 = Math.Floor((826 - WELSALIXAdmin3x.varA4LogoSize - 201) / 2)

                wholestr1 &= "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & varareasizeA4 & "|" & varareasizeA4 & "|1|1" & vbCrLf
                ' The image goes in the first cell of the logo row, and the other cells stay
                ' empty. The column sizes are then cleared for the rows that follow.
                wholestr1 &= "~~imgpathstart~~" & custheaderfilename & "~~imgpathend~~||||" & vbCrLf
                wholestr1 &= "~~column size~~||||" & vbCrLf
            End If
        End If
        Dim varsecheadinvoicetxt As String
        varsecheadinvoicetxt = ""
        ' The address block comes from one of three sources, in priority order: the invoice's
        ' linked header lines, the configured receipt header lines, or the shared header address.
        ' Only the last two branches emit the title block first.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And reader("pos_headeruuid").ToString <> "" Then
            Dim varSecInvHeadAddr As String
            varSecInvHeadAddr = ""
            '---------Start InvoiceLayout---------
            If reader("pos_line1").ToString <> "" Then
                varSecInvHeadAddr &= reader("pos_line1").ToString & "~~newline~~"
            End If
            If reader("pos_line2").ToString <> "" Then
                varSecInvHeadAddr &= reader("pos_line2").ToString & "~~newline~~"
            End If
            If reader("pos_line3").ToString <> "" Then
                varSecInvHeadAddr &= reader("pos_line3").ToString & "~~newline~~"
            End If
            If reader("pos_line4").ToString <> "" Then
                varSecInvHeadAddr &= reader("pos_line4").ToString & "~~newline~~"
            End If
            If reader("pos_line5").ToString <> "" Then
                varSecInvHeadAddr &= reader("pos_line5").ToString & "~~newline~~"
            End If
            wholestr1 &= "~~column size~~460|120|200|30" & vbCrLf
            wholestr1 &= "~~alignDef~~L|L|L|L" & vbCrLf
            wholestr1 &= "" & varSecInvHeadAddr & "|" & varSecHeadInvoice & "|" & vbCrLf
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True Then
            Dim varSecInvHeadAddr As String
            varSecInvHeadAddr = ""

            wholestr1 &= varHeadInvoicePrintTitle & vbCrLf
            wholestr1 &= "~~column size~~460|120|200|30" & vbCrLf
            wholestr1 &= "~~alignDef~~L|L|L|L" & vbCrLf

            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                varSecInvHeadAddr &= WELSALIXAdmin3x.varReceiptHeader1 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                varSecInvHeadAddr &= WELSALIXAdmin3x.varReceiptHeader2 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                varSecInvHeadAddr &= WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                varSecInvHeadAddr &= WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                varSecInvHeadAddr &= WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                varSecInvHeadAddr &= WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
            End If
            wholestr1 &= "" & varSecInvHeadAddr & "|" & varSecHeadInvoice & "|" & vbCrLf
        Else
            wholestr1 &= varHeadInvoicePrintTitle & vbCrLf
            wholestr1 &= "~~column size~~460|120|200|30" & vbCrLf
            wholestr1 &= "~~alignDef~~L|L|L|L" & vbCrLf
            ' The stored header address uses CRLF line breaks. These are turned into "~~newline~~"
            ' so the whole address stays inside one cell.
            wholestr1 &= "" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & varSecHeadInvoice & "|" & vbCrLf
        End If


        wholestr1 &= "~~column size~~100|200|280|200|30" & vbCrLf
        wholestr1 &= "~~alignDef~~L|R|R|L|" & vbCrLf

        Dim invoicecustname1, contactname1 As String
        Dim contact_by_address_header As String
        Dim contact_by_memberNo_header, contact_by_memberNo_change As String

        invoicecustname1 = ""
        contactname1 = ""

        contact_by_address_header = ""

        Dim contact_by_point_header, contact_by_point_change As String
        Dim contact_by_credit_header, contact_by_credit_change As String
        contact_by_point_header = ""
        contact_by_point_change = ""
        contact_by_credit_header = ""
        contact_by_credit_change = ""

        ' The redeem point and prepaid credit lookups run only when the customer name is shown.
        ' Each balance shows only when Val of it is above zero, so a missing or non-numeric
        ' balance prints nothing.
        If WELSALIXAdmin3x.varReceiptContactName = True AndAlso comname <> "" Then
            invoicecustname1 = "Customer Name: "
            contactname1 = reader("comname").ToString

            If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                Dim redeemPoint As String
                redeemPoint = contact_dll.getMemberRedeemBalance(custuuid)

                If Val(redeemPoint) > 0 Then
                    contact_by_point_header = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                    contact_by_point_change = redeemPoint
                End If
            End If

            If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                Dim redeemCredit As String
                redeemCredit = contact_dll.getMemberCreditBalance(custuuid)

                If Val(redeemCredit) > 0 Then
                    contact_by_credit_header = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                    contact_by_credit_change = redeemCredit
                End If
            End If

        End If
        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If contact_person <> "" Then
                ' A newline separator is added to both cells only when a customer name is already
                ' there. This keeps the labels and values lined up row for row.
                If contactname1 <> "" Then
                    invoicecustname1 &= "~~newline~~"
                    contactname1 &= "~~newline~~"
                End If
                invoicecustname1 &= "Contact Person: "
                contactname1 &= reader("contact_person").ToString
            End If
        End If
        Dim addr1 As String
        addr1 = ""

        ' The address is fetched by customer id and flattened to "~~newline~~" separators. The
        ' "Address: " label is set only when the trimmed text is not blank.
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            addr1 = contact_dll.getAddress(custuuid)
            addr1 = addr1.Replace(vbCrLf, "~~newline~~")
            Dim custaddress = addr1
            If Trim(addr1) <> "" Then
                contact_by_address_header = "Address: "
            End If
        End If


        Dim varCustPhoneNo, varCustPhoneNoHead, varCustEmail, varCustEmailHead, varCustMemberNo As String
        varCustPhoneNo = ""
        varCustPhoneNoHead = ""
        varCustEmail = ""
        varCustEmailHead = ""

        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If officeno <> "" Then
                varCustPhoneNo = officeno
                varCustPhoneNoHead = "Phone: "
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If email <> "" Then
                varCustEmail = email
                varCustEmailHead = "Email: "
            End If
        End If
        varCustMemberNo = reader("custom_member_no").ToString
        contact_by_memberNo_change = ""
        contact_by_memberNo_header = ""

        ' Both the setting and a non-empty member number are required before the member number row
        ' is filled.
        If varCustMemberNo <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            contact_by_memberNo_header = "Member No: "
            contact_by_memberNo_change = varCustMemberNo
        End If


        wholestr1 &= "~~column size~~150|260|130|200|30" & vbCrLf
        wholestr1 &= "~~alignDef~~L|L|L|L|L" & vbCrLf

        ' The vehicle plate comes through the vehicle documents linked to the invoice. COALESCE
        ' turns a missing vehicle into an empty string, which suppresses the plate row. Only the
        ' first row is read.
        sqlconn2.CommandText = "Select i.invoiceuuid,coalesce(v.regno, '') AS regno FROM invoice i LEFT JOIN customer c ON c.customeruuid = i.customeruuid" & _
                               " LEFT JOIN customer_address ca ON ca.custaddruuid = i.custaddruuid" & _
                               " LEFT JOIN currencies cu ON cu.currencies_uuid = i.currencyuuid" & _
                               " LEFT JOIN vehicle_doc vd ON vd.refuuid = i.invoiceuuid" & _
                               " LEFT JOIN vehicle v ON v.vhcuuid = vd.vhcuuid" & _
                               " WHERE i.invoiceuuid = @invoiceuuid and i.companyid=" & WELSALIX3x.companyid
        sqlconn2.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        Dim varinvoicevehheadbilling, varinvoicevehbilling As String
        Dim varSalesByHead, varSalesByChange, varServByHead, varServByChange As String

        Dim reader2 = sqlconn2.ExecuteReader()
        reader2.Read()
        varinvoicevehheadbilling = "Plate No.: "
        varinvoicevehbilling = reader2("regno").ToString

        ' reader2 must be closed here, because the detail query reuses the same command and
        ' connection.
        reader2.Close()
        varSalesByHead = ""
        varSalesByChange = ""
        varServByHead = ""
        varServByChange = ""

        If varSales <> "" Then

            varSalesByHead = "Sales By:"
            varSalesByChange = varSales
            ' A row is emitted only when the joined admin user code is not empty. The label and
            ' the value go in the first two of the five columns.
            wholestr1 &= "" & varSalesByHead & "|" & varSalesByChange & "|||" & vbCrLf
        End If


        If varServicePerson <> "" Then

            varServByHead = "Service By:"
            varServByChange = varServicePerson
            wholestr1 &= "" & varServByHead & "|" & varServByChange & "|||" & vbCrLf
        End If


        ' Inside this block the customer name row and the address row are always written, even
        ' with empty cells. The plate row and the phone row need values.
        If WELSALIXAdmin3x.varUseLogo = True Then

            wholestr1 &= "" & vbCrLf

            wholestr1 &= "" & invoicecustname1 & "|" & contactname1 & "|||" & vbCrLf

            If varinvoicevehbilling <> "" Then
                wholestr1 &= "" & varinvoicevehheadbilling & "|" & varinvoicevehbilling & "||| " & vbCrLf
            End If


            wholestr1 &= "" & contact_by_address_header & "|" & addr1 & "|||" & vbCrLf

            If varCustPhoneNo <> "" Then
                wholestr1 &= "" & varCustPhoneNoHead & "|" & varCustPhoneNo & "|||" & vbCrLf
            End If

        End If
        ' The points and credit rows are always written, even when both of their cells are empty.
        wholestr1 &= "" & contact_by_point_header & "|" & contact_by_point_change & "|||" & vbCrLf
        wholestr1 &= "" & contact_by_credit_header & "|" & contact_by_credit_change & "|||" & vbCrLf


        If varCustEmail & varCustEmailHead <> "" Then
            wholestr1 &= "" & varCustEmailHead & "|" & varCustEmail & "|||" & vbCrLf
        End If
        If contact_by_memberNo_header & contact_by_memberNo_change <> "" Then
            wholestr1 &= "" & contact_by_memberNo_header & "|" & contact_by_memberNo_change & "|||" & vbCrLf
        End If


        If WELSALIXAdmin3x.varHeaderInsertBy Then
            ' The insertby field is still read from the first reader, which is why that reader
            ' stays open until the end.
            wholestr1 &= "" & "Insert By:|" & WELSALIX3x.getAdminUserCodeFromAdminID(reader("insertby")).ToString & "|||" & vbCrLf
        End If


        wholestr1 &= " " & vbCrLf
        wholestr1 &= "~~line~~" & vbCrLf


        wholestr1 &= "~~column size~~" & vbCrLf

        ' varTotalDisc adds up each line's quantity and is printed in the QTY cell of the totals
        ' row. varGrandSum adds up each line's gross amount, and varItemDisc adds up each line's
        ' discount.
        Dim varGrandSum, varItemDisc, varTotalDisc As Decimal
        varGrandSum = 0
        varItemDisc = 0
        Dim receiptRemarkDyn As String = ""
        varTotalDisc = 0
        Dim varSkuList As New List(Of String)

        ' printItem receives only top-level lines. counting_dtl is its next free slot and moves
        ' forward only when one is added.
        Dim printLines As Integer = tax_cls.getItemCountInInvoiceDetail(invoiceuuid, varSuffix)
        'the array holds one entry more than the number of detail records
        Dim printItem(printLines) As ixlavel.clsTax.itemdetail

        'when printing items, use this code to direct to correct position of item
        Dim counting_dtl As Integer = 0

        ' Detail lines with offline = 3 are left out, and the rest come in their stored order.
        sqlconn2.CommandText = "Select invdtl.invoiceuuid, invdtl.orderno, invdtl.itemdesc, invdtl.itemuuid, invdtl.priceuuid, invdtl.unituuid, " &
                                "invdtl.quantity, invdtl.discount, invdtl.itemcode As dtlitemcode, invdtl.price, invdtl.up_net, invdtl.qtyprice, " &
                                "invdtl.invdtluuid, i.itemcode, Coalesce(invdtl.invoicedetail_parentuuid, '') As invoicedetail_parentuuid, invDtl.itemcost, " &
                                "invDtl.remark, unit.unitname, i.tax_code,taxcode.taxcode,invdtl.tax_type, invdtl.tax_amount, invdtl.discounttype, " &
                                "coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online,coalesce(nickname,'') as nickname " &
                                "From invoicedetail invdtl Left Join inventoryitem i On invdtl.itemuuid = i.itemuuid " & _
                                "Left Join unit On invdtl.unituuid = unit.unituuid " & _
                                "Left Join taxcode On i.tax_code = taxcode.taxcodeuuid " & _
                                "Where invDtl.invoiceuuid = @invoiceuuid and (invdtl.offline is null or invdtl.offline <> 3) " &
                                "order by invDtl.orderno"
        Dim reader3 = sqlconn2.ExecuteReader()

        wholestr1 &= "~~font style~~bold" & vbCrLf

        ' The item table has ten columns. The straightline_start flags mark a vertical rule for
        ' every column except the last.
        wholestr1 &= "~~column size~~40|200||||||||" & vbCrLf
        wholestr1 &= "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf
        wholestr1 &= "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf

        wholestr1 &= "NO|ITEM|QTY|UNIT|UNIT PRICE|AMOUNT|DISC|TAX|NETT|TAX CODE" & vbCrLf

        wholestr1 &= "~~font style~~default" & vbCrLf

        wholestr1 &= "~~line~~" & vbCrLf

        ' Closes the header section. Every item row after this belongs to the body.
        wholestr1 &= "~~header end~~" & vbCrLf
        Dim linecount As Integer = 0
        Dim varSerCtrlOnline As Integer
        Dim taxAmount As Double
        Dim taxType, taxCode As String
        While (reader3.Read())
            ' Each text field taken from the detail row has its apostrophes removed before it is
            ' used.
            Dim itemuuid = reader3("itemuuid").ToString.Replace("'", "")
            ' The gross amount is price times quantity before any discount. For example, a price
            ' of 10 and a quantity of 3 give 30.
            Dim itemsmount = Val(reader3("price").ToString.Replace("'", "")) * Val(reader3("quantity").ToString.Replace("'", ""))
            Dim pricestr As String = itemsmount.ToString
            Dim pricestr2 As String = reader3("price").ToString.Replace("'", "")
            Dim qtystr As String = reader3("quantity").ToString.Replace("'", "")
            Dim itemcode = reader3("itemcode").ToString
            Dim itemcode2 = reader3("dtlitemcode").ToString
            ' The code stored on the detail line takes the place of the inventory item code.
            ' Further down, a nickname takes the place of both when that setting is on.
            If itemcode2 <> "" Then
                itemcode = itemcode2
            End If
            Dim itemdesc As String = reader3("itemdesc").ToString.Replace("'", "")
            ' Only the text before the first "**serial**" marker is used as the item note.
            Dim itemremark As String() = reader3("remark").Split(New String() {"**serial**"}, StringSplitOptions.None)
            Dim itemnote As String = itemremark(0).ToString.Replace("'", "")
            Dim itemserial2 As String = ""
            Dim itemdiscount As String = "0"
            Dim varPercentDisc As String = "0"
            ' "Amount" discounts are per unit. For example, a price of 20, a discount of 2 and a
            ' quantity of 3 give 10 percent and a line discount of 6. Any other type is read as a
            ' percent, so a 10 percent discount on the same line also gives 6.
            If reader3("discounttype").ToString.Replace("'", "") = "Amount" Then
                varPercentDisc = Val(reader3("discount").ToString.Replace("'", "")) / Val(reader3("price").ToString.Replace("'", "")) * 100
                itemdiscount = reader3("discount").ToString.Replace("'", "") * Val(qtystr)
            Else
                varPercentDisc = reader3("discount").ToString.Replace("'", "")
                itemdiscount = reader3("discount").ToString.Replace("'", "") / 100 * Val(reader3("price").ToString.Replace("'", "")) * Val(qtystr)
            End If

            ' Despite its name, unituuid holds the unit name from the joined unit table.
            Dim unituuid As String = reader3("unitname").ToString.Replace("'", "")
            Dim itemoptionstr As String = inventory3x_cls.getItemOptionsInPOSDtl(reader3("invdtluuid").ToString.Replace("'", ""))
            Dim inventorygroup As String = ""
            Dim invdtluuid As String = reader3("invdtluuid").ToString.Replace("'", "")
            Dim varPriceUuid As String = ""
            Dim invoicedetail_parentuuid As String = reader3("invoicedetail_parentuuid").ToString.Replace("'", "")
            taxAmount = Val(reader3("tax_amount").ToString.Replace("'", ""))
            taxType = reader3("tax_type").ToString.Replace("'", "")
            taxCode = reader3("taxcode").ToString.Replace("'", "")
            varSerCtrlOnline = Val(reader3("serial_ctrl_online").ToString.Replace("'", ""))
            Dim varNickName, varItemName As String
            varNickName = reader3("nickname").ToString.Replace("'", "")
            varItemName = ""
            If WELSALIXAdmin3x.varDtlNameWithNick = True And varNickName <> "" Then
                itemcode = varNickName
            End If


            varSkuList.Add(itemuuid & "~~" & pricestr & "~~" & qtystr & "~~" & itemdiscount)
            Dim setDetail As String = ""
            Dim parttaxstr As String = ""


            ' Lines with a parent are set components. They get no line number and no tax record,
            ' and they are skipped completely when set details are hidden. When they are printed,
            ' their amounts, discounts and quantities still count in the running sums below.
            If invoicedetail_parentuuid <> "" Then
                setDetail = ""

                If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                    Continue While
                End If
            Else

                linecount += 1
                setDetail = linecount.ToString

                'start Tax
                Dim net_wholenum As Double = pricestr2
                ' The stored unit price is net of the percent discount. For example, a price of 20
                ' with 10 percent gives 18.
                printItem(counting_dtl).unitPrice = net_wholenum - (net_wholenum * varPercentDisc / 100)
                printItem(counting_dtl).qty = qtystr
                printItem(counting_dtl).discount_percentage = varPercentDisc

                ' A tax string and tax type are recorded only for a positive tax amount. Otherwise
                ' the tax cell passed to the row builder stays empty.
                If taxAmount > 0 Then
                    parttaxstr = tax_cls.getTaxChargeString(taxType, taxAmount)
                    printItem(counting_dtl).tax = parttaxstr      'taxname
                    printItem(counting_dtl).tax_type = taxType
                End If

                'object array added count number
                counting_dtl += 1
            End If

            ' The row text for the line is built from all the collected fields and then followed
            ' by a dashed separator.
            wholestr1 &= prepareReceiptString_itemDtl(setDetail, invoiceuuid, itemuuid, pricestr, pricestr2, qtystr, itemcode, itemdesc, itemnote, itemserial2, itemdiscount, unituuid, itemoptionstr, receiptRemarkDyn, inventorygroup, invdtluuid, varPriceUuid, invoicedetail_parentuuid, parttaxstr, taxCode, item_cach_list, varSerCtrlOnline, varNickName, varItemName)
            wholestr1 &= "~~dashline~~" & vbCrLf

            varItemDisc = varItemDisc + CDec(Val(itemdiscount))
            varGrandSum = varGrandSum + Val(pricestr)
            varTotalDisc = varTotalDisc + Val(qtystr)

        End While
        reader3.Close()

        ' Locker items are listed only when the setting is on and the invoice has a customer. A
        ' locker row counts as open when date_end is null, empty, earlier than 1999-01-01
        ' 00:00:01, or in a year before 2010.
        If WELSALIXAdmin3x.varCustomerLocker And custuuid <> "" Then
            Dim dtb As New DataTable
            Dim SQLstr = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @custuuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            Dim sqlAdp = getAdp(SQLstr)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@custuuid", custuuid)
            Try
                sqlAdp.Fill(dtb)
            Catch ex As Exception
                ' A failed query shows its message and leaves the table empty, so no locker list
                ' is printed.
                MsgBox(ex.Message)

            End Try

            If dtb.Rows.Count > 0 Then
                ' Each locker entry goes in the item column as quantity, "x ", then the item code.
                wholestr1 &= "|List Of Items In Locker||||||||" & vbCrLf
                For Each dr As DataRow In dtb.Rows
                    wholestr1 &= "|" & dr("qty").ToString & "x " & dr("itemcode").ToString & "||||||||" & vbCrLf

                Next
            End If

        End If

        wholestr1 &= "~~dashline~~" & vbCrLf

        ' Everything from here to "~~pagefooter_end~~" makes up the page footer section.
        wholestr1 &= "~~pagefooter_start~~" & vbCrLf
        sqlconn2.CommandText = "Select ordtl.ordtluuid, ordtl.oruuid, ordtl.invoiceuuid, ordtl.invoiceno, ordtl.amount, " & _
                               "ordtl.remark, ordtl.datecreation, ordtl.insertbyuuid, ordtl.companyid " & _
                               "From officialreceiptdetail ordtl " & _
                               "Where ordtl.invoiceuuid = @invoiceuuid"

        Dim reader4 = sqlconn2.ExecuteReader()

        wholestr1 &= "~~line~~" & vbCrLf
        Dim varInvoicePaidAmount As Double
        Dim varDiscExtra As Double
        Dim varGrandTotal As Double
        Dim varItemCount As Double
        varInvoicePaidAmount = CDec(Val(reader("paidamount").ToString.Replace("'", "")))
        varDiscExtra = CDec(Val(reader("extra_disc").ToString.Replace("'", "")))
        ' Both figures come only from the top-level lines placed in printItem. The second one is
        ' printed in the NETT cell of the totals row and also divides the extra discount when its
        ' percent is worked out.
        varGrandTotal = tax_cls.getGrandTotalBeforeExtraDiscount(printItem)
        varItemCount = tax_cls.getTotalItem(printItem)
        Dim varSummaryTotal As Double
        Dim service_charge As String = ""
        Dim varServiceCharge As Double = 0
        Dim serviceChType As String
        serviceChType = tax_cls.getServiceChargeString(reader("surchargetype").ToString, reader("surcharge").ToString)
        varSummaryTotal = srvc_add(tax_cls.getGrandTotalBeforeExtraDiscount(printItem) - varDiscExtra, service_charge, serviceChType)
        Dim totalamountinclusivetax As Double = 0
        Dim totaltax As Double = 0
        ' Both tax figures are worked out from printItem, with the extra discount and service
        ' charge passed in. The service charge text is formatted from varServiceCharge only after
        ' these calls.
        totalamountinclusivetax = tax_cls.getTotalValueInclusiveTaxAndSrvc(printItem, varItemCount, varDiscExtra, varServiceCharge, serviceChType, "Percentage")
        totaltax = tax_cls.getTotalValueTaxed(printItem, varItemCount, varDiscExtra, varServiceCharge, WELSALIXAdmin3x.varTaxAmount)
        service_charge = varServiceCharge.ToString("0.00")
        wholestr1 &= "~~line~~" & vbCrLf
        ' Totals row: total quantity under QTY, varGrandTotal plus the summed line discounts under
        ' AMOUNT, the discounts under DISC, and varGrandTotal under NETT. For example, a grand
        ' total of 90 with discounts of 10 shows 100.00, 10.00 and 90.00.
        wholestr1 &= "||" & varTotalDisc.ToString & "|||" & (varGrandTotal + varItemDisc).ToString("0.00") & "|" & varItemDisc.ToString("0.00") & "||" & varItemCount.ToString("0.00") & "|" & vbCrLf
        wholestr1 &= "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        wholestr1 &= "~~line~~" & vbCrLf
        wholestr1 &= "~~column size~~|||||200|10|100|35|35" & vbCrLf
        ' Guards the extra discount percent against dividing by zero. For example, an extra
        ' discount of 10 on 200 gives 5.00%.
        If varItemCount = 0 Then
            varItemCount = 1
        End If
        If WELSALIXAdmin3x.varFooterExtraDisc Then
            ' The percent is rounded away from zero to the configured number of decimals and then
            ' always shown with two decimals.
            wholestr1 &= "|||||Extra Disc (" & Math.Round(varDiscExtra / varItemCount * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & varDiscExtra.ToString("0.00") & "||" & vbCrLf
        End If


        ' service_charge is always formatted text at this point, so only varFooterSrvc decides
        ' whether the row prints.
        If service_charge <> "" Then
            If WELSALIXAdmin3x.varFooterSrvc Then
                wholestr1 &= "|||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & serviceChType & ")", "") & "||" & service_charge & "||" & vbCrLf
            End If
        End If


        If WELSALIXAdmin3x.varFooterTax Then
            Dim taxDesc As String = ""

            If WELSALIXAdmin3x.varFooterTaxDesc Then
                taxDesc = tax_cls.getTaxDescString(printItem)

                If taxDesc <> "" Then
                    ' The tax percent is total tax over the tax-inclusive total, rounded to one
                    ' decimal. For example, 6 over 100 shows "(desc 6.00%)".
                    taxDesc = "(" & taxDesc & " " & Math.Round((totaltax / totalamountinclusivetax) * 100, 1).ToString("0.00") & "%)"
                End If
            End If
            wholestr1 &= "|||||" & WELSALIXAdmin3x.varTaxLabel & taxDesc & "||" & totaltax.ToString("0.00") & "||" & vbCrLf
        End If


        Dim varRoundup As Decimal
        ' The rounded figure is computed even when the rounding row is off, because the nett row
        ' prints it. The rounding row shows only a non-zero difference between it and the
        ' unrounded sum.
        varRoundup = roundup(totalamountinclusivetax + totaltax, 0.05)
        If WELSALIXAdmin3x.varFooterRoundUp Then
            varRoundingDiff = varRoundup - totalamountinclusivetax - totaltax
            If varRoundingDiff <> 0 Then
                wholestr1 &= "|||||Rounding||" & (varRoundingDiff).ToString("0.00") & "||" & vbCrLf
            End If
        End If
        Dim convertenglishnett As Converter
        Dim nettvaltotextobj As String
        Dim nettval As Double

        If WELSALIXAdmin3x.varFooterNett Then
            ' The nett figure is taken back through two-decimal text before it is turned into
            ' English words. " only" is added when the words are not empty.
            nettval = Val(varRoundup.ToString("0.00"))

            'START convert total amount into english words
            convertenglishnett = New Converter(nettval, Converter.ConvertStyle.English)
            nettvaltotextobj = convertenglishnett.Convert()
            If nettvaltotextobj <> "" Then
                nettvaltotextobj = nettvaltotextobj & " only"
            End If
            'END

            wholestr1 &= "|||||" & WELSALIXAdmin3x.varTextNett & "||" & varRoundup.ToString("0.00") & "||" & vbCrLf
            wholestr1 &= "~~line~~" & vbCrLf 'above nett


            '' converted english word total
            wholestr1 &= "~~column size~~10|740||||||||" & vbCrLf
            wholestr1 &= "|" & nettvaltotextobj & "||||||||" & vbCrLf
            wholestr1 &= "~~column size~~64|64|64|64|64|300|95|95" & vbCrLf
            wholestr1 &= "~~line~~" & vbCrLf 'above nett
        End If

        Dim varDynamicTextAtFooter As String
        varDynamicTextAtFooter = ""

        '=========================End convert total amount into english words=================================

        varDynamicTextAtFooter &= "~~column size~~|1|1" & vbCrLf
        varDynamicTextAtFooter &= "~~alignDef~~L|L|L" & vbCrLf


        ' The remark block prints only when receiptRemarkDyn is not empty after the item loop.
        If receiptRemarkDyn <> "" Then
            wholestr1 &= " " & vbCrLf
            wholestr1 &= varDynamicTextAtFooter
            wholestr1 &= "" & receiptRemarkDyn & "" & vbCrLf
        End If


        wholestr1 &= " " & vbCrLf
        If WELSALIXAdmin3x.varFooterAtPrintInvoice Then
            wholestr1 &= varDynamicTextAtFooter & vbCrLf
            ' Bare line feeds in the configured footer text become CRLF, so each configured line
            ' comes out as its own output line.
            wholestr1 &= "" & WELSALIXAdmin3x.varInvoicePrinterFooter.Replace(vbLf, vbCrLf) & "" & vbCrLf
        End If


        wholestr1 &= "~~column size~~|" & vbCrLf
        wholestr1 &= " " & vbCrLf
        wholestr1 &= " " & vbCrLf
        wholestr1 &= " " & vbCrLf

        wholestr1 &= "~~column size~~|" & vbCrLf
        wholestr1 &= "~~alignDef~~C|C" & vbCrLf
        ' Here the header address keeps its own line breaks and is not turned into "~~newline~~"
        ' as it is in the page header.
        wholestr1 &= "RECEIVED BY |" & WELSALIX3x.headeraddr & vbCrLf


        wholestr1 &= "~~column size~~|" & vbCrLf
        wholestr1 &= " " & vbCrLf
        wholestr1 &= " " & vbCrLf
        wholestr1 &= " " & vbCrLf
        ' The two underline cells give signature spaces under "RECEIVED BY" and the address, and
        ' the captions follow in font size 8.
        wholestr1 &= "_______________________________|_______________________________" & vbCrLf

        wholestr1 &= "~~font size~~8 ~~font style~~default " & vbCrLf
        wholestr1 &= "COMPANY CHOP & SIGNATURE | (AUTHORISED SIGNATURE)" & vbCrLf


        wholestr1 &= " " & vbCrLf
        wholestr1 &= " " & vbCrLf
        wholestr1 &= " " & vbCrLf
        wholestr1 &= "~~pagefooter_end~~" & vbCrLf

        ' The header reader is closed only now, because paidamount, extra_disc, the surcharge
        ' fields and insertby were read from it late in the method. Closing both connections ends
        ' the work of every command used above.
        reader.Close()
        sqlconn.Connection.Close()
        sqlconn2.Connection.Close()

        Return wholestr1

    End Function


End Class
