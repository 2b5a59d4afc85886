' Builds the layout for an A4 invoice printout and returns it as one string. The string mixes
' pipe-separated cells with ~~directive~~ markers for column widths, alignment, fonts, lines,
' images, a barcode, and the header and page-footer sections. A first query reads the invoice
' header, joined to customer, currency, salesperson and pos_header, and its reader stays open to
' the end because footer amounts are read from it. A second connection then runs the
' salesperson/vehicle query, the detail-line query and a receipt-detail query in turn. Flags on
' WELSALIXAdmin3x decide which header parts, contact fields, footer rows and locker list appear.
' Top-level item rows are collected into an itemdetail array that the tax_cls methods turn into
' the grand total, service charge, tax and rounding figures.
Imports System.Data.SqlClient
Imports Winsoft.Ocr
Imports ixlavel

Partial Public Class clsReportPrinter3x


    ''' <summary>
    ''' Returns the finished layout string, or an empty string when invoiceuuid is empty.
    ''' </summary>
    Public Function prepareInvoiceA4layout3(ByVal rpt_type As rptType_selection, ByVal invoiceuuid As String, ByVal dummy As Boolean) As String
        Dim dummyStatString As String = ""

        ' The "_dummy" suffix reaches only the item-count call that sizes the itemdetail array; it
        ' does not change which detail rows the detail query reads.
        If dummy Then
            dummyStatString = "_dummy"
        End If

        ' An empty uuid returns before any connection is opened, so nothing needs closing on this
        ' path.
        If invoiceuuid = "" Then
            Return ""
        End If

        ' Barcode data for the invoice is fetched once here and handed to every item-line call
        ' inside the loop.
        Dim invitem_barcode As DataTable = pos_cls.cache_inventory_barcode(invoiceuuid, "invoice")

        ' Two commands with separate connections are opened because dr_inv stays open until the
        ' end while agt_cmd runs its vehicle, detail and receipt readers one after another. By
        ' default a single connection allows only one open reader at a time.
        Dim svr As SqlCommand = getCmd()
        svr.Connection.Open()
        Dim agt_cmd As SqlCommand = getCmd()
        agt_cmd.Connection.Open()

        Dim rptstring As String
        rptstring = ""

        'receipt head string start
        svr.CommandText = "Select i.invoiceno, i.invoicedate, i.customeruuid, c.comname, c.salutation, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, i.status, s.description, curr.code, i.duedate, admin.username, c.office_no,c.email, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, c.custom_member_no, ph.imagepath, i.insertby, i.discount,Coalesce(i.totalamount,0) as totalamount, Coalesce(i.paidamount,0) as paidamount, i.s_charge_type, i.remark, i.s_charge_amount, i.extra_disc, i.surchargetype, i.surcharge,coalesce(i.rounding_value,0) as rounding_value, c.contact_person From invoice i Left Join customer c On i.customeruuid = c.customeruuid Left Join shipping_method s On i.shippingmethoduuid = s.shipping_uuid Left Join currencies curr On i.currencyuuid = curr.currencies_uuid Left Join admin On i.salespersonuuid = admin.adminuuid Left Join pos_header ph On i.headeruuid = ph.pos_headeruuid Where i.invoiceuuid =@invoiceuuid and i.companyid=@companyid"
        svr.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        svr.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim dr_inv As SqlDataReader = svr.ExecuteReader
        ' The result of Read is not checked, so the column reads below rely on an invoice row
        ' existing for this uuid and company.
        dr_inv.Read()

        Dim invoiceNo As String = dr_inv("invoiceno").ToString
        Dim invRemark As String = dr_inv("remark").ToString
        Dim comname As String = dr_inv("comname").ToString
        Dim contactPerson As String = dr_inv("contact_person").ToString
        Dim phoneNo As String = dr_inv("office_no").ToString
        Dim email As String = dr_inv("email").ToString
        Dim salutation As String = dr_inv("salutation").ToString
        Dim add1 As String = dr_inv("add1").ToString
        Dim add2 As String = dr_inv("add2").ToString
        Dim add3 As String = dr_inv("add3").ToString
        Dim add4 As String = dr_inv("add4").ToString
        Dim city As String = dr_inv("city").ToString
        Dim state As String = dr_inv("state").ToString
        Dim postcode As String = dr_inv("postcode").ToString
        Dim country As String = dr_inv("country").ToString
        Dim invStatus As String = dr_inv("status").ToString
        Dim shipDesc As String = dr_inv("description").ToString
        Dim currCode As String = dr_inv("code").ToString
        Dim invUser As String = dr_inv("username").ToString
        Dim cuuid As String = dr_inv("customeruuid").ToString
        ' The query coalesces rounding_value to 0, so CDbl never receives the text of a null
        ' column here.
        Dim roundingValue As Double = CDbl(dr_inv("rounding_value").ToString)

        Dim dueDate, dueDateTitle As String
        dueDate = ""
        dueDateTitle = ""
        Dim dueDateParsed As DateTime
        ' The due date and its title are filled only when the column is non-empty and parses to a
        ' year after 2010. Otherwise both stay empty. TryParse itself does not throw on bad text.
        Try
            DateTime.TryParse(dr_inv("duedate").ToString, dueDateParsed)
            If dr_inv("duedate").ToString <> "" And dueDateParsed.Year > Val("2010") Then
                dueDate = dueDateParsed.ToString("d MMM yyyy hh:mm:ss tt")
                dueDateTitle = "Due Date: "
            End If
        Catch ex As Exception
        End Try

        rptstring &= " " & vbNewLine

        ' Everything from here to ~~header end~~ belongs to the header section. That marker comes
        ' after the item-table column titles, so those titles are part of the header.
        rptstring &= "~~header start~~" & vbNewLine


        rptstring &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4InvoiceLeftMargin & vbNewLine
        rptstring &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine

        If WELSALIXAdmin3x.varReceiptImageCustom Then
            rptstring &= "~~corporate logo~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            ' The invoice number is written between the barcode start and end markers on its own
            ' row.
            rptstring &= "~~barcode_start~~" & invoiceNo & "~~barcode_end~~" & vbNewLine
        End If


        'sales person
        Dim spvar, slp As String
        spvar = ""
        slp = ""
        ' slp and spvar are filled only when the opened-by setting is on, and then hold the
        ' invoice's salesperson username.
        If WELSALIXAdmin3x.varHeaderOpenedBy Then
            slp = "Opened By: "
            spvar = invUser
        End If

        Dim comImgPath As String
        comImgPath = ""


        ' Logo path: with custom headers on, the image named on the invoice's pos_header row under
        ' generalImgPath\custom_header is used. With custom headers off, receiptLogoNew.jpg in the
        ' settings folder is used. A path is kept only if the file exists, so a missing file
        ' leaves comImgPath empty and no logo rows are written.
        If WELSALIXAdmin3x.varUseLogo Then
            If WELSALIXAdmin3x.varUseHeaderCustom And dr_inv("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & dr_inv("imagepath").ToString) Then
                    comImgPath = generalImgPath & "\custom_header\" & dr_inv("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                comImgPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If comImgPath <> "" Then
                Dim leftMarInner As Integer
                ' Splits what remains of 826 after the logo width and the 201 column between two
                ' equal columns. Example: a logo size of 200 gives (826 - 200 - 201) / 2 = 212.5,
                ' which floors to 212.
                leftMarInner = Math.Floor(((826 - WELSALIXAdmin3x.varA4LogoSize) - 201) / 2)
                rptstring = rptstring & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & leftMarInner & "|" & leftMarInner & "|1|1" & vbNewLine
                ' The image sits in the first cell with the other cells empty. The next
                ' column-size row replaces the logo widths for whatever follows.
                rptstring = rptstring & "~~imgpathstart~~" & comImgPath & "~~imgpathend~~||||" & vbNewLine
                rptstring = rptstring & "~~column size~~350|||350|" & vbNewLine
            End If

        End If


        Dim headerCompanyName As String
        headerCompanyName = ""
        ' The title block is only built here. It is written out later, and only on the two
        ' non-custom-header paths. The title goes in the 410 centre column, bold at the configured
        ' font size. It is pushed down two rows when a logo path was found.
        If WELSALIXAdmin3x.varTitleForInvoice <> "" Then
            headerCompanyName &= "~~column size~~200|410|200" & vbNewLine
            headerCompanyName &= "~~alignDef~~L|C|R" & vbNewLine
            headerCompanyName &= "~~font size~~" & WELSALIXAdmin3x.varTitleForInvoiceFont.ToString & "~~font style~~bold" & vbNewLine
            headerCompanyName &= "|" & If(comImgPath <> "", "~~newline~~~~newline~~", "") & WELSALIXAdmin3x.varTitleForInvoice & "|" + vbNewLine
            headerCompanyName &= "~~font size~~default" & vbNewLine
            headerCompanyName &= "~~column size~~200|410|200" & vbNewLine
            headerCompanyName &= "~~alignDef~~L|C|L" & vbNewLine
        End If


        'and company address
        Dim headeraddress As String
        headeraddress = ""
        ' Custom-header path: used when the setting is on and the invoice links to a pos_header
        ' row. Each non-empty header line becomes its own single-cell row, and empty lines are
        ' dropped rather than printed blank. The title block is not written on this path.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And dr_inv("pos_headeruuid").ToString <> "" Then
            Dim b1, b2, b3, b4, b5 As String
            b1 = ""
            b2 = ""
            b3 = ""
            b4 = ""
            b5 = ""
            If dr_inv("pos_line1").ToString <> "" Then
                b1 = dr_inv("pos_line1").ToString & "|" & vbNewLine
            End If
            If dr_inv("pos_line2").ToString <> "" Then
                b2 = dr_inv("pos_line2").ToString & "|" & vbNewLine
            End If
            If dr_inv("pos_line3").ToString <> "" Then
                b3 = dr_inv("pos_line3").ToString & "|" & vbNewLine
            End If
            If dr_inv("pos_line4").ToString <> "" Then
                b4 = dr_inv("pos_line4").ToString & "|" & vbNewLine
            End If
            If dr_inv("pos_line5").ToString <> "" Then
                b5 = dr_inv("pos_line5").ToString & "|" & vbNewLine
            End If
            rptstring &= b1 & b2 & b3 & b4 & b5  'then address
        Else
            If WELSALIXAdmin3x.varReceiptHeaderCustom Then
                Dim custHead As String
                custHead = ""
                custHead &= "~~imgpathstart~~" & comImgPath & "~~imgpathend~~|"
                rptstring &= headerCompanyName & vbNewLine
                rptstring &= "~~column size~~200|410|200" & vbNewLine

                rptstring &= "~~alignDef~~L|C|L" & vbNewLine

                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    custHead &= WELSALIXAdmin3x.varReceiptHeader1 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    custHead &= WELSALIXAdmin3x.varReceiptHeader2 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    custHead &= WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    custHead &= WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    custHead &= WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    custHead &= WELSALIXAdmin3x.varReceiptHeader6
                End If
                custHead &= "|" & vbNewLine
                rptstring &= custHead
            Else
                rptstring &= headerCompanyName & vbNewLine

                rptstring &= "~~column size~~200|410|200" & vbNewLine
                rptstring &= "~~alignDef~~L|C|L" & vbNewLine
                ' Default header: the company address from WELSALIX3x.headeraddr goes in the
                ' centre column, between two empty cells.
                rptstring &= "|" & WELSALIX3x.headeraddr & "|" & vbNewLine
            End If

        End If


        rptstring &= "~~font size~~default" & vbNewLine
        ' Seven columns for the info block: label, colon and value on the left, a 295-wide gap,
        ' then label, colon and value on the right. The left group is written after the contact
        ' fields and opens the gap cell. The right group, written after the vehicle fields, closes
        ' the gap cell, so both groups share one row.
        rptstring = rptstring & "~~column size~~100|5|150|295|150|5|110" & vbNewLine
        rptstring = rptstring & "~~alignDef~~L|C|L|C|L|C|L" & vbNewLine

        Dim dr_rcv As SqlDataReader
        Dim dr2 As SqlDataReader
        ' Service person code, salesperson code, and vehicle and vehicle-document fields for the
        ' invoice. Because of the left joins, an invoice with no vehicle document still returns a
        ' row, with empty vehicle columns.
        agt_cmd.CommandText = "Select i.invoiceno,v.*,servPers.usercode as serviceperson,salesPers.usercode as saleperson, vd.mileage as doc_mileage, Coalesce(vd.next_serv_date, '') as next_serv_date, vd.next_serv_remark FROM invoice i LEFT JOIN customer c ON c.customeruuid = i.customeruuid LEFT JOIN customer_address ca ON ca.custaddruuid = i.custaddruuid LEFT JOIN currencies cu ON cu.currencies_uuid = i.currencyuuid LEFT JOIN vehicle_doc vd ON vd.refuuid = i.invoiceuuid LEFT JOIN vehicle v ON v.vhcuuid = vd.vhcuuid LEFT JOIN admin servPers ON servPers.adminuuid = i.servpersonuuid LEFT JOIN admin salesPers ON salesPers.adminuuid = i.salespersonuuid WHERE i.invoiceuuid =@invoiceuuid and i.companyid=@companyid"
        agt_cmd.Parameters.AddWithValue("@invoiceuuid", invoiceuuid)
        agt_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        dr_rcv = agt_cmd.ExecuteReader

        ' dr_rcv is read once and closed after the vehicle fields, before agt_cmd opens its next
        ' reader.
        dr_rcv.Read()

        Dim attPIC As String
        attPIC = ""
        Dim attPICTitle As String
        attPICTitle = ""

        Dim attHP As String
        attHP = ""
        Dim attHPTitle As String
        attHPTitle = ""

        Dim att_PrepaidCreditAmount As String
        att_PrepaidCreditAmount = ""
        Dim att_PrepaidCreditTitle As String
        att_PrepaidCreditTitle = ""

        Dim attAddr As String
        attAddr = ""
        Dim attAddrTitle As String
        attAddrTitle = ""

        Dim labelList As String
        labelList = ""

        Dim strCompList As String
        strCompList = ""

        Dim valueList As String
        valueList = ""

        'service person
        Dim spTitle, servPerson As String
        ' Each optional field appends one entry to each of three parallel strings: labels, colons
        ' and values. Every entry ends in ~~newline~~, which keeps the three cells row-aligned. A
        ' field whose value is empty adds nothing to any of the three.
        spTitle = "Service By"
        servPerson = dr_rcv("serviceperson").ToString
        If servPerson <> "" Then
            labelList = labelList & spTitle & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList += servPerson & "~~newline~~"
        End If

        'agent
        Dim salesTitle As String
        Dim salesPerson As String
        salesTitle = "Sales By"
        salesPerson = dr_rcv("saleperson").ToString
        If salesPerson <> "" Then
            labelList = labelList & salesTitle & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList += salesPerson & "~~newline~~"
        End If

        ' The customer name is listed when this setting is on and the name is non-empty. The
        ' prepaid-credit title and amount are set only when that setting is also on and the
        ' balance from contact_dll is above zero. Val turns non-numeric text into 0, so such a
        ' balance counts as none.
        If WELSALIXAdmin3x.varReceiptContactName Then
            If comname <> "" Then
                attPICTitle = "Customer"
                attPIC = dr_inv("comname").ToString
                labelList = labelList & attPICTitle & "~~newline~~"
                strCompList = strCompList & ":~~newline~~"
                valueList += attPIC & "~~newline~~"
                If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                    Dim cbal As String = contact_dll.getMemberCreditBalance(cuuid)
                    If Val(cbal) > 0 Then
                        att_PrepaidCreditTitle = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                        att_PrepaidCreditAmount = cbal
                    End If

                End If
            End If
        End If


        If WELSALIXAdmin3x.varReceiptContactPIC Then
            If contactPerson <> "" Then

                labelList = labelList & "Contact Person" & "~~newline~~"
                strCompList = strCompList & ":~~newline~~"
                valueList += dr_inv("contact_person").ToString & "~~newline~~"
            End If
        End If

        Dim attHPnum As String
        attHPnum = ""
        Dim attHPnumTitle As String
        attHPnumTitle = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
            If phoneNo <> "" Then
                attHPnum = phoneNo
                attHPnumTitle = "Phone"
                labelList = labelList & attHPnumTitle & "~~newline~~"
                strCompList = strCompList & ":~~newline~~"
                valueList += attHPnum & "~~newline~~"
            End If
        End If

        Dim attEmailaddd, attEmailTitled As String
        attEmailaddd = ""
        attEmailTitled = ""
        If WELSALIXAdmin3x.varReceiptContactEmail Then
            If email <> "" Then
                attEmailaddd = email
                attEmailTitled = "Email"
                labelList = labelList & attEmailTitled & "~~newline~~"
                strCompList = strCompList & ":~~newline~~"
                valueList += attEmailaddd & "~~newline~~"
            End If
        End If

        ' The address comes from contact_dll, not from the invoice row. Its line breaks become
        ' ~~newline~~ markers so the address stays inside one cell. Each of the three lists gets
        ' three extra ~~newline~~ markers after the entry. An address that is only whitespace is
        ' skipped because of Trim.
        If WELSALIXAdmin3x.varReceiptContactAddress Then
            attAddr = contact_dll.getAddress(cuuid)
            attAddr = attAddr.Replace(vbNewLine, "~~newline~~")
            Dim addrr As String = attAddr
            If Trim(attAddr) <> "" Then
                attAddrTitle = "Address"
                labelList = labelList & attAddrTitle & "~~newline~~~~newline~~~~newline~~"
                strCompList = strCompList & ":~~newline~~~~newline~~~~newline~~"
                valueList += attAddr & "~~newline~~~~newline~~~~newline~~"
            End If

        End If
        rptstring &= labelList & "|" & strCompList & "|" & valueList & "|"

        Dim ddate As Date

        ' If the invoice date text does not parse, TryParse leaves ddate at its default value
        ' instead of throwing.
        Try
            DateTime.TryParse(dr_inv("invoicedate").ToString, ddate)
        Catch ex As Exception
            ddate = DateTime.Now
        End Try

        'fetch third block
        labelList = "Date~~newline~~"
        strCompList = ":~~newline~~"
        valueList = ddate.ToString("dd-MMM-yyyy") & "~~newline~~"

        Dim attnumTitle, attnum As String

        attnumTitle = "Invoice No."
        attnum = dr_rcv("invoiceno").ToString
        If attnum <> "" Then
            labelList = labelList & attnumTitle & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList = valueList & attnum & "~~newline~~"
        End If

        Dim attRTitle, Attrn As String

        attRTitle = "Plate No."
        Attrn = dr_rcv("regno").ToString
        If Attrn <> "" Then
            labelList = labelList & attRTitle & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList = valueList & Attrn & "~~newline~~"
        End If

        Dim attEn, attCs As String
        attEn = "Mileage"
        attCs = dr_rcv("doc_mileage").ToString
        ' Mileage is shown only when it is non-empty and its Val is above zero. For example,
        ' "12500" is shown, while "0" or non-numeric text is skipped.
        If attCs <> "" And Val(attCs) > 0 Then
            labelList = labelList & attEn & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList = valueList & attCs & "~~newline~~"
        End If

        Dim attEngin, attEn_no As String

        attEngin = "Engine No."
        attEn_no = dr_rcv("engine_no").ToString
        If attEn_no <> "" Then
            labelList = labelList & attEngin & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList = valueList & attEn_no & "~~newline~~"
        End If

        Dim attChas, attCha_no As String
        attChas = "Chassis No."
        attCha_no = dr_rcv("chassis_no").ToString
        If attCha_no <> "" Then
            labelList = labelList & attChas & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList = valueList & attCha_no & "~~newline~~"
        End If

        Dim nextServTitle As String
        nextServTitle = "Next Service Date"
        ' The query turns a null next_serv_date into '', which SQL Server converts to 1900-01-01
        ' for a datetime. The year > 2010 test therefore hides both missing and old dates.
        Dim attNs As Date = dr_rcv("next_serv_date")
        If attNs.Year > 2010 Then
            labelList = labelList & nextServTitle & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList = valueList & attNs.ToString("dd-MMM-yyyy") & "~~newline~~"
        End If

        Dim nextServRemarkTitle As String = "Next Service Remark"
        Dim nextServRemark As String = dr_rcv("next_serv_remark").ToString
        If nextServRemark <> "" Then
            labelList = labelList & nextServRemarkTitle & "~~newline~~"
            strCompList = strCompList & ":~~newline~~"
            valueList = valueList & nextServRemark & "~~newline~~"
        End If

        ' Closing dr_rcv here frees agt_cmd's connection for the item-detail reader.
        dr_rcv.Close()

        rptstring &= "|" & labelList & "|" & strCompList & "|" & valueList & vbNewLine
        'receipt head string end

        rptstring &= " " & vbNewLine


        rptstring &= "~~line~~" & vbNewLine
        rptstring &= "~~column size~~" + vbNewLine


        Dim totUP As Decimal
        totUP = 0
        Dim totDISC As Decimal
        totDISC = 0
        Dim totQP As String
        totQP = ""
        Dim totqty As Decimal
        totqty = 0

        Dim lineList As List(Of String)
        lineList = New List(Of String)

        ' The item array is sized from the counter that uses the dummy suffix, and Dim arr(n)
        ' gives n + 1 slots. Only top-level rows fill slots, in reading order, and IArr is the
        ' next free index.
        Dim itemCount As Integer = tax_cls.getItemCountInInvoiceDetail(invoiceuuid, dummyStatString)
        Dim arrItemDetail(itemCount) As ixlavel.clsTax.itemdetail

        Dim IArr As Integer = 0

        ' Reads detail rows in orderno order and leaves out rows whose offline flag is 3. The
        ' @invoiceuuid parameter already on agt_cmd is reused. serial_ctrl_online is coalesced to
        ' 0, so the integer conversion below gets a number.
        agt_cmd.CommandText = "Select invdtl.invoiceuuid, invdtl.orderno, invdtl.itemdesc, invdtl.itemuuid, invdtl.priceuuid, invdtl.unituuid, invdtl.quantity, invdtl.discount, invdtl.itemcode As dtlitemcode, invdtl.price, invdtl.up_net, invdtl.qtyprice, invdtl.invdtluuid, i.itemcode, Coalesce(invdtl.invoicedetail_parentuuid, '') As invoicedetail_parentuuid, invDtl.itemcost, invDtl.remark, unit.unitname, i.tax_code,taxcode.taxcode,invdtl.tax_type, invdtl.tax_amount, invdtl.discounttype, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From invoicedetail invdtl Left Join inventoryitem i On invdtl.itemuuid = i.itemuuid Left Join unit On invdtl.unituuid = unit.unituuid Left Join taxcode On i.tax_code = taxcode.taxcodeuuid Where invDtl.invoiceuuid =@invoiceuuid and (invdtl.offline is null or invdtl.offline <> 3) order by invDtl.orderno"
        Dim dr03 As SqlClient.SqlDataReader = agt_cmd.ExecuteReader

        rptstring &= "~~font style~~bold" & vbNewLine
        ' The six column titles match the six widths and alignments declared just above, and they
        ' print in bold.
        rptstring &= "~~column size~~60|400|90|90|90|90" & vbNewLine
        rptstring &= "~~alignDef~~L|L|R|R|R|R" & vbNewLine
        rptstring &= "NO|ITEM|QTY|UNIT PRICE|DISC|AMOUNT" & vbNewLine
        rptstring &= "~~font style~~default" & vbNewLine
        rptstring &= "~~line~~" & vbNewLine
        rptstring &= "~~header end~~" & vbNewLine


        Dim oest As Integer = 0
        While dr03.Read

            'variable for reading datareader
            Dim itemuuid As String

            ' Single quotes are stripped from values read from the row before use. service_tp is
            ' the gross line amount before discount: price 50 and quantity 2 give 100.
            itemuuid = dr03("itemuuid").ToString.Replace("'", "")
            Dim dvar As Double = Val(dr03("price").ToString.Replace("'", "")) * Val(dr03("quantity").ToString.Replace("'", ""))
            Dim service_tp As String = dvar.ToString
            Dim service_unit_price As String = dr03("price").ToString.Replace("'", "")
            Dim service_qty As String = dr03("quantity").ToString.Replace("'", "")

            '----items----
            'ItemiCode
            Dim itemcode As String = dr03("itemcode").ToString
            ' When the detail row stores its own item code, that code replaces the inventory
            ' item's code.
            Dim itemcodes As String = dr03("dtlitemcode").ToString
            If itemcodes <> "" Then
                itemcode = itemcodes
            End If

            'Description
            Dim itemdesc As String
            itemdesc = dr03("itemdesc").ToString.Replace("'", "")

            'datareader for unit 
            'and description
            Dim remarkParts As String() = dr03("remark").Split(New String() {"**serial**"}, StringSplitOptions.None)
            Dim unitDesc As String = remarkParts(0).ToString.Replace("'", "")

            Dim itemmulti_desc As String
            itemmulti_desc = ""

            Dim itemdisc_amt As String
            itemdisc_amt = "0"

            Dim itemdisc_perc As String
            itemdisc_perc = "0"

            ' The discount is turned into both a percentage and a line amount. Amount type:
            ' discount 5 on price 50 with quantity 2 gives 5 / 50 * 100 = 10% and 5 * 2 = 10. Any
            ' other discounttype counts as a percentage: discount 10 on price 50 with quantity 2
            ' gives 10% and 10 / 100 * 50 * 2 = 10.
            If dr03("discounttype").ToString.Replace("'", "") = "Amount" Then
                itemdisc_perc = Val(dr03("discount").ToString.Replace("'", "")) / Val(dr03("price").ToString.Replace("'", "")) * 100
                itemdisc_amt = dr03("discount").ToString.Replace("'", "") * Val(service_qty) 'final amount for discount
            Else
                itemdisc_perc = dr03("discount").ToString.Replace("'", "")
                itemdisc_amt = dr03("discount").ToString.Replace("'", "") / 100 * Val(dr03("price").ToString.Replace("'", "")) * Val(service_qty)
            End If

            Dim unitCode As String
            unitCode = dr03("unitname").ToString.Replace("'", "")

            Dim oItemOpt As String = inventory3x_cls.getItemOptionsInPOSDtl(dr03("invdtluuid").ToString.Replace("'", ""))

            Dim packageItemuuid As String = ""

            Dim invdtluuid As String = dr03("invdtluuid").ToString.Replace("'", "")
            Dim icostuuid As String = ""
            Dim parentUuid As String = dr03("invoicedetail_parentuuid").ToString.Replace("'", "")

            'i put the value for item tax
            Dim tax_amt As Double = Val(dr03("tax_amount").ToString.Replace("'", ""))
            Dim it_tax_type As String = dr03("tax_type").ToString.Replace("'", "")

            'got the tax schem from here
            Dim taxCodeSch As String = dr03("taxcode").ToString.Replace("'", "")

            Dim x_serial_ctrl As Integer
            x_serial_ctrl = CInt(Val(dr03("serial_ctrl_online").ToString.Replace("'", "")))
            Dim it_tax_str As String = ""
            ' lineList gets "itemuuid~~gross~~qty~~discount" for every detail row. This includes
            ' child rows, because the entry is added before the child-row skip below.
            lineList.Add(itemuuid & "~~" & service_tp & "~~" & service_qty & "~~" & itemdisc_amt)

            Dim a_NO As String = ""
            'check if parent is empty then no tree, else got tree
            Dim it_tax_string As String = ""
            ' A child row (one with a parent detail uuid) gets no line number and no itemdetail
            ' slot, so it stays out of the tax_cls totals. With varDtlHideSetDetails on, it is
            ' skipped entirely and not printed. Each top-level row takes the next running number
            ' from oest.
            If parentUuid <> "" Then
                a_NO = ""
                If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                    Continue While
                End If
            Else

                oest = oest + 1
                a_NO = oest.ToString

                Dim unitPriceVal As Double = service_unit_price
                ' The totals use the unit price net of the percentage discount: 50 at 10% gives 50
                ' - 50 * 10 / 100 = 45.
                arrItemDetail(IArr).unitPrice = unitPriceVal - unitPriceVal * itemdisc_perc / 100
                arrItemDetail(IArr).qty = service_qty
                arrItemDetail(IArr).discount_percentage = itemdisc_perc

                ' Tax fields are filled only when the row's tax amount is positive. Untaxed rows
                ' leave them at their defaults.
                If tax_amt > 0 Then

                    it_tax_string = tax_cls.getTaxChargeString(it_tax_type, tax_amt)
                    arrItemDetail(IArr).tax = it_tax_string
                    arrItemDetail(IArr).tax_type = it_tax_type
                End If

                IArr = IArr + 1
            End If
            ' Each printed row's layout text comes from prepareReceiptString_itemDtl_simple and is
            ' followed by a dashed separator row.
            rptstring &= prepareReceiptString_itemDtl_simple(a_NO, invoiceuuid, itemuuid, service_tp, service_unit_price, service_qty, itemcode, itemdesc, unitDesc, itemmulti_desc, itemdisc_amt, unitCode, oItemOpt, totQP, packageItemuuid, invdtluuid, icostuuid, parentUuid, it_tax_string, taxCodeSch, invitem_barcode, x_serial_ctrl, it_tax_str)


            rptstring &= "~~dashline~~" & vbNewLine

            ' Running totals of discount amount, gross amount and quantity over the rows that
            ' reach this point. Hidden child rows are not counted.
            totDISC = totDISC + CDec(Val(itemdisc_amt))
            totUP += Val(service_tp)
            totqty += Val(service_qty)

        End While
        dr03.Close()

        ' The locker list is built only when the setting is on and the invoice has a customer. It
        ' selects locker rows whose end date is null, empty, before 1999, or in a year before
        ' 2010. The current time stands in for a null end date inside the year test. A load error
        ' shows a message box and leaves the table empty, so no locker rows print.
        If WELSALIXAdmin3x.varCustomerLocker And cuuid <> "" Then
            Dim customer_locker_dt As New DataTable
            Dim customer_locker_sel As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            Dim customer_locker_adp As SqlClient.SqlDataAdapter = getAdp(customer_locker_sel)
            customer_locker_adp.SelectCommand.Parameters.AddWithValue("@customeruuid", cuuid)
            Try
                customer_locker_adp.Fill(customer_locker_dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If customer_locker_dt.Rows.Count > 0 Then
                ' Each locker row puts "qty x itemcode" in the second cell, which is the item
                ' column of the six-column table.
                rptstring &= "|List Of Items In Locker||||" & vbNewLine
                For Each customer_locker_row As DataRow In customer_locker_dt.Rows
                    rptstring &= "|" & customer_locker_row.Item("qty").ToString & "x " & customer_locker_row.Item("itemcode").ToString & "||||" & vbNewLine
                Next
            End If
        End If

        rptstring &= "~~dashline~~" & vbNewLine

        ' Everything from here to ~~pagefooter_end~~ belongs to the page-footer section.
        rptstring &= "~~pagefooter_start~~" & vbNewLine


        'dr2.read for pos datareader
        agt_cmd.CommandText = "Select ordtl.ordtluuid, ordtl.oruuid, ordtl.invoiceuuid, ordtl.invoiceno, ordtl.amount, ordtl.remark, ordtl.datecreation, ordtl.insertbyuuid, ordtl.companyid From officialreceiptdetail ordtl Where ordtl.invoiceuuid =@invoiceuuid"
        dr2 = agt_cmd.ExecuteReader

        rptstring &= "~~line~~" & vbNewLine
        Dim paid_am As Double
        ' The paid amount and extra discount come from the still-open invoice reader. Val turns an
        ' empty value into 0.
        paid_am = CDec(Val(dr_inv("paidamount").ToString.Replace("'", "")))
        Dim extra_disc As Double
        extra_disc = CDec(Val(dr_inv("extra_disc").ToString.Replace("'", "")))

        Dim totalUp As Double
        Dim totalItm As Double
        Dim totalItem As Double

        ' Totals come from tax_cls over the array of top-level rows. totalUp is the grand total
        ' before extra discount, totalItm is the item total, and totalItem is the grand total less
        ' the extra discount.
        totalUp = tax_cls.getGrandTotalBeforeExtraDiscount(arrItemDetail)
        totalItm = tax_cls.getTotalItem(arrItemDetail)
        totalItem = tax_cls.getGrandTotalBeforeExtraDiscount(arrItemDetail) - extra_disc
        'compute tax, srvchg
        Dim tdd As String
        tdd = ""
        Dim zz_tax As Double = 0

        Dim z_Servicechg As String
        ' The service-charge text is built from the invoice's surcharge type and value. It is
        ' passed to srvc_add and to the tax calculation, and can be shown in the footer label.
        z_Servicechg = tax_cls.getServiceChargeString(dr_inv("surchargetype").ToString, dr_inv("surcharge").ToString)

        Dim totSrvc As Double
        Dim roundedTotal As Decimal

        totSrvc = srvc_add(totalItem, tdd, z_Servicechg)

        Dim z_tax, z2_tax As Double
        z2_tax = 0
        z_tax = 0

        ' Both tax calls receive zz_tax and the extra discount. tdd is formatted from zz_tax only
        ' after these calls, so the service-charge row shows zz_tax's value at that point.
        z_tax = tax_cls.getTotalValueInclusiveTaxAndSrvc(arrItemDetail, totalItm, extra_disc, zz_tax, z_Servicechg, "Percentage")
        z2_tax = tax_cls.getTotalValueTaxed(arrItemDetail, totalItm, extra_disc, zz_tax, WELSALIXAdmin3x.varTaxAmount)

        tdd = zz_tax.ToString("0.00")

        rptstring &= "~~line~~" & vbNewLine
        rptstring &= "~~column size~~|100" & vbNewLine
        rptstring &= "~~alignDef~~R|R" & vbNewLine

        ' The Grand Total row prints totalUp, which is before the extra discount is taken off.
        rptstring &= "Grand Total|" & totalUp.ToString("0.00") & vbNewLine

        ' Keeps the extra-discount percentage below from dividing by zero.
        If totalItm = 0 Then
            totalItm = 1
        End If


        If WELSALIXAdmin3x.varFooterExtraDisc Then
            ' The extra discount is shown as a percentage of the item total, rounded away from
            ' zero to the configured number of decimals. Example: 5 on a total of 200 gives 2.5,
            ' printed as 2.50.
            rptstring &= "Extra Disc (" & Math.Round(extra_disc / totalItm * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|" & extra_disc.ToString("0.00") & vbNewLine
        End If

        If tdd <> "" Then
            If WELSALIXAdmin3x.varFooterSrvc Then
                ' When the description setting is on, the service-charge label is followed by the
                ' service-charge text in brackets.
                rptstring &= "" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & z_Servicechg & ")", "") & "|" & tdd & vbNewLine
            End If
        End If

        If WELSALIXAdmin3x.varFooterTax Then
            Dim ddt As String
            ddt = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then
                ddt = tax_cls.getTaxDescString(arrItemDetail)
                If ddt <> "" Then
                    ' The rate shown is z2_tax as a percentage of z_tax, rounded to one decimal.
                    ' Example: 6 of 100 gives 6.0, printed as 6.00%.
                    ddt = "(" + ddt + " " + Math.Round(z2_tax / z_tax * 100, 1).ToString("0.00") + "%" + ")"
                End If
            End If


            rptstring &= "" + WELSALIXAdmin3x.varTaxLabel + ddt + "|" + z2_tax.ToString("0.00") + vbNewLine
        End If

        ' The payable total is z_tax + z2_tax passed through roundup with a 0.05 step. With the
        ' setting on, the Rounding row prints the difference only when it is non-zero. Example: if
        ' roundup gives 106.05 for 106.03, the row prints 0.02.
        roundedTotal = roundup(z_tax + z2_tax, 0.05)
        If WELSALIXAdmin3x.varFooterRoundUp Then
            Dim roundDiff As Double = roundedTotal - z_tax - z2_tax

            If roundDiff <> 0 Then
                rptstring &= "Rounding|" + roundDiff.ToString("0.00") + vbNewLine
            End If
        End If
        If WELSALIXAdmin3x.varFooterNett Then
            ' The amount in words is converted from the rounded total, re-read from its
            ' two-decimal text. " only" is appended when the text is non-empty, and the result
            ' prints left-aligned between two lines under the nett total row.
            Dim inNettAso As Double = Val(roundedTotal.ToString("0.00"))
            Dim myAm As New Converter(inNettAso, Converter.ConvertStyle.English)
            Dim sReturnedText As String = myAm.Convert()

            If sReturnedText <> "" Then
                sReturnedText = sReturnedText + " only"
            End If

            rptstring &= WELSALIXAdmin3x.varTextNett & "|" + roundedTotal.ToString("0.00") + vbNewLine
            rptstring &= "~~line~~" & vbNewLine
            rptstring &= "~~alignDef~~L|R" + vbNewLine
            rptstring &= sReturnedText & "|" & vbNewLine
            rptstring &= "~~line~~" & vbNewLine

        End If


        Dim salPerson As String
        salPerson = ""
        salPerson &= "~~column size~~|1|1" + vbNewLine
        salPerson &= "~~alignDef~~L|L|L" + vbNewLine
        ' totQP is printed only when it is non-empty, after a blank row and a three-column layout
        ' with two 1-wide columns.
        If totQP <> "" Then
            rptstring &= " " & vbNewLine
            rptstring &= salPerson
            rptstring &= totQP & vbNewLine

        End If


        rptstring &= " " & vbNewLine
        ' In the configured footer text, each LF is replaced by the platform newline before it is
        ' added to the layout.
        If WELSALIXAdmin3x.varFooterAtPrintInvoice Then

            rptstring &= salPerson + vbNewLine
            rptstring &= WELSALIXAdmin3x.varInvoicePrinterFooter.Replace(vbLf, vbNewLine) & vbNewLine
        End If


        rptstring &= "~~column size~~1|400|400|1" & vbNewLine
        rptstring &= "~~alignDef~~L|L|L|L" & vbNewLine
        ' The remark's lines are joined with ~~newline~~ so the whole remark sits in one cell of
        ' the second, 400-wide column. Example: "A", CRLF, "B" becomes A~~newline~~B.
        If invRemark <> "" Then
            rptstring &= "|Remark:||" & vbNewLine
            Dim remark As String
            remark = ""
            Dim remarkSource As String = invRemark
            Dim remarkLines As String() = remarkSource.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            For lineIdx As Integer = 0 To remarkLines.Count - 1
                If remark = "" Then
                    remark = remarkLines(lineIdx)
                Else
                    remark = remark & "~~newline~~" & remarkLines(lineIdx)
                End If
            Next
            rptstring &= "|" & remark & "||" & vbNewLine
        End If
        '2cols part

        rptstring &= "~~column size~~|" & vbNewLine
        ' Two centred columns make the signature block. "RECEIVED BY" goes on the left and
        ' headeraddr on the right, followed by three blank rows, the signature lines, and the
        ' captions at font size 8.
        rptstring &= "~~alignDef~~C|C" & vbNewLine
        rptstring &= " " & vbNewLine
        rptstring &= "RECEIVED BY |" + WELSALIX3x.headeraddr & vbNewLine
        rptstring &= " " & vbNewLine
        rptstring &= " " & vbNewLine
        rptstring &= " " & vbNewLine
        rptstring &= "_______________________________|_______________________________" & vbNewLine
        rptstring &= "~~font size~~8 ~~font style~~default " & vbNewLine
        rptstring &= "COMPANY CHOP & SIGNATURE | (AUTHORISED SIGNATURE)" & vbNewLine


        rptstring &= "~~pagefooter_end~~" & vbNewLine


        ' The invoice reader is closed only now because footer values were read from it. Both
        ' connections are closed after it.
        dr_inv.Close()
        svr.Connection.Close()
        agt_cmd.Connection.Close()


        Return rptstring
    End Function

End Class
