' Builds an A4 receipt for one point-of-sale document as a single marked-up string. The string
' holds pipe-separated column rows mixed with ~~directive~~ markers (column sizes, alignment,
' fonts, lines, images, page footer) that a renderer elsewhere lays out on the page. The one
' method works in order: the document header row, customer and contact rows, optional job sheet,
' appointment and vehicle blocks, item rows, attachments and locker contents, totals, payment
' details and footers. During the item loop it fills an itemdetail array, which tax_cls then turns
' into the totals, tax and nett amounts. The shared command cmd keeps one connection open from
' start to end, and side queries run on their own commands.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns "" for an empty posuuid. Otherwise the result is built by appending to the function
    ''' name's implicit return variable. With dummy set to True, every query against pos,
    ''' pos_payment, posdetail and pos_detail_ext reads the "_dummy" tables with the same columns
    ''' instead.
    ''' </summary>
    Function prepareReceiptA4layout3(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim chk_dummy As String = ""
        ' Suffix concatenated into each affected table name below, so one flag switches the whole
        ' receipt to the parallel dummy tables.
        If dummy = True Then chk_dummy = "_dummy"
        ' Returns before any connection is opened, so this early exit needs no cleanup.
        If posuuid = "" Then Return ""

        ' Option rows for the whole document, loaded once and looked up per detail row by
        ' posdetailuuid in the item loops.
        Dim doc_option As DataTable = pos_cls.cache_doc_option(posuuid, False)

        ' Barcode table loaded once and handed unchanged to prepareReceiptString_itemDtl for every
        ' item row.
        Dim dtlbarcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim goods_exchange As New DataTable
        ' When the goods-exchange setting is off, goods_exchange is Nothing, yet it is still
        ' passed to getGoodsExchangeInPOSDtlFromDT on every item row.
        If WELSALIXAdmin3x.varDtlGoodsExchange = True Then
            goods_exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            goods_exchange = Nothing
        End If

        Dim custname As String
        Dim address As String
        Dim email As String
        Dim gstno As String
        Dim recv As String
        Dim credt As String
        Dim trn As String
        Dim memno As String
        Dim pickupdate As String
        Dim accum As String

        Dim dtl_count As Integer
        Dim still_take As String

        Dim cmd = getCmd()
        ' This connection stays open until the last line of the method. Its command runs, in turn,
        ' the header, category, item and payment queries, so each reader on it must be closed
        ' before the next ExecuteReader on the same command.
        cmd.Connection.Open()
        Dim sdr As SqlDataReader

        Dim manager_adminid As String

        Dim voucher_no As Double

        ' Starts the result empty so every later step can append with &=.
        prepareReceiptA4layout3 = ""
        ' Added once. Every later CommandText assigned to cmd reuses this @posuuid value, and
        ' @categoryuuid is added separately in the categorized branch.
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        ' Because pos_payment is left-joined, a document with several payment rows can return
        ' several rows here. Only the first row is read, and every header field below comes from
        ' it. The companyid filter limits the match to the current company.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & chk_dummy & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & chk_dummy & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=" & WELSALIX3x.companyid
        Dim sdr1 As SqlDataReader
        sdr1 = cmd.ExecuteReader
        ' Precondition: a matching document row must exist, since the result of Read is not
        ' checked before the fields are used.
        sdr1.Read()

        Dim prepaid_credit_balance As String

        recv = sdr1("personid").ToString

        trn = sdr1("transno").ToString()
        ' The transaction date is printed with the configured header date format followed by a
        ' 12-hour time, so a date with time 15:04:09 gets " 03:04:09 PM" appended.
        credt = Date.Parse(sdr1("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' still_take is the payment type name, compared later against literal names such as
        ' "Credit Card", "Room Service", "Voucher", "Cash" and "Multi". Those checks decide the
        ' card list, the employee and room rows, the voucher split, the change line and which
        ' footer prints.
        still_take = runningReceipt3x.getPaymenttype(posuuid)

        custname = sdr1("comname").ToString()
        Dim contact_person = sdr1("contact_person").ToString()
        ' office_no is what prints later as the phone number.
        memno = sdr1("office_no").ToString()
        email = sdr1("email").ToString()
        gstno = sdr1("gstno").ToString()
        Dim status_name As String = sdr1("status").ToString()
        ' The customer uuid is reused for the redeem balance, the address lookup and the locker
        ' listing. It is empty when the document has no customer.
        Dim sst_id As String = sdr1("customeruuid").ToString()

        Dim verbal As String = sdr1("verbal").ToString()
        Dim remark As String = sdr1("remark").ToString
        pickupdate = ""
        Dim prior_pickup_done_date As String = ""
        Dim pickup_done_date As String = ""
        Dim pickup_done_date_title As String = ""

        ' Prints the pickup date only when it is set and later than 2010. The pickup done date is
        ' considered only once a valid pickup date has been found.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Dim dt_sel As DateTime
            ' Any exception in this block is swallowed. The dates that were already set stay, and
            ' the rest stay blank, so the receipt still prints.
            Try
                ' TryParse leaves dt_sel at DateTime.MinValue (year 1) when parsing fails. The
                ' year test therefore rejects empty, unparseable and placeholder values alike;
                ' "2009-12-31" has year 2009 and prints nothing.
                DateTime.TryParse(sdr1("duedate").ToString(), dt_sel)
                If Not sdr1("duedate").ToString() = "" And dt_sel.Year > Val("2010") Then
                    pickupdate = dt_sel.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    prior_pickup_done_date = "Pickup Date: "

                    ' dt_sel is reused, which is harmless because TryParse overwrites it even on
                    ' failure, so the pickup date cannot leak into the done date.
                    DateTime.TryParse(sdr1("pickup_donedate").ToString(), dt_sel)
                    If Not sdr1("pickup_donedate").ToString() = "" And dt_sel.Year > Val("2010") Then
                        pickup_done_date = dt_sel.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        pickup_done_date_title = "Pickup Done Date: "
                    End If

                End If

            Catch ex As Exception

            End Try
        End If

        Dim warrantydate As String = ""
        Dim start_warranty_date_title As String = ""
        Dim warranty_end_date As String = ""

        Dim warranty_end_date_title As String = ""

        ' Same rule as pickup: a warranty date later than 2010 prints, and the warranty end date
        ' is read only when the start date qualified.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Dim wardate As DateTime
            Try
                DateTime.TryParse(sdr1("warrantydate").ToString(), wardate)
                If Not sdr1("warrantydate").ToString() = "" And wardate.Year > Val("2010") Then
                    warrantydate = wardate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    start_warranty_date_title = "Warranty Date: "

                    Dim wardate_done As DateTime
                    DateTime.TryParse(sdr1("warranty_donedate").ToString(), wardate_done)
                    If Not sdr1("warranty_donedate").ToString() = "" And wardate_done.Year > Val("2010") Then
                        warranty_end_date = wardate_done.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        warranty_end_date_title = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

        Dim servicedate As String = ""
        Dim servicedate_title As String = ""
        Dim servicedone_date As String = ""
        Dim servicedone_date_title As String = ""

        ' Same rule again for service dates. The done date is examined only inside the valid
        ' service-date branch.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Dim svdate As DateTime
            Try
                DateTime.TryParse(sdr1("servicedate").ToString(), svdate)

                If Not sdr1("servicedate").ToString() = "" And svdate.Year > Val("2010") Then
                    servicedate = svdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    servicedate_title = "Service Date: "

                    Dim svdate_done As DateTime
                    DateTime.TryParse(sdr1("service_donedate").ToString(), svdate_done)

                    If Not sdr1("service_donedate").ToString() = "" And svdate_done.Year > Val("2010") Then
                        servicedone_date = svdate_done.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        servicedone_date_title = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

        ' The leading blank line and "~~header start~~" open the header section. It is closed by
        ' "~~header end~~", written after the item column titles.
        prepareReceiptA4layout3 &= " " & vbNewLine
        prepareReceiptA4layout3 &= "~~header start~~" & vbNewLine

        ' Page margins come from settings and are written before any content so they apply to the
        ' whole page.
        prepareReceiptA4layout3 &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
        prepareReceiptA4layout3 &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine
        ' The corporate logo marker is written when either the custom receipt image or the
        ' both-images option is on.
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then
            prepareReceiptA4layout3 &= "~~corporate logo~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then

            ' Prints the transaction number as a barcode between the start and end markers.
            prepareReceiptA4layout3 &= "~~barcode_start~~" & trn & "~~barcode_end~~" & vbNewLine

        End If

        ' Built now but appended only after the contact block has been assembled. The title sits
        ' in the middle of a three-cell row at its own bold font size, and then the font and
        ' column layout are set back.
        Dim titleString = ""
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            titleString &= "~~column size~~|||" & vbNewLine
            titleString &= "~~alignDef~~L|C|R" & vbNewLine
            titleString &= "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbNewLine
            titleString &= "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbNewLine
            titleString &= "~~font size~~default" & vbNewLine
            titleString &= "~~column size~~80|250|300|180|30" & vbNewLine
            titleString &= "~~alignDef~~L|R|R|L|" & vbNewLine
        End If

        ' Picks the document's own header image when custom headers are on and the file exists
        ' under custom_header. Otherwise, with custom headers off, it uses receiptLogoNew.jpg
        ' under the settings folder. With custom headers on but the file missing, no image row is
        ' written at all.
        If WELSALIXAdmin3x.varUseBothImage = True Then
            Dim new_str As String = ""

            If WELSALIXAdmin3x.varUseHeaderCustom = True And Not sdr1("imagepath").ToString = "" Then
                If System.IO.File.Exists(generalImgPath & "\custom_header\" & sdr1("imagepath").ToString) Then
                    new_str = generalImgPath & "\custom_header\" & sdr1("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                new_str = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If Not new_str = "" Then
                ' The first column is sized to the logo width from settings so the image cell
                ' fits. The row after the image resets the column sizes to defaults.
                prepareReceiptA4layout3 &= "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|||" & vbNewLine
                prepareReceiptA4layout3 &= "~~imgpathstart~~" & new_str & "~~imgpathend~~||||" & vbNewLine
                prepareReceiptA4layout3 &= "~~column size~~||||" & vbNewLine
            End If
        End If

        Dim use_admin_pos_header = ""
        Dim receiptNo_label = ""

        ' Header precedence: the document's own pos_header lines first, then the receipt header
        ' settings (when global or when the A4 header is off), then the A4 header, then
        ' WELSALIX3x.headeraddr. Only the first two configured lines substitute %receiptno;
        ' pos_header lines are used as stored.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And Not sdr1("pos_headeruuid").ToString = "" Then

            Dim admin_pos_header = ""
            ' Each non-empty stored line is followed by ~~newline~~, so the whole header becomes
            ' one output line with in-cell breaks. Blank lines are dropped rather than leaving
            ' gaps.
            If Not sdr1("pos_line1").ToString = "" Then
                admin_pos_header &= sdr1("pos_line1").ToString & "~~newline~~"
            End If
            If Not sdr1("pos_line2").ToString = "" Then
                admin_pos_header &= sdr1("pos_line2").ToString & "~~newline~~"
            End If
            If Not sdr1("pos_line3").ToString = "" Then
                admin_pos_header &= sdr1("pos_line3").ToString & "~~newline~~"
            End If
            If Not sdr1("pos_line4").ToString = "" Then
                admin_pos_header &= sdr1("pos_line4").ToString & "~~newline~~"
            End If
            If Not sdr1("pos_line5").ToString = "" Then
                admin_pos_header &= sdr1("pos_line5").ToString & "~~newline~~"
            End If
            If Not sdr1("pos_line6").ToString = "" Then
                admin_pos_header &= sdr1("pos_line6").ToString & "~~newline~~"
            End If

            If sdr1("pos_receipt_label").ToString <> "" Then
                receiptNo_label = sdr1("pos_receipt_label").ToString
            End If

            ' vbNewLine ends the single header line. The trailing ~~newline~~ from the last
            ' non-empty line stays in place.
            prepareReceiptA4layout3 &= admin_pos_header & vbNewLine

        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.varA4UseHeader = False) Then

            ' This branch is reached only when the document has no own header, or custom headers
            ' are off, and the global receipt header applies or the A4 header is switched off.
            Dim admin_pos_header As String = ""

            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                ' For example, a setting of "Receipt %receiptno" with trn "R100" becomes "Receipt
                ' R100".
                admin_pos_header &= WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", trn) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", trn) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
            End If

            prepareReceiptA4layout3 &= admin_pos_header & vbNewLine

        ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then

            ' A4-specific header lines, used when neither of the branches above applied and the A4
            ' header is enabled.
            Dim admin_pos_header As String = ""

            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", trn) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", trn) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varA4ReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varA4ReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varA4ReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                admin_pos_header &= WELSALIXAdmin3x.varA4ReceiptHeader6 & "~~newline~~"
            End If

            prepareReceiptA4layout3 &= admin_pos_header & vbNewLine

        Else

            ' The final fallback is the shared header address from WELSALIX3x.headeraddr.
            prepareReceiptA4layout3 &= WELSALIX3x.headeraddr & vbNewLine

        End If


        ' The company tax registration line appears only when it is enabled and a number is
        ' configured, using the long tax label.
        If WELSALIXAdmin3x.varHeaderGSTNo = True And Not WELSALIXAdmin3x.varGSTNo = "" Then
            prepareReceiptA4layout3 &= WELSALIXAdmin3x.varTaxLabelLong & " : " & WELSALIXAdmin3x.varGSTNo & vbNewLine
        End If
        prepareReceiptA4layout3 &= " " & vbNewLine

        ' Each optional detail is kept as a title/value pair. An empty title and value means the
        ' row is skipped when the rows are written further down.
        Dim contactName As String = ""
        Dim contactNameTitle As String = ""

        Dim contactRedeemAmount As String = ""
        Dim contactRedeemAmountTitle As String = ""

        Dim contactPrepaidCreditAmount As String = ""
        Dim contactPrepaidCreditTitle As String = ""

        Dim contactAddrs As String = ""
        Dim contactAddrsTitle As String = ""

        ' The redeem and prepaid lines are nested inside the contact-name check, so they show only
        ' when a customer name is printed.
        If WELSALIXAdmin3x.varReceiptContactName = True Then

            If Not custname = "" Then

                contactNameTitle = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                contactName = sdr1("comname").ToString()

                If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then

                    ' Looked up by customer uuid. Val turns "0.00" or a non-numeric string into 0,
                    ' so such a balance is hidden, while "12.50" is shown.
                    Dim balance As String = contact_dll.getMemberRedeemBalance(sst_id)

                    If Val(balance) > 0 Then

                        contactRedeemAmountTitle = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                        contactRedeemAmount = balance

                    End If

                End If

                If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                    ' The prepaid credit balance is looked up by the document's posuuid rather
                    ' than by customer.
                    prepaid_credit_balance = contact_dll.getMemberReceiptCreditBalance(posuuid)

                    If Val(prepaid_credit_balance) > 0 Then

                        contactPrepaidCreditTitle = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                        contactPrepaidCreditAmount = prepaid_credit_balance

                    End If
                End If

            End If

        End If


        ' The person in charge is appended to the name cell. When a company name is already there,
        ' both the title cell and the value cell get ~~newline~~ first, so "Name:" lines up with
        ' the contact person on the second line.
        If WELSALIXAdmin3x.varReceiptContactPIC Then

            If Not contact_person = "" Then

                If Not contactName = "" Then

                    contactNameTitle &= "~~newline~~"
                    contactName &= "~~newline~~"

                End If

                contactNameTitle &= "Name: "
                contactName &= sdr1("contact_person").ToString()

            End If

        End If

        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            ' vbNewLine is replaced with ~~newline~~ so a multi-line address stays inside a single
            ' cell of the left column.
            contactAddrs = contact_dll.getAddress(sst_id)

            contactAddrs = contactAddrs.Replace(vbNewLine, "~~newline~~")

            address = contactAddrs

            ' Trim keeps a whitespace-only address from getting an "Address:" title.
            If Not Trim(contactAddrs) = "" Then
                contactAddrsTitle = "Address: "
            End If

        End If

        Dim ctc_id = ""
        Dim ctc_id_type = ""
        ' The ID row takes its title from the NRIC label setting and its value from the customer's
        ' ic column, and only when that column is non-empty.
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            Dim id As String
            id = sdr1("ic").ToString()
            If Not id = "" Then
                ctc_id = id
                ctc_id_type = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        Dim term As String = ""
        Dim term_title As String = ""

        ' The term row shows the customer's term text (customerterms.verbal) when enabled and
        ' present.
        If WELSALIXAdmin3x.varHeaderTerm And Not verbal = "" Then
            term = verbal
            term_title = "Term: "
        End If

        Dim phoneno As String = ""
        Dim phoneno_title As String = ""

        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If Not memno = "" Then
                phoneno = memno
                phoneno_title = "Phone: "
            End If
        End If

        Dim email_content As String = ""
        Dim email_title As String = ""

        If WELSALIXAdmin3x.varReceiptContactEmail Then

            If Not email = "" Then
                email_content = email
                email_title = "Email: "
            End If

        End If

        Dim gstno_content As String = ""
        Dim gstno_title As String = ""

        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If Not gstno = "" Then
                gstno_content = gstno
                gstno_title = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        Dim remark_content As String = ""
        Dim remark_title As String = ""

        If WELSALIXAdmin3x.varReceiptContactRemark Then
            If Not remark = "" Then
                remark_content = remark
                remark_title = "Remark: "
            End If

        End If

        Dim custmno As String = sdr1("custom_member_no").ToString()
        Dim custom_member_no As String = ""
        Dim chk_memno1 As String = ""

        If Not custmno = "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            chk_memno1 = "Member No: "
            custom_member_no = custmno
        End If

        Dim tableno_content As String = ""
        Dim tableno_title As String = ""

        ' The table row needs a positive numeric tableno. It prints the layout name joined on that
        ' number, so 0, an empty value or a non-numeric value shows nothing.
        If WELSALIXAdmin3x.varHeaderTableNo Then
            If Val(sdr1("tableno").ToString) > 0 Then

                tableno_title = WELSALIXAdmin3x.varHeaderTableNoText & ": "
                tableno_content = sdr1("pos_layout_name").ToString

            End If

        End If

        Dim pax_no As String = ""
        Dim pax_title As String = ""

        If WELSALIXAdmin3x.varHeaderPax Then
            ' The pax count is read from the document's customerid column and shown only when Val
            ' gives more than 0.
            If Val(sdr1("customerid").ToString) > 0 Then

                pax_title = "Pax: "
                pax_no = sdr1("customerid").ToString()

            End If

        End If

        Dim opened_by As String = ""
        Dim opened_by_title As String = ""

        If WELSALIXAdmin3x.varHeaderOpenedBy Then

            ' "Opened By" resolves a positive personid to the admin user code.
            If Val(sdr1("personid").ToString) > 0 Then

                opened_by_title = "Opened By: "
                opened_by = (WELSALIX3x.getAdminUserCodeFromAdminID(sdr1("personid"))).ToString

            End If
        End If

        Dim payment_type As String
        payment_type = ""

        'card types used for a credit card payment
        If still_take = "Credit Card" Then
            ' A separate command and connection are used because sdr1 is still open on cmd's
            ' connection, and a connection with an open reader cannot run another command without
            ' multiple active result sets.
            Dim cmd_method1 = getCmd()
            cmd_method1.Connection.Open()
            ' Grouping by card_type gives each card type once. The non-empty ones are joined with
            ' commas, so rows "A", "", "B" give "A,B".
            cmd_method1.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"
            cmd_method1.Parameters.AddWithValue("@posuuid", posuuid)
            Dim sdr_method1 As SqlDataReader
            sdr_method1 = cmd_method1.ExecuteReader
            While sdr_method1.Read()
                Dim card_type_method = sdr_method1("card_type").ToString()
                If card_type_method <> "" Then
                    If payment_type = "" Then
                        payment_type = card_type_method
                    Else
                        payment_type = payment_type & "," & card_type_method
                    End If
                End If
            End While
            sdr_method1.Close()
            cmd_method1.Connection.Close()

        End If

        ' The title block is placed here, after the header and before the contact grid.
        prepareReceiptA4layout3 &= titleString & vbNewLine

        ' A five-column grid follows: a title and value on the left, a title and value on the
        ' right, and a narrow spare column. Every contact row below relies on it.
        prepareReceiptA4layout3 &= "~~column size~~150|260|130|200|30" & vbNewLine
        prepareReceiptA4layout3 &= "~~alignDef~~L|L|R|L|L" & vbNewLine

        ' The receipt number label falls back to "Receipt No." when the setting is empty.
        prepareReceiptA4layout3 &= contactNameTitle & "|" & contactName & "|" & If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & " |" & trn & "|" & vbNewLine
        ' The right-hand pair stacks Date over Opened By with ~~newline~~ inside one cell, so with
        ' no opener the second line is simply blank.
        prepareReceiptA4layout3 &= contactAddrsTitle & "|" & contactAddrs & "|" & "Date: " & "~~newline~~" & opened_by_title & "|" & credt & "~~newline~~" & opened_by & "|" & vbNewLine
        ' Card types follow the payment type in brackets, for example "Credit Card(A,B)".
        prepareReceiptA4layout3 &= phoneno_title & "|" & phoneno & "|" & "Payment Type: " & "|" & still_take & If(payment_type <> "", "(" & payment_type & ")", "") & "|" & vbNewLine

        Dim employeename As String = ""
        Dim room_no As String = ""

        ' The leading "||" leaves the left pair empty so the employee name sits in the right pair.
        ' Max with GROUP BY posuuid collapses the payment history to one row per document.
        If still_take = "Allowance (OC)" Or still_take = "Allowance (Entertainment)" Then
            Dim employee_cmd = getCmd()
            employee_cmd.Connection.Open()
            employee_cmd.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            employee_cmd.Parameters.AddWithValue("@posuuid", posuuid)
            Dim employee_sdr As SqlDataReader
            employee_sdr = employee_cmd.ExecuteReader()
            employee_sdr.Read()

            employeename = employee_sdr("comname").ToString

            prepareReceiptA4layout3 &= "||" & "Employee's Name: " & "|" & employeename & "|" & vbNewLine
            employee_sdr.Close()
            employee_cmd.Connection.Close()
        End If

        ' Prints the room number for room-service payments in the right pair, read from the
        ' payment history with the same one-row grouping.
        If still_take = "Room Service" Then
            Dim roomNo_cmd = getCmd()
            roomNo_cmd.Connection.Open()
            roomNo_cmd.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            roomNo_cmd.Parameters.AddWithValue("@posuuid", posuuid)
            Dim roomNo_sdr As SqlDataReader
            roomNo_sdr = roomNo_cmd.ExecuteReader()
            roomNo_sdr.Read()

            room_no = roomNo_sdr("roomNo").ToString

            prepareReceiptA4layout3 &= "||" & "Room No.:: " & "|" & room_no & "|" & vbNewLine
            roomNo_sdr.Close()
            roomNo_cmd.Connection.Close()
        End If

        ' Unlike the rows below, this prepaid-credit row is written unconditionally, so it leaves
        ' an empty line when no balance applies.
        prepareReceiptA4layout3 &= contactPrepaidCreditTitle & "|" & contactPrepaidCreditAmount & "|||" & vbNewLine
        ' Each optional row is written only when its title or value is non-empty. The trailing
        ' "|||" fills the right-hand columns.
        If contactRedeemAmount & contactRedeemAmountTitle <> "" Then
            prepareReceiptA4layout3 &= contactRedeemAmountTitle & "|" & contactRedeemAmount & "|||" & vbNewLine
        End If
        If ctc_id & ctc_id_type <> "" Then
            prepareReceiptA4layout3 &= ctc_id_type & "|" & ctc_id & "|||" & vbNewLine
        End If
        If term & term_title <> "" Then
            prepareReceiptA4layout3 &= term_title & "|" & term & "|||" & vbNewLine
        End If
        If email_content & email_title <> "" Then
            prepareReceiptA4layout3 &= email_title & "|" & email_content & "|||" & vbNewLine
        End If
        If gstno_content & gstno_title <> "" Then
            prepareReceiptA4layout3 &= gstno_title & "|" & gstno_content & "|||" & vbNewLine
        End If
        If remark_content & remark_title <> "" Then
            prepareReceiptA4layout3 &= remark_title & "|" & remark_content & "|||" & vbNewLine
        End If
        If chk_memno1 & custom_member_no <> "" Then
            prepareReceiptA4layout3 &= chk_memno1 & "|" & custom_member_no & "|||" & vbNewLine
        End If

        ' Collects every non-empty payment-history remark for the document, joined by single
        ' spaces. Line breaks inside a remark become ~~newline~~ so the text stays in one cell.
        If WELSALIXAdmin3x.varDtlTransRemark = True Then
            Dim cmd_tr_remark = getCmd()
            cmd_tr_remark.Connection.Open()
            cmd_tr_remark.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=" & WELSALIX3x.companyid
            cmd_tr_remark.Parameters.AddWithValue("@posuuid", posuuid)
            Dim sdr_tr_rmk As SqlDataReader = cmd_tr_remark.ExecuteReader
            Dim tr_remark As String = ""
            While sdr_tr_rmk.Read
                Dim remark_line = sdr_tr_rmk("remark").ToString
                If remark_line <> "" Then
                    If tr_remark = "" Then
                        tr_remark = remark_line
                    Else
                        tr_remark = tr_remark & " " & remark_line
                    End If
                End If
            End While
            sdr_tr_rmk.Close()
            cmd_tr_remark.Connection.Close()
            If tr_remark <> "" Then
                prepareReceiptA4layout3 &= "Tr.Remark: |" & tr_remark.Replace(vbNewLine, "~~newline~~") & "|||" & vbNewLine
            End If
        End If

        ' Table and pax rows use a separate configured font size, and the font is set back to
        ' default right after each one.
        If tableno_title & tableno_content <> "" Then
            prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
            prepareReceiptA4layout3 &= tableno_title & "|" & tableno_content & "|||" & vbNewLine
            prepareReceiptA4layout3 &= "~~font size~~" & "default" & vbNewLine
        End If

        If pax_title & pax_no <> "" Then
            prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
            prepareReceiptA4layout3 &= pax_title & "|" & pax_no & "|||" & vbNewLine
            prepareReceiptA4layout3 &= "~~font size~~" & "default" & vbNewLine
        End If

        If WELSALIXAdmin3x.varHeaderInsertBy = True Then
            ' Prints the inserting user's code, resolved from the insertby column.
            prepareReceiptA4layout3 &= "Insert By:" & "|" & WELSALIX3x.getAdminUserCodeFromAdminID(sdr1("insertby")).ToString & "|||" & vbNewLine
        End If

        ' Only the date rows that the earlier blocks filled are printed, and only when the
        ' respective setting is still on.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            If prior_pickup_done_date & pickupdate <> "" Then
                prepareReceiptA4layout3 &= prior_pickup_done_date & "|" & pickupdate & "|||" & vbNewLine
            End If
            If pickup_done_date_title & pickup_done_date <> "" Then
                prepareReceiptA4layout3 &= pickup_done_date_title & "|" & pickup_done_date & "|||" & vbNewLine
            End If

        End If

        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            If start_warranty_date_title & warrantydate <> "" Then
                prepareReceiptA4layout3 &= start_warranty_date_title & "|" & warrantydate & "|||" & vbNewLine
            End If
            If warranty_end_date_title & warranty_end_date <> "" Then
                prepareReceiptA4layout3 &= warranty_end_date_title & "|" & warranty_end_date & "|||" & vbNewLine
            End If

        End If


        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            If servicedate_title & servicedate <> "" Then
                prepareReceiptA4layout3 &= servicedate_title & "|" & servicedate & "|||" & vbNewLine
            End If
            If servicedone_date_title & servicedone_date <> "" Then
                prepareReceiptA4layout3 &= servicedone_date_title & "|" & servicedone_date & "|||" & vbNewLine
            End If

        End If


        ' Must stay after the last sdr1 read (insertby) and before cmd runs the category or item
        ' queries. Closing the reader here is what frees cmd's connection for those queries.
        sdr1.Close()

        prepareReceiptA4layout3 &= " " & vbNewLine
        ' Separates the header area from the job, appointment, vehicle and item sections.
        prepareReceiptA4layout3 &= "~~line~~" & vbNewLine

        Dim sqlAdp As SqlDataAdapter
        Dim sqlDt As DataTable
        Dim optoStr As String

        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then

            ' Takes the most recent job sheet linked to this document, excluding rows whose
            ' offline value is '3'. The SQL is passed through t_my_select before use.
            optoStr = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            optoStr = ixlavel.tsql_mysql.t_my_select(optoStr)

            sqlDt = New DataTable
            sqlAdp = getAdp(optoStr)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sqlAdp.Fill(sqlDt)

            If sqlDt.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    ' The summary row shows job number and date in the left and right pairs of the
                    ' five-column grid.
                    prepareReceiptA4layout3 &= "Job No.:|" & sqlDt.Rows(0).Item("jobno") & "|" & "Job Date:|" & sqlDt.Rows(0).Item("jobdate") & "|" & vbNewLine
                End If

                If WELSALIXAdmin3x.varPrintJobDtl = True Then
                    prepareReceiptA4layout3 &= "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(sqlDt.Rows(0).Item("optician_admin_uuid")) & "|" & "Frame:|" & sqlDt.Rows(0).Item("frame") & "|" & vbNewLine
                    prepareReceiptA4layout3 &= "Lenses:|" & sqlDt.Rows(0).Item("lenses") & "|" & "Remark:|" & sqlDt.Rows(0).Item("remark") & "|" & vbNewLine
                    ' Switches to a nine-column grid for the eye readings. The grid is restored to
                    ' 150|260|130|200|30 after the PD row, so the rows that follow match the
                    ' header layout again.
                    prepareReceiptA4layout3 &= "~~column size~~150|50|50|50|50|50|50|50|270" & vbNewLine
                    prepareReceiptA4layout3 &= "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbNewLine
                    prepareReceiptA4layout3 &= "Records:|[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbNewLine
                    prepareReceiptA4layout3 &= "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbNewLine
                    ' Right-eye readings. The row below gives the left-eye readings, including the
                    ' left-side segment and OC heights.
                    prepareReceiptA4layout3 &= " R-|" + sqlDt.Rows(0).Item("R_SPH") + "|" + sqlDt.Rows(0).Item("R_CYL") + "|" + sqlDt.Rows(0).Item("R_AX") + "|" + sqlDt.Rows(0).Item("R_ADD") + "|" + sqlDt.Rows(0).Item("R_VA") + "|" + sqlDt.Rows(0).Item("SEG_HT") + "|" + sqlDt.Rows(0).Item("OC_HT") + "|" + vbNewLine
                    prepareReceiptA4layout3 &= " L-|" + sqlDt.Rows(0).Item("L_SPH") + "|" + sqlDt.Rows(0).Item("L_CYL") + "|" + sqlDt.Rows(0).Item("L_AX") + "|" + sqlDt.Rows(0).Item("L_ADD") + "|" + sqlDt.Rows(0).Item("L_VA") + "|" + sqlDt.Rows(0).Item("L_SEG_HT") + "|" + sqlDt.Rows(0).Item("L_OC_HT") + "|" + vbNewLine
                    ' The PD row shows the combined PD and then the right and left PD as "R/L",
                    ' for example "32/31".
                    prepareReceiptA4layout3 &= WELSALIXAdmin3x.varJobSheetNPDText & ":|" + sqlDt.Rows(0).Item("PD") + "|" + sqlDt.Rows(0).Item("R_PD") + "/" + sqlDt.Rows(0).Item("L_PD") + "||||||" + vbNewLine
                    prepareReceiptA4layout3 &= "~~column size~~150|260|130|200|30" & vbNewLine
                    prepareReceiptA4layout3 &= "~~alignDef~~L|L|R|L|L" & vbNewLine
                End If

                prepareReceiptA4layout3 &= " " & vbNewLine

            End If
        End If


        ' Takes the latest linked appointment through doc_event, skipping events whose offline
        ' value is '3'. Its description is shown only with the detail setting.
        If WELSALIXAdmin3x.varPrintAppSumm = True Then

            optoStr = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            optoStr = ixlavel.tsql_mysql.t_my_select(optoStr)

            sqlDt = New DataTable
            sqlAdp = getAdp(optoStr)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sqlAdp.Fill(sqlDt)

            If sqlDt.Rows.Count > 0 Then

                prepareReceiptA4layout3 &= "Appointment:|" & sqlDt.Rows(0).Item("subject") & "|" & "App Date:|" & sqlDt.Rows(0).Item("events_time") & "|" & vbNewLine

                If WELSALIXAdmin3x.varPrintAppDtl = True Then
                    prepareReceiptA4layout3 &= "Desc:|" & sqlDt.Rows(0).Item("events_body") & "|||" & vbNewLine
                End If

                prepareReceiptA4layout3 &= " " & vbNewLine

            End If

        End If

        If WELSALIXAdmin3x.varPrintCarSumm = True Then

            ' Only the first vehicle row returned is printed; the query sets no order.
            optoStr = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"

            sqlDt = New DataTable
            sqlAdp = getAdp(optoStr)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sqlAdp.Fill(sqlDt)

            If sqlDt.Rows.Count > 0 Then

                prepareReceiptA4layout3 &= "Reg. No.:|" & sqlDt.Rows(0).Item("regno") & "|" & "Mileage:|" & sqlDt.Rows(0).Item("mileage") & "|" & vbNewLine

                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    prepareReceiptA4layout3 &= "Model:|" & sqlDt.Rows(0).Item("model") & "|" & "Color:|" & sqlDt.Rows(0).Item("color") & "|" & vbNewLine
                    prepareReceiptA4layout3 &= "Maker:|" & sqlDt.Rows(0).Item("maker") & "|" & "Remark:|" & sqlDt.Rows(0).Item("remark") & "|" & vbNewLine

                End If

                prepareReceiptA4layout3 &= " " & vbNewLine

            End If

        End If

        ' An empty column size resets the grid before the item section sets its own ten-column
        ' layout.
        prepareReceiptA4layout3 &= "~~column size~~" & vbNewLine

        Dim grand_total_without_disc As Decimal = 0
        Dim tot_disc As Decimal = 0
        Dim all As String = ""
        Dim qty_sum As Decimal = 0

        ' The item count sizes item_dtl. A VB array declared with upper bound dtl_count holds
        ' dtl_count + 1 entries, indexed 0 to dtl_count.
        dtl_count = tax_cls.getItemCountInPOSDetail(posuuid, chk_dummy)

        Dim item_dtl(dtl_count) As ixlavel.clsTax.itemdetail
        ' cnt advances only for non-set rows, so item_dtl is filled from index 0 to cnt - 1 and
        ' the remaining entries keep default values.
        Dim cnt As Integer = 0

        Dim list_cat As New List(Of String)

        ' Maps categoryuuid to category name. GROUP BY keeps the keys distinct so Add does not see
        ' duplicates, and items without a category group under an empty-string key.
        Dim dct_catgy As New Dictionary(Of String, String)
        If WELSALIXAdmin3x.varCategorizeItem = True Then

            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & chk_dummy & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            sdr = cmd.ExecuteReader

            Do While sdr.Read
                dct_catgy.Add(sdr("categoryuuid").ToString, sdr("category").ToString)

            Loop

            ' The category reader is closed before the loop because cmd runs a new item query for
            ' each category.
            sdr.Close()

            ' Added once with an empty value, so each category iteration only needs to set the
            ' Value.
            cmd.Parameters.AddWithValue("@categoryuuid", "")

            ' Each category prints its own bold caption, column titles, "~~header end~~" and item
            ' rows, followed by a closing vertical-line marker and a dash line.
            For Each itm As KeyValuePair(Of String, String) In dct_catgy

                prepareReceiptA4layout3 &= "~~font style~~bold" & vbNewLine
                prepareReceiptA4layout3 &= "~~column size~~||" & vbNewLine & vbNewLine
                prepareReceiptA4layout3 &= "Category : " & itm.Value & vbNewLine
                prepareReceiptA4layout3 &= "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbNewLine
                prepareReceiptA4layout3 &= "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbNewLine
                prepareReceiptA4layout3 &= "~~line~~" & vbNewLine
                prepareReceiptA4layout3 &= "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbNewLine
                ' Column titles are NO, ITEM, QTY, UNIT, PRICE, TOTAL, DISC, TAX, the nett title
                ' and TAX CODE. The UNIT and TAX CODE cells stay blank when those settings are
                ' off, so the column positions never move.
                prepareReceiptA4layout3 &= "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit = True, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode = True, "TAX CODE", "") & vbNewLine
                prepareReceiptA4layout3 &= "~~line~~" & vbNewLine

                prepareReceiptA4layout3 &= "~~font style~~default" & vbNewLine

                prepareReceiptA4layout3 &= "~~header end~~" & vbNewLine

                prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbNewLine

                Dim cat_id = ""
                ' The empty key stands for items with no category, which are matched with IS NULL
                ' instead of the parameter.
                If itm.Key <> "" Then
                    cat_id = " and c.categoryuuid=@categoryuuid "
                    cmd.Parameters("@categoryuuid").Value = itm.Key
                Else
                    cat_id = " and c.categoryuuid is null "
                End If

                ' The SQL derives each line's discount percent as discount / price / qty × 100,
                ' rounded to 4 places, and as 0 when discount or price is 0. For example, price
                ' 10, qty 2 and discount 4 gives 20. Rows are ordered by itemid_drink.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode,ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & chk_dummy & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & chk_dummy & " ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid " & cat_id & " order by posdetail.itemid_drink"
                cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
                sdr = cmd.ExecuteReader
                Dim idx_itm As Integer = 0
                While sdr.Read
                    ' Apostrophes are stripped from the text fields read here before use.
                    Dim itmuuid = sdr("itemuuid").ToString.Replace("'", "")
                    ' The gross line total before discount is price × qty, so price 10 and qty 2
                    ' give "20".
                    Dim itmtot = (Val(sdr("price").ToString.Replace("'", "")) * Val(sdr("itemqty").ToString.Replace("'", ""))).ToString
                    Dim itmprc = (sdr("price").ToString.Replace("'", ""))
                    Dim itmqty = (sdr("itemqty").ToString.Replace("'", ""))
                    Dim itmcde = sdr("itemcode").ToString
                    Dim itmcde1 = sdr("dtlitemcode").ToString()

                    ' A code stored on the detail row overrides the inventory item code. The
                    ' nickname can override both further down.
                    If itmcde1 <> "" Then
                        itmcde = itmcde1

                    End If

                    Dim itmdis = (sdr("discount").ToString.Replace("'", ""))
                    Dim dtl_dis_percent = (sdr("percent").ToString.Replace("'", ""))
                    Dim dtl_unit As String = (sdr("unitname").ToString.Replace("'", ""))

                    Dim itmopts = modGlobals.inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_option, sdr("posdetailuuid").ToString.Replace("'", ""))

                    Dim itmserno = (sdr("serialno").ToString.Replace("'", ""))
                    Dim itmnot = sdr("remark").ToString
                    Dim dtl_desc As String = sdr("itemdesc").ToString

                    ' all is overwritten on every row, so after the loops it holds the instruction
                    ' text of the last row read. That text is printed in the footer.
                    all = (sdr("instruction").ToString.Replace("'", ""))

                    Dim vouch = (sdr("voucher").ToString.Replace("'", ""))

                    ' adminuuid actually carries the posdetailuuid, while manager_adminid comes
                    ' from ext.adminuuid. Both go to prepareReceiptString_itemDtl.
                    Dim adminuuid As String = (sdr("posdetailuuid").ToString.Replace("'", ""))
                    manager_adminid = (sdr("adminuuid").ToString.Replace("'", ""))
                    Dim dtl_setid = (sdr("setid").ToString.Replace("'", ""))

                    Dim dtl_tax_type = (sdr("tax_type").ToString.Replace("'", ""))
                    Dim tax_amount As Double = Val(sdr("tax_amount").ToString.Replace("'", ""))
                    Dim taxcode_str = (sdr("taxcode").ToString.Replace("'", ""))
                    Dim nickname = (sdr("nickname").ToString.Replace("'", ""))

                    Dim serial_ctrl_online As Integer = CInt(Val(sdr("serial_ctrl_online").ToString.Replace("'", "")))

                    list_cat.Add(itmuuid & "~~" & itmtot & "~~" & itmqty & "~~" & itmdis)

                    Dim goods_exchange_content = modGlobals.inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goods_exchange, sdr("posdetailuuid").ToString.Replace("'", ""))

                    If WELSALIXAdmin3x.varDtlNameWithNick And Not nickname = "" Then
                        itmcde = nickname
                    End If

                    Dim no_count = ""
                    Dim taxstr = ""

                    ' setid "1" marks a component row of a set. It gets no line number and no
                    ' item_dtl entry, so it is left out of the tax totals. With
                    ' varDtlHideSetDetails it is skipped before printing and before the discount,
                    ' total and quantity sums.
                    If dtl_setid = "1" Then

                        no_count = ""

                        If WELSALIXAdmin3x.varDtlHideSetDetails Then
                            Continue While
                        End If

                    Else

                        idx_itm = idx_itm + 1
                        no_count = idx_itm.ToString

                        ' The discounted unit price feeds the tax totals: price 10 at 20% becomes
                        ' 10 - 10 × 20 / 100 = 8.
                        Dim itmprc_dbl As Double = CDbl(itmprc)
                        item_dtl(cnt).unitPrice = itmprc_dbl - (itmprc_dbl * CDbl(dtl_dis_percent) / 100)
                        item_dtl(cnt).qty = CDbl(itmqty)
                        item_dtl(cnt).discount_percentage = CDbl(dtl_dis_percent)

                        ' A positive tax amount gets its display string from getTaxChargeString,
                        ' which is stored for the totals. A zero amount under "Inclusive
                        ' Percentage" is marked "0% incl". Any other zero-tax row leaves tax
                        ' unset.
                        If tax_amount > 0 Then
                            taxstr = tax_cls.getTaxChargeString(dtl_tax_type, tax_amount)
                            item_dtl(cnt).tax = taxstr
                            item_dtl(cnt).tax_type = dtl_tax_type
                        Else
                            If dtl_tax_type = "Inclusive Percentage" Then
                                item_dtl(cnt).tax = "0% incl"
                            End If

                        End If

                        cnt = cnt + 1

                    End If

                    ' prepareReceiptString_itemDtl renders the row text with all the values
                    ' gathered for this line.
                    prepareReceiptA4layout3 &= prepareReceiptString_itemDtl(no_count, posuuid, itmuuid, itmtot, itmprc, itmqty, itmcde, dtl_desc, itmnot, itmserno, itmdis, dtl_unit, itmopts, all, vouch, adminuuid, manager_adminid, dtl_setid, taxstr, taxcode_str, dtlbarcode, serial_ctrl_online, nickname, goods_exchange_content)

                    ' Running sums for the totals row: discount amounts, gross line totals and
                    ' quantities. Unhidden set components are included here even though they are
                    ' not in item_dtl.
                    tot_disc = tot_disc + CDec(Val(itmdis))
                    grand_total_without_disc = grand_total_without_disc + (Val(itmtot))

                    qty_sum = qty_sum + Val(itmqty) 'accumulate item from the oldest to the latest

                End While

                ' Closes this category's vertical lines and separates it from the next category
                ' with a dash line.
                prepareReceiptA4layout3 &= "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine
                prepareReceiptA4layout3 &= "~~dashline~~" & vbNewLine

                ' Closing the reader each time lets cmd run the next category's item query.
                sdr.Close()
            Next
        Else
            ' The same item query without a category filter, for the flat layout.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.tax_type, ext.tax_amount, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & chk_dummy & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & chk_dummy & " ext On posdetail.posdetailuuid = ext.posdtluuid Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid  Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"

            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)

            sdr = cmd.ExecuteReader

            ' The flat layout prints one title block, with no ~~line~~ above the titles, and
            ' separates every item row with a dash line.
            prepareReceiptA4layout3 &= "~~font style~~bold" & vbNewLine
            prepareReceiptA4layout3 &= "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbNewLine
            prepareReceiptA4layout3 &= "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbNewLine
            prepareReceiptA4layout3 &= "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbNewLine
            prepareReceiptA4layout3 &= "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit = True, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode = True, "TAX CODE", "") & vbNewLine
            prepareReceiptA4layout3 &= "~~font style~~default" & vbNewLine

            prepareReceiptA4layout3 &= "~~line~~" & vbNewLine

            prepareReceiptA4layout3 &= "~~header end~~" & vbNewLine

            prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbNewLine

            Dim idx_itm As Integer = 0

            While sdr.Read
                Dim itmuuid = sdr("itemuuid").ToString.Replace("'", "")
                Dim itmtot = (Val(sdr("price").ToString.Replace("'", "")) * Val(sdr("itemqty").ToString.Replace("'", ""))).ToString
                Dim itmprc = (sdr("price").ToString.Replace("'", ""))
                Dim itmqty = (sdr("itemqty").ToString.Replace("'", ""))
                Dim itmcde = sdr("itemcode").ToString()
                Dim itmcde1 = sdr("dtlitemcode").ToString()

                If itmcde1 <> "" Then
                    itmcde = itmcde1

                End If

                Dim itmdis = (sdr("discount").ToString.Replace("'", ""))

                Dim dtl_dis_percent = sdr("percent").ToString.Replace("'", "")
                Dim dtl_unit As String = (sdr("unitname").ToString.Replace("'", ""))

                Dim itmopts = modGlobals.inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_option, sdr("posdetailuuid").ToString.Replace("'", ""))

                Dim itmserno = (sdr("serialno").ToString.Replace("'", ""))
                Dim itmnot = sdr("remark").ToString
                Dim itmdesc As String = sdr("itemdesc").ToString

                all = (sdr("instruction").ToString.Replace("'", ""))

                Dim vouch = (sdr("voucher").ToString.Replace("'", ""))

                Dim adminuuid As String = (sdr("posdetailuuid").ToString.Replace("'", ""))
                manager_adminid = (sdr("adminuuid").ToString.Replace("'", ""))
                Dim dtl_setid = (sdr("setid").ToString.Replace("'", ""))

                Dim dtl_tax_type = (sdr("tax_type").ToString.Replace("'", ""))
                Dim tax_amount As Double = Val(sdr("tax_amount").ToString.Replace("'", ""))
                Dim taxcode_str = (sdr("taxcode").ToString.Replace("'", ""))
                Dim nickname = (sdr("nickname").ToString.Replace("'", ""))

                Dim serial_ctrl_online As Integer = CInt(Val(sdr("serial_ctrl_online").ToString.Replace("'", "")))

                Dim goods_exchange_content = modGlobals.inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goods_exchange, sdr("posdetailuuid").ToString.Replace("'", ""))

                list_cat.Add(itmuuid & "~~" & itmtot & "~~" & itmqty & "~~" & itmdis)

                If WELSALIXAdmin3x.varDtlNameWithNick And Not nickname = "" Then
                    itmcde = nickname
                End If

                Dim no_count = ""
                Dim taxstr = ""

                If dtl_setid = "1" Then

                    no_count = ""

                    If WELSALIXAdmin3x.varDtlHideSetDetails Then
                        Continue While
                    End If

                Else

                    idx_itm = idx_itm + 1
                    no_count = idx_itm.ToString

                    Dim itmprc_dbl As Double = CDbl(itmprc)
                    item_dtl(cnt).unitPrice = itmprc_dbl - (itmprc_dbl * CDbl(dtl_dis_percent) / 100)
                    item_dtl(cnt).qty = CDbl(itmqty)
                    item_dtl(cnt).discount_percentage = CDbl(dtl_dis_percent)

                    If tax_amount > 0 Then
                        taxstr = tax_cls.getTaxChargeString(dtl_tax_type, tax_amount)
                        item_dtl(cnt).tax = taxstr
                        item_dtl(cnt).tax_type = dtl_tax_type
                    Else
                        If dtl_tax_type = "Inclusive Percentage" Then
                            item_dtl(cnt).tax = "0% incl"
                        End If
                    End If
                    cnt = cnt + 1

                End If

                prepareReceiptA4layout3 &= prepareReceiptString_itemDtl(no_count, posuuid, itmuuid, itmtot, itmprc, itmqty, itmcde, itmdesc, itmnot, itmserno, itmdis, dtl_unit, itmopts, all, vouch, adminuuid, manager_adminid, dtl_setid, taxstr, taxcode_str, dtlbarcode, serial_ctrl_online, nickname, goods_exchange_content)

                prepareReceiptA4layout3 &= "~~dashline~~" & vbNewLine

                tot_disc = tot_disc + CDec(Val(itmdis))

                grand_total_without_disc = grand_total_without_disc + (Val(itmtot))

                qty_sum = qty_sum + Val(itmqty) 'accumulate item from the oldest to the latest

            End While

            sdr.Close()

        End If

        ' Restores the default font after the item rows, which used the item font size.
        prepareReceiptA4layout3 &= "~~font size~~default" & vbNewLine 'return to default value

        If WELSALIXAdmin3x.varPosAttach Then

            Dim sqlDt_pos_attach As New DataTable

            Dim sqlStr_pos_attach As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"

            Dim sqlAdp_pos_attach As SqlDataAdapter = getAdp(sqlStr_pos_attach)
            sqlAdp_pos_attach.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)

            ' A failed load shows the error in a message box and leaves the table empty, so the
            ' attachment block is skipped.
            Try
                sqlAdp_pos_attach.Fill(sqlDt_pos_attach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If sqlDt_pos_attach.Rows.Count > 0 Then

                prepareReceiptA4layout3 &= "|" & "Attached Items List" & "||||||||" & vbNewLine

                For Each row_pos_attach As DataRow In sqlDt_pos_attach.Rows

                    ' Each attachment prints its detail followed by " - type", except that the
                    ' type is left off when it is "OTHER".
                    prepareReceiptA4layout3 &= "|" & row_pos_attach.Item("attach_dtl").ToString & If(row_pos_attach.Item("attach_type").ToString = "OTHER", "", " - " & row_pos_attach.Item("attach_type").ToString) & "||||||||" & vbNewLine

                Next

                prepareReceiptA4layout3 &= "~~dashline~~" & vbNewLine
            End If

        End If

        If WELSALIXAdmin3x.varCustomerLocker = True And Not sst_id = "" Then

            Dim sqlDt_locker As New DataTable

            ' A locker row counts as still held when date_end is null, blank, earlier than 1999 or
            ' in a year before 2010. The current time is inlined as the COALESCE fallback for
            ' null.
            Dim sqlStr_locker As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"

            sqlStr_locker = ixlavel.tsql_mysql.t_my_select(sqlStr_locker)

            Dim sqlAdp_locker As SqlDataAdapter = getAdp(sqlStr_locker)
            sqlAdp_locker.SelectCommand.Parameters.AddWithValue("@customeruuid", sst_id)

            Try
                sqlAdp_locker.Fill(sqlDt_locker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If sqlDt_locker.Rows.Count > 0 Then

                prepareReceiptA4layout3 &= "|" & "List Of Items In Locker" & "||||||||" & vbNewLine

                For Each row_locker As DataRow In sqlDt_locker.Rows

                    ' Each locker line reads like "- 3x CODE", quantity before item code.
                    prepareReceiptA4layout3 &= "|" & "- " & row_locker.Item("qty").ToString & "x " & row_locker.Item("itemcode").ToString & "||||||||" & vbNewLine

                Next

                prepareReceiptA4layout3 &= "~~dashline~~" & vbNewLine
            End If

        End If

        ' With "Display In All Pages" the page footer starts here, so the totals repeat on every
        ' page. With "Display In Last Page Only" it starts after the payment details.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            prepareReceiptA4layout3 &= "~~pagefooter_start~~" & vbNewLine
        End If

        ' The payment row is read on cmd. Its reader sdr stays open until the end because
        ' payment_type is read again just before the footer text.
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & chk_dummy & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid =@posuuid"
        sdr = cmd.ExecuteReader
        sdr.Read()
        Dim tender As Double
        Dim extra_disc As Double
        Dim voucher_c As Double
        ' Tendered cash, the extra document discount and the voucher amount from the first payment
        ' row. Val turns a missing value into 0.
        tender = CDec(Val(sdr("paidamount").ToString.Replace("'", "")))
        extra_disc = CDec(Val(sdr("discount").ToString.Replace("'", "")))
        voucher_c = Val(sdr("voucher").ToString.Replace("'", ""))

        Dim gross_amount As Double
        Dim all_count As Double
        Dim grand_total_pr As Double

        Dim tour_value As Double
        Dim tour_type As String
        Dim tour_amount As Double

        ' grand_total_pr is the total before the extra discount, from item_dtl. all_count, from
        ' getTotalItem, is used below as the nett column of the totals row and as the base of the
        ' extra-discount percentage.
        grand_total_pr = tax_cls.getGrandTotalBeforeExtraDiscount(item_dtl)
        all_count = tax_cls.getTotalItem(item_dtl)

        Dim dtVoucher As New DataTable

        ' voucher_no is the coupon amount deducted. dtVoucher is passed in and read later for the
        ' coupon numbers.
        voucher_no = pos_cls.loadOfflineVoucher(dtVoucher, posuuid, all_count)

        Dim dt3rdPartyVoucher As New DataTable
        Dim threePartyVoucher As Double

        ' Same pattern for third-party vouchers: the amount is returned, and the rows in
        ' dt3rdPartyVoucher are printed later.
        threePartyVoucher = pos_cls.load3rdPartyVoucher(dt3rdPartyVoucher, posuuid, all_count)

        gross_amount = tax_cls.getGrandTotalBeforeExtraDiscount(item_dtl) - extra_disc - voucher_no - threePartyVoucher 'total_amount - disc - voucher

        accum = ""
        ' srvc starts at 0 and is passed to both tax_cls total calls. It is formatted into accum
        ' only after those calls.
        Dim srvc As Double
        srvc = 0

        Dim s_charge As String
        ' Each charge setting starts from the configured default. The document's own value
        ' replaces it, and a failed read keeps the default.
        s_charge = WELSALIXAdmin3x.varSrvcAmount
        Try
            s_charge = sdr("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim s_charge_type As String
        s_charge_type = WELSALIXAdmin3x.varSrvcType
        Try
            s_charge_type = sdr("s_charge_type").ToString
        Catch ex As Exception

        End Try

        Dim o_tax_amount As String
        o_tax_amount = WELSALIXAdmin3x.varTaxAmount

        Try
            o_tax_amount = sdr("otax_amount").ToString
        Catch ex As Exception

        End Try

        ' Builds the service-charge description from the document's type and amount. It is shown
        ' in brackets when the description setting is on.
        Dim srvc_charge_string As String = tax_cls.getServiceChargeString(s_charge_type, s_charge)

        Dim tax_to_charge As Double = 0
        Dim final_total As Double = 0

        ' The tourism tax columns are coalesced to 0 or '' in SQL, so CDbl and CInt here never
        ' receive DBNull.
        tour_value = CDbl(sdr("tourism_tax_value").ToString)
        Dim tour_enabled As Integer = CInt(sdr("tourism_tax_enabled").ToString)
        tour_type = sdr("tourism_tax_type").ToString
        tour_amount = CDbl(sdr("tourism_tax_amount").ToString)

        ' Coupon and third-party voucher amounts are capped together so that, with the extra
        ' discount, they never exceed all_count. For example, all_count 50, extra 10 and vouchers
        ' 45 give cp_amount 40, for a deduction of exactly 50.
        Dim cp_amount = voucher_no + threePartyVoucher

        If extra_disc + cp_amount > all_count And cp_amount > 0 Then
            cp_amount = all_count - extra_disc
        End If

        ' final_total is the taxed and service-charged item total after all deductions, plus the
        ' tourism tax value. tax_to_charge is computed separately and added only at the rounding
        ' step.
        final_total = tax_cls.getTotalValueInclusiveTaxAndSrvc(item_dtl, all_count, extra_disc + cp_amount, srvc, srvc_charge_string, s_charge_type) + tour_value
        tax_to_charge = tax_cls.getTotalValueTaxed(item_dtl, all_count, extra_disc + cp_amount, srvc, o_tax_amount)

        accum = srvc.ToString("0.00")

        prepareReceiptA4layout3 &= "~~line~~" & vbNewLine

        If WELSALIXAdmin3x.varCategorizeItem = True Then
            ' In categorized mode each category closed its own vertical lines, so they are
            ' reopened for the totals row.
            prepareReceiptA4layout3 &= "~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbNewLine
        End If

        ' The totals row puts the quantity sum under QTY when enabled, grand_total_pr plus
        ' tot_disc under TOTAL, tot_disc under DISC and all_count in the nett column. For example,
        ' 16 after discount plus 4 discount shows 20.00 under TOTAL.
        prepareReceiptA4layout3 &= "||" & If(CBool(WELSALIXAdmin3x.varFooterItemCount), qty_sum.ToString, Nothing) & "|||" & FormatNumber(Val((grand_total_pr + CDbl(tot_disc)).ToString(WELSALIXAdmin3x.setDecimal))).ToString & "|" & FormatNumber(Val(tot_disc.ToString("0.00"))).ToString & "||" & FormatNumber(Val(all_count.ToString(WELSALIXAdmin3x.setDecimal))).ToString & "|" & vbNewLine

        prepareReceiptA4layout3 &= "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine
        prepareReceiptA4layout3 &= "~~line~~" & vbNewLine
        ' The footer grid has six empty columns, then a 200-wide label, a 10-wide spacer, a
        ' 100-wide amount and a 40-wide tail. Every "||||||label||amount|" row below depends on
        ' it.
        prepareReceiptA4layout3 &= "~~column size~~||||||200|10|100|40" & vbNewLine

        ' all_count is raised to 1 only after it has been printed, so the percentage below can
        ' never divide by zero.
        If all_count = 0 Then
            all_count = 1
        End If

        If WELSALIXAdmin3x.varFooterExtraDisc = True Or extra_disc > 0 Then
            prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbNewLine
            ' Extra discount 5 on all_count 50 shows "(10.00%)". The digit count comes from a
            ' setting with away-from-zero midpoints, and the value is then shown with two
            ' decimals.
            prepareReceiptA4layout3 &= "||||||Extra Disc (" & Math.Round(extra_disc / all_count * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(extra_disc.ToString("0.00"))).ToString & "|" & vbNewLine
            prepareReceiptA4layout3 &= "~~font size~~" & "default" & vbNewLine
        End If
        If voucher_no > 0 Then
            ' Shown only when a coupon amount was loaded. The numbers themselves are listed after
            ' the payment details.
            prepareReceiptA4layout3 &= "||||||Coupon||" & FormatNumber(Val(voucher_no.ToString("0.00"))).ToString & "|" & vbNewLine
        End If
        If threePartyVoucher > 0 Then
            prepareReceiptA4layout3 &= "||||||3rd Party Voucher||" & FormatNumber(Val(threePartyVoucher.ToString("0.00"))).ToString & "|" & vbNewLine
        End If

        If WELSALIXAdmin3x.varFooterSrvc Then
            ' The service charge amount is accum, the srvc value formatted after the tax_cls
            ' calls.
            prepareReceiptA4layout3 &= "||||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & srvc_charge_string & ")", "") & " ||" & FormatNumber(Val(accum)).ToString & "|" & vbNewLine
        End If

        If WELSALIXAdmin3x.varFooterTax Then
            Dim temp_str As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                ' The percentage in the description is the configured tax rate, not the document's
                ' own otax_amount.
                temp_str = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If
            prepareReceiptA4layout3 &= "||||||" & WELSALIXAdmin3x.varTaxLabel & temp_str & "||" & FormatNumber(Val(tax_to_charge.ToString("0.00"))).ToString & "|" & vbNewLine
        End If

        If tour_enabled <> 0 Then

            Dim temp_str As String = ""

            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                ' "%n" in the tourism description is replaced by the document's tourism tax
                ' amount.
                temp_str = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tour_amount.ToString("0.00")) & ")"
            End If

            prepareReceiptA4layout3 &= "||||||" & WELSALIXAdmin3x.varTourismTaxLabel & temp_str & "||" & FormatNumber(Val(tour_value.ToString("0.00"))).ToString & "|" & vbNewLine

        End If

        Dim is_rounding As Decimal

        'before receipt rounding up
        is_rounding = roundup(final_total + tax_to_charge, 0.05)
        ' is_rounding is the rounded payable from roundup with step 0.05. It is the nett figure
        ' used by every later line, and the two-decimal value before rounding is kept for
        ' comparison.
        Dim final_total_before_rounding As Double = Val((final_total + tax_to_charge).ToString("0.00"))

        If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
            ' The pre-rounding line appears only when the rounded nett is positive.
            If is_rounding > 0 Then
                prepareReceiptA4layout3 &= "||||||" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(final_total_before_rounding).ToString & "|" & vbNewLine
            End If
        End If

        'after receipt rounding up 
        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbNewLine
            If is_rounding <= 0 Then
                prepareReceiptA4layout3 &= "||||||Rounding Adj.||0.00|" & vbNewLine
            Else
                ' The adjustment is the rounded nett minus the pre-rounding total. If roundup
                ' returned 10.05 for 10.03, it prints 0.02.
                prepareReceiptA4layout3 &= "||||||Rounding Adj.||" & (is_rounding - final_total_before_rounding).ToString("0.00") & "|" & vbNewLine
            End If
            prepareReceiptA4layout3 &= "~~font size~~" & "default" & vbNewLine
        End If

        Dim charge_chk As New DataTable
        pos_cls.loadCCBankCharges(charge_chk, posuuid)

        Dim bankcharges As Double = 0
        Dim bankpercent As Double = 0

        ' Card bank charges are summed across all rows, while the percentage shown is the one from
        ' the last row.
        If charge_chk.Rows.Count > 0 Then
            For Each row_bank As DataRow In charge_chk.Rows
                bankcharges += row_bank.Item("ccbankchargesvalue")
                bankpercent = row_bank.Item("ccbankchargespercent")
            Next
        End If

        Dim otherCharges As Double = 0
        otherCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        Dim nett_round_up As Double
        Dim nett_round_up_text As String
        If WELSALIXAdmin3x.varFooterNett = True Then
            ' The amount in words includes bank and other charges, and " only" is appended when
            ' the converter returns text.
            nett_round_up = Val((is_rounding + bankcharges + otherCharges).ToString("0.00"))
            Dim numToWords = New Converter(nett_round_up, Converter.ConvertStyle.English)
            nett_round_up_text = numToWords.Convert()

            If nett_round_up_text <> "" Then
                nett_round_up_text &= " only"
            End If

            prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbNewLine

            ' This line shows the rounded nett alone. A second "Nett" line including the charges
            ' appears only when bank or other charges exist.
            prepareReceiptA4layout3 &= "||||||" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(is_rounding.ToString("0.00"))).ToString & "|" & vbNewLine

            If bankcharges > 0 Or otherCharges > 0 Then

                If bankcharges > 0 Then
                    prepareReceiptA4layout3 &= "||||||Bank Charges(" & bankpercent & "%)||" & FormatNumber(Val(bankcharges.ToString("0.00"))).ToString & "|" & vbNewLine
                End If
                If otherCharges > 0 Then
                    prepareReceiptA4layout3 &= "||||||Other Charges||" & FormatNumber(Val(otherCharges.ToString("0.00"))).ToString & "|" & vbNewLine
                End If

                prepareReceiptA4layout3 &= "||||||Nett||" & FormatNumber(Val((is_rounding + bankcharges + otherCharges).ToString("0.00"))).ToString & "|" & vbNewLine
            End If

            prepareReceiptA4layout3 &= "~~line~~" & vbNewLine
            prepareReceiptA4layout3 &= "~~font size~~" & "default" & vbNewLine
            ' A wide 740 column holds the amount in words. The footer grid is restored right after
            ' it.
            prepareReceiptA4layout3 &= "~~column size~~10|740|10|10|10|10|10|10||" & vbNewLine
            prepareReceiptA4layout3 &= "|" & nett_round_up_text & "||||||||" & vbNewLine
            prepareReceiptA4layout3 &= "~~column size~~||||||200|10|100|40" & vbNewLine
            prepareReceiptA4layout3 &= "~~line~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varPrintPaymentHist = True Then

            Dim cmd_hist = getCmd()
            cmd_hist.Connection.Open()
            ' Amounts are cast to DEC(12, 2) in SQL, so a zero payment comes back as the string
            ' "0.00" and the check below can skip it.
            cmd_hist.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid
            cmd_hist.Parameters.AddWithValue("@posuuid", posuuid)
            Dim sdrHist As SqlDataReader = cmd_hist.ExecuteReader
            Dim totalPaidHist As Double = 0
            prepareReceiptA4layout3 &= "~~dashline~~" & vbNewLine
            prepareReceiptA4layout3 &= "||||||" & "Paid History:" & "|||" & vbNewLine

            While sdrHist.Read
                Dim paidamount As String = sdrHist("paidamount").ToString.Replace("'", "")
                Dim amount As String = sdrHist("amount").ToString.Replace("'", "")
                Dim card_type As String = sdrHist("card_type").ToString.Replace("'", "")
                Dim paymethod_type As String = sdrHist("payment_type").ToString.Replace("'", "")
                Dim transDateHist As Date = sdrHist("insertdate")

                ' Prepaid credit and redeem payments are listed as Cash, and "Other" payments use
                ' their stored name instead.
                If paymethod_type = "Prepaid Credit" Or paymethod_type = "Redeem" Then
                    paymethod_type = "Cash"
                ElseIf paymethod_type = "Other" Then
                    paymethod_type = sdrHist("payment_type_name").ToString
                End If

                If paidamount <> "0.00" Then
                    ' Each payment line shows the method, the card type in brackets when present,
                    ' and its time as yyyy-MM-dd HH:mm.
                    prepareReceiptA4layout3 &= "||||||" & paymethod_type & If(card_type <> "", "(" & card_type & ")", "") & "(" & transDateHist.ToString("yyyy-MM-dd HH:mm") & ")||" & FormatNumber(Val(paidamount)).ToString & "|" & vbNewLine
                    totalPaidHist += Val(paidamount)

                End If
            End While

            If WELSALIXAdmin3x.varHistSumPaid Then
                prepareReceiptA4layout3 &= "||||||Total Paid: ||" & FormatNumber(Val(totalPaidHist.ToString("0.00"))).ToString & "|" & vbNewLine
            End If

            ' The balance is the nett including charges minus everything paid, for example 105.00
            ' - 100.00 = 5.00.
            prepareReceiptA4layout3 &= "||||||Balance: ||" & FormatNumber(Val((is_rounding + bankcharges + otherCharges - totalPaidHist).ToString("0.00"))).ToString & "|" & vbNewLine
            prepareReceiptA4layout3 &= "~~dashline~~" & vbNewLine

            sdrHist.Close()
            cmd_hist.Connection.Close()

        End If

        ' For voucher payments the tender is split: the voucher amount, then the remainder shown
        ' as cash.
        If still_take = "Voucher" Then
            prepareReceiptA4layout3 &= "||||||Voucher||" & FormatNumber(Val(voucher_c.ToString("0.00"))).ToString & "|" & vbNewLine
            prepareReceiptA4layout3 &= "||||||Cash||" & FormatNumber(Val((tender - voucher_c).ToString("0.00"))).ToString & "|" & vbNewLine
        End If

        If WELSALIXAdmin3x.varFooterTendered = True And tender <> 0 Then
            prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbNewLine
            prepareReceiptA4layout3 &= "||||||Tendered||" & FormatNumber(Val(tender.ToString("0.00"))).ToString & "|" & vbNewLine
            prepareReceiptA4layout3 &= "~~font size~~" & "default" & vbNewLine
        ElseIf still_take = "Cash" And tender = 0 Then
            prepareReceiptA4layout3 = prepareReceiptA4layout3.Replace("|Cash", "|None")
        End If

        If WELSALIXAdmin3x.varFooterChange = True Then
            prepareReceiptA4layout3 &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbNewLine
            ' And binds tighter than Or. Change is therefore 0.00 when the payment type is neither
            ' cash-like, "Multi" nor empty, when the nett is not positive, or when the tender does
            ' not exceed the nett plus charges. Otherwise a tender of 50 against 42.35 shows 7.65.
            If Not still_take.Contains("Cash") And Not still_take = "Multi" And Not still_take = "" Or is_rounding <= 0 Or Val(tender - (is_rounding + bankcharges + otherCharges)) <= 0 Then
                prepareReceiptA4layout3 &= "||||||Change||0.00" & "|" & vbNewLine
            Else
                prepareReceiptA4layout3 &= "||||||Change||" & (tender - (is_rounding + bankcharges + otherCharges)).ToString("0.00") & "|" & vbNewLine
            End If
            prepareReceiptA4layout3 &= "~~Double line~~" & vbNewLine
            prepareReceiptA4layout3 &= "~~font size~~" & "default" & vbNewLine
        End If

        Dim cmd1 = getCmd()
        ' Another separate connection, because sdr is still open on cmd.
        cmd1.Connection.Open()
        ' Groups the history into one row per distinct payment type and card, cheque and
        ' privilege-card combination, taking the maximum approval code and expiry in each group.
        cmd1.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pt.payment_type  ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        cmd1.Parameters.AddWithValue("@posuuid", posuuid)
        Dim sdr2 As SqlDataReader
        sdr2 = cmd1.ExecuteReader
        Dim cc_type As String
        Dim cc_num As String
        Dim cc_pay As String
        Dim ch_num As String
        Dim p_num As String

        While sdr2.Read()

            Dim trace_no As String
            Dim approval_code As String

            cc_type = sdr2("card_type").ToString
            cc_pay = sdr2("payment_type").ToString
            cc_num = sdr2("cc_no").ToString
            ch_num = sdr2("check_no").ToString
            p_num = sdr2("privilege_card_no").ToString
            trace_no = sdr2("cc_trace_no").ToString
            approval_code = sdr2("cc_approval_code").ToString
            ' The expiry date is formatted with the header date format and printed as the cheque
            ' date.
            Dim exp_date As String = Date.Parse(sdr2("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)

            Try
                If Not cc_pay = "Cash" Then

                    prepareReceiptA4layout3 &= " " & vbNewLine

                    If cc_pay = "Credit Card" Or cc_pay = "Debit Card" Then
                        Dim crdno = ""
                        Dim traceno = ""
                        Dim appcode = ""
                        ' Only the last four digits are printed, so "1234567890" gives "7890".
                        ' Numbers of four digits or fewer print whole, and an empty number prints
                        ' nothing.
                        If cc_num.Length > 4 Then
                            crdno = "Card last 4 digits : " & cc_num.Substring(cc_num.Length - 4)
                        ElseIf cc_num.Length > 0 Then
                            crdno = "Card last 4 digits : " & cc_num
                        End If

                        If trace_no <> "" Then
                            traceno = " Trace #: " & trace_no
                        End If
                        If approval_code <> "" Then
                            appcode = " App Code: " & approval_code
                        End If
                        prepareReceiptA4layout3 &= crdno & traceno & appcode & vbNewLine
                    ElseIf cc_pay = "Cheque" Then
                        prepareReceiptA4layout3 &= "Cheque No : " & ch_num & " Date : " & exp_date & vbNewLine
                    ElseIf cc_pay = "Privilege Card" Then
                        prepareReceiptA4layout3 &= "Privilege Card No. : " & p_num & vbNewLine
                    End If

                End If
            Catch ex As Exception
                ' A failure while writing one payment's details adds a blank line instead and
                ' continues with the next row.
                prepareReceiptA4layout3 &= " " & vbNewLine
            End Try
        End While

        sdr2.Close()
        cmd1.Connection.Close()

        ' The coupon numbers come from the first column of dtVoucher and are listed only when a
        ' coupon amount was deducted.
        If dtVoucher.Rows.Count > 0 Then
            For ii As Integer = 0 To dtVoucher.Rows.Count - 1
                If voucher_no > 0 Then
                    prepareReceiptA4layout3 &= "Coupon No. : " + dtVoucher.Rows(ii).Item(0) + vbNewLine
                End If
            Next
        End If

        If dt3rdPartyVoucher.Rows.Count > 0 Then
            For ii As Integer = 0 To dt3rdPartyVoucher.Rows.Count - 1
                If threePartyVoucher > 0 Then

                    ' Each third-party voucher number is followed by its fifth column in brackets
                    ' when that column is non-empty.
                    prepareReceiptA4layout3 &= "3rd Party Voucher No. : " + dt3rdPartyVoucher.Rows(ii).Item(0) + If(dt3rdPartyVoucher.AsEnumerable.ElementAtOrDefault(ii).Item(4) <> "", "(" + dt3rdPartyVoucher.AsEnumerable.ElementAtOrDefault(ii).Item(4) + ")", "") + vbNewLine

                End If
            Next
        End If


        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            ' The last-page-only footer starts here, after the payment details, and closes the
            ' vertical lines that were still open.
            prepareReceiptA4layout3 &= "~~pagefooter_start~~" & vbNewLine
            prepareReceiptA4layout3 &= "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine
        End If

        Dim alignment_str As String = ""
        ' The footer alignment setting picks a three-column grid and alignment for the instruction
        ' and footer text: "Left", "Right", or centre for any other value.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            alignment_str &= "~~column size~~|1|1" & vbNewLine
            alignment_str &= "~~alignDef~~L|L|L" & vbNewLine
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            alignment_str &= "~~column size~~1|1|" & vbNewLine
            alignment_str &= "~~alignDef~~R|R|R" & vbNewLine
        Else
            alignment_str &= "~~column size~~1||1" & vbNewLine
            alignment_str &= "~~alignDef~~C|C|C" & vbNewLine
        End If

        ' Prints the instruction text taken from the last item row, when there is one.
        If all <> "" Then
            prepareReceiptA4layout3 &= " " & vbNewLine
            prepareReceiptA4layout3 &= alignment_str
            prepareReceiptA4layout3 &= all & vbNewLine
        End If

        prepareReceiptA4layout3 &= " " & vbNewLine
        If WELSALIXAdmin3x.varFooterCustDltandSign = True Then
            prepareReceiptA4layout3 &= prepareFeildForCustDtlandSignStringA4()
        End If

        ' When a cash payment has a tender below the rounded nett, the order-receipt footer
        ' setting decides whether the footer prints. Otherwise the normal receipt footer setting
        ' decides. Chr(10) in the footer text becomes vbNewLine so each line of the setting prints
        ' separately.
        If tender < is_rounding And sdr("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                prepareReceiptA4layout3 &= alignment_str
                prepareReceiptA4layout3 &= WELSALIXAdmin3x.varReceiptFooter.Replace(Chr(10), vbNewLine) & vbNewLine
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                prepareReceiptA4layout3 &= alignment_str
                prepareReceiptA4layout3 &= WELSALIXAdmin3x.varReceiptFooter.Replace(Chr(10), vbNewLine) & vbNewLine
            End If
        End If


        ' The QR code output comes just before the page footer end marker, which closes the
        ' section started by either pagefooter_start.
        prepareReceiptA4layout3 += QRCodePrint()
        prepareReceiptA4layout3 += "~~pagefooter_end~~" & vbNewLine

        ' Closing the payment reader and then the connection ends the connection opened at the
        ' start of the method.
        sdr.Close()
        cmd.Connection.Close()

    End Function


End Class
