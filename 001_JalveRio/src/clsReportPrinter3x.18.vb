' Builds the full text of an A4 receipt for one POS transaction as a single string of layout
' directives (tokens wrapped in ~~) and pipe-separated table cells. prepareReceiptA4layout7 reads
' the transaction header with its customer and header fields, then the item lines (optionally
' grouped by category), then the payment row, and emits the header block, item table, totals
' footer, payment details and receipt footer in that order. Flags on WELSALIXAdmin3x decide which
' rows appear. Non-set item lines fill an itemdetail array that tax_cls turns into the totals. One
' command and connection is reused for the header, item and payment queries, so each reader is
' closed before the next one opens.
Imports System.IO
Imports ixlavel

Partial Public Class clsReportPrinter3x


#Region "A4 receipt printing item detail layout7"


    ''' <summary>
    ''' Returns "" when posuuid is empty, otherwise the whole receipt text; rpt_type is not read in
    ''' this body. When dummy is True every pos, pos_payment and posdetail query reads the "_dummy"
    ''' tables instead, so the same layout can be produced from that parallel data set.
    ''' </summary>
    Function prepareReceiptA4layout7(rpt_type As rptType_selection, posuuid As String, dummy As Boolean) As String
        ' ttk is appended straight onto table names (pos, pos_payment, posdetail), so it must stay
        ' either "" or "_dummy".
        Dim ttk As String = ""
        If dummy Then
            ttk = "_dummy"
        End If

        ' Exits before any cache lookup or connection is opened, so an empty id never reaches the
        ' database.
        If posuuid = "" Then
            Return ""
        End If


        ' Cached option and barcode tables are loaded once here and then looked up per item line,
        ' instead of querying once per row.
        Dim documentoption As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dtlitembarcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dt_goods_exchange As DataTable = New DataTable
        ' With goods exchange disabled the table is set to Nothing, and
        ' getGoodsExchangeInPOSDtlFromDT receives Nothing for every item row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dt_goods_exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_goods_exchange = Nothing
        End If


        'connections
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        ' ds is reused for three readers in turn (header, item lines, payment row), all on cmd's
        ' single connection; each one must be closed before cmd.ExecuteReader is called again.
        Dim ds As SqlClient.SqlDataReader

        'variables
        Dim prep As String = ""

        ' This connection stays open until the very end of the method and serves the header,
        ' category, item and payment queries, which all reuse cmd and its @posuuid parameter.
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        ' The left join on pos_payment can return several rows for one transaction; only the first
        ' row is read below. The company filter is concatenated while posuuid is passed as a
        ' parameter.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic,c.gstno,ct.verbal, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.remark,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person" & _
                            " From pos" & ttk & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & ttk & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term" & _
                              " Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid

        'connection and select header

        ds = cmd.ExecuteReader
        ' Only one row is read; every header field below comes from it, and the reader stays open
        ' until after the header block is assembled.
        ds.Read()
        Dim adminid As String = ds("personid").ToString
        Dim trnno As String = ds("transno").ToString
        ' The transaction date is shown with the configured header date format plus a 12-hour
        ' time, e.g. a pattern of dd/MM/yyyy gives "05/03/2024 02:15:00 PM".
        Dim trndate As String = DateTime.Parse(ds("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
        ' paytypemx is the display payment type; later branches compare it against exact labels
        ' such as "Credit Card", "Room Service" and "Voucher".
        Dim paytypemx As String = runningReceipt3x.getPaymenttype(posuuid)
        Dim buyername As String = ds("comname").ToString
        Dim personincharge As String = ds("contact_person").ToString
        Dim phoneno As String = ds("office_no").ToString
        Dim email As String = ds("email").ToString
        Dim taxno As String = ds("gstno").ToString
        Dim varStatus As String = ds("status").ToString
        Dim customeruuid As String = ds("customeruuid").ToString
        Dim verbal As String = ds("verbal").ToString
        Dim remark As String = ds("remark").ToString


        ' Each optional date comes as a label/value pair; both stay "" unless the matching flag is
        ' on and a usable date is found, which keeps the row out of the info block.
        Dim varServiceDate As String = ""
        Dim varServiceValue As String = ""

        Dim varServiceDoneDate As String = ""
        Dim varServiceDoneValue As String = ""

        Dim varDueDate As String = ""
        Dim varDueValue As String = ""

        Dim varPickupDoneDate As String = ""
        Dim varPickupDoneValue As String = ""

        Dim varwarrantyDate As String = ""
        Dim varwarrantyValue As String = ""

        Dim varwarrantyDoneDate As String = ""
        Dim varwarrantyDoneValue As String = ""


        ' Dates from 2010 or earlier are treated as unset. A null or unparseable value leaves
        ' TryParse at Date.MinValue (year 1), so it fails the Year > 2010 test and prints nothing.
        ' The done date is checked only after the pickup date itself qualified.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            Try
                Dim tmpDuedate As Date
                Dim tmpPickupDonedate As Date
                Date.TryParse(ds("duedate").ToString, tmpDuedate)
                ' Val("2010") is simply the number 2010; "And" evaluates both sides, and the
                ' empty-string check is redundant once TryParse has failed.
                If ds("duedate").ToString <> "" And tmpDuedate.Year > Val("2010") Then
                    varDueValue = tmpDuedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    varDueDate = "Pickup Date: "

                    Date.TryParse(ds("pickup_donedate").ToString, tmpPickupDonedate)
                    If ds("pickup_donedate").ToString <> "" And tmpPickupDonedate.Year > Val("2010") Then
                        varPickupDoneValue = tmpPickupDonedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        varPickupDoneDate = "Pickup Done Date: "
                    End If

                End If
            Catch ex As Exception

            End Try
        End If

        ' Same rule as the pickup dates: the warranty end date is printed only when the warranty
        ' date itself is after 2010.
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            Try
                Dim tmpwarrantyDate As Date
                Dim tmpwarrantyDonedate As Date
                Date.TryParse(ds("warrantydate").ToString, tmpwarrantyDate)
                If ds("warrantydate").ToString <> "" And tmpwarrantyDate.Year > Val("2010") Then
                    varwarrantyValue = tmpwarrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    varwarrantyDate = "Warranty Date: "

                    Date.TryParse(ds("warranty_donedate").ToString, tmpwarrantyDonedate)
                    If ds("warranty_donedate").ToString <> "" And tmpwarrantyDonedate.Year > Val("2010") Then
                        varwarrantyDoneValue = tmpwarrantyDonedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        varwarrantyDoneDate = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Same rule again for the service date and its done date; any exception while reading
        ' these columns leaves the pair empty.
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            Try
                Dim tmpServicedate As Date
                Dim tmpServiceDone As Date
                Date.TryParse(ds("servicedate").ToString, tmpServicedate)
                If ds("servicedate").ToString <> "" And tmpServicedate.Year > Val("2010") Then
                    varServiceValue = tmpServicedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    varServiceDate = "Service Date: "

                    Date.TryParse(ds("service_donedate").ToString, tmpServiceDone)
                    If ds("service_donedate").ToString <> "" And tmpServiceDone.Year > Val("2010") Then
                        varServiceDoneValue = tmpServiceDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        varServiceDoneDate = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If


        ' The leading blank line followed by "~~header start~~" marks the part that carries the
        ' page header, which runs until the "~~header end~~" written with the item table heading.
        prep = prep & " " & vbCrLf


        prep = prep & "~~header start~~" & vbCrLf

        prep = prep & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        prep = prep & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        ' The corporate logo directive is written when either the custom receipt image or the
        ' both-images option is enabled.
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then

            prep = prep & "~~corporate logo~~" & vbCrLf
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            ' The receipt number is wrapped in barcode start and end markers so it is printed as a
            ' barcode.
            prep = prep & "~~barcode_start~~" & trnno & "~~barcode_end~~" & vbCrLf
        End If



        'selet header image
        Dim imagecellstring As String = ""

        ' A header image cell is built only in both-images mode. With custom headers on, the
        ' per-transaction imagepath under generalImgPath\custom_header is used only if that file
        ' exists; with custom headers off, receiptLogoNew.jpg from the settings folder is used.
        ' Custom headers on but a missing file means no image.
        If WELSALIXAdmin3x.varUseBothImage = True Then
            Dim imgstring As String = ""

            If WELSALIXAdmin3x.varUseHeaderCustom = True And ds("imagepath").ToString <> "" Then
                'custom
                If File.Exists(generalImgPath & "\custom_header\" & ds("imagepath").ToString) = True Then
                    imgstring = generalImgPath & "\custom_header\" & ds("imagepath").ToString
                End If

            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then
                'footer
                imgstring = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If imgstring <> "" Then
                ' The image column is the configured logo size plus 250, e.g. a logo size of 100
                ' gives a 350-wide column.
                imagecellstring = imagecellstring & "~~column size~~" & (WELSALIXAdmin3x.varA4LogoSize + 250) & "|" & vbCrLf
                imagecellstring = imagecellstring & "~~imgpathstart~~" & imgstring & "~~imgpathend~~" & "|" & vbCrLf
            End If
        End If

        Dim titleString As String = ""
        ' The title row, and therefore the image cell built above, is written only when an A4
        ' title text is configured; with an empty title neither appears and no column layout is
        ' set here.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            titleString = titleString & imagecellstring

            ' The title goes in the second cell of a 470|350 row, left-aligned, with the title
            ' font applied and then reset to default.
            titleString = titleString & "~~column size~~470|350" & vbCrLf
            titleString = titleString & "~~alignDef~~|L" & vbCrLf
            titleString = titleString & "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            titleString = titleString & "|" & WELSALIXAdmin3x.varTitleForA4 & vbCrLf
            titleString = titleString & "~~font size~~default~~font style~~default" & vbCrLf

            ' This four-column layout (400|70|150|200) is what the header row below fills:
            ' company/buyer text, an empty spacer, the labels and then the values.
            titleString = titleString & "~~column size~~400|70|150|200" & vbCrLf
            titleString = titleString & "~~alignDef~~L|C|L|L" & vbCrLf
        End If

        ' Appended even when titleString is empty, which just adds a blank line.
        prep = prep & (titleString & vbCrLf)


        Dim headerPart2 As String = ""
        Dim headerPart2B As String = ""

        ' Header text source, in priority order: the per-transaction pos_header, then the global
        ' receipt header, then the A4 header, then WELSALIX3x.headeraddr.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And ds("pos_headeruuid").ToString <> "" Then
            ' Only non-empty pos_line1 to pos_line6 are included, each ending in a newline token,
            ' so blank lines in the stored header do not leave gaps.
            Dim posheader As String = ""

            If ds("pos_line1").ToString <> "" Then
                posheader = posheader & ds("pos_line1").ToString & "~~newline~~"
            End If
            If ds("pos_line2").ToString <> "" Then
                posheader = posheader & ds("pos_line2").ToString & "~~newline~~"
            End If
            If ds("pos_line3").ToString <> "" Then
                posheader = posheader & ds("pos_line3").ToString & "~~newline~~"
            End If
            If ds("pos_line4").ToString <> "" Then
                posheader = posheader & ds("pos_line4").ToString & "~~newline~~"
            End If
            If ds("pos_line5").ToString <> "" Then
                posheader = posheader & ds("pos_line5").ToString & "~~newline~~"
            End If
            If ds("pos_line6").ToString <> "" Then
                posheader = posheader & ds("pos_line6").ToString & "~~newline~~"
            End If

            ' headerPart2B holds the pos_receipt_label, but the code shown here never prints it.
            If ds("pos_receipt_label").ToString <> "" Then
                headerPart2B = ds("pos_receipt_label").ToString
            End If

            headerPart2 = headerPart2 & posheader

        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.varA4UseHeader = False) Then
            Dim varHeaderReceipt1 As String = ""

            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", trnno) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", trnno) & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
            End If
            headerPart2 = headerPart2 & varHeaderReceipt1

        ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then
            Dim varHeaderReceipt1 As String = ""

            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", trnno) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", trnno) & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varA4ReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varA4ReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varA4ReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                varHeaderReceipt1 = varHeaderReceipt1 & WELSALIXAdmin3x.varA4ReceiptHeader6 & "~~newline~~"
            End If
            headerPart2 = headerPart2 & varHeaderReceipt1

        Else
            ' Fallback when no header source applies: the shared header address text is used as it
            ' is.
            headerPart2 = headerPart2 & WELSALIX3x.headeraddr
        End If

        Dim headerPart3 As String = ""
        Dim headerPart3A As String = ""
        Dim headerPart3A_extra As String = ""
        Dim headerPart3A_extra_prepaid_credit As String = ""
        Dim headerpart3A_extra_prepaid_credit_amount As String = ""
        Dim headerPart3B As String = ""
        Dim headerPart3B_extra As String = ""
        Dim buyeraddr As String = ""
        Dim headerPart3C_title As String = ""
        Dim headerPart3C As String

        ' The contact section needs both the flag and a customer name. headerPart3A collects
        ' labels and headerPart3B collects values; the buyer block later prints the values.
        If WELSALIXAdmin3x.varReceiptContactName = True AndAlso buyername <> "" Then
            headerPart3A = (If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel)) & ": "
            headerPart3B = ds("comname").ToString

            ' The member uuid used for the redeem balance is found by customer name, not by the
            ' customeruuid read from the header.
            Dim buyeruuid As String = contact_dll.selectContactbyname_returnuuid(ds("comname").ToString)
            If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                Dim rdpointlimit As String = contact_dll.getMemberRedeemBalance(buyeruuid)
                ' A balance is shown only when its numeric value is above zero, e.g. "0" or ""
                ' gives nothing, while "12.5" gives the configured label followed by 12.5.
                If Val(rdpointlimit) > 0 Then
                    headerPart3A_extra = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                    headerPart3B_extra = rdpointlimit
                End If
            End If

            If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                ' The prepaid credit balance is looked up by the transaction id (posuuid), not by
                ' the customer.
                Dim rcpreditamnt As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                If Val(rcpreditamnt) > 0 Then
                    headerPart3A_extra_prepaid_credit = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                    headerpart3A_extra_prepaid_credit_amount = rcpreditamnt
                End If
            End If


        End If

        ' When a contact name is already present, a newline token is added first so the
        ' person-in-charge name starts on its own line within the same buyer entry.
        If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso personincharge <> "" Then
            If headerPart3B <> "" Then
                headerPart3A = headerPart3A & "~~newline~~"
                headerPart3B = headerPart3B & "~~newline~~"
            End If


            headerPart3A = headerPart3A & "Name: "
            headerPart3B = headerPart3B & ds("contact_person").ToString
        End If

        ' The address is fetched by customeruuid and its CRLFs become newline tokens so the whole
        ' address stays inside one table cell.
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            buyeraddr = contact_dll.getAddress(customeruuid)

            buyeraddr = buyeraddr.Replace(vbCrLf, "~~newline~~")
            headerPart3C = buyeraddr

            If Trim(buyeraddr) <> "" Then
                headerPart3C_title = "Address: "
            End If
        End If


        Dim headerPart4 As String = ""
        Dim headerPart4B As String = ""
        ' The NRIC row uses a configurable label; it is set only when the customer's ic field is
        ' non-empty.
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            Dim icvalue As String = ds("ic").ToString()
            If icvalue <> "" Then
                headerPart4B = icvalue
                headerPart4 = WELSALIXAdmin3x.varReceiptContactNRICText
            End If

        End If

        Dim headerTerm1 As String = ""
        Dim headerTerm2 As String = ""
        ' The term row uses the verbal column of the customer's term record and needs a non-empty
        ' value.
        If WELSALIXAdmin3x.varHeaderTerm = True AndAlso verbal <> "" Then
            headerTerm1 = verbal
            headerTerm2 = "Term: "
        End If

        Dim headerphoneno As String = ""
        Dim headerphoneno_title As String = ""

        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True AndAlso phoneno <> "" Then
            headerphoneno = phoneno
            headerphoneno_title = "Phone: "
        End If

        Dim headeremail As String = ""
        Dim headeremailtitle As String = ""

        If WELSALIXAdmin3x.varReceiptContactEmail = True AndAlso email <> "" Then
            headeremail = email
            headeremailtitle = "Email: "
        End If

        Dim headergst As String = ""
        Dim headergsttitle As String = ""

        If WELSALIXAdmin3x.varReceiptContactGST = True AndAlso taxno <> "" Then
            headergst = taxno
            headergsttitle = WELSALIXAdmin3x.varTaxLabel & ": "
        End If
        Dim headerRemark As String = ""
        Dim headerRemark_title As String = ""


        If WELSALIXAdmin3x.varReceiptContactRemark = True AndAlso remark <> "" Then
            headerRemark = remark
            headerRemark_title = "Remark: "
        End If

        ' custom_member_no is read from the header row before ds is closed; the member number row
        ' needs both a value and the flag.
        Dim tmp_custom_member_no As String = ds("custom_member_no").ToString

        Dim headerCustomMemberNo As String = ""
        Dim headerCustomMemberNo_title As String = ""

        If tmp_custom_member_no <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            headerCustomMemberNo_title = "Member No: "
            headerCustomMemberNo = tmp_custom_member_no
        End If


        ' Three blank lines separate the company header from the buyer block in the same cell.
        headerPart3 = headerPart3 & "~~newline~~~~newline~~~~newline~~"

        ' "To :" is printed only when there is a buyer value (name and/or person-in-charge name).
        If headerPart3B <> "" Then
            headerPart3 = headerPart3 & "To :~~newline~~"
        End If


        ' Each pair is concatenated only to test whether anything is set; an all-empty pair adds
        ' no line, so disabled rows leave no gaps.
        If headerPart3B & headerPart3A <> "" Then
            headerPart3 = headerPart3 & headerPart3B & "~~newline~~"
        End If
        If buyeraddr & headerPart3C_title <> "" Then
            headerPart3 = headerPart3 & buyeraddr & "~~newline~~"
        End If
        If headerPart4B & headerPart4 <> "" Then
            headerPart3 = headerPart3 & headerPart4 & headerPart4B & "~~newline~~"
        End If
        If headerTerm1 & headerTerm2 <> "" Then
            headerPart3 = headerPart3 & headerTerm2 & headerTerm1 & "~~newline~~"
        End If
        If headerphoneno & headerphoneno_title <> "" Then
            headerPart3 = headerPart3 & headerphoneno_title & headerphoneno & "~~newline~~"
        End If
        If headerPart3B_extra & headerPart3A_extra <> "" Then
            headerPart3 = headerPart3 & headerPart3A_extra & headerPart3B_extra & "~~newline~~"
        End If
        If headerpart3A_extra_prepaid_credit_amount & headerPart3A_extra_prepaid_credit <> "" Then
            headerPart3 = headerPart3 & headerPart3A_extra_prepaid_credit & headerpart3A_extra_prepaid_credit_amount & "~~newline~~"
        End If

        If headeremail & headeremailtitle <> "" Then
            headerPart3 = headerPart3 & headeremailtitle & headeremail & "~~newline~~"
        End If

        If headergst & headergsttitle <> "" Then
            headerPart3 = headerPart3 & headergsttitle & headergst & "~~newline~~"
        End If

        If headerRemark & headerRemark_title <> "" Then
            headerPart3 = headerPart3 & headerRemark_title & headerRemark & "~~newline~~"
        End If
        If headerCustomMemberNo_title & headerCustomMemberNo <> "" Then
            headerPart3 = headerPart3 & headerCustomMemberNo_title & headerCustomMemberNo & "~~newline~~"
        End If

        ' The buyer block is appended under the company header, so both end up in the first cell
        ' of the header row.
        headerPart2 = headerPart2 & headerPart3


        Dim info1 As String = ""

        Dim roomNo As String = ""

        ' Allowance payments look up the employee name through
        ' pos_payment_hist.allowance_employee_uuid; the result goes into info1 and adds an
        ' "Employee's Name" row.
        If paytypemx = "Allowance (OC)" Or paytypemx = "Allowance (Entertainment)" Then
            'select multi payment
            Dim cmd4 As SqlClient.SqlCommand = modGlobals.getCmd()
            cmd4.Connection.Open()
            cmd4.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname " & _
                     "FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmd4.Parameters.AddWithValue("@posuuid", posuuid)

            Dim dr As SqlClient.SqlDataReader = cmd4.ExecuteReader()

            dr.Read()
            info1 = dr("comname").ToString()
            dr.Close()
            cmd4.Connection.Close()

        End If
        ' Room Service payments add a "Room No." row from pos_payment_hist; each of these lookups
        ' uses its own command and connection, which it opens and closes.
        If paytypemx = "Room Service" Then


            Dim cmd4 As SqlClient.SqlCommand = modGlobals.getCmd()
            cmd4.Connection.Open()
            cmd4.CommandText = "SELECT max(pph.room_no)as roomNo " & "FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmd4.Parameters.AddWithValue("@posuuid", posuuid)


            Dim dr As SqlClient.SqlDataReader = cmd4.ExecuteReader()

            dr.Read()
            roomNo = dr("roomNo").ToString
            dr.Close()
            cmd4.Connection.Close()
        End If

        'multipayment
        Dim multi_payment_text As String = ""
        ' For credit card payments the distinct card types are joined with commas, e.g. rows "A"
        ' and "B" give "A,B", shown later as "Credit Card(A,B)". Empty card types are skipped.
        If paytypemx = "Credit Card" Then

            'select multipayment
            Dim cmd2 As SqlClient.SqlCommand = modGlobals.getCmd()
            cmd2.Connection.Open()
            cmd2.CommandText = "SELECT pph.card_type " & _
                     "FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)

            Dim dr As SqlClient.SqlDataReader = cmd2.ExecuteReader()

            While dr.Read()
                Dim multienriesPayment As String = dr("card_type").ToString

                If multienriesPayment <> "" Then
                    If multi_payment_text = "" Then
                        multi_payment_text = multienriesPayment
                    Else
                        multi_payment_text = multi_payment_text & "," & multienriesPayment

                    End If
                End If
            End While
            dr.Close()
            cmd2.Connection.Close()
        End If




        Dim adminIDst As String = ""
        Dim opened_by_title As String = ""
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            ' personid must be numerically above zero; a missing or zero id leaves the "Opened By"
            ' row out.
            If Val(ds("personid").ToString) > 0 Then

                opened_by_title = "Opened By: "
                adminIDst = WELSALIX3x.getAdminUserCodeFromAdminID(ds("personid")).ToString

            End If
        End If

        Dim insertbyvar As String = ""
        Dim insertbyvarTitle As String = ""
        If WELSALIXAdmin3x.varHeaderInsertBy = True Then
            ' The insertby user code is looked up twice, once to test it and once to store it; an
            ' empty code leaves the row out.
            If WELSALIX3x.getAdminUserCodeFromAdminID(ds("insertby")) <> "" Then
                insertbyvar = CStr(WELSALIX3x.getAdminUserCodeFromAdminID(ds("insertby")))
                insertbyvarTitle = ("Insert By: ")
            End If
        End If


        ' The info cell holds two columns in one string: every label row first, then "|", then
        ' every value row. Each optional label must use exactly the same condition as its value,
        ' or the labels and values drift out of line.
        Dim varReceiptTypeA4cell As String = ""

        'columna
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel & ": ~~newline~~", "Receipt No. : ~~newline~~"))
        varReceiptTypeA4cell = varReceiptTypeA4cell & ("Date: ~~newline~~")

        ' Opened By and Insert By rows use the same non-empty test here and in the value column
        ' below.
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(opened_by_title & adminIDst <> "", opened_by_title & "~~newline~~", ""))
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(insertbyvarTitle & insertbyvar <> "", insertbyvarTitle & "~~newline~~", ""))
        ' Location and Storage rows need both their flag and a non-empty text, matching the value
        ' column.
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(WELSALIXAdmin3x.varHeaderLocation = True And WELSALIXAdmin3x.varDefLoc <> "", "Location: ~~newline~~", ""))
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(WELSALIXAdmin3x.varHeaderStorage = True And WELSALIXAdmin3x.varHeaderStorageText <> "", "Storage: ~~newline~~", ""))
        ' The Payment Type row is unconditional; its value is always written, with the card types
        ' appended in parentheses when there are any.
        varReceiptTypeA4cell = varReceiptTypeA4cell & ("Payment Type: ~~newline~~")
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(info1 <> "", "Employee's Name: ~~newline~~", ""))
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(roomNo <> "", "Room No.: ~~newline~~", ""))

        'column b
        varReceiptTypeA4cell = varReceiptTypeA4cell & ("|")
        varReceiptTypeA4cell = varReceiptTypeA4cell & (trnno & "~~newline~~")
        varReceiptTypeA4cell = varReceiptTypeA4cell & (trndate & "~~newline~~")

        'columnd
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(opened_by_title & adminIDst <> "", adminIDst & "~~newline~~", ""))
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(insertbyvarTitle & insertbyvar <> "", insertbyvar & "~~newline~~", ""))

        ' These conditions must stay identical to the label conditions above.
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(WELSALIXAdmin3x.varHeaderLocation = True And WELSALIXAdmin3x.varDefLoc <> "", WELSALIXAdmin3x.varDefLoc & "~~newline~~", ""))
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(WELSALIXAdmin3x.varHeaderStorage = True And WELSALIXAdmin3x.varHeaderStorageText <> "", WELSALIXAdmin3x.varHeaderStorageText & "~~newline~~", ""))
        varReceiptTypeA4cell = varReceiptTypeA4cell & (paytypemx)

        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(multi_payment_text <> "", "(" & multi_payment_text & ")", ""))
        varReceiptTypeA4cell = varReceiptTypeA4cell & ("~~newline~~")

        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(info1 <> "", info1 & "~~newline~~", ""))
        varReceiptTypeA4cell = varReceiptTypeA4cell & (If(roomNo <> "", roomNo & "~~newline~~", ""))


        ' headerPart2 fills the first column; "||" skips the spacer column, and the info cell's
        ' own "|" splits it into labels and values across the last two columns of the
        ' 400|70|150|200 layout.
        prep = prep & headerPart2 & "||" & varReceiptTypeA4cell & vbCrLf

        ' The header reader must be closed here because cmd's connection is reused for the item
        ' queries.
        ds.Close()

        prep = prep & "~~column size~~" & vbCrLf

        Dim itemcosttotal As Decimal = 0
        Dim totalitemdisc As Decimal = 0
        Dim arr As String = ""
        Dim itemqty As Decimal = 0


        ' The detail count is read from the same table the items come from (ttk included).
        Dim itemcount As Integer = tax_cls.getItemCountInPOSDetail(posuuid, ttk)

        ' VB declares itemdetail with itemcount+1 slots (0 to itemcount); only non-set rows fill
        ' slots, counted by tx_detail_count, so any unused slots stay at their defaults.
        Dim itemdetail(itemcount) As ixlavel.clsTax.itemdetail
        Dim tx_detail_count As Integer = 0

        'set list product code...
        Dim prdtlist As List(Of String) = New List(Of String)

        Dim hash As Dictionary(Of String, String) = New Dictionary(Of String, String)

        ' In categorized mode one table with its own heading is printed per category; otherwise a
        ' single table holds all lines.
        If WELSALIXAdmin3x.varCategorizeItem Then

            ' cmd2 is the same object as cmd, so the query text and parameters set here stay on
            ' cmd.
            Dim cmd2 As SqlClient.SqlCommand = cmd
            cmd2.CommandText = "Select c.category, c.categoryuuid From posdetail" & ttk & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
            ' @categoryuuid is added once up front so that each category pass can just set its
            ' value; passes for the uncategorized group leave it unused.
            cmd2.Parameters.AddWithValue("@categoryuuid", "")

            ds = cmd.ExecuteReader
            While ds.Read()
                ' Items without a category give a null categoryuuid, which becomes key ""; that
                ' group is later filtered with "is null". Grouping on categoryuuid keeps each key
                ' unique for Add.
                hash.Add(ds("categoryuuid").ToString(), ds("category").ToString())
            End While
            ds.Close()
            'settle category tile

            For Each entry As KeyValuePair(Of String, String) In hash
                prep = prep & "~~font style~~bold" & vbCrLf

                ' A blank-width row and an empty line come before each "Category :" title so the
                ' title is not squeezed into the item columns.
                prep = prep & "~~column size~~||" & vbCrLf & vbCrLf
                prep = prep & "Category : " & entry.Value & vbCrLf

                ' The item table has eight columns (NO, TAX CODE, ITEM CODE, QTY, UOM, UNIT PRICE,
                ' DISC, nett); with units disabled the UOM heading cell is blank but the column
                ' remains.
                prep = prep & "~~column size~~40|100|280|60|80|80|80|80" & vbCrLf
                prep = prep & "~~alignDef~~" & "L|L|L|R|R|R|R|R" & vbCrLf
                prep = prep & "~~line~~" & vbCrLf

                prep = prep & "NO|TAX CODE|ITEM CODE|QTY|" & (If(WELSALIXAdmin3x.varDtlUnit = True, "UOM", "")) & "|UNIT PRICE(" & WELSALIXAdmin3x.varCurrency & ")|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf

                prep = prep & "~~line~~" & vbCrLf
                prep = prep & "~~font style~~default" & vbCrLf
                ' Each category heading closes the header part, so everything from the page header
                ' through this heading is the repeated header portion.
                prep = prep & "~~header end~~" & vbCrLf
                prep = prep & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

                Dim catefilter_item As String = ""

                If entry.Key <> "" Then
                    catefilter_item = " and c.categoryuuid=@categoryuuid "
                    cmd.Parameters("@categoryuuid").Value = entry.Key

                Else
                    catefilter_item = " and c.categoryuuid is null "
                End If
                ' The percent column is the line discount as a share of price*qty, e.g. discount
                ' 10 on price 50 with qty 2 gives 10/50/2*100 = 10; a zero discount or zero price
                ' gives 0, which avoids a division by zero.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode,ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & ttk & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid = @posuuid " & catefilter_item & " order by posdetail.itemid_drink"

                ' The SQL text is passed through tsql_mysql.t_my_select before it runs, as the
                ' non-categorized query also is.
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                ds = cmd.ExecuteReader
                Dim no As Integer = 0

                While ds.Read()
                    Dim tmpItemuuid As String = ds("itemuuid").ToString.Replace("'", "")
                    ' tmpPrice is the line total price*qty as text, e.g. 12.5 * 3 gives "37.5";
                    ' single quotes are stripped from the fields before Val reads them.
                    Dim tmpPrice As String = (Val(ds("price").ToString.Replace("'", "")) * Val(ds("itemqty").ToString.Replace("'", ""))).ToString
                    Dim tmpReg_price As String = ds("price").ToString.Replace("'", "")
                    Dim tmpqty As String = ds("itemqty").ToString.Replace("'", "")
                    Dim tmpItemCode As String = ds("itemcode").ToString

                    Dim dtlitemcode As String = ds("dtlitemcode").ToString
                    ' A non-empty item code stored on the detail line takes priority over the
                    ' inventory item code; a non-empty nickname can override both further down
                    ' when that option is on.
                    If dtlitemcode <> "" Then
                        tmpItemCode = dtlitemcode
                    End If

                    Dim tmpitemdesc As String = ds("itemdesc").ToString
                    Dim tmprmk As String = ds("remark").ToString
                    Dim tmpserial As String = ds("serialno").ToString.Replace("'", "")
                    Dim tmpdisc As String = ds("discount").ToString.Replace("'", "")
                    Dim tmppercent As String = ds("percent").ToString.Replace("'", "")
                    Dim tmpunit As String = ds("unitname").ToString.Replace("'", "")
                    Dim options As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(documentoption, ds("posdetailuuid").ToString.Replace("'", ""))
                    ' arr is overwritten on every row, so after the loop it holds the category
                    ' instruction of the last line read, and that is what the receipt footer
                    ' prints.
                    arr = ds("instruction").ToString.Replace("'", "")
                    Dim tmpvoucher As String = ds("voucher").ToString.Replace("'", "")
                    Dim posDtlsuuid As String = ds("posdetailuuid").ToString.Replace("'", "")
                    Dim admin_uuid As String = ds("adminuuid").ToString.Replace("'", "")
                    Dim setuuid As String = ds("setid").ToString.Replace("'", "")
                    Dim tmpTaxType As String = ds("tax_type").ToString.Replace("'", "")
                    Dim tmpTaxAmt As Double = Val(ds("tax_amount").ToString.Replace("'", ""))
                    Dim tmpTaxCode As String = ds("taxcode").ToString.Replace("'", "")
                    Dim tmpnickname As String = ds("nickname").ToString.Replace("'", "")
                    Dim tmpserialctrl As Integer = Val(ds("serial_ctrl_online").ToString.Replace("'", ""))


                    Dim tmpGoodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goods_exchange, ds("posdetailuuid").ToString.Replace("'", ""))

                    If WELSALIXAdmin3x.varDtlNameWithNick = True And tmpnickname <> "" Then
                        tmpItemCode = tmpnickname
                    End If

                    prdtlist.Add(tmpItemuuid & "~~" & tmpPrice & "~~" & tmpqty & "~~" & tmpdisc)


                    'insertion itemdetail
                    Dim index_str As String = ""
                    Dim tmpTaxDesc As String = ""
                    ' setid "1" marks set component lines: they get no running number and no
                    ' itemdetail slot. With hide-set-details on they are skipped entirely, before
                    ' rendering and before being added to the totals.
                    If setuuid = "1" Then
                        index_str = ""

                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If


                    Else
                        no = no + 1


                        index_str = no.ToString
                        Dim tmp_item_price As Double = CDbl(tmpReg_price)
                        ' The net unit price removes the percentage discount, e.g. price 50 at 10%
                        ' gives 50 - 50*10/100 = 45; this value and qty are what tax_cls later
                        ' totals.
                        itemdetail(tx_detail_count).unitPrice = tmp_item_price - ((tmp_item_price * CDbl(tmppercent)) / 100)
                        itemdetail(tx_detail_count).qty = CDbl(tmpqty)
                        itemdetail(tx_detail_count).discount_percentage = CDbl(tmppercent)

                        ' A positive tax amount stores a description from getTaxChargeString,
                        ' which is also printed on the line. A zero amount with type "Inclusive
                        ' Percentage" stores "0% incl" for the totals while the printed tax stays
                        ' "".
                        If tmpTaxAmt > 0 Then

                            tmpTaxDesc = tax_cls.getTaxChargeString(tmpTaxType, tmpTaxAmt)

                            itemdetail(tx_detail_count).tax = tmpTaxDesc
                            itemdetail(tx_detail_count).tax_type = tmpTaxType
                        Else
                            If tmpTaxType = "Inclusive Percentage" Then
                                itemdetail(tx_detail_count).tax = "0% incl"

                            End If
                        End If
                        tx_detail_count = tx_detail_count + 1
                    End If

                    ' Each row's fields go to prepareReceiptString_itemDtl_7 and its returned text
                    ' is appended; index_str is "" for set lines, so they print without a number.
                    prep = prep & prepareReceiptString_itemDtl_7(index_str, posuuid, tmpItemuuid, tmpPrice, tmpReg_price, tmpqty, tmpItemCode, tmpitemdesc, tmprmk, tmpserial, tmpdisc, tmpunit, options, arr, tmpvoucher, posDtlsuuid, admin_uuid, setuuid, tmpTaxDesc, tmpTaxCode, dtlitembarcode, tmpserialctrl, tmpnickname, tmpGoodsExchange)

                    totalitemdisc = totalitemdisc + CDec(Val(tmpdisc))

                    itemcosttotal = itemcosttotal + Val(tmpPrice)
                    ' itemqty sums quantities, not lines, and includes visible set components,
                    ' e.g. a line of qty 2 plus a component of qty 1 gives 3.
                    itemqty = itemqty + Val(tmpqty)
                End While
                ds.Close()
            Next

        Else

            ' Same columns as the categorized query but with no category filter, ordered by
            ' itemid_drink.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, ext.tax_type, ext.tax_amount, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, " & _
                "i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " & _
                "From posdetail" & ttk & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid " & _
                " Where posdetail.posuuid = @posuuid order by posdetail.itemid_drink"

            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            ds = cmd.ExecuteReader

            ' The single table gets the same eight-column heading as each category table.
            prep = prep & "~~font style~~bold" & vbCrLf
            prep = prep & "~~column size~~40|100|280|60|80|80|80|80" & vbCrLf
            prep = prep & "~~alignDef~~" & "L|L|L|R|R|R|R|R" & vbCrLf
            prep = prep & "~~line~~" & vbCrLf
            prep = prep & "NO|TAX CODE|ITEM CODE|QTY|" & (If(WELSALIXAdmin3x.varDtlUnit = True, "UOM", "")) & "|UNIT PRICE(" & WELSALIXAdmin3x.varCurrency & ")|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf

            prep = prep & "~~font style~~default" & vbCrLf
            prep = prep & "~~line~~" & vbCrLf
            prep = prep & "~~header end~~" & vbCrLf
            prep = prep & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf
            Dim no As Integer = 0

            While ds.Read()
                Dim tmpItemuuid As String = ds("itemuuid").ToString.Replace("'", "")
                Dim tmpPrice As String = (Val(ds("price").ToString.Replace("'", "")) * Val(ds("itemqty").ToString.Replace("'", ""))).ToString
                Dim tmpReg_price As String = ds("price").ToString.Replace("'", "")
                Dim tmpqty As String = ds("itemqty").ToString.Replace("'", "")
                Dim tmpItemCode As String = ds("itemcode").ToString

                Dim dtlitemcode As String = ds("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    tmpItemCode = dtlitemcode
                End If

                Dim tmpitemdesc As String = ds("itemdesc").ToString
                Dim tmprmk As String = ds("remark").ToString
                Dim tmpserial As String = ds("serialno").ToString.Replace("'", "")
                Dim tmpdisc As String = ds("discount").ToString.Replace("'", "")
                Dim tmppercent As String = ds("percent").ToString.Replace("'", "")
                Dim tmpunit As String = ds("unitname").ToString.Replace("'", "")

                Dim options As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(documentoption, ds("posdetailuuid").ToString.Replace("'", ""))

                arr = ds("instruction").ToString.Replace("'", "")
                Dim tmpvoucher As String = ds("voucher").ToString.Replace("'", "")
                Dim posDtlsuuid As String = ds("posdetailuuid").ToString.Replace("'", "")
                Dim admin_uuid As String = ds("adminuuid").ToString.Replace("'", "")
                Dim setuuid As String = ds("setid").ToString.Replace("'", "")
                Dim tmpTaxType As String = ds("tax_type").ToString.Replace("'", "")
                Dim tmpTaxAmt As Double = Val(ds("tax_amount").ToString.Replace("'", ""))
                Dim tmpTaxCode As String = ds("taxcode").ToString.Replace("'", "")

                Dim tmpnickname As String = ds("nickname").ToString.Replace("'", "")
                Dim tmpserialctrl As Integer = Val(ds("serial_ctrl_online").ToString.Replace("'", ""))

                Dim tmpGoodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goods_exchange, ds("posdetailuuid").ToString.Replace("'", ""))
                If WELSALIXAdmin3x.varDtlNameWithNick = True And tmpnickname <> "" Then
                    tmpItemCode = tmpnickname
                End If

                prdtlist.Add(tmpItemuuid & "~~" & tmpPrice & "~~" & tmpqty & "~~" & tmpdisc)

                Dim index_str As String = ""
                Dim tmpTaxDesc As String = ""
                ' Same set-line handling as in the categorized loop: no number, no itemdetail
                ' slot, and skipped entirely when set details are hidden.
                If setuuid = "1" Then
                    index_str = ""

                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If


                Else
                    no = no + 1


                    index_str = no.ToString
                    Dim tmp_item_price As Double = CDbl(tmpReg_price)
                    ' Net unit price after the percentage discount, e.g. 20 at 25% gives 15.
                    itemdetail(tx_detail_count).unitPrice = tmp_item_price - ((tmp_item_price * CDbl(tmppercent)) / 100)
                    itemdetail(tx_detail_count).qty = CDbl(tmpqty)
                    itemdetail(tx_detail_count).discount_percentage = CDbl(tmppercent)

                    If tmpTaxAmt > 0 Then
                        tmpTaxDesc = tax_cls.getTaxChargeString(tmpTaxType, tmpTaxAmt)

                        itemdetail(tx_detail_count).tax = tmpTaxDesc
                        itemdetail(tx_detail_count).tax_type = tmpTaxType
                    Else
                        If tmpTaxType = "Inclusive Percentage" Then
                            itemdetail(tx_detail_count).tax = "0% incl"

                        End If
                    End If

                    tx_detail_count = tx_detail_count + 1

                End If

                prep = prep & prepareReceiptString_itemDtl_7(index_str, posuuid, tmpItemuuid, tmpPrice, tmpReg_price, tmpqty, tmpItemCode, tmpitemdesc, tmprmk, tmpserial, tmpdisc, tmpunit, options, arr, tmpvoucher, posDtlsuuid, admin_uuid, setuuid, tmpTaxDesc, tmpTaxCode, dtlitembarcode, tmpserialctrl, tmpnickname, tmpGoodsExchange)

                totalitemdisc = totalitemdisc + CDec(Val(tmpdisc))

                itemcosttotal = itemcosttotal + Val(tmpPrice)
                itemqty = itemqty + Val(tmpqty)
            End While

            ' This reader must be closed before cmd runs the payment query.
            ds.Close()

        End If

        prep = prep & "~~font size~~default" & vbCrLf

        ' Attachments flagged offline '3' are left out; an attachment type of "OTHER" prints as a
        ' blank type cell. A Fill error shows a message box and the section uses whatever rows
        ' were loaded.
        If WELSALIXAdmin3x.varPosAttach = True Then
            Dim dt As DataTable = New DataTable
            Dim sql_sel As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"

            Dim da As SqlClient.SqlDataAdapter = modGlobals.getAdp(sql_sel)
            da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt.Rows.Count > 0 Then
                prep = prep & vbCrLf
                prep = prep & "~~column size~~40|200|" & vbCrLf

                prep = prep & "|Attached Items List|Type" & vbCrLf

                For Each drw As DataRow In dt.Rows
                    prep = prep & "|" & drw("attach_dtl").ToString & "|" & If(drw("attach_type").ToString = "OTHER", "", drw("attach_type").ToString) & vbCrLf
                Next

                prep = prep & "~~dashline~~" & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then
            Dim dtCustLocker As DataTable = New DataTable
            ' Locker items are listed when their end date is null, empty, before 1999-01-01
            ' 00:00:01, or in a year before 2010; the current time is put into COALESCE only so
            ' the year check has a non-null value.
            Dim sql_sel As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            sql_sel = tsql_mysql.t_my_select(sql_sel)
            Dim da As SqlClient.SqlDataAdapter = modGlobals.getAdp(sql_sel)
            da.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                da.Fill(dtCustLocker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dtCustLocker.Rows.Count > 0 Then
                prep = prep & "~~column size~~40|" & vbCrLf & vbCrLf

                prep = prep & "|List Of Items In Locker" & vbCrLf


                For Each drw As DataRow In dtCustLocker.Rows
                    ' Each locker line reads like " |- 2x CODE", with the quantity before the item
                    ' code.
                    prep = prep & " |- " & drw("qty").ToString & "x " & drw("itemcode").ToString & vbCrLf
                Next

                prep = prep & "~~dashline~~" & vbCrLf
            End If
        End If


        ' In "Display In All Pages" mode the page footer starts before the totals so the price
        ' summary repeats on every page; "Display In Last Page Only" starts it later, after the
        ' payment details.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            prep = prep & "~~pagefooter_start~~" & vbCrLf
        End If

        ' cmd still carries @posuuid (and the unused @categoryuuid in categorized mode). tourism
        ' tax columns are coalesced so the CDbl and CInt conversions below never meet DBNull.
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value" & _
                                 " From pos_payment" & ttk & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id " & "" & _
                                 " Where p.posuuid = @posuuid"

        ' Only the first payment row is read, and this reader stays open until the end so the
        ' footer choice can still read payment_type.
        ds = cmd.ExecuteReader()
        ds.Read()
        Dim paidamnt As Double = CDec(Val(ds("paidamount").ToString.Replace("'", "")))
        Dim discount As Double = CDec(Val(ds("discount").ToString.Replace("'", "")))
        Dim voucherValue As Double = Val(ds("voucher").ToString.Replace("'", ""))

        ' The service charge and tax values default to the settings and are replaced by the
        ' payment row's values; if reading a column throws, the setting value is kept.
        Dim service_amt As String = WELSALIXAdmin3x.varSrvcAmount
        Dim service_type As String = WELSALIXAdmin3x.varSrvcType
        Dim otax_amt As String = WELSALIXAdmin3x.varTaxAmount

        Try
            service_amt = ds("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Try
            service_type = ds("s_charge_type").ToString
        Catch ex As Exception

        End Try

        Try
            otax_amt = ds("otax_amount").ToString
        Catch ex As Exception

        End Try

        Dim tt As Double
        Dim dblStatic As Double

        ' dblStatic, the item total, is what the discount percentage, voucher loaders and tax
        ' totals are measured against.
        tt = tax_cls.getGrandTotalBeforeExtraDiscount(itemdetail)
        dblStatic = tax_cls.getTotalItem(itemdetail)
        Dim dblStatic_item As Double = tax_cls.getTotalItemExcludeTax(itemdetail, service_type, service_amt)

        Dim dtVoucher As New DataTable
        ' Each loader fills its table with the voucher rows printed at the end and returns their
        ' total value.
        Dim VoucherTotalCount As Double = pos_cls.loadOfflineVoucher(dtVoucher, posuuid, dblStatic)
        Dim thirdPartyVoucher As New DataTable
        Dim thirdPartyVoucherTotalCount As Double = pos_cls.load3rdPartyVoucher(thirdPartyVoucher, posuuid, dblStatic)

        'coupon(voucher)
        Dim totalpayableamt As Double = CDbl(tax_cls.getGrandTotalBeforeExtraDiscount(itemdetail)) - discount - VoucherTotalCount - thirdPartyVoucherTotalCount

        Dim amtstrsrvc As String = ""
        Dim amtstrtax As Double = 0

        ' amtsrvc is the service charge description shown in brackets when the service description
        ' option is on; amtstrtax, passed into the tax calls below, is what gets formatted into
        ' amtstrsrvc, the printed service charge.
        Dim amtsrvc As String = tax_cls.getServiceChargeString(service_type, service_amt)

        Dim GrandTotalExcludeTaxIfEnable As Double = 0
        Dim totalpayableamtinclusive As Double = 0

        Dim totaltourism_tax_amt As Double = CDbl(ds("tourism_tax_value").ToString())

        Dim TourismTaxEnabled As Integer = CInt(ds("tourism_tax_enabled").ToString())
        Dim TourismTaxtype As String = ds("tourism_tax_type").ToString()
        Dim TourismTaxRate As Double = CDbl(ds("tourism_tax_amount").ToString())

        Dim totalVoucherFooter As Double = VoucherTotalCount + thirdPartyVoucherTotalCount
        ' Vouchers are capped so discount plus vouchers never exceeds the item total, e.g. total
        ' 100, discount 30, vouchers 90 gives 120 > 100, so vouchers become 70.
        If discount + totalVoucherFooter > dblStatic And totalVoucherFooter > 0 Then
            totalVoucherFooter = dblStatic - discount
        End If
        ' The inclusive total includes tourism tax; GrandTotalExcludeTaxIfEnable is printed as the
        ' tax row and added to it for the before-rounding and rounded totals.
        totalpayableamtinclusive = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemdetail, dblStatic, discount + totalVoucherFooter, amtstrtax, amtsrvc, service_type) + totaltourism_tax_amt

        GrandTotalExcludeTaxIfEnable = tax_cls.getTotalValueTaxed(itemdetail, dblStatic, discount + totalVoucherFooter, amtstrtax, otax_amt)

        amtstrsrvc = amtstrtax.ToString("0.00")

        If WELSALIXAdmin3x.varFooterItemCount Then
            prep = prep & "~~column size~~" & vbCrLf
            ' Prints the quantity sum, not the number of lines.
            prep = prep & "No. of Items : " & itemqty.ToString & vbCrLf
            prep = prep & "~~line~~" & vbCrLf
        End If

        ' Footer rows start with six empty cells so the label lands in the 200-wide seventh column
        ' and the amount in the eighth.
        prep = prep & "~~column size~~40|100|280|60|10|10|200|100" & vbCrLf

        ' FormatNumber with -1 digits uses the regional default number of decimals after the value
        ' was cut to setDecimal.
        prep = prep & "||||||" & "Total excluding " & WELSALIXAdmin3x.varTaxLabel & "|" & FormatNumber(Val(dblStatic_item.ToString(WELSALIXAdmin3x.setDecimal())), -1).ToString() & vbCrLf
        ' A zero total becomes 1 only after the "Total excluding" row has been printed, so the
        ' percentage below does not divide by zero; with zero items, a discount of 5 would then
        ' show 500.00%.
        If dblStatic = 0 Then
            dblStatic = 1
        End If
        If WELSALIXAdmin3x.varFooterExtraDisc = True Or discount > 0 Then
            prep = prep & "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
            ' The discount percent is discount/total*100, e.g. 5 on 200 gives 2.50%, rounded away
            ' from zero to varExtraDiscPercentDecimal places and then shown with two decimals.
            prep = prep & "||||||" & "Extra Disc (" & (Math.Round(discount / dblStatic * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero)).ToString("0.00") & "%)|" & FormatNumber(Val(discount.ToString("0.00")), -1).ToString() & vbCrLf
            prep = prep & "~~font size~~default" & vbCrLf

        End If


        If VoucherTotalCount > 0 Then
            prep = prep & "||||||Coupon|" & FormatNumber(Val(VoucherTotalCount.ToString("0.00")), -1).ToString() & vbCrLf

        End If


        If thirdPartyVoucherTotalCount > 0 Then
            prep = prep & "||||||3rd Party Voucher|" & FormatNumber(Val(thirdPartyVoucherTotalCount.ToString("0.00")), -1).ToString() & vbCrLf

        End If

        If WELSALIXAdmin3x.varFooterSrvc = True Then
            prep = prep & "||||||" & WELSALIXAdmin3x.varSrvcChargeLabel & (If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & amtsrvc & ")", "")) & "|" & FormatNumber(Val(amtstrsrvc), -1).ToString() & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim taxratetxt As String = ""

            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                ' The tax rate in the label comes from the settings rate, not from the row's
                ' otax_amount.
                taxratetxt = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If

            prep = prep & "||||||" & WELSALIXAdmin3x.varTaxLabel & (taxratetxt) & "|" & FormatNumber(Val(GrandTotalExcludeTaxIfEnable.ToString("0.00")), -1).ToString() & vbCrLf
        End If


        If TourismTaxEnabled <> 0 Then
            Dim TourismTaxRateText As String = ""

            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                ' "%n" in the configured description is replaced by the row's rate, e.g. "%n%"
                ' with rate 10 gives "(10.00%)".
                TourismTaxRateText = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", TourismTaxRate.ToString("0.00")) & ")"
            End If

            prep = prep & "||||||" & WELSALIXAdmin3x.varTourismTaxLabel & (TourismTaxRateText) & "|" & FormatNumber(Val(totaltourism_tax_amt.ToString("0.00")), -1).ToString() & vbCrLf
        End If

        ' The rounded total uses a 0.05 step through roundup; the rounding adjustment printed
        ' below is that result minus the two-decimal total.
        Dim totalpayableamtroundedup As Decimal = roundup(totalpayableamtinclusive + GrandTotalExcludeTaxIfEnable, 0.05)

        Dim totalpayableamtinclusiveshow As Double = Val((totalpayableamtinclusive + GrandTotalExcludeTaxIfEnable).ToString("0.00"))

        'beforerounding
        If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
            ' The before-rounding row is printed only for a positive rounded total.
            If totalpayableamtroundedup > 0 Then
                prep = prep & "||||||" & (WELSALIXAdmin3x.varTextBeforeRounding) & "|" & FormatNumber(totalpayableamtinclusiveshow, -1).ToString() & vbCrLf
            End If
        End If


        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            prep = prep & "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
            ' A zero or negative rounded total shows an adjustment of 0.00 instead of a
            ' difference.
            If totalpayableamtroundedup <= 0 Then
                prep = prep & "||||||" & ("Rounding Adj.") & "|" & "0.00" & vbCrLf
            Else

                prep = prep & "||||||" & ("Rounding Adj.") & "|" & (totalpayableamtroundedup - totalpayableamtinclusiveshow).ToString("0.00") & vbCrLf
            End If

            prep = prep & "~~font size~~default" & vbCrLf
        End If

        'bank charges

        Dim dtcc As DataTable = New DataTable
        pos_cls.loadCCBankCharges(dtcc, posuuid)
        Dim bankChargesmount As Double = 0
        Dim bankChargesPercent As Double = 0


        ' Bank charge amounts are added up over all rows, while the percent shown is taken from
        ' the last row.
        If dtcc.Rows.Count > 0 Then
            For Each drccb As DataRow In dtcc.Rows
                bankChargesmount = bankChargesmount + drccb("ccbankchargesvalue")
                bankChargesPercent = drccb("ccbankchargespercent")
            Next
        End If

        Dim otherPayCharges As Double = 0
        otherPayCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)
        If WELSALIXAdmin3x.varFooterNett = True Then
            ' The amount in words covers the rounded total plus bank and other charges, e.g.
            ' 100.05 + 2.00 converts 102.05; " only" is added when the converter returns text.
            Dim totalpayableamtrounded As Double = Val((totalpayableamtroundedup + bankChargesmount + otherPayCharges).ToString("0.00"))

            Dim tht1 As Converter = New Converter(totalpayableamtrounded, Converter.ConvertStyle.English)
            Dim amtword As String = tht1.Convert()
            If amtword <> "" Then
                amtword = amtword & " only"
            End If

            prep = prep & "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
            ' The configured nett row shows the rounded total without charges; when any charge
            ' exists, the charges and a final "Nett" row that includes them follow.
            prep = prep & "||||||" & WELSALIXAdmin3x.varTextNett & "|" & FormatNumber(Val(totalpayableamtroundedup.ToString("0.00")), -1).ToString() & vbCrLf

            If bankChargesmount > 0 Or otherPayCharges > 0 Then
                If bankChargesmount > 0 Then
                    prep = prep & "||||||" & ("Bank Charges(" & bankChargesPercent & "%)") & "|" & FormatNumber(Val(bankChargesmount.ToString("0.00")), -1).ToString() & vbCrLf
                End If

                If otherPayCharges > 0 Then
                    prep = prep & "||||||" & "Other Charges" & "|" & FormatNumber(Val(otherPayCharges.ToString("0.00")), -1).ToString() & vbCrLf
                End If

                prep = prep & "||||||" & ("Nett") & "|" & FormatNumber(Val((totalpayableamtroundedup + bankChargesmount + otherPayCharges).ToString("0.00")), -1).ToString() & vbCrLf


            End If

            ' Transaction remarks are printed only inside the nett section; non-empty remarks from
            ' all payment history rows are joined with single spaces.
            If WELSALIXAdmin3x.varDtlTransRemark = True Then
                Dim cmd2 As SqlClient.SqlCommand = modGlobals.getCmd()
                Dim ds2 As SqlClient.SqlDataReader
                cmd2.Connection.Open()
                cmd2.CommandText = "Select remark from pos_payment_hist Where posuuid = @posuuid and companyid=" & WELSALIX3x.companyid
                cmd2.Parameters.AddWithValue("@posuuid", posuuid)
                ds2 = cmd2.ExecuteReader

                Dim ip_remark As String = ""

                While ds2.Read
                    Dim tmpvoucuuid As String = ds2("remark").ToString
                    If tmpvoucuuid <> "" Then
                        If ip_remark = "" Then
                            ip_remark = tmpvoucuuid
                        Else
                            ip_remark = ip_remark & " " & tmpvoucuuid
                        End If
                    End If

                End While
                ds2.Close()
                cmd2.Connection.Close()

                If ip_remark <> "" Then
                    ' A single 740-wide column lets the remark run across the page; the six
                    ' trailing pipes fill the remaining cells.
                    prep = prep & "~~column size~~|740||||||" & vbCrLf
                    prep = prep & "|Tr.Remark: " & (ip_remark.Replace(vbCrLf, "~~newline~~")) & "||||||" & vbCrLf
                End If

            End If


            prep = prep & "~~line~~" & vbCrLf

            prep = prep & "~~font size~~default" & vbCrLf

            prep = prep & "~~column size~~|740||||||" & vbCrLf

            prep = prep & "|" & ("The Sum of ") & WELSALIXAdmin3x.varCurrencyString & " : ||||||" & vbCrLf
            prep = prep & "|" & (amtword) & "||||||" & vbCrLf

            ' The amount-in-words rows are followed by a return to eight columns with a wider
            ' label column (120) for the rows below.
            prep = prep & "~~column size~~40|100|280|60|80|20|120|100" & vbCrLf

            prep = prep & "~~line~~" & vbCrLf

        End If

        If WELSALIXAdmin3x.varPrintPaymentHist = True Then
            Dim cmd3 As SqlClient.SqlCommand = modGlobals.getCmd()
            Dim ds3 As SqlClient.SqlDataReader
            cmd3.Connection.Open()
            ' Amounts are cast to two decimals, so a zero payment reads as "0.00", which is what
            ' the skip test below compares against.
            cmd3.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate" & _
                                " from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id" & _
                               " where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid
            cmd3.Parameters.AddWithValue("@posuuid", posuuid)
            ds3 = cmd3.ExecuteReader()

            Dim paidTotal As Double = 0

            prep = prep & "~~dashline~~" & vbCrLf
            prep = prep & "||||||Paid History:|" & vbCrLf

            While ds3.Read()

                Dim tmpPaidAmount As String = ds3("paidamount").ToString.Replace("'", "")
                Dim tmpAmount As String = ds3("amount").ToString.Replace("'", "")
                Dim tmpCardType As String = ds3("card_type").ToString.Replace("'", "")
                Dim tmpPaymentType As String = ds3("payment_type").ToString.Replace("'", "")
                Dim tmpInsertDate As Date = ds3("insertdate")


                ' Prepaid Credit and Redeem entries are listed as "Cash", and "Other" entries show
                ' their stored payment_type_name.
                If tmpPaymentType = "Prepaid Credit" Or tmpPaymentType = "Redeem" Then
                    tmpPaymentType = "Cash"

                ElseIf tmpPaymentType = "Other" Then
                    tmpPaymentType = ds3("payment_type_name").ToString()

                End If
                If tmpPaidAmount <> "0.00" Then
                    prep = prep & "||||||" & tmpPaymentType & (If(tmpCardType <> "", "(" & tmpCardType & ")", "")) & "(" & tmpInsertDate.ToString("yyyy-MM-dd HH:mm") & ")|" & FormatNumber(Val(tmpPaidAmount), -1).ToString() & vbCrLf
                    paidTotal += Val(tmpPaidAmount)
                End If


            End While
            If WELSALIXAdmin3x.varHistSumPaid = True Then
                prep = prep & "||||||Total Paid: |" & FormatNumber(Val(paidTotal.ToString("0.00")), -1).ToString() & vbCrLf
            End If
            ' Balance is the rounded total plus charges minus the paid sum, e.g. 105.00 + 0 -
            ' 60.00 gives 45.00; it is printed whether or not Total Paid is shown.
            prep = prep & "||||||Balance: |" & FormatNumber(Val((totalpayableamtroundedup + bankChargesmount + otherPayCharges - paidTotal).ToString("0.00")), -1).ToString() & vbCrLf
            prep = prep & "~~dashline~~" & vbCrLf
            ds3.Close()
            cmd3.Connection.Close()

        End If

        ' For voucher payments the cash part is the paid amount minus the voucher value, e.g. paid
        ' 50, voucher 20 gives Cash 30.00.
        If paytypemx = "Voucher" Then
            prep = prep & "||||||Voucher|" & FormatNumber(Val(voucherValue.ToString("0.00")), -1).ToString() & vbCrLf
            prep = prep & "||||||Cash|" & FormatNumber(Val((paidamnt - voucherValue).ToString("0.00")), -1).ToString() & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTendered = True And paidamnt <> 0 Then
            prep = prep & "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
            prep = prep & "||||||" & "Tendered" & "|" & FormatNumber(Val(paidamnt.ToString("0.00")), -1).ToString() & vbCrLf
            prep = prep & "~~font size~~default" & vbCrLf

        Else
            ' When tendered is not printed and a cash sale has no paid amount, every "Cash" that
            ' follows a newline token, which includes the payment type value in the info cell, is
            ' rewritten to "None".
            If paytypemx = ("Cash") And paidamnt = 0 Then
                prep = prep.Replace("~~newline~~" & ("Cash"), "~~newline~~" & ("None"))
            End If
        End If

        If WELSALIXAdmin3x.varFooterChange = True Then
            prep = prep & "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
            ' And binds tighter than Or, so change is 0.00 when the type is a non-cash, non-Multi,
            ' non-empty label, or the rounded total is zero or less, or nothing is left over.
            ' Otherwise, e.g. paid 50 against 42.35 with no charges, it shows 7.65.
            If paytypemx.Contains("Cash") = False And paytypemx <> "Multi" And paytypemx <> "" Or totalpayableamtroundedup <= 0 Or Val(paidamnt - (totalpayableamtroundedup + bankChargesmount + otherPayCharges)) <= 0 Then
                prep = prep & "||||||" & ("Change") & "|" & "0.00" & vbCrLf
            Else
                prep = prep & "||||||" & ("Change") & "|" & (paidamnt - (totalpayableamtroundedup + bankChargesmount + otherPayCharges)).ToString("0.00") & vbCrLf
            End If

            prep = prep & "~~font size~~default" & vbCrLf
        End If


        prep = prep & "~~Double line~~" & vbCrLf

        Dim cmd3A As SqlClient.SqlCommand = modGlobals.getCmd()
        cmd3A.Connection.Open()
        Dim ds3A As SqlClient.SqlDataReader
        ' One row per distinct payment method and card, with the highest approval code and expiry
        ' in each group; it uses its own command and connection.
        cmd3A.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pt.payment_type ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration " & _
          "FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.privilege_card_no,pph.check_no,pph.cc_trace_no;"
        cmd3A.Parameters.AddWithValue("@posuuid", posuuid)

        ds3A = cmd3A.ExecuteReader()

        prep = prep & "~~column size~~|740||||||" & vbCrLf

        While ds3A.Read()
            Dim cardtype As String = ds3A("card_type").ToString
            Dim payType As String = ds3A("payment_type").ToString
            Dim ccno As String = ds3A("cc_no").ToString
            Dim checkno As String = ds3A("check_no").ToString
            Dim privilegeCardno As String = ds3A("privilege_card_no").ToString
            Dim cctraceno As String = ds3A("cc_trace_no").ToString
            Dim ccapproval As String = ds3A("cc_approval_code").ToString
            ' cc_expiration is formatted as the date printed for cheques.
            Dim ccexpire As String = DateTime.Parse(ds3A("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)

            Try
                ' Cash rows add nothing; every other type adds a blank line and then its card,
                ' cheque or privilege card details, with any error inside this block turned into a
                ' blank line.
                If payType <> "Cash" Then
                    prep = prep & " " & vbCrLf

                    If payType = "Credit Card" Or payType = "Debit Card" Then
                        Dim c4Ddigist As String = ""
                        Dim cctrace As String = ""
                        Dim ccapprovalcode As String = ""

                        ' Numbers longer than four characters show only the last four, e.g.
                        ' "1234567890" gives "7890"; shorter non-empty numbers are shown whole.
                        If ccno.Length > 4 Then
                            c4Ddigist = "Card last 4 digits : " & ccno.Substring(ccno.Length - 4)
                        ElseIf ccno.Length > 0 Then
                            c4Ddigist = "Card last 4 digits : " & ccno
                        End If

                        If cctraceno <> "" Then
                            cctrace = " Trace #: " & cctraceno
                        End If
                        If ccapproval <> "" Then
                            ccapprovalcode = " App Code: " & ccapproval
                        End If
                        prep = prep & "|" & c4Ddigist & cctrace & ccapprovalcode & "||||||" & vbCrLf
                    ElseIf payType = "Cheque" Then
                        prep = prep & "|Cheque No : " & checkno & " Date : " & ccexpire & "||||||" & vbCrLf
                    ElseIf payType = "Privilege Card" Then
                        prep = prep & "|Privilege Card No. : " & privilegeCardno & "||||||" & vbCrLf
                    End If
                End If


            Catch ex As Exception
                prep = prep & " " & vbCrLf
            End Try
        End While

        ds3A.Close()
        cmd3A.Connection.Close()

        If dtVoucher.Rows.Count > 0 Then
            For voucherbyitem As Integer = 0 To dtVoucher.Rows.Count - 1 Step 1
                ' Coupon numbers come from the first column of each voucher row and are printed
                ' only while the voucher total is positive.
                If VoucherTotalCount > 0 Then
                    prep = prep + "|Coupon No. : " + dtVoucher.Rows(voucherbyitem)(0) + "||||||" + vbCrLf
                End If

            Next
        End If

        If thirdPartyVoucher.Rows.Count > 0 Then
            For voucherbyitem As Integer = 0 To thirdPartyVoucher.Rows.Count - 1 Step 1
                If thirdPartyVoucherTotalCount > 0 Then
                    ' Third-party voucher numbers are followed by the fifth column in parentheses
                    ' when that column is not empty.
                    prep = prep + "|3rd Party Voucher No. : " + thirdPartyVoucher.Rows(voucherbyitem)(0) + If(thirdPartyVoucher(voucherbyitem)(4) <> "", "(" + thirdPartyVoucher(voucherbyitem)(4) + ")", "") + "||||||" + vbCrLf
                End If

            Next
        End If

        prep = prep & "~~column size~~40|100|280|60|80|20|120|100" & vbCrLf

        ' In last-page-only mode the page footer starts here, after the payment details, together
        ' with a straight-line end marker.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            prep = prep & "~~pagefooter_start~~" & vbCrLf
            prep = prep & "~~straightline_end~~" & "1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If


        Dim recieptfooter As String = ""

        ' The three-column footer layout puts the blank width first for "Left", last for "Right"
        ' and in the middle otherwise, with matching alignment codes.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            recieptfooter = recieptfooter & "~~column size~~|1|1" & vbCrLf
            recieptfooter = recieptfooter & "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            recieptfooter = recieptfooter & "~~column size~~1|1|" & vbCrLf
            recieptfooter = recieptfooter & "~~alignDef~~R|R|R" & vbCrLf
        Else
            recieptfooter = recieptfooter & "~~column size~~1||1" & vbCrLf
            recieptfooter = recieptfooter & "~~alignDef~~C|C|C" & vbCrLf
        End If

        ' The last item's category instruction, when present, is printed with the footer layout
        ' before the receipt footer.
        If arr <> "" Then
            prep = prep & " " & vbCrLf
            prep = prep & recieptfooter

            prep = prep & arr & vbCrLf
        End If

        prep = prep & " " & vbCrLf
        If WELSALIXAdmin3x.varFooterCustDltandSign Then
            prep = prep & prepareFeildForCustDtlandSignStringA4()
        End If

        ' An underpaid cash sale is treated as an order receipt and uses the order-receipt footer
        ' flag; every other case uses the normal receipt footer flag. LF line breaks in the footer
        ' text become CRLF.
        If paidamnt < totalpayableamtroundedup And ds("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                prep = prep & recieptfooter
                prep = prep & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                prep = prep & recieptfooter
                prep = prep & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        End If


        prep = prep + QRCodePrint()

        ' The page footer end marker is always written, even when no page footer start was
        ' emitted.
        prep = prep & "~~pagefooter_end~~" & vbCrLf

        ' Closing the payment reader here, and then cmd's connection, ends the shared connection
        ' opened at the start.
        ds.Close()

        cmd.Connection.Close()


        Return prep

    End Function

#End Region

End Class
