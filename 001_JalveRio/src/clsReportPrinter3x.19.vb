' Builds the A4 receipt for one POS transaction as a text stream of pipe-separated cells and
' ~~...~~ layout directives. It draws on the transaction, its customer, item lines and payments,
' and on the settings held on WELSALIXAdmin3x. The single method works top to bottom: first the
' header block (logo, title, shop address, customer contact, receipt facts), then the item table,
' the totals and payment footer, and finally a tax summary and page footer. Item rows are rendered
' by prepareReceiptString_itemDtl_8, while the same loop fills an itemL array that the tax_cls
' helpers later turn into totals and per-tax-code summaries. One shared command runs three readers
' in turn, so each must be closed before the next query; lookups made while a reader is open get
' their own connection from getCmd.
Imports System.IO
Imports System.Text
Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns "" for an empty posuuid; otherwise it returns the finished markup. When dummy is
    ''' True, every table name built with da gets the _dummy suffix (pos_dummy, pos_payment_dummy,
    ''' posdetail_dummy), so the same layout is produced from those tables. pos_payment_hist,
    ''' customer and the other joined tables are never suffixed.
    ''' </summary>
    Public Function prepareReceiptA4layout8(rpt_type As rptType_selection, posuuid As String, dummy As Boolean) As String
        ' da is appended directly to table names in the header, item, category and payment
        ' queries, and passed to getItemCountInPOSDetail so the item count comes from the same
        ' table set.
        Dim da As String = ""
        If dummy Then
            da = "_dummy"
        End If
        ' Returns before any cache lookup or connection is opened, so an empty id yields an empty
        ' receipt instead of queries for ''.
        If posuuid = "" Then Return ""
        ' Doubles single quotes so the id stays inside the quoted literal of every concatenated
        ' query below; the unmodified posuuid is what the helper calls receive.
        Dim sqlPosuuid As String = posuuid.Replace("'", "''")
        ' Item options and barcodes are loaded once here and handed to every item row, so the
        ' per-row helpers look them up in these tables instead of querying once per line.
        Dim dtDocOption As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dtInventoryBarcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dtGoodsExchange As New DataTable
        ' Goods-exchange data is loaded only when that detail setting is on; otherwise Nothing is
        ' handed to getGoodsExchangeInPOSDtlFromDT for every row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dtGoodsExchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dtGoodsExchange = Nothing
        End If

        Dim html As String

        Dim rvCompName As String
        Dim rvAddress As String
        Dim rvOffice_no As String
        Dim rvEmail As String

        Dim rvTransNo As String
        Dim rvPostDate As String
        Dim rvPersonID As String
        Dim rvTotal As Double
        Dim rvPaymentType As String
        Dim rvGST As String
        Dim rvpickupDate As String
        Dim rvPickupDateLabel As String
        Dim rvPickupDoneDate As String
        Dim rvPickupDoneDateLabel As String
        Dim rvWarrantyDate As String
        Dim rvWarrantyDateLabel As String
        Dim rvWarrantyDateLabel2 As String
        Dim rvWarrantyDateValue2 As String
        Dim rvServiceDate As String
        Dim rvServiceDateLabel As String
        Dim rvServiceDateLabel2 As String
        Dim rvServiceDateValue2 As String
        Dim rvCustomerUUID As String
        Dim rvStatus As String
        Dim rvRemark As String
        Dim rvPicName As String
        Dim rvPicAddress As String
        Dim rvTerm As String

        'Company Header

        Dim sql As String

        ' cmd and its connection are reused for the header, item, category and payment queries,
        ' and the connection stays open until the end of the method.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        html = ""

        ' Header query: one pos row joined to customer, payment, payment type, layout, custom POS
        ' header and customer terms. The pos_payment join can return one row per payment, but only
        ' the first row read below feeds the header fields.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic,c.gstno, ct.verbal,c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.remark,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & da & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & da & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid ='" & sqlPosuuid & "' and p.companyid=" & WELSALIX3x.companyid
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' Read is called once and its result is not checked; every dr(...) lookup up to the
        ' dr.Close after the header uses this first row.
        dr.Read()
        rvPersonID = dr("personid").ToString
        rvTransNo = dr("transno").ToString
        ' transdate is formatted with the configured date pattern plus a 12-hour time and an AM/PM
        ' designator. For example, a pattern of dd/MM/yyyy gives day/month/year followed by
        ' hh:mm:ss and AM or PM.
        rvPostDate = Date.Parse(CStr(dr("transdate"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' The payment type comes from runningReceipt3x, not from the t.payment_type column of the
        ' query. This value drives the allowance, room, card, voucher, tendered, None and change
        ' branches below.
        rvPaymentType = runningReceipt3x.getPaymenttype(posuuid)
        rvCompName = dr("comname").ToString
        rvPicName = dr("contact_person").ToString
        rvOffice_no = dr("office_no").ToString
        rvEmail = dr("email").ToString
        rvGST = dr("gstno").ToString
        rvStatus = dr("status").ToString
        rvCustomerUUID = dr("customeruuid").ToString
        rvTerm = dr("verbal").ToString
        rvRemark = dr("remark").ToString

        'pickup date
        rvpickupDate = ""
        ' These values start empty, so a disabled setting, an unparsable date or a swallowed
        ' exception leaves the label and value blank.
        rvPickupDateLabel = ""
        rvPickupDoneDate = ""
        rvPickupDoneDateLabel = ""
        ' When duedate is empty or not a date, Date.TryParse leaves pickupDate at its default of
        ' year 1, so the year > 2010 test rejects both cases. Only a date after 2010 sets the
        ' value and label, and only then is the done date checked the same way. Any exception is
        ' swallowed, keeping whatever was assigned before it.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim pickupDate As Date
                Date.TryParse(dr("duedate").ToString, pickupDate)
                If dr("duedate").ToString <> "" And pickupDate.Year > Val("2010") Then
                    rvpickupDate = pickupDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    rvPickupDateLabel = "Pickup Date: "
                    Dim pickupDoneDate As Date
                    Date.TryParse(dr("pickup_donedate").ToString, pickupDoneDate)
                    If dr("pickup_donedate").ToString <> "" And pickupDoneDate.Year > Val("2010") Then
                        rvPickupDoneDate = pickupDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        rvPickupDoneDateLabel = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        'warranty date
        rvWarrantyDate = ""
        rvWarrantyDateLabel = ""
        rvWarrantyDateValue2 = ""
        rvWarrantyDateLabel2 = ""
        ' Warranty dates follow the pickup pattern: the start date must parse to a year after 2010
        ' before warranty_donedate is considered, and that value is labelled Warranty End.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim warrantyDate As Date
                Date.TryParse(dr("warrantydate").ToString, warrantyDate)
                If dr("warrantydate").ToString <> "" And warrantyDate.Year > Val("2010") Then
                    rvWarrantyDate = warrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    rvWarrantyDateLabel = "Warranty Date: "
                    Dim warrantyDoneDate As Date
                    Date.TryParse(dr("warranty_donedate").ToString, warrantyDoneDate)
                    If dr("warranty_donedate").ToString <> "" And warrantyDoneDate.Year > Val("2010") Then
                        rvWarrantyDateValue2 = warrantyDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        rvWarrantyDateLabel2 = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        'service date
        rvServiceDate = ""
        rvServiceDateLabel = ""
        rvServiceDateValue2 = ""
        rvServiceDateLabel2 = ""
        ' Service dates use the same two-step check as pickup and warranty, with service_donedate
        ' as the second value.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim serviceDate As Date
                Date.TryParse(dr("servicedate").ToString, serviceDate)
                If dr("servicedate").ToString <> "" And serviceDate.Year > Val("2010") Then
                    rvServiceDate = serviceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    rvServiceDateLabel = "Service Date: "
                    Dim serviceDoneDate As Date
                    Date.TryParse(dr("service_donedate").ToString, serviceDoneDate)
                    If dr("service_donedate").ToString <> "" And serviceDoneDate.Year > Val("2010") Then
                        rvServiceDateValue2 = serviceDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        rvServiceDateLabel2 = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        '------Header----------
        html += " " & vbNewLine
        ' ~~header start~~ opens the header block. That block ends with the ~~header end~~ marker
        ' written just before the item rows begin.
        html += "~~header start~~" & vbNewLine   'start of header information 

        'init margin info 
        html = html & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
        ' Margins come straight from the A4 printer settings and are written before any content.
        html = html & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine
        'init receipt logo 
        If WELSALIXAdmin3x.varReceiptImageCustom Or WELSALIXAdmin3x.varUseBothImage Then
            ' The corporate-logo directive is emitted when either the custom-image or the
            ' both-images setting is on. A file path for the logo is only written by the logostr
            ' block further down.
            html += "~~corporate logo~~" & vbNewLine  'handling for corporate logo
        End If

        'init receipt no in barcode format 
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            ' The receipt number is wrapped in barcode markers; for example, transno R001 becomes
            ' ~~barcode_start~~R001~~barcode_end~~.
            html = html & "~~barcode_start~~" & rvTransNo & "~~barcode_end~~" & vbNewLine
        End If

        Dim logostr As String = ""
        ' With both images enabled, the image is chosen in this order. First, the POS header's
        ' image, when custom headers are on and that file exists under
        ' generalImgPath\custom_header. Otherwise, receiptLogoNew.jpg in My.Settings.fileLoc, when
        ' custom headers are off and that file exists. If neither holds, path stays empty and no
        ' logo cells are written.
        If WELSALIXAdmin3x.varUseBothImage Then
            Dim path As String = ""

            If WELSALIXAdmin3x.varUseHeaderCustom And dr("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & dr("imagepath").ToString) Then
                    path = generalImgPath & "\custom_header\" & dr("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                path = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If path <> "" Then
                ' The logo column width is varA4LogoSize plus 250; the trailing | closes the logo
                ' cell so the image path sits in its own row.
                logostr = logostr & "~~column size~~" & (WELSALIXAdmin3x.varA4LogoSize + 250) & "|" & vbNewLine
                logostr = logostr & "~~imgpathstart~~" & path & "~~imgpathend~~|" & vbNewLine
            End If
        End If

        Dim titlestr As String = ""

        ' The title block, and with it logostr, is only written when an A4 title is configured, so
        ' an empty title drops the logo cells too. The block switches to bold at the title font
        ' size, places the title in the second column, restores the default font, and leaves a
        ' four-column layout for the address block.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            titlestr += logostr
            titlestr += "~~column size~~470|350" & vbNewLine
            titlestr += "~~alignDef~~|L" & vbNewLine
            titlestr = titlestr & "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbNewLine
            titlestr = titlestr & "|" & WELSALIXAdmin3x.varTitleForA4 & vbNewLine
            titlestr += "~~font size~~default~~font style~~default" & vbNewLine
            titlestr += "~~column size~~400|70|150|200" & vbNewLine
            titlestr += "~~alignDef~~L|C|L|L" & vbNewLine
        End If

        'init receipt header 
        html = html & titlestr & vbNewLine

        Dim headeraddrstr As String = ""
        '3x header 
        Dim rvComName As String = ""
        ' The shop address source is chosen by first match. First come the custom POS header lines
        ' linked to this transaction. Next come the global receipt header lines, when custom
        ' receipt headers are on and either the global flag is set or the A4 header is off. Then
        ' come the A4 header lines, and finally WELSALIX3x.headeraddr. Within each line set, empty
        ' lines are skipped and every kept line ends with ~~newline~~.
        If WELSALIXAdmin3x.varUseHeaderCustom And dr("pos_headeruuid").ToString <> "" Then
            Dim pos_header As String = ""
            If dr("pos_line1").ToString <> "" Then
                pos_header = pos_header & dr("pos_line1").ToString & "~~newline~~"
            End If
            If dr("pos_line2").ToString <> "" Then
                pos_header = pos_header & dr("pos_line2").ToString & "~~newline~~"
            End If

            If dr("pos_line3").ToString <> "" Then
                pos_header = pos_header & dr("pos_line3").ToString & "~~newline~~"
            End If

            If dr("pos_line4").ToString <> "" Then
                pos_header = pos_header & dr("pos_line4").ToString & "~~newline~~"
            End If

            If dr("pos_line5").ToString <> "" Then
                pos_header = pos_header & dr("pos_line5").ToString & "~~newline~~"
            End If

            If dr("pos_line6").ToString <> "" Then
                pos_header = pos_header & dr("pos_line6").ToString & "~~newline~~"
            End If

            ' A non-empty receipt label on the POS header replaces rvComName, which otherwise
            ' stays an empty string.
            If dr("pos_receipt_label").ToString <> "" Then
                rvComName = dr("pos_receipt_label").ToString
            End If
            headeraddrstr += pos_header
        Else
            If (WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.varA4UseHeader)) Then
                Dim receipt_header As String = ""

                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    ' Only the first two header lines substitute %receiptno with the transaction
                    ' number; for example, "Invoice %receiptno" becomes "Invoice R001". The third
                    ' to sixth lines are copied as they are.
                    receipt_header += (WELSALIXAdmin3x.varReceiptHeader1).Replace("%receiptno", rvTransNo) + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    receipt_header += (WELSALIXAdmin3x.varReceiptHeader2).Replace("%receiptno", rvTransNo) + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    receipt_header += WELSALIXAdmin3x.varReceiptHeader3 + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    receipt_header += WELSALIXAdmin3x.varReceiptHeader4 + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    receipt_header += WELSALIXAdmin3x.varReceiptHeader5 + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    receipt_header += WELSALIXAdmin3x.varReceiptHeader6 + "~~newline~~"
                End If

                headeraddrstr += receipt_header
                '---------
            ElseIf WELSALIXAdmin3x.varA4UseHeader Then
                Dim receipt_header As String = ""

                If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                    receipt_header += (WELSALIXAdmin3x.varA4ReceiptHeader1).Replace("%receiptno", rvTransNo) + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                    receipt_header += (WELSALIXAdmin3x.varA4ReceiptHeader2).Replace("%receiptno", rvTransNo) + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                    receipt_header += WELSALIXAdmin3x.varA4ReceiptHeader3 + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                    receipt_header += WELSALIXAdmin3x.varA4ReceiptHeader4 + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                    receipt_header += WELSALIXAdmin3x.varA4ReceiptHeader5 + "~~newline~~"
                End If

                If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                    receipt_header += WELSALIXAdmin3x.varA4ReceiptHeader6 + "~~newline~~"
                End If

                headeraddrstr += receipt_header
            Else
                headeraddrstr += WELSALIX3x.headeraddr
            End If
        End If

        ' Each label/value pair below stays empty unless its setting is on and its source value is
        ' non-empty. The contact block later prints a row only when a pair is non-empty.
        Dim headercontactstr As String = ""
        Dim headercontactname As String = ""
        Dim datestr As String = ""

        Dim redeemAmountStr As String = ""
        Dim redeemTextStr As String = ""

        Dim prepaidCreditAmountStr As String = ""
        Dim prepaidCreditTextStr As String = ""

        rvPicAddress = ""
        Dim addresstextstr As String = ""
        ' The customer name section needs both the contact-name setting and a comname on the
        ' header row. datestr holds the label (varContactLabel, or Contact when that is empty) and
        ' headercontactname holds the name.
        If WELSALIXAdmin3x.varReceiptContactName Then
            If rvCompName <> "" Then
                datestr = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                headercontactname = dr("comname").ToString
                '----------varHeaderRedeemPoint--------
                Dim cuuid As String = contact_dll.selectContactbyname_returnuuid(dr("comname").ToString)

                ' The redeem balance is fetched for the contact uuid that contact_dll finds by
                ' customer name, not for rvCustomerUUID. It is shown only when Val of the returned
                ' text is above zero.
                If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                    Dim totalRedeemBalance As String = contact_dll.getMemberRedeemBalance(cuuid)
                    If Val(totalRedeemBalance) > 0 Then
                        redeemTextStr = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                        redeemAmountStr = totalRedeemBalance
                    End If
                End If

                '----------varHeaderPrepaidCredit--------
                If WELSALIXAdmin3x.varHeaderPrepaidCredit Then

                    ' The prepaid credit balance is fetched for this receipt's posuuid and, like
                    ' the redeem balance, shown only when it is positive.
                    Dim mdes As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                    If Val(mdes) > 0 Then
                        prepaidCreditTextStr = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                        prepaidCreditAmountStr = mdes
                    End If
                End If
            End If
        End If
        ' The person-in-charge name is appended after the customer name, with a ~~newline~~
        ' separator only when a name is already present. For example, comname ABC plus a contact
        ' person gives ABC~~newline~~ followed by that person's name.
        If WELSALIXAdmin3x.varReceiptContactPIC Then
            If rvPicName <> "" Then
                If headercontactname <> "" Then
                    datestr += "~~newline~~"
                    headercontactname += "~~newline~~"
                End If
                datestr += "Name: "
                headercontactname += dr("contact_person").ToString
            End If
        End If
        '------Company Info----------------------------------
        If WELSALIXAdmin3x.varReceiptContactAddress Then
            ' The address comes from contact_dll for rvCustomerUUID. Line breaks become
            ' ~~newline~~ so the whole address stays in one cell, and the label is set only when
            ' the address is not blank after trimming.
            rvPicAddress = contact_dll.getAddress(rvCustomerUUID)
            rvPicAddress = rvPicAddress.Replace(vbNewLine, "~~newline~~")
            rvAddress = rvPicAddress
            If Trim(rvPicAddress) <> "" Then
                addresstextstr = "Address: "
            End If
        End If


        Dim nricstr As String = ""
        Dim nrictextstr As String = ""
        ' The NRIC label text is configurable; both parts stay empty when the customer has no ic
        ' value.
        If WELSALIXAdmin3x.varReceiptContactNRIC Then
            Dim tstrnric As String = dr("ic").ToString
            If tstrnric <> "" Then
                nricstr = tstrnric
                nrictextstr = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If
        'term 
        Dim termstr As String = ""
        Dim termtextstr As String = ""
        ' The term text is the verbal description from the customerterms join, so customers
        ' without a term reference print no term row.
        If WELSALIXAdmin3x.varHeaderTerm Then
            If rvTerm <> "" Then
                termstr = rvTerm
                termtextstr = "Term: "
            End If
        End If
        'cus phoneno
        Dim contactstr As String = ""
        Dim contacttextstr As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
            If rvOffice_no <> "" Then
                contactstr = rvOffice_no
                contacttextstr = "Phone: "
            End If
        End If
        Dim emailstr As String = ""
        Dim emailtextstr As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail Then
            If rvEmail <> "" Then
                emailstr = rvEmail
                emailtextstr = "Email: "
            End If
        End If

        Dim gststr As String = ""
        Dim gsttextstr As String = ""
        ' The tax registration row uses the configured tax label, for example "GST: " followed by
        ' the customer's gstno.
        If WELSALIXAdmin3x.varReceiptContactGST Then
            If rvGST <> "" Then
                gststr = rvGST
                gsttextstr = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If
        Dim remarkstr As String = ""
        Dim remarktextstr As String = ""
        'remark
        If WELSALIXAdmin3x.varReceiptContactRemark Then
            If rvRemark <> "" Then
                remarkstr = rvRemark
                remarktextstr = "Remark: "
            End If
        End If
        Dim custom_member_no_str As String = ""
        Dim memberno_str As String = ""
        Dim memberno_text_str As String = ""
        'customer member no
        custom_member_no_str = dr("custom_member_no").ToString
        ' The member number is read from the header row regardless of the setting, but it is shown
        ' only when both the value and varReceiptContactCustomMemNo are present.
        If custom_member_no_str <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
            memberno_text_str = "Member No: "
            memberno_str = custom_member_no_str
        End If

        ' Three blank lines separate the shop address from the customer block inside the same
        ' cell.
        headercontactstr += "~~newline~~~~newline~~~~newline~~"


        ' The "To :" heading appears only when a customer or PIC name was collected.
        If headercontactname <> "" Then
            headercontactstr += "To :~~newline~~"
        End If

        ' Each following row is written when its label or value is non-empty, in a fixed order:
        ' name, address, NRIC, term, phone, redeem, prepaid credit, email, tax number, remark,
        ' member number.
        If headercontactname + datestr <> "" Then
            headercontactstr += headercontactname & "~~newline~~"
        End If
        If rvPicAddress + addresstextstr <> "" Then
            headercontactstr += rvPicAddress & "~~newline~~"
        End If

        If nricstr + nrictextstr <> "" Then
            headercontactstr += nrictextstr & nricstr & "~~newline~~"
        End If
        If termstr + termtextstr <> "" Then
            headercontactstr += termtextstr & termstr & "~~newline~~"
        End If
        If contactstr + contacttextstr <> "" Then
            headercontactstr += contacttextstr & contactstr & "~~newline~~"
        End If

        If redeemAmountStr + redeemTextStr <> "" Then
            headercontactstr += redeemTextStr & redeemAmountStr & "~~newline~~"
        End If

        If prepaidCreditAmountStr + prepaidCreditTextStr <> "" Then
            headercontactstr += prepaidCreditTextStr & prepaidCreditAmountStr & "~~newline~~"
        End If
        If emailstr + emailtextstr <> "" Then
            headercontactstr += emailtextstr & emailstr & "~~newline~~"
        End If
        If gststr + gsttextstr <> "" Then
            headercontactstr += gsttextstr & gststr & "~~newline~~"
        End If
        If remarkstr + remarktextstr <> "" Then
            headercontactstr += remarktextstr & remarkstr & "~~newline~~"
        End If

        If memberno_text_str + memberno_str <> "" Then
            headercontactstr += memberno_text_str & memberno_str & "~~newline~~"
        End If

        ' The customer block is appended to the shop address, so both end up in the left cell of
        ' the header row written below.
        headeraddrstr += headercontactstr


        Dim OpenedBystr As String = ""
        Dim roomNostr As String = ""

        ' For allowance payments, the employee name is read from pos_payment_hist on a separate
        ' connection. dr still holds the header row open on cmd's connection, and a SQL Server
        ' connection serves one open reader at a time unless multiple active result sets are
        ' enabled. Grouping by posuuid with max reduces the history rows to one.
        If rvPaymentType = "Allowance (OC)" Or rvPaymentType = "Allowance (Entertainment)" Then
            Dim cmd3 As SqlClient.SqlCommand = getCmd()
            cmd3.Connection.Open()
            cmd3.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid ='" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "

            Dim dr2In3 As SqlClient.SqlDataReader = cmd3.ExecuteReader()
            dr2In3.Read()

            OpenedBystr = dr2In3("comname").ToString
            dr2In3.Close()
            cmd3.Connection.Close()
        End If

        ' For Room Service, the room number is taken the same way, as one max value per posuuid on
        ' its own connection.
        If rvPaymentType = "Room Service" Then

            Dim cmd3 As SqlClient.SqlCommand = getCmd()
            cmd3.Connection.Open()
            cmd3.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = '" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            Dim dr2In3 As SqlClient.SqlDataReader = cmd3.ExecuteReader()
            dr2In3.Read()
            roomNostr = dr2In3("roomNo").ToString
            dr2In3.Close()
            cmd3.Connection.Close()

        End If

        Dim rvcardtype3 As String = ""

        ' For Credit Card payments, each distinct non-empty card_type in the payment history is
        ' collected into a comma list. For example, types A and B give A,B, which the header then
        ' prints as Credit Card(A,B).
        If rvPaymentType = "Credit Card" Then


            Dim cmd3 As SqlClient.SqlCommand = getCmd()

            cmd3.Connection.Open()
            cmd3.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid ='" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"

            Dim dr2In3 As SqlClient.SqlDataReader = cmd3.ExecuteReader()
            While dr2In3.Read()
                Dim rvcardtype2 As String = dr2In3("card_type").ToString
                If rvcardtype2 <> "" Then
                    If rvcardtype3 = "" Then
                        rvcardtype3 = rvcardtype2
                    Else
                        rvcardtype3 += "," & rvcardtype2
                    End If
                End If
            End While
            dr2In3.Close()
            cmd3.Connection.Close()

        End If

        Dim opennedbyStr As String = ""
        Dim opennedbyLabelStr As String = ""
        ' Opened By is shown only when personid parses to a number above zero; the user code is
        ' then resolved from that admin id.
        If WELSALIXAdmin3x.varHeaderOpenedBy Then
            If Val(dr("personid").ToString) > 0 Then
                opennedbyLabelStr = "Opened By: "
                opennedbyStr = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(dr("personid"))).ToString
            End If
        End If

        Dim insertbyStr As String = ""
        Dim insertbyextraText As String = ""
        ' Insert By resolves insertby the same way but is shown whenever the resolved user code is
        ' non-empty; the lookup runs a second time to get the value.
        If WELSALIXAdmin3x.varHeaderInsertBy Then
            If WELSALIX3x.getAdminUserCodeFromAdminID(CInt(dr("insertby"))) <> "" Then
                insertbyStr = CStr(WELSALIX3x.getAdminUserCodeFromAdminID(CInt(dr("insertby"))))
                insertbyextraText = "Insert By: "
            End If
        End If

        ' sql holds display text, not a query: it is the right-hand cell of the header row. Its
        ' first part lists the labels and, after the |, the matching values. Each optional row
        ' appears in both halves under the same condition and in the same order, so every label
        ' lines up with its value; changing one half without the other shifts every row beneath
        ' it.
        sql = If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel & ": ~~newline~~", "Receipt No. : ~~newline~~") & "Date: ~~newline~~" & If(opennedbyLabelStr & opennedbyStr <> "", opennedbyLabelStr & "~~newline~~", "") & If(insertbyextraText & insertbyStr <> "", insertbyextraText & "~~newline~~", "") &
            If(WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "", "Location: ~~newline~~", "") & If(WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "", "Storage: ~~newline~~", "") & "Payment Type: ~~newline~~" &
            If(OpenedBystr <> "", "Employee's Name: ~~newline~~", "") & If(roomNostr <> "", "Room No.: ~~newline~~", "") & "|" & rvTransNo & "~~newline~~" & rvPostDate & "~~newline~~" & If(opennedbyLabelStr & opennedbyStr <> "", opennedbyStr & "~~newline~~", "") & If(insertbyextraText & insertbyStr <> "", insertbyStr & "~~newline~~", "") & If(WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "", WELSALIXAdmin3x.varDefLoc & "~~newline~~", "") & If(WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "", WELSALIXAdmin3x.varHeaderStorageText & "~~newline~~", "") &
            rvPaymentType & If(rvcardtype3 <> "", "(" & rvcardtype3 & ")", "") & "~~newline~~" & If(OpenedBystr <> "", OpenedBystr & "~~newline~~", "") & If(roomNostr <> "", roomNostr & "~~newline~~", "")

        ' The header row: shop and customer text in the first cell, an empty second cell, then the
        ' label and value cells.
        html = html & headeraddrstr & "||" & sql & vbNewLine

        ' The header reader is closed here because cmd is about to run the item queries on the
        ' same connection.
        dr.Close()
        html += "~~column size~~" & vbNewLine

        'full amount
        Dim totalamt As Decimal = 0
        Dim totaldisc As Decimal = 0
        Dim instruction As String = ""
        Dim totalqty As Decimal = 0

        ' itemC is the detail count from tax_cls for the same table suffix. VB array bounds are
        ' inclusive, so itemL has itemC + 1 slots; slots never filled keep default members, and
        ' the tax summary skips them.
        Dim itemC As Integer = tax_cls.getItemCountInPOSDetail(posuuid, da)
        Dim itemL(itemC) As ixlavel.clsTax.itemdetail
        ' itemdetaili is the next free slot of itemL; it advances only for rows that are not set
        ' rows.
        Dim itemdetaili As Integer = 0

        ' ilist receives one itemuuid~~amount~~qty~~discount entry for every row read, including
        ' set rows that are later hidden.
        Dim ilist As New List(Of String)
        Dim categoryDict As New Dictionary(Of String, String)
        ' Categorised layout: one table header per category, followed by that category's rows. The
        ' grouped query returns each categoryuuid/category pair once, and items with no category
        ' come back with an empty key.
        If WELSALIXAdmin3x.varCategorizeItem Then

            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & da & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid ='" & sqlPosuuid & "' group by c.categoryuuid, c.category"
            dr = cmd.ExecuteReader
            While dr.Read
                categoryDict.Add(dr("categoryuuid").ToString, dr("category").ToString)
            End While
            dr.Close()

            ' Each category repeats the bold heading, the column layout, the column titles and a
            ' ~~header end~~ marker before its own rows.
            For Each entry As KeyValuePair(Of String, String) In categoryDict
                html += "~~font style~~bold" & vbNewLine
                html += "~~column size~~||" & vbNewLine & vbNewLine
                html = html & "Category : " & entry.Value & vbNewLine
                html += "~~column size~~40|350|60|60|60|80|80|60" & vbNewLine
                html += "~~alignDef~~L|L|R|R|R|R|R|R" & vbNewLine
                html += "~~line~~" & vbNewLine
                ' The column titles follow the eight-column layout; UOM and TAX CODE become empty
                ' strings when their settings are off, which keeps the column count fixed.
                html = html & "NO|ITEM CODE|QTY|" & If(WELSALIXAdmin3x.varDtlUnit, "UOM", "") & "|" & "UNIT PRICE(" & WELSALIXAdmin3x.varCurrency & ")" & "|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & "" & vbNewLine
                html += "~~line~~" & vbNewLine
                html += "~~font style~~default" & vbNewLine

                html += "~~header end~~" & vbNewLine


                html = html & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbNewLine

                'main loop of the item listing
                Dim [cstr] As String = ""
                ' An empty key stands for items whose category join found nothing, so the filter
                ' becomes "categoryuuid is null" instead of an equality test.
                If entry.Key <> "" Then
                    [cstr] = " and c.categoryuuid='" & entry.Key.Replace("'", "''") & "' "
                Else
                    [cstr] = " and c.categoryuuid is null "
                End If
                ' percent is the line discount as a share of the gross line, computed as discount
                ' / price / qty * 100 rounded to four places, and 0 when discount or price is 0.
                ' For example, price 10, qty 2 and discount 4 give 20. Rows come in itemid_drink
                ' order.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode,ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & da & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid ='" & sqlPosuuid & "' " & [cstr] & " order by posdetail.itemid_drink"
                ' The text passes through ixlavel.tsql_mysql.t_my_select before it is executed, as
                ' do the uncategorised item query and the locker query.
                cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
                dr = cmd.ExecuteReader
                ' itemIDX numbers the printed non-set rows from 1, restarting in each category.
                Dim itemIDX As Integer = 0

                While dr.Read
                    Dim itemuuid As String = dr("itemuuid").ToString.Replace("'", "")
                    ' itemn is the gross line amount, price × qty, as text; for example, 10 × 2
                    ' gives "20". It is passed to the row and added into totalamt.
                    Dim itemn As String = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString
                    Dim itemunpprice As String = dr("price").ToString.Replace("'", "")
                    Dim itemqty As String = dr("itemqty").ToString.Replace("'", "")

                    Dim itemCode As String = dr("itemcode").ToString
                    Dim tDtlItemCode As String = dr("dtlitemcode").ToString
                    ' A code stored on the detail line takes precedence over the inventory item
                    ' code; when the nickname setting is on, a non-empty nickname overrides both.
                    If tDtlItemCode <> "" Then
                        itemCode = tDtlItemCode
                    End If
                    Dim itemDesc As String = dr("itemdesc").ToString
                    Dim itemRemark As String = dr("remark").ToString

                    Dim serialno As String = dr("serialno").ToString.Replace("'", "")

                    Dim discount As String = dr("discount").ToString.Replace("'", "")
                    Dim discountpercent As String = dr("percent").ToString.Replace("'", "")
                    Dim unitname As String = dr("unitname").ToString.Replace("'", "")
                    Dim tItemOptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtDocOption, dr("posdetailuuid").ToString.Replace("'", ""))
                    ' instruction is overwritten for every row, so after the loops it holds the
                    ' last row's category instruction, which the footer prints once.
                    instruction = dr("instruction").ToString.Replace("'", "")
                    Dim vch As String = dr("voucher").ToString.Replace("'", "")
                    Dim rvpostdtluuid As String = dr("posdetailuuid").ToString.Replace("'", "")
                    Dim rvadminuuid As String = dr("adminuuid").ToString.Replace("'", "")
                    Dim rvSetId As String = dr("setid").ToString.Replace("'", "")

                    Dim tTaxType As String = dr("tax_type").ToString.Replace("'", "")
                    Dim tTaxAmount As Double = Val(dr("tax_amount").ToString.Replace("'", ""))
                    Dim tTaxCode As String = dr("taxcode").ToString.Replace("'", "")

                    Dim tNickname As String = dr("nickname").ToString.Replace("'", "")
                    Dim tSerialCtrlOnline As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim tGoodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtGoodsExchange, dr("posdetailuuid").ToString.Replace("'", ""))
                    If WELSALIXAdmin3x.varDtlNameWithNick And tNickname <> "" Then
                        itemCode = tNickname
                    End If
                    ilist.Add(itemuuid & "~~" & itemn & "~~" & itemqty & "~~" & discount)
                    Dim tSetItemIdx As String = ""
                    Dim tTaxChargeStr As String = ""
                    ' Set rows (setid 1) get no running number and are never added to itemL, so
                    ' they stay out of the tax totals and summary. When set details are shown,
                    ' they jump to the label and are still printed and added to the quantity,
                    ' amount and discount totals. When hidden, Continue While skips them
                    ' completely. For example, setids blank, 1, blank are numbered 1, blank, 2.
                    If rvSetId = "1" Then
                        tSetItemIdx = ""
                        If Not WELSALIXAdmin3x.varDtlHideSetDetails Then
                            GoTo TagSkipRenumItemDtl
                        End If
                        Continue While
                    Else
                        itemIDX += 1
                        tSetItemIdx = itemIDX.ToString
                    End If
                    ' The price text is converted implicitly to Double for the unit-price
                    ' calculation.
                    Dim itemsellprice As Double = itemunpprice
                    itemL(itemdetaili).itemuuid = itemuuid
                    ' The stored unit price is net of the line discount percentage; for example,
                    ' price 10 with percent 20 gives 10 - 10 × 20 / 100 = 8.
                    itemL(itemdetaili).unitPrice = itemsellprice - (itemsellprice * Val(discountpercent) / 100)
                    itemL(itemdetaili).qty = itemqty
                    itemL(itemdetaili).discount_percentage = discountpercent
                    ' A positive tax amount is turned into a tax string by tax_cls and kept with
                    ' the tax type. A zero-amount inclusive-percentage tax is recorded as "0%
                    ' incl", so it still forms its own group in the tax summary.
                    If tTaxAmount > 0 Then
                        tTaxChargeStr = tax_cls.getTaxChargeString(tTaxType, tTaxAmount)
                        itemL(itemdetaili).tax = tTaxChargeStr
                        itemL(itemdetaili).tax_type = tTaxType
                    Else
                        If tTaxType = "Inclusive Percentage" Then
                            itemL(itemdetaili).tax = "0% incl"
                        End If
                    End If
                    itemdetaili += 1
' Both normal rows and shown set rows continue from here to printing and totals.
TagSkipRenumItemDtl:
                    ' The returned markup is this row's output; an empty tSetItemIdx leaves the NO
                    ' column blank for set rows.
                    html += prepareReceiptString_itemDtl_8(tSetItemIdx, posuuid, itemuuid, itemn, itemunpprice, itemqty, itemCode, itemDesc, itemRemark, serialno, discount, unitname, tItemOptions, instruction, vch, rvpostdtluuid, rvadminuuid, rvSetId, tTaxChargeStr, tTaxCode, dtInventoryBarcode, tSerialCtrlOnline, tNickname, tGoodsExchange)

                    ' totaldisc and totalamt accumulate the line discounts and gross amounts;
                    ' totalqty feeds the No. of Items footer.
                    totaldisc += CDec(Val(discount))
                    totalamt += Val(itemn)

                    totalqty += Val(itemqty)
                End While
                dr.Close()
            Next
        Else

            ' Uncategorised layout: the same columns and per-row rules as the category loop, with
            ' a single table header and all rows in itemid_drink order.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, ext.tax_type, ext.tax_amount, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & da & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid  Where posdetail.posuuid ='" & sqlPosuuid & "' order by posdetail.itemid_drink"

            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
            dr = cmd.ExecuteReader

            ' The single table header is closed by ~~header end~~ before any item row is written.
            html += "~~font style~~bold" & vbNewLine
            html += "~~column size~~40|350|60|60|60|80|80|60" & vbNewLine
            html += "~~alignDef~~L|L|R|R|R|R|R|R" & vbNewLine
            html += "~~line~~" & vbNewLine
            html = html & "NO|ITEM CODE|QTY|" & If(WELSALIXAdmin3x.varDtlUnit, "UOM", "") & "|" & "UNIT PRICE(" & WELSALIXAdmin3x.varCurrency & ")" & "|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & "" & vbNewLine
            html += "~~line~~" & vbNewLine
            html += "~~font style~~default" & vbNewLine

            html += "~~header end~~" & vbNewLine


            html = html & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbNewLine

            'main loop of the item listing

            Dim itemIDX As Integer = 0
            While dr.Read
                Dim itemuuid As String = dr("itemuuid").ToString.Replace("'", "")
                Dim itemn As String = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString
                Dim itemunpprice As String = dr("price").ToString.Replace("'", "")
                Dim itemqty As String = dr("itemqty").ToString.Replace("'", "")

                Dim itemCode As String = dr("itemcode").ToString
                Dim tDtlItemCode As String = dr("dtlitemcode").ToString
                If tDtlItemCode <> "" Then
                    itemCode = tDtlItemCode
                End If

                Dim itemDesc As String = dr("itemdesc").ToString
                Dim itemRemark As String = dr("remark").ToString

                Dim serialno As String = dr("serialno").ToString.Replace("'", "")

                Dim discount As String = dr("discount").ToString.Replace("'", "")
                Dim discountpercent As String = dr("percent").ToString.Replace("'", "")
                Dim unitname As String = dr("unitname").ToString.Replace("'", "")
                Dim tItemOptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtDocOption, dr("posdetailuuid").ToString.Replace("'", ""))
                instruction = dr("instruction").ToString.Replace("'", "")
                Dim vch As String = dr("voucher").ToString.Replace("'", "")
                Dim rvpostdtluuid As String = dr("posdetailuuid").ToString.Replace("'", "")
                Dim rvadminuuid As String = dr("adminuuid").ToString.Replace("'", "")
                Dim rvSetId As String = dr("setid").ToString.Replace("'", "")

                Dim tTaxType As String = dr("tax_type").ToString.Replace("'", "")
                Dim tTaxAmount As Double = Val(dr("tax_amount").ToString.Replace("'", ""))
                Dim tTaxCode As String = dr("taxcode").ToString.Replace("'", "")
                Dim tNickname As String = dr("nickname").ToString.Replace("'", "")
                Dim tSerialCtrlOnline As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))
                Dim tGoodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtGoodsExchange, dr("posdetailuuid").ToString.Replace("'", ""))
                If WELSALIXAdmin3x.varDtlNameWithNick And tNickname <> "" Then
                    itemCode = tNickname
                End If

                ilist.Add(itemuuid & "~~" & itemn & "~~" & itemqty & "~~" & discount)
                Dim tSetItemIdx As String = ""
                Dim tTaxChargeStr As String = ""
                ' Set-row handling matches the category branch: numbered rows enter itemL, while
                ' set rows are printed unnumbered or skipped, depending on varDtlHideSetDetails.
                If rvSetId = "1" Then
                    tSetItemIdx = ""
                    If Not WELSALIXAdmin3x.varDtlHideSetDetails Then
                        GoTo TagSkipRenumItemDtl2
                    End If
                    Continue While
                Else
                    itemIDX += 1
                    tSetItemIdx = itemIDX.ToString
                End If
                ' Unit price, quantity and discount percentage enter itemL exactly as in the
                ' category branch, so both layouts give the same tax figures.
                Dim itemsellprice As Double = itemunpprice
                itemL(itemdetaili).itemuuid = itemuuid
                itemL(itemdetaili).unitPrice = itemsellprice - (itemsellprice * Val(discountpercent) / 100)
                itemL(itemdetaili).qty = itemqty
                itemL(itemdetaili).discount_percentage = discountpercent
                If tTaxAmount > 0 Then
                    tTaxChargeStr = tax_cls.getTaxChargeString(tTaxType, tTaxAmount)
                    itemL(itemdetaili).tax = tTaxChargeStr
                    itemL(itemdetaili).tax_type = tTaxType
                Else
                    If tTaxType = "Inclusive Percentage" Then
                        itemL(itemdetaili).tax = "0% incl"
                    End If
                End If
                itemdetaili += 1

TagSkipRenumItemDtl2:
                html += prepareReceiptString_itemDtl_8(tSetItemIdx, posuuid, itemuuid, itemn, itemunpprice, itemqty, itemCode, itemDesc, itemRemark, serialno, discount, unitname, tItemOptions, instruction, vch, rvpostdtluuid, rvadminuuid, rvSetId, tTaxChargeStr, tTaxCode, dtInventoryBarcode, tSerialCtrlOnline, tNickname, tGoodsExchange)

                totaldisc += CDec(Val(discount))
                totalamt += Val(itemn)

                totalqty += Val(itemqty)
            End While
            dr.Close()
        End If
        'end of main item listing
        html += "~~font size~~default" & vbNewLine

        'attachments
        If WELSALIXAdmin3x.varPosAttach Then

            Dim tDtAttachment As New DataTable
            ' Attachments with offline value '3' are left out. If the fill fails, a message box is
            ' shown and the method continues with an empty table, which prints nothing.
            Dim tSqlAttachment As String = "select * from pos_attach where posuuid = '" & sqlPosuuid & "' and (offline is null or offline != '3');"
            Dim tAttachmentAdp As SqlClient.SqlDataAdapter = getAdp(tSqlAttachment)
            Try
                tAttachmentAdp.Fill(tDtAttachment)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If tDtAttachment.Rows.Count > 0 Then

                html += vbNewLine
                html += "~~dashline~~" & vbNewLine
                html += "~~column size~~40|200|" & vbNewLine
                html += "|Attached Items List|Type" & vbNewLine

                For Each R As DataRow In tDtAttachment.Rows
                    ' An attachment type of OTHER is printed as an empty cell; any other type is
                    ' printed as stored.
                    html = html & "|" & R.Item("attach_dtl").ToString & "|" & If(R.Item("attach_type").ToString = "OTHER", "", R.Item("attach_type").ToString) & vbNewLine
                Next
            End If


        End If

        'customer locker 
        If WELSALIXAdmin3x.varCustomerLocker And rvCustomerUUID <> "" Then

            Dim tDtCusLocker As New DataTable
            ' Locker rows are listed when date_end is null, empty, earlier than the fixed 1999
            ' timestamp, or falls in a year before 2010. COALESCE substitutes the current time so
            ' the year conversion always has a value. The customer uuid has its quotes doubled for
            ' the literal.
            Dim tSqlCusLocker As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = '" & rvCustomerUUID.Replace("'", "''") & "' and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            tSqlCusLocker = ixlavel.tsql_mysql.t_my_select(tSqlCusLocker)
            Dim tAttachmentAdp As SqlClient.SqlDataAdapter = getAdp(tSqlCusLocker)
            Try
                tAttachmentAdp.Fill(tDtCusLocker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If tDtCusLocker.Rows.Count > 0 Then
                html += "~~column size~~60|" & vbNewLine & vbNewLine
                html += "~~dashline~~" & vbNewLine
                html += "|List Of Items In Locker" & vbNewLine
                For Each R As DataRow In tDtCusLocker.Rows
                    ' Each locker line is written in the second column as "- 3x CODE", giving
                    ' quantity and then item code.
                    html = html & " |- " & R("qty").ToString & "x " & R("itemcode").ToString & vbNewLine
                Next
            End If
        End If

        ' Payment query on cmd. The tourism tax columns are coalesced to 0 or '', so the CDbl and
        ' CInt conversions below get a value even when the columns are null.
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & da & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid ='" & sqlPosuuid & "'"
        dr = cmd.ExecuteReader

        ' This reader stays open until the end of the method, because payment_type is read again
        ' to choose the footer; every query made in the meantime opens its own connection.
        dr.Read()
        ' paidamount and discount go through Val after quotes are removed, so a null column
        ' becomes 0.
        Dim paidamount As Double = CDec(Val(dr("paidamount").ToString.Replace("'", "")))
        Dim discountAmt As Double = CDec(Val(dr("discount").ToString.Replace("'", "")))

        Dim voucherAmt As Double = Val(dr("voucher").ToString.Replace("'", ""))

        'list down tax and service 
        Dim rvServiceAmonStr As String = WELSALIXAdmin3x.varSrvcAmount
        ' The service charge amount and type, and the tax amount, start from the global settings
        ' and are replaced by this payment row's values. A null column gives an empty string
        ' rather than the default; the Try only guards the column read itself.
        Try
            rvServiceAmonStr = dr("s_charge_amount").ToString
        Catch ex As Exception

        End Try
        Dim rvServiceTypeStr As String = WELSALIXAdmin3x.varSrvcType
        Try
            rvServiceTypeStr = dr("s_charge_type").ToString
        Catch ex As Exception

        End Try
        Dim rvTaxAmountStr As String = WELSALIXAdmin3x.varTaxAmount
        Try
            rvTaxAmountStr = dr("otax_amount").ToString
        Catch ex As Exception

        End Try

        ' The itemL totals from tax_cls: total_item_amt is the base for discounts, vouchers and
        ' every later tax call, and total_unit_excl_tax is the "Total excluding" row.
        Dim total_unit_incl_tax_set_with_bf_grandtotal As Double = tax_cls.getGrandTotalBeforeExtraDiscount(itemL)
        Dim total_item_amt As Double = tax_cls.getTotalItem(itemL)
        Dim total_unit_excl_tax As Double = tax_cls.getTotalItemExcludeTax(itemL, rvServiceTypeStr, rvServiceAmonStr)

        Dim offlinevoucheamt As Double
        Dim dtOfflineVoucher As New DataTable
        ' Offline coupons and third-party vouchers are loaded into their tables, which later
        ' supply the voucher numbers, and their amounts are returned based on total_item_amt.
        offlinevoucheamt = pos_cls.loadOfflineVoucher(dtOfflineVoucher, posuuid, total_item_amt)

        Dim dt3rdPartyVoucher As New DataTable
        Dim v As Double
        v = pos_cls.load3rdPartyVoucher(dt3rdPartyVoucher, posuuid, total_item_amt)

        rvTotal = tax_cls.getGrandTotalBeforeExtraDiscount(itemL) - discountAmt - offlinevoucheamt - v
        Dim has_tax As String = ""

        Dim totalTaxAmount As Double = 0
        Dim serviceChargeStr As String = tax_cls.getServiceChargeString(rvServiceTypeStr, rvServiceAmonStr)
        Dim Tax_GrandTotal As Double = 0
        Dim GrandTotalFc As Double = 0

        ' redeemPointAmount holds the payment row's tourism_tax_value. It is added to GrandTotalFc
        ' and printed on the tourism tax row.
        Dim redeemPointAmount As Double = CDbl(dr("tourism_tax_value").ToString)

        Dim isTourismTaxEnabled As Integer = CInt(dr("tourism_tax_enabled").ToString)
        Dim tourism_tax_type As String = dr("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = CDbl(dr("tourism_tax_amount").ToString)
        Dim totalCouponAmt As Double = offlinevoucheamt + v
        ' Coupons cannot push the combined deduction past the item total. For example, with a
        ' total of 100, an extra discount of 30 and coupons of 80, totalCouponAmt becomes 70.
        If discountAmt + totalCouponAmt > total_item_amt And totalCouponAmt > 0 Then
            totalCouponAmt = total_item_amt - discountAmt
        End If
        ' GrandTotalFc is the inclusive total after the discount and capped coupons, plus the
        ' tourism tax value. Tax_GrandTotal is the tax on the same base. totalTaxAmount is passed
        ' to both calls, and its value afterwards, formatted as has_tax, is what the service
        ' charge row prints.
        GrandTotalFc = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemL, total_item_amt, discountAmt + totalCouponAmt, totalTaxAmount, serviceChargeStr, rvServiceTypeStr) + redeemPointAmount

        Tax_GrandTotal = tax_cls.getTotalValueTaxed(itemL, total_item_amt, discountAmt + totalCouponAmt, totalTaxAmount, rvTaxAmountStr)
        has_tax = totalTaxAmount.ToString("0.00")

        'TOTAL
        If WELSALIXAdmin3x.varFooterItemCount Then
            ' The item count is totalqty, which sums quantities of every printed row, not the
            ' number of lines.
            html += "~~column size~~" & vbNewLine
            html = html & "No. of Items : " & totalqty.ToString & vbNewLine
            html += "~~line~~" & vbNewLine
        End If
        html += "~~column size~~40|250|60|60|60|160|100|60" & vbNewLine
        ' Footer rows put the label in the sixth cell and the amount in the seventh, matching the
        ' eight-column layout set just above.
        html = html & "|||||Total excluding " & WELSALIXAdmin3x.varTaxLabel & "|" & FormatNumber(Val(total_unit_excl_tax.ToString(WELSALIXAdmin3x.setDecimal()))).ToString & "|" & vbNewLine
        ' A zero item total is replaced by 1 only after the grand-total tax calls. It therefore
        ' guards the Extra Disc percentage and the later tax summary calls against division by
        ' zero.
        If total_item_amt = 0 Then
            total_item_amt = 1
        End If
        If WELSALIXAdmin3x.varFooterExtraDisc Or discountAmt > 0 Then
            html = html & "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbNewLine
            ' The Extra Disc percent is discountAmt / total_item_amt × 100, rounded away from zero
            ' to varExtraDiscPercentDecimal places; for example, 5 off 50 gives 10.00%. The row
            ' appears when the setting is on or any discount exists.
            html = html & "|||||Extra Disc (" & Math.Round(discountAmt / total_item_amt * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|" & FormatNumber(Val(discountAmt.ToString("0.00"))).ToString & "|" & vbNewLine
            html += "~~font size~~default" & vbNewLine
        End If
        If offlinevoucheamt > 0 Then
            html = html & "|||||Coupon|" & FormatNumber(Val(offlinevoucheamt.ToString("0.00"))).ToString & "|" & vbNewLine
        End If
        If v > 0 Then
            html = html & "|||||3rd Party Voucher|" & FormatNumber(Val(v.ToString("0.00"))).ToString & "|" & vbNewLine
        End If
        If WELSALIXAdmin3x.varFooterSrvc Then
            html = html & "|||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & serviceChargeStr & ")", "") & "|" & FormatNumber(Val(has_tax)).ToString & "|" & vbNewLine
        End If
        If WELSALIXAdmin3x.varFooterTax Then
            Dim taxdescstr As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then
                ' The tax description shows the configured tax rate, not a rate derived from this
                ' receipt's figures.
                taxdescstr = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If
            html = html & "|||||" & WELSALIXAdmin3x.varTaxLabel & taxdescstr & "|" & FormatNumber(Val(Tax_GrandTotal.ToString("0.00"))).ToString & "|" & vbNewLine
        End If
        If isTourismTaxEnabled <> 0 Then
            Dim tourismdescstr As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                ' %n in the tourism description is replaced by the tourism tax amount with two
                ' decimals; for example, "%n per night" with amount 10 prints (10.00 per night).
                tourismdescstr = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
            End If
            html = html & "|||||" & WELSALIXAdmin3x.varTourismTaxLabel & tourismdescstr & "|" & FormatNumber(Val(redeemPointAmount.ToString("0.00"))).ToString & "|" & vbNewLine
        End If

        ' roundedTotal is roundup of the taxed grand total with 0.05, and beforeRounding is the
        ' same sum cut to two decimals. The adjustment row prints their difference; for example,
        ' 12.33 taken by roundup to 12.35 shows 0.02.
        Dim roundedTotal As Decimal = roundup(GrandTotalFc + Tax_GrandTotal, 0.05)
        Dim beforeRounding As Double = Val((GrandTotalFc + Tax_GrandTotal).ToString("0.00"))
        ' The pre-rounding figure is shown only when the setting is on and the rounded total is
        ' positive.
        If WELSALIXAdmin3x.varFooterBeforeRounding AndAlso roundedTotal > 0 Then
            html = html & "|||||" & WELSALIXAdmin3x.varTextBeforeRounding & "|" & FormatNumber(beforeRounding).ToString & "|" & vbNewLine
        End If
        If WELSALIXAdmin3x.varFooterRoundUp Then
            html = html & "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbNewLine
            ' A zero or negative total prints a fixed 0.00 adjustment instead of a difference.
            If roundedTotal <= 0 Then
                html += "|||||Rounding Adj.|0.00|" & vbNewLine
            Else
                html = html & "|||||Rounding Adj.|" & (roundedTotal - beforeRounding).ToString("0.00") & "|" & vbNewLine
            End If
            html += "~~font size~~default" & vbNewLine
        End If

        'bank charges
        Dim dtCharges As New DataTable
        pos_cls.loadCCBankCharges(dtCharges, posuuid)
        Dim pcbc As Double = 0
        Dim pcbcp As Double = 0
        ' Bank charge values from all rows are summed, while the percentage shown comes from the
        ' last row read.
        If dtCharges.Rows.Count > 0 Then
            For Each R As DataRow In dtCharges.Rows
                pcbc = pcbc + R.Item("ccbankchargesvalue")
                pcbcp = R.Item("ccbankchargespercent")
            Next
        End If

        Dim rvOtherPaymentExtraCharges As Double = 0
        ' Other payment extra charges are added, together with bank charges, to every figure after
        ' the Nett row: the charged Nett, the amount in words, the Balance and the Change.
        rvOtherPaymentExtraCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        If WELSALIXAdmin3x.varFooterNett Then

            ' The amount in words covers roundedTotal plus bank and other charges, cut to two
            ' decimals; " only" is appended only when the Converter returns text.
            Dim grandtotal As Double = Val((roundedTotal + pcbc + rvOtherPaymentExtraCharges).ToString("0.00"))
            Dim Amon As New Converter(grandtotal, Converter.ConvertStyle.English)
            Dim nettAmt As String = Amon.Convert()
            If nettAmt <> "" Then
                nettAmt += " only"
            End If
            html = html & "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbNewLine
            ' The first Nett row shows roundedTotal alone. When charges exist, their rows follow
            ' and then a second Nett row that includes them.
            html = html & "|||||" & WELSALIXAdmin3x.varTextNett & "|" & FormatNumber(Val(roundedTotal.ToString("0.00"))).ToString & "|" & vbNewLine
            html += "~~font size~~default" & vbNewLine
            If pcbc > 0 Or rvOtherPaymentExtraCharges > 0 Then
                If pcbc > 0 Then
                    html = html & "|||||Bank Charges(" & pcbcp & "%)|" & FormatNumber(Val(pcbc.ToString("0.00"))).ToString & "|" & vbNewLine
                End If
                If rvOtherPaymentExtraCharges > 0 Then
                    html = html & "|||||Other Charges|" & FormatNumber(Val(rvOtherPaymentExtraCharges.ToString("0.00"))).ToString & "|" & vbNewLine
                End If
                html = html & "|||||Nett|" & FormatNumber(Val((roundedTotal + pcbc + rvOtherPaymentExtraCharges).ToString("0.00"))).ToString & "|" & vbNewLine
            End If
            ' Transaction remarks from every payment history row are joined with single spaces.
            ' The query runs on its own connection because the payment reader still occupies cmd's
            ' connection.
            If WELSALIXAdmin3x.varDtlTransRemark Then
                Dim cmdRemark As SqlClient.SqlCommand = getCmd()
                cmdRemark.Connection.Open()
                cmdRemark.CommandText = "Select remark from pos_payment_hist Where posuuid ='" & sqlPosuuid & "' and companyid=" & WELSALIX3x.companyid
                Dim drRemark As SqlClient.SqlDataReader = cmdRemark.ExecuteReader
                Dim transRemark As String = ""
                While drRemark.Read
                    Dim tRemark As String = drRemark("remark").ToString
                    If tRemark <> "" Then
                        If transRemark = "" Then
                            transRemark = tRemark
                        Else
                            transRemark = transRemark & " " & tRemark
                        End If
                    End If
                End While
                drRemark.Close()
                cmdRemark.Connection.Close()
                If transRemark <> "" Then
                    ' Full-width layout: an empty first cell and a 740-wide second cell carry the
                    ' free-text rows.
                    html += "~~column size~~|740||||||" & vbNewLine
                    html = html & "|Tr.Remark: " & transRemark.Replace(vbNewLine, "~~newline~~") & "||||||" & vbNewLine
                End If
            End If
            html += "~~line~~" & vbNewLine
            html += "~~font size~~default" & vbNewLine
            html += "~~column size~~|740||||||" & vbNewLine
            ' The currency label and the amount in words each take their own full-width row.
            html = html & "|The Sum of " & WELSALIXAdmin3x.varCurrencyString & " : ||||||" & vbNewLine
            html = html & "|" & nettAmt & "||||||" & vbNewLine
            ' The eight-column layout is restored for the payment history and the remaining footer
            ' rows.
            html += "~~column size~~40|250|60|60|60|160|100|60" & vbNewLine
            html += "~~line~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varPrintPaymentHist Then
            Dim cmd2 As SqlClient.SqlCommand = getCmd()
            cmd2.Connection.Open()
            ' Amounts are cast to two decimals in SQL, so the text comparison with "0.00" below
            ' matches a zero payment.
            cmd2.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid='" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid
            Dim drHist As SqlClient.SqlDataReader = cmd2.ExecuteReader
            Dim PaidHistory As Double = 0
            ' The "Paid History:" heading is written even when no history row follows.
            html += "|||||Paid History:||" & vbNewLine
            While drHist.Read
                Dim rvPaidAmountRecord As String = drHist("paidamount").ToString.Replace("'", "")
                Dim rvPaidAmtRecord As String = drHist("amount").ToString.Replace("'", "")
                Dim rvCardNoRecord As String = drHist("card_type").ToString.Replace("'", "")
                Dim rvPaymentTypeNameRecord As String = drHist("payment_type").ToString.Replace("'", "")
                ' insertdate is assigned directly to a Date and later printed as year-month-day
                ' hour:minute next to each payment.
                Dim insertDate As Date = drHist("insertdate")
                ' Prepaid Credit and Redeem entries are printed as Cash, and Other shows the
                ' free-text payment_type_name.
                If rvPaymentTypeNameRecord = "Prepaid Credit" Or rvPaymentTypeNameRecord = "Redeem" Then
                    rvPaymentTypeNameRecord = "Cash"
                ElseIf rvPaymentTypeNameRecord = "Other" Then
                    rvPaymentTypeNameRecord = drHist("payment_type_name").ToString
                End If

                ' Zero payments are skipped, and only printed rows add to PaidHistory.
                If rvPaidAmountRecord <> "0.00" Then
                    html = html & "|||||" & rvPaymentTypeNameRecord & If(rvCardNoRecord <> "", "(" & rvCardNoRecord & ")", "") & "(" & insertDate.ToString("yyyy-MM-dd HH:mm") & ")|" & FormatNumber(Val(rvPaidAmountRecord)).ToString & "|" & vbNewLine
                    PaidHistory += Val(rvPaidAmountRecord)
                End If
            End While
            If WELSALIXAdmin3x.varHistSumPaid Then
                html = html & "|||||Total Paid: |" & FormatNumber(Val(PaidHistory.ToString("0.00"))).ToString & "|" & vbNewLine
            End If
            ' Balance = roundedTotal + bank charges + other charges − PaidHistory; for example,
            ' 45.35 + 0 + 0 − 40 gives 5.35. It prints whether or not Total Paid is shown.
            html = html & "|||||Balance: |" & FormatNumber(Val((roundedTotal + pcbc + rvOtherPaymentExtraCharges - PaidHistory).ToString("0.00"))).ToString & "|" & vbNewLine
            html += "~~dashline~~" & vbNewLine
            drHist.Close()
            cmd2.Connection.Close()
        End If

        ' A voucher sale splits the tendered amount into the voucher part and the remaining cash,
        ' paidamount − voucherAmt.
        If rvPaymentType = "Voucher" Then
            html = html & "|||||Voucher|" & FormatNumber(Val(voucherAmt.ToString("0.00"))).ToString & "|" & vbNewLine
            html = html & "|||||Cash|" & FormatNumber(Val((paidamount - voucherAmt).ToString("0.00"))).ToString & "|" & vbNewLine
        End If

        ' Tendered is shown only when the setting is on and something was paid.
        If WELSALIXAdmin3x.varFooterTendered And paidamount <> 0 Then
            html = html & "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbNewLine
            html = html & "|||||Tendered|" & FormatNumber(Val(paidamount.ToString("0.00"))).ToString & "|" & vbNewLine
            html += "~~font size~~default" & vbNewLine
        ElseIf rvPaymentType = "Cash" And paidamount = 0 Then
            ' For a Cash sale with nothing paid, every "~~newline~~Cash" already in html becomes
            ' None. This includes the payment type value in the header, which always follows a
            ' ~~newline~~.
            html = html.Replace("~~newline~~Cash", "~~newline~~None")
        End If

        If WELSALIXAdmin3x.varFooterChange Then
            html = html & "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbNewLine
            ' VB And binds tighter than Or, so Change prints 0.00 in three cases: the type is
            ' non-empty, not Multi and has no Cash in its name; the total is not positive; or paid
            ' minus total and charges is not positive. Otherwise, for example, 50 paid against
            ' 45.35 prints 4.65.
            If Not rvPaymentType.Contains("Cash") And rvPaymentType <> "Multi" And rvPaymentType <> "" Or roundedTotal <= 0 Or Val(paidamount - (roundedTotal + pcbc + rvOtherPaymentExtraCharges)) <= 0 Then
                html += "|||||Change|0.00|" & vbNewLine
            Else
                html = html & "|||||Change|" & (paidamount - (roundedTotal + pcbc + rvOtherPaymentExtraCharges)).ToString("0.00") & "|" & vbNewLine
            End If
            html += "~~font size~~default" & vbNewLine
        End If

        ' A double line closes the totals and payment section before the payment details.
        html += "~~Double line~~" & vbNewLine

        'payment details
        Dim cmd4 As SqlClient.SqlCommand = getCmd()
        cmd4.Connection.Open()
        ' One row is returned per distinct combination of payment type, card, privilege card,
        ' cheque and trace number, with the approval code and expiry taken by max. It runs on its
        ' own connection because the payment reader is open.
        cmd4.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pt.payment_type ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid='" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.privilege_card_no,pph.check_no,pph.cc_trace_no;"
        Dim drPay As SqlClient.SqlDataReader = cmd4.ExecuteReader
        html += "~~column size~~|740||||||" & vbNewLine
        While drPay.Read
            Dim rvPayCardType As String = drPay("card_type").ToString
            Dim rvPayType As String = drPay("payment_type").ToString
            Dim rvPayCCNo As String = drPay("cc_no").ToString
            Dim rvPayCheckNo As String = drPay("check_no").ToString
            Dim rvPayPrivilegeNo As String = drPay("privilege_card_no").ToString
            Dim rvPayTraceNo As String = drPay("cc_trace_no").ToString
            Dim rvPayApprovalCode As String = drPay("cc_approval_code").ToString
            ' cc_expiration is formatted with the header date pattern and is printed as the cheque
            ' date.
            Dim rvPayExpiration As String = Date.Parse(CStr(drPay("cc_expiration"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            ' Any error while composing a detail line is replaced by a blank line. Cash rows print
            ' nothing.
            Try
                If rvPayType <> "Cash" Then
                    html += " " & vbNewLine
                    If rvPayType = "Credit Card" Or rvPayType = "Debit Card" Then
                        Dim cardstr As String = ""
                        Dim tracestr As String = ""
                        Dim appcodestr As String = ""
                        ' Only the last four characters of a longer card number are printed; for
                        ' example, 1234567890 gives 7890. Numbers of four or fewer characters
                        ' print as stored.
                        If rvPayCCNo.Length > 4 Then
                            cardstr = "Card last 4 digits : " & rvPayCCNo.Substring(rvPayCCNo.Length - 4)
                        ElseIf rvPayCCNo.Length > 0 Then
                            cardstr = "Card last 4 digits : " & rvPayCCNo
                        End If
                        If rvPayTraceNo <> "" Then
                            tracestr = " Trace #: " & rvPayTraceNo
                        End If
                        If rvPayApprovalCode <> "" Then
                            appcodestr = " App Code: " & rvPayApprovalCode
                        End If
                        ' Card number, trace number and approval code share one full-width cell;
                        ' each part is omitted when its column is empty.
                        html = html & "|" & cardstr & tracestr & appcodestr & "||||||" & vbNewLine
                    ElseIf rvPayType = "Cheque" Then
                        html = html & "|Cheque No : " & rvPayCheckNo & " Date : " & rvPayExpiration & "||||||" & vbNewLine
                    ElseIf rvPayType = "Privilege Card" Then
                        html = html & "|Privilege Card No. : " & rvPayPrivilegeNo & "||||||" & vbNewLine
                    End If
                End If
            Catch ex As Exception
                html += " " & vbNewLine
            End Try
        End While
        drPay.Close()
        cmd4.Connection.Close()

        'coupon numbers
        If dtOfflineVoucher.Rows.Count > 0 Then
            ' Coupon numbers come from the first column of the table that loadOfflineVoucher
            ' filled, and print only when the coupon amount is positive.
            For idx As Integer = 0 To dtOfflineVoucher.Rows.Count - 1
                If offlinevoucheamt > 0 Then
                    html = html + "|Coupon No. : " + dtOfflineVoucher.Rows(idx)(0) + "||||||" + vbNewLine
                End If
            Next
        End If

        '3rd party voucher numbers
        If dt3rdPartyVoucher.Rows.Count > 0 Then
            For idx As Integer = 0 To dt3rdPartyVoucher.Rows.Count - 1
                If v > 0 Then
                    ' Third-party voucher numbers use the first column, with the fifth column
                    ' appended in brackets when it is not empty.
                    html = html + "|3rd Party Voucher No. : " + dt3rdPartyVoucher.Rows(idx)(0) + If(dt3rdPartyVoucher.AsEnumerable.ElementAtOrDefault(idx)(4) <> "", "(" + dt3rdPartyVoucher.AsEnumerable.ElementAtOrDefault(idx)(4) + ")", "") + "||||||" + vbNewLine
                End If
            Next
        End If

        html += "~~column size~~40|250|60|60|60|160|100|60" & vbNewLine
        ' Everything written until ~~pagefooter_end~~ belongs to the page footer: the tax summary,
        ' instruction, signature fields, receipt footer and QR code.
        html += "~~pagefooter_start~~" & vbNewLine

        html += vbNewLine

        'tax summary
        html = html & WELSALIXAdmin3x.varTaxLabel & " Summary" & vbNewLine
        ' The tax summary uses its own five-column layout, with a dashed rule under its headings.
        html += "~~column size~~150|200|150|150|150" & vbNewLine
        html += "~~alignDef~~|L|C|C|" & vbNewLine
        html = html & "|" & WELSALIXAdmin3x.varTaxLabel & " summary |Amount|Tax|" & vbNewLine
        html += "~~dashline~~" & vbNewLine

        ' itemL2 has upper bound 1, so two slots. Only slot 0 is refilled for each item, so every
        ' tax_cls call below computes figures for a single line.
        Dim itemL2(1) As ixlavel.clsTax.itemdetail
        ' Three dictionaries share the key "tax code - rate": tDict sums tax, tDict2 keeps the tax
        ' code for display, and amountDict sums the line amounts.
        Dim tDict As New Dictionary(Of String, Double)
        Dim tDict2 As New Dictionary(Of String, String)
        Dim amountDict As New Dictionary(Of String, Double)

        For Each ln As ixlavel.clsTax.itemdetail In itemL
            ' itemL slots that were never filled (set rows and the spare trailing slot) have all
            ' three members Nothing and jump past the accumulation.
            If ln.itemuuid Is Nothing And ln.tax Is Nothing And ln.tax_type Is Nothing Then
                GoTo tExitGenSummarylistDiscard
            End If
            itemL2(0).unitPrice = ln.unitPrice
            itemL2(0).qty = ln.qty
            itemL2(0).discount_percentage = ln.discount_percentage
            itemL2(0).tax = If(ln.tax Is Nothing, "", ln.tax)
            itemL2(0).tax_type = If(ln.tax_type Is Nothing, "", ln.tax_type)
            itemL2(0).itemuuid = ln.itemuuid

            Dim totalTaxAmount3 As Double = 0
            ' Each line is computed with the same discount base as the grand total (extra discount
            ' plus coupon and voucher amounts), spread over the overall total_item_amt.
            Dim AmountGrandTotalLocal As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemL2, total_item_amt, discountAmt + offlinevoucheamt + v, totalTaxAmount3, serviceChargeStr, rvServiceTypeStr)
            Dim TaxGrandTotalLocal As Double = tax_cls.getTotalValueTaxed(itemL2, total_item_amt, discountAmt + offlinevoucheamt + v, totalTaxAmount, rvTaxAmountStr)

            Dim itutp As String = inventory3x_cls.getTaxCode(ln.itemuuid)

            ' Key example: tax code X with tax string "0% incl" gives "X - 0%". Inclusive and
            ' exclusive entries at the same rate therefore share one key.
            Dim tTaxInd As String = itutp & " - " & itemL2(0).tax.Replace("incl", "").Trim

            Dim taxpercent As Double = 0

            ' Both branches divide the line total by qty, and the result is multiplied back by qty
            ' when stored, so amountDict receives the line's AmountGrandTotalLocal.
            If itemL2(0).tax_type.Contains("Inclusive") Then
                taxpercent = AmountGrandTotalLocal / ln.qty
            Else
                taxpercent = AmountGrandTotalLocal / ln.qty
            End If

            ' TryGetValue returns False for a missing key, which compares equal to 0, so a new key
            ' is added. Otherwise the tax and amount are added to the existing entry, and tDict2
            ' keeps the first code stored.
            If tDict.TryGetValue(tTaxInd, 0) = 0 Then
                tDict.Add(tTaxInd, TaxGrandTotalLocal)
                tDict2.Add(tTaxInd, itutp)
                amountDict.Add(tTaxInd, taxpercent * ln.qty)
            Else
                tDict.Item(tTaxInd) = tDict.Item(tTaxInd) + TaxGrandTotalLocal
                amountDict.Item(tTaxInd) = amountDict.Item(tTaxInd) + (taxpercent * ln.qty)
            End If
tExitGenSummarylistDiscard:

        Next

        For Each entry As KeyValuePair(Of String, Double) In tDict
            Dim percentstr As String = ""

            If GrandTotalFc = 0 Then
                Dim tempStr As Double
                ' When GrandTotalFc is 0, the percentage is the summed tax × 100 rounded to a
                ' whole number. Otherwise it is tax / amount × 100 rounded to a whole number; for
                ' example, 6 on 100 gives 6.00.
                tempStr = Math.Round((tDict.Item(entry.Key) / 1) * 100, 0)
                percentstr = tempStr.ToString("0.00")
            Else
                percentstr = tDict.Item(entry.Key) / amountDict.Item(entry.Key) * 100 ' percent value 
                Dim tempStr As Double
                tempStr = Math.Round((tDict.Item(entry.Key) / amountDict.Item(entry.Key)) * 100, 0)
                percentstr = tempStr.ToString("0.00")
            End If
            ' Groups whose summed amount is zero or negative are left out of the printed summary.
            If amountDict.Item(entry.Key) > 0 Then
                html += "|" + tDict2.Item(entry.Key) + "(" + percentstr + "%)|" + FormatNumber(Val(amountDict.Item(entry.Key).ToString("0.00"))).ToString + "|" + FormatNumber(Val(tDict.Item(entry.Key).ToString("0.00"))).ToString + "|" & vbNewLine
            End If


        Next

        html += "~~dashline~~" & vbNewLine
        ' The total row prints Tax_GrandTotal from the grand-total calculation, not a sum of the
        ' rows above it.
        html += "|Total :||" + Tax_GrandTotal.ToString("0.00") + "|" & vbNewLine
        'tax summary end

        Dim footeralignment As String = WELSALIXAdmin3x.varFooterAlignment


        Dim footeralignmentstr As String = ""
        ' Footer alignment is Left, Right, or centred for any other value, each as a three-column
        ' layout. The string is reused before the instruction and before the receipt footer.
        If footeralignment = "Left" Then
            footeralignmentstr += "~~column size~~|1|1" & vbNewLine
            footeralignmentstr += "~~alignDef~~L|L|L" & vbNewLine
        ElseIf footeralignment = "Right" Then
            footeralignmentstr += "~~column size~~1|1|" & vbNewLine
            footeralignmentstr += "~~alignDef~~R|R|R" & vbNewLine
        Else
            footeralignmentstr += "~~column size~~1||1" & vbNewLine
            footeralignmentstr += "~~alignDef~~C|C|C" & vbNewLine
        End If
        'footer alignment 

        If instruction <> "" Then
            ' The category instruction from the last item row is printed once, with the footer
            ' alignment.
            html += " " & vbNewLine
            html += footeralignmentstr

            html += instruction & vbNewLine
        End If


        'footer option 1 : customer details and signature 

        html += " " & vbNewLine
        If WELSALIXAdmin3x.varFooterCustDltandSign Then
            ' The customer detail and signature fields are appended as produced by
            ' prepareFeildForCustDtlandSignStringA4.
            html += prepareFeildForCustDtlandSignStringA4()
        End If

        'footer option 2 : 
        If paidamount < roundedTotal And dr("payment_type").ToString = "Cash" Then
            ' The order-receipt footer is used when the payment row's type is Cash and paidamount
            ' is below roundedTotal; otherwise the normal receipt footer is used. Both print the
            ' same varReceiptFooter text and differ only in which setting enables it.
            If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                html += footeralignmentstr
                ' Line feeds in the stored footer are expanded to vbNewLine, so each footer line
                ' becomes its own output line under the alignment layout.
                html = html + WELSALIXAdmin3x.varReceiptFooter.Replace(Chr(10), vbNewLine) + vbNewLine
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt Then
                html += footeralignmentstr
                html = html + WELSALIXAdmin3x.varReceiptFooter.Replace(Chr(10), vbNewLine) + vbNewLine
            End If
        End If


        ' QRCodePrint's markup is appended inside the page footer, before its end marker.
        html += QRCodePrint()

        html += "~~pagefooter_end~~" & vbNewLine

        ' The payment reader and the shared connection are released only here, after the footer
        ' choice has read payment_type.
        dr.Close()
        cmd.Connection.Close()

        ' The markup returned here is empty only when posuuid was empty at the start.
        Return html
    End Function

End Class
