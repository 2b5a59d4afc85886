' Builds the print script for an A4 receipt of one sale as a single string of lines. In that
' script, markers such as ~~column size~~, ~~alignDef~~, ~~font size~~ and ~~newline~~ drive the
' layout, and '|' separates columns. prepareReceiptA4layout1 reads the sale header once through
' sqlreader, then appends, in a fixed order: header, contact block, optional job sheet,
' appointment and vehicle sections, item rows, totals, payment history, payment details and
' footer. One command, cmd, carries the @posuuid and @companyid parameters through its successive
' queries, and each of its readers is closed before the next query on it, while side lookups open
' their own commands from getCmd. Settings on WELSALIXAdmin3x decide which sections and labels
' appear, and dt_tax collects per-item pricing that tax_cls turns into the totals.
Imports ixlavel

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the print script for sale posuuid, or an empty string for an empty posuuid before
    ''' any database work is done; dummy switches the pos, pos_payment and posdetail tables to their
    ''' _dummy counterparts.
    ''' </summary>
    Function prepareReceiptA4layout1(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim cmd As SqlClient.SqlCommand
        Dim sqlstr As String

        Dim prntStr As String = ""

        Dim selectType As String = ""
        ' The suffix is spliced into the table names inside the SQL text, so dummy=True reads
        ' pos_dummy, pos_payment_dummy and posdetail_dummy with otherwise identical queries.
        If dummy Then
            selectType = "_dummy"
        End If

        If posuuid = "" Then
            Return ""
        End If

        ' Option and barcode tables are loaded once here and passed to every item row below:
        ' dt_opt goes to getItemOptionsInPOSDtlFromDT and dt_barcode to
        ' prepareReceiptString_itemDtl.
        Dim dt_opt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dt_barcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dt_goods_exchange As New DataTable
        ' When goods exchange is off the table is Nothing, and that Nothing is what
        ' getGoodsExchangeInPOSDtlFromDT receives for every item.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dt_goods_exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_goods_exchange = Nothing
        End If
        Dim rptfield, custAcc, rcptNo, rcptDate, attnStr As String

        Dim sqlreader As SqlClient.SqlDataReader

        Dim custName As String
        Dim remark, email, gst_no, remark_txt, tel_no As String
        Dim paymentType, personid, customer_id As String

        ' cmd keeps these two parameters for every later CommandText assigned to it (header,
        ' categories, items, payment), so they are added only once, here.
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim da As SqlClient.SqlDataAdapter

        'header
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & selectType & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & selectType & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=@companyid"
        sqlreader = cmd.ExecuteReader
        sqlreader.Read()

        personid = sqlreader("personid").ToString
        rcptNo = sqlreader("transno").ToString
        ' transdate is parsed and re-rendered in the configured header date format; the same
        ' format is reused for all header dates.
        rcptDate = Date.Parse(sqlreader("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
        ' The payment type shown comes from runningReceipt3x.getPaymenttype, not from the joined
        ' t.payment_type column. Every payment-type string compared later (Allowance, Room
        ' Service, Credit Card, Cash, Voucher, Multi) is matched against this value.
        paymentType = runningReceipt3x.getPaymenttype(posuuid)
        custName = sqlreader("comname").ToString
        attnStr = sqlreader("contact_person").ToString
        tel_no = sqlreader("office_no").ToString
        email = sqlreader("email").ToString
        gst_no = sqlreader("gstno").ToString
        remark_txt = sqlreader("verbal").ToString
        custAcc = sqlreader("status").ToString
        customer_id = sqlreader("customeruuid").ToString
        remark = sqlreader("remark").ToString

        Dim pickupDateTxt As String = ""
        Dim pickupDateValue As String = ""
        Dim pickupDoneDateTxt As String = ""
        Dim pickupDoneDateValue As String = ""
        ' The pickup, warranty and service date pairs all follow one rule. TryParse leaves
        ' Date.MinValue on failure, so requiring a non-empty column and a year above 2010 drops
        ' unparsable dates and any date in 2010 or earlier. The matching done date is only
        ' considered once the main date has passed that test.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim pickupDate As Date
                Date.TryParse(sqlreader("duedate").ToString, pickupDate)
                If sqlreader("duedate").ToString <> "" And pickupDate.Year > Val("2010") Then
                    ' Dates print in the header date format followed by a 12-hour time with an
                    ' AM/PM designator.
                    pickupDateValue = pickupDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    pickupDateTxt = "Pickup Date: "
                    Dim pickupDoneDate As Date
                    Date.TryParse(sqlreader("pickup_donedate").ToString, pickupDoneDate)
                    If sqlreader("pickup_donedate").ToString <> "" And pickupDoneDate.Year > Val("2010") Then
                        pickupDoneDateValue = pickupDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        pickupDoneDateTxt = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Dim warrantyDateValue As String = ""
        Dim warrantyDateTxt As String = ""
        Dim warrantyDoneDateValue As String = ""
        Dim warrantyDoneDateTxt As String = ""
        ' Same checks as the pickup block; the done date here is labelled 'Warranty End'.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim warrantyDate As Date
                Date.TryParse(sqlreader("warrantydate").ToString, warrantyDate)
                If sqlreader("warrantydate").ToString <> "" And warrantyDate.Year > Val("2010") Then
                    warrantyDateValue = warrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    warrantyDateTxt = "Warranty Date: "
                    Dim warrantyDoneDate As Date
                    Date.TryParse(sqlreader("warranty_donedate").ToString, warrantyDoneDate)
                    If sqlreader("warranty_donedate").ToString <> "" And warrantyDoneDate.Year > Val("2010") Then
                        warrantyDoneDateValue = warrantyDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        warrantyDoneDateTxt = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Dim serviceDateValue As String = ""
        Dim serviceDateTxt As String = ""
        Dim serviceDoneDateValue As String = ""
        Dim serviceDoneDateTxt As String = ""
        ' Same checks again, for the service date and its done date.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim serviceDate As Date
                Date.TryParse(sqlreader("servicedate").ToString, serviceDate)
                If sqlreader("servicedate").ToString <> "" And serviceDate.Year > Val("2010") Then
                    serviceDateValue = serviceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    serviceDateTxt = "Service Date: "
                    Dim serviceDoneDate As Date
                    Date.TryParse(sqlreader("service_donedate").ToString, serviceDoneDate)
                    If sqlreader("service_donedate").ToString <> "" And serviceDoneDate.Year > Val("2010") Then
                        serviceDoneDateValue = serviceDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        serviceDoneDateTxt = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' The script opens with a blank line, the header-start marker, and the A4 left and right
        ' margins taken from settings.
        prntStr = prntStr & " " & vbCrLf

        prntStr = prntStr & "~~header start~~" & vbCrLf

        prntStr = prntStr & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        prntStr = prntStr & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        ' The corporate logo marker is written when either custom image or both-image mode is on;
        ' in this method an actual image path is only emitted in the both-image branch further
        ' down.
        If WELSALIXAdmin3x.varReceiptImageCustom Or WELSALIXAdmin3x.varUseBothImage Then
            prntStr = prntStr & "~~corporate logo~~" & vbCrLf
        End If

        ' With receipt barcodes on, the receipt number is wrapped in barcode start and end
        ' markers.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            prntStr = prntStr & "~~barcode_start~~" & rcptNo & "~~barcode_end~~" & vbCrLf
        End If

        Dim openedBy As String = ""
        Dim openedByTxt As String = ""
        ' Opened-by appears only when the setting is on and personid parses to a positive number;
        ' otherwise label and value both stay empty, in the contact rows and in rptfield alike.
        If WELSALIXAdmin3x.varHeaderOpenedBy Then
            If Val(sqlreader("personid").ToString) > 0 Then
                openedByTxt = "Opened By: "
                openedBy = WELSALIX3x.getAdminUserCodeFromAdminID(sqlreader("personid")).ToString
            End If
        End If

        Dim txtForReceipt As String = ""
        ' The A4 title is staged in txtForReceipt as a centred middle cell of a three-column row
        ' in the configured title font, after which column sizes and alignment are reset. It
        ' reaches the output only inside the both-image branch below.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            txtForReceipt &= "~~column size~~|||" & vbCrLf
            txtForReceipt &= "~~alignDef~~L|C|R" & vbCrLf
            txtForReceipt &= "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            txtForReceipt &= "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            txtForReceipt &= "~~font size~~default" & vbCrLf
            txtForReceipt &= "~~column size~~100|200|300|180|30" & vbCrLf
            txtForReceipt &= "~~alignDef~~L|R|R|L|" & vbCrLf
        End If

        Dim allowanceCoName As String = ""
        Dim roomNo As String = ""

        If paymentType = "Allowance (OC)" Or paymentType = "Allowance (Entertainment)" Then
            ' Runs on its own command from getCmd because sqlreader still holds cmd's reader open.
            ' Max() with GROUP BY posuuid collapses several history rows into one employee name,
            ' read from the customer linked by allowance_employee_uuid.
            Dim cmd2 = getCmd()
            cmd2.Connection.Open()
            Dim reader2 As SqlClient.SqlDataReader

            cmd2.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            reader2 = cmd2.ExecuteReader
            reader2.Read()

            allowanceCoName = reader2("comname").ToString

            reader2.Close()
            cmd2.Connection.Close()
        End If

        ' Room Service takes the largest room_no among the sale's payment history rows, again on a
        ' separate command.
        If paymentType = "Room Service" Then
            Dim cmd2 = getCmd()
            cmd2.Connection.Open()
            Dim reader2 As SqlClient.SqlDataReader

            cmd2.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            reader2 = cmd2.ExecuteReader
            reader2.Read()

            roomNo = reader2("roomNo").ToString

            reader2.Close()
            cmd2.Connection.Close()
        End If

        Dim cardType As String = ""
        ' GROUP BY card_type yields each card type once, and the non-empty ones are joined with
        ' commas. For example, rows A, empty and B give 'A,B', which later shows as 'Credit
        ' Card(A,B)'.
        If paymentType = "Credit Card" Then
            Dim cmd2 = getCmd()
            cmd2.Connection.Open()
            Dim reader2 As SqlClient.SqlDataReader
            Dim tmpCardType As String

            cmd2.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            reader2 = cmd2.ExecuteReader

            Do While reader2.Read
                tmpCardType = reader2("card_type").ToString
                If tmpCardType <> "" Then
                    If cardType = "" Then
                        cardType = tmpCardType
                    Else
                        cardType = cardType & "," & tmpCardType
                    End If
                End If
            Loop

            reader2.Close()
            cmd2.Connection.Close()
        End If

        ' rptfield is a two-cell block: the first cell stacks labels and the second stacks values,
        ' both separated by ~~newline~~ in the same order. Location, Storage, Employee's Name and
        ' Room No. each add a label and a value together or not at all. An empty Opened By still
        ' leaves one empty line on both sides, so the labels stay level with their values.
        rptfield = If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & ": " & "~~newline~~" & "Date: " & "~~newline~~" & openedByTxt & _
            If(WELSALIXAdmin3x.varHeaderLocation = False, "", "~~newline~~" & "Location: ") & If(WELSALIXAdmin3x.varHeaderStorage = False, "", "~~newline~~" & "Storage: ") & _
            "~~newline~~" & "Payment Type: " & If(allowanceCoName <> "", "~~newline~~" & "Employee's Name:", "") & If(roomNo <> "", "~~newline~~" & "Room No.:", "") & "|" & _
            rcptNo & "~~newline~~" & rcptDate & "~~newline~~" & openedBy & _
            If(WELSALIXAdmin3x.varHeaderLocation = False, "", "~~newline~~" & WELSALIXAdmin3x.varDefLoc) & _
            If(WELSALIXAdmin3x.varHeaderStorage = False, "", "~~newline~~" & WELSALIXAdmin3x.varHeaderStorageText) & _
            "~~newline~~" & paymentType & If(cardType <> "", "(" & cardType & ")", "") & "~~newline~~" & If(allowanceCoName <> "", allowanceCoName, "") & If(roomNo <> "", roomNo, "")

        'end header

        If WELSALIXAdmin3x.varUseBothImage Then
            Dim imgFilePath As String = ""
            ' With custom headers on, the header row's image under generalImgPath\custom_header is
            ' used if the file exists. With them off, receiptLogoNew.jpg in My.Settings.fileLoc is
            ' used if present. Custom headers with no imagepath leave imgFilePath empty, and then
            ' no image row is printed.
            If WELSALIXAdmin3x.varUseHeaderCustom And sqlreader("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & sqlreader("imagepath").ToString) Then
                    imgFilePath = generalImgPath & "\custom_header\" & sqlreader("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom Then
                If IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                    imgFilePath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
                End If
            End If
            If imgFilePath <> "" Then
                ' The 826 width is split as logo | 201 | two equal halves | 1. For example, a logo
                ' size of 200 gives 826-200-201 = 425, and leftMargin = Floor(212.5) = 212 for
                ' each half.
                Dim widthOfHeader As Integer = 826 - WELSALIXAdmin3x.varA4LogoSize - 201
                Dim leftMargin As Integer = Math.Floor(widthOfHeader / 2)
                ' Any staged title rows come first. In the image row, rptfield's labels land in
                ' the third column and its values in the fourth, and the column sizes are cleared
                ' afterwards.
                prntStr = prntStr & txtForReceipt & vbCrLf
                prntStr = prntStr & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|" & "201|" & leftMargin & "|" & leftMargin & "|1" & vbCrLf
                prntStr = prntStr & "~~imgpathstart~~" & imgFilePath & "~~imgpathend~~||" & rptfield & "|" & vbCrLf
                prntStr = prntStr & "~~column size~~||||" & vbCrLf
            End If
        End If


        Dim pos_header_line As String = ""
        Dim pos_receipt_label As String = ""

        ' Header text is chosen in priority order. First come the sale's own pos_header lines,
        ' when custom headers are on and one is linked. Next come the shared receipt header lines,
        ' when those are enabled and either global headers are on or the A4 header is off. Then
        ' come the A4 header lines, and otherwise WELSALIX3x.headeraddr. Empty lines are skipped,
        ' so no blank rows appear between them.
        If WELSALIXAdmin3x.varUseHeaderCustom And sqlreader("pos_headeruuid").ToString <> "" Then
            Dim receipt_header As String = ""

            If sqlreader("pos_line1").ToString <> "" Then
                receipt_header &= sqlreader("pos_line1").ToString & "~~newline~~"
            End If

            If sqlreader("pos_line2").ToString <> "" Then
                receipt_header &= sqlreader("pos_line2").ToString & "~~newline~~"
            End If

            If sqlreader("pos_line3").ToString <> "" Then
                receipt_header &= sqlreader("pos_line3").ToString & "~~newline~~"
            End If

            If sqlreader("pos_line4").ToString <> "" Then
                receipt_header &= sqlreader("pos_line4").ToString & "~~newline~~"
            End If

            If sqlreader("pos_line5").ToString <> "" Then
                receipt_header &= sqlreader("pos_line5").ToString & "~~newline~~"
            End If

            If sqlreader("pos_line6").ToString <> "" Then
                receipt_header &= sqlreader("pos_line6").ToString & "~~newline~~"
            End If

            ' pos_receipt_label is only captured from the linked header row, so it stays empty
            ' when the other header branches are taken.
            If sqlreader("pos_receipt_label").ToString <> "" Then
                pos_receipt_label = sqlreader("pos_receipt_label").ToString
            End If

            prntStr = prntStr & receipt_header & vbCrLf
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.varA4UseHeader) Then
            Dim receipt_header As String = ""

            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                ' Only the first two configured header lines replace %receiptno with the receipt
                ' number; the remaining four print as stored.
                receipt_header &= WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", rcptNo) & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", rcptNo) & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
            End If

            prntStr = prntStr & receipt_header & vbCrLf
        ElseIf WELSALIXAdmin3x.varA4UseHeader Then
            Dim receipt_header As String = ""

            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                ' The A4 header lines follow the same rule: %receiptno is substituted in the first
                ' two only.
                receipt_header &= WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", rcptNo) & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", rcptNo) & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varA4ReceiptHeader3 & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varA4ReceiptHeader4 & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varA4ReceiptHeader5 & "~~newline~~"
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                receipt_header &= WELSALIXAdmin3x.varA4ReceiptHeader6 & "~~newline~~"
            End If

            prntStr = prntStr & receipt_header & vbCrLf
        Else
            prntStr = prntStr & WELSALIX3x.headeraddr & vbCrLf
        End If

        ' The company tax number row needs both the setting and a non-empty number, and it uses
        ' the long tax label.
        If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then
            prntStr = prntStr & WELSALIXAdmin3x.varTaxLabelLong & " : " & WELSALIXAdmin3x.varGSTNo & vbCrLf
        End If

        prntStr = prntStr & " " & vbCrLf

        Dim custTxtNTel, rightCustTel As String
        rightCustTel = ""
        custTxtNTel = ""
        Dim pointUsed As String = ""
        Dim pointUsedTitle As String = ""
        Dim prepaid_creditUsed As String = ""
        Dim prepaid_creditUsedTitle As String = ""
        Dim billAddr, billAddrtitle As String
        billAddr = ""
        billAddrtitle = ""

        ' The contact cell starts with the customer name under the configured contact label, which
        ' defaults to 'Contact'. The customer uuid used for the points lookup is resolved by name
        ' through contact_dll.
        If WELSALIXAdmin3x.varReceiptContactName AndAlso custName <> "" Then
            custTxtNTel = (If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel)) & ": "
            rightCustTel = sqlreader("comname").ToString

            Dim contact_uuid As String = contact_dll.selectContactbyname_returnuuid(sqlreader("comname").ToString)

            If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                Dim member_exchange_point As String = contact_dll.getMemberRedeemBalance(contact_uuid)

                ' Redeem points print only when the balance string parses to a value above zero.
                If Val(member_exchange_point) > 0 Then
                    pointUsedTitle = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                    pointUsed = member_exchange_point
                End If
            End If

            If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                ' The prepaid credit balance is fetched by the sale's posuuid rather than by the
                ' contact, and it prints only when it is above zero.
                Dim member_credit_balance As String = contact_dll.getMemberReceiptCreditBalance(posuuid)

                If Val(member_credit_balance) > 0 Then
                    prepaid_creditUsedTitle = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                    prepaid_creditUsed = member_credit_balance
                End If
            End If

        End If

        ' The person-in-charge is appended to the same two cells. When a name is already there, a
        ' ~~newline~~ goes on both sides first so the label and value stay on matching lines.
        If WELSALIXAdmin3x.varReceiptContactPIC AndAlso attnStr <> "" Then
            If rightCustTel <> "" Then
                custTxtNTel &= "~~newline~~"
                rightCustTel &= "~~newline~~"
            End If

            custTxtNTel &= "Name: "
            rightCustTel &= sqlreader("contact_person").ToString
        End If

        Dim nric_ic As String = ""
        Dim nric_ic_title As String = ""
        ' NRIC, address, phone, term, email, tax number and remark each fill a title/value pair
        ' only when their setting is on and the value is non-empty; empty pairs are skipped when
        ' printing below.
        If WELSALIXAdmin3x.varReceiptContactNRIC Then
            Dim ic_no As String = sqlreader("ic").ToString
            If ic_no <> "" Then
                nric_ic = ic_no
                nric_ic_title = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactAddress Then
            billAddr = contact_dll.getAddress(customer_id)

            ' Line breaks in the address become ~~newline~~ so the whole address sits in one table
            ' row. The Address title is only set when something other than blanks remains.
            billAddr = billAddr.Replace(vbCrLf, "~~newline~~")
            If Trim(billAddr) <> "" Then
                billAddrtitle = "Address: "
            End If
        End If

        Dim tel_no_value As String = ""
        Dim tel_no_title As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
            If tel_no <> "" Then
                tel_no_value = tel_no
                tel_no_title = "Phone: "
            End If
        End If

        Dim term_term As String = ""
        Dim term_title As String = ""
        If WELSALIXAdmin3x.varHeaderTerm Then
            If remark_txt <> "" Then
                ' The term value is the verbal text of the customer's term, reached through the
                ' customerterms join.
                term_term = remark_txt
                term_title = "Term: "
            End If
        End If

        Dim email_value As String = ""
        Dim email_title As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail Then
            If email <> "" Then
                email_value = email
                email_title = "Email: "
            End If
        End If

        Dim gst_value As String = ""
        Dim gst_title As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST Then
            If gst_no <> "" Then
                gst_value = gst_no
                gst_title = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        Dim remark_value As String = ""
        Dim remark_title As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark Then
            If remark <> "" Then
                remark_value = remark
                remark_title = "Remark: "
            End If
        End If

        ' custom_member_no is always read from the header row; the setting only decides whether it
        ' is printed.
        Dim custom_member_no As String = sqlreader("custom_member_no").ToString
        Dim custom_member_no_value As String = ""
        Dim custom_member_no_title As String = ""

        If custom_member_no <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
            custom_member_no_title = "Member No: "
            custom_member_no_value = custom_member_no
        End If

        'table and pax
        Dim capField0, labelField0 As String
        capField0 = ""
        labelField0 = ""
        If WELSALIXAdmin3x.varHeaderTableNo = True Then
            ' Table number is shown by its layout name (pos_layout joined on tableno), and only
            ' when tableno parses above zero.
            If Val(sqlreader("tableno").ToString) > 0 Then
                capField0 = WELSALIXAdmin3x.varHeaderTableNoText & ": "
                labelField0 = sqlreader("pos_layout_name").ToString
            End If
        End If

        Dim capField00, labelField00 As String
        capField00 = ""
        labelField00 = ""
        If WELSALIXAdmin3x.varHeaderPax = True Then
            ' Pax comes from the customerid column of pos and is shown only when it parses above
            ' zero.
            If Val(sqlreader("customerid").ToString) > 0 Then
                capField00 = "Pax: "
                labelField00 = sqlreader("customerid").ToString
            End If
        End If


        ' The contact section uses five columns of 150, 260, 130, 200 and 30; rows that fill only
        ' the first two are padded with '|||'.
        prntStr = prntStr & "~~column size~~150|260|130|200|30" & vbCrLf
        prntStr = prntStr & "~~alignDef~~L|L|R|L|L" & vbCrLf

        ' Without logo mode, the left two columns hold contact data and the right two hold receipt
        ' number, date with opened-by, and payment type with card types. In logo mode only contact
        ' rows are written, with the name row in the A4 contact font size.
        If WELSALIXAdmin3x.varUseLogo = False Then
            prntStr = prntStr & custTxtNTel & "|" & rightCustTel & "|" & _
                If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & " |" & rcptNo & "|" & vbCrLf

            ' Date and opened-by share one row, stacked with ~~newline~~ in both the label cell
            ' and the value cell.
            prntStr = prntStr & billAddrtitle & "|" & billAddr & _
                "|Date: " & "~~newline~~" & openedByTxt & "|" & rcptDate & "~~newline~~" & openedBy & "|" & vbCrLf
            prntStr = prntStr & tel_no_title & "|" & tel_no_value & _
                "|Payment Type: |" & paymentType & If(cardType <> "", "(" & cardType & ")", "") & "|" & vbCrLf

            If paymentType = "Allowance (OC)" Or paymentType = "Allowance (Entertainment)" Then
                prntStr = prntStr & "||Employee's Name: |" & allowanceCoName & "|" & vbCrLf
            End If

            If paymentType = "Room Service" Then
                prntStr = prntStr & "||Room No.: |" & roomNo & "|" & vbCrLf
            End If

        Else
            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varContactFontSizeA4 & vbCrLf

            prntStr = prntStr & custTxtNTel & "|" & rightCustTel & "|||" & vbCrLf
            prntStr = prntStr & "~~font size~~default" & vbCrLf

            prntStr = prntStr & billAddrtitle & "|" & billAddr & "|||" & vbCrLf

            prntStr = prntStr & tel_no_title & "|" & tel_no_value & "|||" & vbCrLf
        End If

        ' The point and prepaid rows are written even when both parts are empty, giving blank
        ' rows. The optional rows after them are only written when their title or value is set.
        prntStr = prntStr & pointUsedTitle & "|" & pointUsed & "|||" & vbCrLf
        prntStr = prntStr & prepaid_creditUsedTitle & "|" & prepaid_creditUsed & "|||" & vbCrLf

        If nric_ic <> "" Or nric_ic_title <> "" Then
            prntStr = prntStr & nric_ic_title & "|" & nric_ic & "|||" & vbCrLf
        End If

        If term_term <> "" Or term_title <> "" Then
            prntStr = prntStr & term_title & "|" & term_term & "|||" & vbCrLf
        End If

        If email_value <> "" Or email_title <> "" Then
            prntStr = prntStr & email_title & "|" & email_value & "|||" & vbCrLf
        End If
        If gst_value <> "" Or gst_title <> "" Then
            prntStr = prntStr & gst_title & "|" & gst_value & "|||" & vbCrLf
        End If
        If remark_value <> "" Or remark_title <> "" Then
            prntStr = prntStr & remark_title & "|" & remark_value & "|||" & vbCrLf
        End If
        If custom_member_no_value <> "" Or custom_member_no_title <> "" Then
            prntStr = prntStr & custom_member_no_title & "|" & custom_member_no_value & "|||" & vbCrLf
        End If

        If WELSALIXAdmin3x.varDtlTransRemark = True Then
            ' Remarks from every payment history row are joined with single spaces, and line
            ' breaks inside them become ~~newline~~. This runs on a separate command because the
            ' header reader is still open.
            Dim cmd3 = getCmd()
            cmd3.Connection.Open()
            Dim reader3 As SqlClient.SqlDataReader

            cmd3.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
            cmd3.Parameters.AddWithValue("@posuuid", posuuid)
            cmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            reader3 = cmd3.ExecuteReader

            Dim rcptremark As String = ""
            Dim tmpremark As String
            Do While reader3.Read
                tmpremark = reader3("remark").ToString
                If tmpremark <> "" Then
                    If rcptremark = "" Then
                        rcptremark = tmpremark
                    Else
                        rcptremark = rcptremark & " " & tmpremark
                    End If
                End If
            Loop
            reader3.Close()
            cmd3.Connection.Close()
            If rcptremark <> "" Then
                prntStr = prntStr & "Tr.Remark: |" & rcptremark.Replace(vbCrLf, "~~newline~~") & "|||" & vbCrLf
            End If
        End If

        ' Concatenating caption and label tests whether either one is non-empty. Table and pax
        ' rows switch to the table/pax font size and then back to the default.
        If capField0 & labelField0 <> "" Then
            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSizeA4.ToString & vbCrLf
            prntStr = prntStr & capField0 & "|" & labelField0 & "|||" & vbCrLf
            prntStr = prntStr & "~~font size~~default" & vbCrLf
        End If

        If capField00 & labelField00 <> "" Then
            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSizeA4.ToString & vbCrLf
            prntStr = prntStr & capField00 & "|" & labelField00 & "|||" & vbCrLf
            prntStr = prntStr & "~~font size~~default" & vbCrLf
        End If

        If WELSALIXAdmin3x.varHeaderInsertBy Then
            ' insertby is mapped to a user code through WELSALIX3x.getAdminUserCodeFromAdminID.
            prntStr = prntStr & "Insert By:|" & WELSALIX3x.getAdminUserCodeFromAdminID(sqlreader("insertby")).ToString & "|||" & vbCrLf
        End If

        ' The date rows computed near the top print here, each only when its label or value was
        ' filled.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            If pickupDateTxt & pickupDateValue <> "" Then
                prntStr = prntStr & pickupDateTxt & "|" & pickupDateValue & "|||" & vbCrLf
            End If
            If pickupDoneDateTxt & pickupDoneDateValue <> "" Then
                prntStr = prntStr & pickupDoneDateTxt & "|" & pickupDoneDateValue & "|||" & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            If warrantyDateTxt & warrantyDateValue <> "" Then
                prntStr = prntStr & warrantyDateTxt & "|" & warrantyDateValue & "|||" & vbCrLf
            End If
            If warrantyDoneDateTxt & warrantyDoneDateValue <> "" Then
                prntStr = prntStr & warrantyDoneDateTxt & "|" & warrantyDoneDateValue & "|||" & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            If serviceDateTxt & serviceDateValue <> "" Then
                prntStr = prntStr & serviceDateTxt & "|" & serviceDateValue & "|||" & vbCrLf
            End If
            If serviceDoneDateTxt & serviceDoneDateValue <> "" Then
                prntStr = prntStr & serviceDoneDateTxt & "|" & serviceDoneDateValue & "|||" & vbCrLf
            End If
        End If


        ' A SqlConnection allows only one open data reader unless multiple active result sets are
        ' enabled, so the header reader is closed before cmd runs its next query. Every header
        ' column has been read by this point.
        sqlreader.Close()

        prntStr = prntStr & " " & vbCrLf

        prntStr = prntStr & "~~line~~" & vbCrLf

        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
            ' Only the most recent job sheet linked to this sale (top 1 by jobdate) is used, and
            ' rows whose offline flag is '3' are excluded.
            sqlstr = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"

            ' The query text passes through tsql_mysql.t_my_select before it is run, as most
            ' selects here do.
            sqlstr = tsql_mysql.t_my_select(sqlstr)

            Dim db_jobOpto As New DataTable
            da = getAdp(sqlstr)
            da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)

            da.Fill(db_jobOpto)

            If db_jobOpto.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then
                    prntStr = prntStr & "Job No.:|" & db_jobOpto.Rows(0)("jobno") & "|Job Date:|" & db_jobOpto.Rows(0)("jobdate") & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varPrintJobDtl Then
                    prntStr = prntStr & "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(db_jobOpto.Rows(0)("optician_admin_uuid")) & "|Frame:|" & db_jobOpto.Rows(0)("frame") & "|" & vbCrLf
                    prntStr = prntStr & "Lenses:|" & db_jobOpto.Rows(0)("lenses") & "|Remark:|" & db_jobOpto.Rows(0)("remark") & "|" & vbCrLf
                    ' The detail view switches to a nine-column grid (150, seven columns of 50,
                    ' then 270) for the R- and L- rows of SPH, CYL, AX, ADD, VA, SEG HT and OC HT.
                    prntStr = prntStr & "~~column size~~150|50|50|50|50|50|50|50|270" & vbCrLf
                    prntStr = prntStr & "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbCrLf
                    prntStr = prntStr & "Records:|[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    prntStr = prntStr & "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbCrLf
                    prntStr = prntStr + " R-|" + db_jobOpto.Rows(0)("R_SPH") + "|" + db_jobOpto.Rows(0)("R_CYL") + "|" + db_jobOpto.Rows(0)("R_AX") + "|" + db_jobOpto.Rows(0)("R_ADD") + "|" + db_jobOpto.Rows(0)("R_VA") + "|" + db_jobOpto.Rows(0)("SEG_HT") + "|" + db_jobOpto.Rows(0)("OC_HT") + "|" + vbCrLf
                    prntStr = prntStr + " L-|" + db_jobOpto.Rows(0)("L_SPH") + "|" + db_jobOpto.Rows(0)("L_CYL") + "|" + db_jobOpto.Rows(0)("L_AX") + "|" + db_jobOpto.Rows(0)("L_ADD") + "|" + db_jobOpto.Rows(0)("L_VA") + "|" + db_jobOpto.Rows(0)("L_SEG_HT") + "|" + db_jobOpto.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    ' The PD row shows PD, then R_PD and L_PD joined by a slash in the next cell.
                    ' The five-column contact layout is then restored for the sections that
                    ' follow.
                    prntStr = prntStr & WELSALIXAdmin3x.varJobSheetNPDText & ":|" + db_jobOpto.Rows(0)("PD") + "|" + db_jobOpto.Rows(0)("R_PD") + "/" + db_jobOpto.Rows(0)("L_PD") + "||||||" + vbCrLf
                    prntStr = prntStr & "~~column size~~150|260|130|200|30" & vbCrLf
                    prntStr = prntStr & "~~alignDef~~L|L|R|L|L" & vbCrLf
                End If
                prntStr = prntStr & " " & vbCrLf
            End If
        End If

        'print appointment

        If WELSALIXAdmin3x.varPrintAppSumm Then
            ' The latest appointment linked through doc_event is shown by subject and events_time;
            ' its body is added only with varPrintAppDtl.
            sqlstr = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"

            sqlstr = tsql_mysql.t_my_select(sqlstr)

            Dim db_appt As New DataTable
            da = getAdp(sqlstr)
            da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)

            da.Fill(db_appt)

            If db_appt.Rows.Count > 0 Then
                prntStr = prntStr & "Appointment:|" & db_appt.Rows(0)("subject") & "|App Date:|" & db_appt.Rows(0)("events_time") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl Then
                    prntStr = prntStr & "Desc:|" & db_appt.Rows(0)("events_body") & "|||" & vbCrLf
                End If
                prntStr = prntStr & " " & vbCrLf
            End If
        End If

        'print car
        If WELSALIXAdmin3x.varPrintCarSumm Then
            ' Vehicle rows come from vehicle_doc for this sale, but only the first returned row is
            ' printed. Model, color, maker and remark are added when varPrintCarDtl is on.
            sqlstr = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"

            Dim db_car As New DataTable
            da = getAdp(sqlstr)
            da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)

            da.Fill(db_car)

            If db_car.Rows.Count > 0 Then
                prntStr = prntStr & "Reg. No.:|" & db_car.Rows(0)("regno") & "|Mileage:|" & db_car.Rows(0)("mileage") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl Then
                    prntStr = prntStr & "Model:|" & db_car.Rows(0)("model") & "|Color:|" & db_car.Rows(0)("color") & "|" & vbCrLf
                    prntStr = prntStr & "Maker:|" & db_car.Rows(0)("maker") & "|Remark:|" & db_car.Rows(0)("remark") & "|" & vbCrLf
                End If
                prntStr = prntStr & " " & vbCrLf
            End If
        End If

        ' An empty column size clears the previous layout before the item grid defines its own.
        prntStr = prntStr & "~~column size~~" & vbCrLf

        Dim sumqty, sumprice, sumdisc As Decimal
        sumprice = 0
        sumdisc = 0
        Dim instruction As String = ""
        sumqty = 0

        ' dt_tax is declared with upper bound intItemCount, so it has intItemCount+1 slots.
        ' idt_tax advances once per non-set item, and slots past the last filled one keep their
        ' default values.
        Dim intItemCount = tax_cls.getItemCountInPOSDetail(posuuid, selectType)
        Dim dt_tax(intItemCount) As ixlavel.clsTax.itemdetail
        Dim idt_tax As Integer = 0

        ' Every item row, set members included, adds 'itemuuid~~tot~~qty~~disc' to this list
        ' before the hide-set check runs.
        Dim list_of_pic_id As New List(Of String)

        Dim dict_categoryHeader As New Dictionary(Of String, String)

        ' Categorized mode first collects each category on the sale, then prints a full column
        ' header and runs a filtered item query per category. Otherwise one query prints all items
        ' under a single header.
        If WELSALIXAdmin3x.varCategorizeItem Then
            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & selectType & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"

            sqlreader = cmd.ExecuteReader

            Do While sqlreader.Read
                ' DBNull.ToString gives an empty string, so items without a category gather under
                ' the key ''.
                dict_categoryHeader.Add(sqlreader("categoryuuid").ToString, sqlreader("category").ToString)
            Loop
            sqlreader.Close()

            ' @categoryuuid is added once with an empty value and reassigned per category. The
            ' empty key uses an 'is null' clause instead, since '=' does not match null in SQL.
            cmd.Parameters.AddWithValue("@categoryuuid", "")

            For Each categoryHeader As KeyValuePair(Of String, String) In dict_categoryHeader

                ' Each category repeats the bold category title, the ten-column grid
                ' (40|180|60|60|80|80|80|80|80|80), the vertical-line flags and the column titles,
                ' and ends with a ~~header end~~ marker.
                prntStr = prntStr & "~~font style~~" & "bold" & vbCrLf
                prntStr = prntStr & "~~column size~~||" & vbCrLf
                prntStr = prntStr & "" & vbCrLf & "Category : " & categoryHeader.Value & vbCrLf
                prntStr = prntStr & "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbCrLf
                prntStr = prntStr & "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf
                prntStr = prntStr & "~~line~~" & vbCrLf
                prntStr = prntStr & "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf

                ' In the column titles, UNIT is blank unless varDtlUnit is set, the nett title
                ' comes from settings, and TAX CODE appears only with varPrintTaxCode. The
                ' currency is added to the price, total and nett titles.
                prntStr = prntStr & "NO|ITEM|QTY|" & _
                        If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & _
                        "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf

                prntStr = prntStr & "~~line~~" & vbCrLf
                prntStr = prntStr & "~~font style~~" & "default" & vbCrLf

                prntStr = prntStr & "~~header end~~" & vbCrLf
                prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

                Dim strCategory As String = ""
                If categoryHeader.Key <> "" Then
                    cmd.Parameters("@categoryuuid").Value = categoryHeader.Key
                    strCategory = " and c.categoryuuid=@categoryuuid "
                Else
                    strCategory = " and c.categoryuuid is null "
                End If

                ' percent is computed in SQL as discount / price / qty * 100, rounded to four
                ' places, and is 0 when discount or price is zero. For example, discount 10 on
                ' price 50 with qty 2 gives 10. Items are ordered by itemid_drink.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode,ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & selectType & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid " & strCategory & " order by posdetail.itemid_drink"
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                sqlreader = cmd.ExecuteReader

                ' Sequence numbers restart at 1 for each category.
                Dim count_item_posdtl As Integer = 0

                Do While sqlreader.Read
                    Dim posdetailuuid, itemvoucher As String

                    Dim itemuuid, itemprice, itemqty, itemdesc, seq, itemcode, dtlitemcode, discamt, itemremark, serialno, tot, percent, unitname, itemoption, optionUUID, adminuuid, setid, tax_type, tax_code, nick_name, tax_charge_string As String
                    Dim tax_amount As Double
                    Dim serial_ctrl_online As Integer

                    ' Single quotes are stripped from most fields as they are read; item code,
                    ' description and remark keep theirs.
                    itemuuid = sqlreader("itemuuid").ToString.Replace("'", "")
                    ' tot is price times quantity through Val, for example 12.50 × 3 = 37.5.
                    tot = (Val(sqlreader("price").ToString.Replace("'", "")) * Val(sqlreader("itemqty").ToString.Replace("'", ""))).ToString
                    itemprice = sqlreader("price").ToString.Replace("'", "")
                    itemqty = sqlreader("itemqty").ToString.Replace("'", "")
                    itemcode = sqlreader("itemcode").ToString
                    dtlitemcode = sqlreader("dtlitemcode").ToString
                    ' A code stored on the detail row overrides the inventory item code. Below, a
                    ' nickname overrides both when varDtlNameWithNick is set.
                    If dtlitemcode <> "" Then
                        itemcode = dtlitemcode
                    End If
                    itemdesc = sqlreader("itemdesc").ToString
                    itemremark = sqlreader("remark").ToString
                    serialno = sqlreader("serialno").ToString.Replace("'", "")
                    discamt = sqlreader("discount").ToString.Replace("'", "")
                    percent = sqlreader("percent").ToString.Replace("'", "")
                    unitname = sqlreader("unitname").ToString.Replace("'", "")
                    itemoption = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_opt, sqlreader("posdetailuuid").ToString.Replace("'", ""))
                    ' instruction is overwritten on every row, hidden set rows included. After the
                    ' loops it therefore holds the last row's category instruction, which the
                    ' footer prints.
                    instruction = sqlreader("instruction").ToString.Replace("'", "")
                    itemvoucher = sqlreader("voucher").ToString.Replace("'", "")
                    posdetailuuid = sqlreader("posdetailuuid").ToString.Replace("'", "")
                    adminuuid = sqlreader("adminuuid").ToString.Replace("'", "")
                    setid = sqlreader("setid").ToString.Replace("'", "")
                    tax_type = sqlreader("tax_type").ToString.Replace("'", "")
                    tax_amount = Val(sqlreader("tax_amount").ToString.Replace("'", ""))
                    tax_code = sqlreader("taxcode").ToString.Replace("'", "")
                    nick_name = sqlreader("nickname").ToString.Replace("'", "")
                    serial_ctrl_online = Val(sqlreader("serial_ctrl_online").ToString.Replace("'", ""))
                    optionUUID = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goods_exchange, sqlreader("posdetailuuid").ToString.Replace("'", ""))

                    If WELSALIXAdmin3x.varDtlNameWithNick And nick_name <> "" Then
                        itemcode = nick_name
                    End If

                    list_of_pic_id.Add(itemuuid & "~~" & tot & "~~" & itemqty & "~~" & discamt)

                    seq = ""
                    tax_charge_string = ""
                    ' Rows with setid '1' get no sequence number and no dt_tax entry. With
                    ' varDtlHideSetDetails they are skipped entirely: not printed and not added to
                    ' the sums.
                    If setid = "1" Then
                        seq = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue Do
                        End If
                    Else
                        count_item_posdtl = count_item_posdtl + 1
                        seq = count_item_posdtl.ToString

                        Dim unit_price As Double = itemprice
                        ' The unit price stored for tax is the price less its discount percent,
                        ' for example 50 with 10 percent gives 45. itemprice and percent are
                        ' strings converted to numbers implicitly here.
                        dt_tax(idt_tax).unitPrice = unit_price - ((unit_price * percent) / 100)
                        dt_tax(idt_tax).qty = itemqty
                        dt_tax(idt_tax).discount_percentage = percent

                        ' A positive tax_amount produces the tax text through
                        ' tax_cls.getTaxChargeString and records both tax and type. With no
                        ' amount, an 'Inclusive Percentage' type is recorded as '0% incl', and
                        ' other types leave the tax fields unset.
                        If tax_amount > 0 Then
                            tax_charge_string = tax_cls.getTaxChargeString(tax_type, tax_amount)
                            dt_tax(idt_tax).tax = tax_charge_string
                            dt_tax(idt_tax).tax_type = tax_type
                        Else 'inclusive
                            If tax_type = "Inclusive Percentage" Then
                                dt_tax(idt_tax).tax = "0% incl"
                            End If
                        End If

                        idt_tax = idt_tax + 1
                    End If

                    ' The visible item row is built by prepareReceiptString_itemDtl from all the
                    ' fields read above plus dt_barcode.
                    prntStr = prntStr & _
                        prepareReceiptString_itemDtl(seq, posuuid, itemuuid, tot, itemprice, itemqty, itemcode, itemdesc, itemremark, serialno, discamt, unitname, itemoption, instruction, itemvoucher, posdetailuuid, adminuuid, setid, tax_charge_string, tax_code, dt_barcode, serial_ctrl_online, nick_name, optionUUID)

                    ' The footer sums grow by discount, line total and quantity for each printed
                    ' row, set members included.
                    sumdisc = sumdisc + CDec(Val(discamt))
                    sumprice = sumprice + Val(tot)
                    sumqty = sumqty + Val(itemqty)
                Loop

                ' Each category closes its vertical lines and ends with a dashed rule, instead of
                ' one rule per item.
                prntStr = prntStr & "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
                prntStr = prntStr & "~~dashline~~" & vbCrLf
                sqlreader.Close()
            Next

        Else

            ' Same columns as the categorized query, but without the category filter, so all of
            ' the sale's items come back in one pass.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, ext.tax_type, ext.tax_amount, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & selectType & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid  Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            sqlreader = cmd.ExecuteReader

            prntStr = prntStr & "~~font style~~" & "bold" & vbCrLf
            prntStr = prntStr & "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbCrLf
            prntStr = prntStr & "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf
            ' The vertical-line flags mark the first nine columns; the last flag is 0.
            prntStr = prntStr & "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf

            prntStr = prntStr & "NO|ITEM|QTY|" & _
                    If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & _
                    "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf

            prntStr = prntStr & "~~font style~~" & "default" & vbCrLf

            prntStr = prntStr & "~~line~~" & vbCrLf

            prntStr = prntStr & "~~header end~~" & vbCrLf
            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

            Dim count_item_posdtl As Integer = 0

            ' Same per-row handling as the categorized loop, with one sequence counter across the
            ' whole sale.
            Do While sqlreader.Read
                Dim posdetailuuid, itemvoucher As String

                Dim itemuuid, itemprice, itemqty, itemdesc, seq, itemcode, dtlitemcode, discamt, itemremark, serialno, tot, percent, unitname, itemoption, optionUUID, adminuuid, setid, tax_type, tax_code, nick_name, tax_charge_string As String
                Dim tax_amount As Double
                Dim serial_ctrl_online As Integer

                itemuuid = sqlreader("itemuuid").ToString.Replace("'", "")
                tot = (Val(sqlreader("price").ToString.Replace("'", "")) * Val(sqlreader("itemqty").ToString.Replace("'", ""))).ToString
                itemprice = sqlreader("price").ToString.Replace("'", "")
                itemqty = sqlreader("itemqty").ToString.Replace("'", "")
                itemcode = sqlreader("itemcode").ToString
                dtlitemcode = sqlreader("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    itemcode = dtlitemcode
                End If
                itemdesc = sqlreader("itemdesc").ToString
                itemremark = sqlreader("remark").ToString
                serialno = sqlreader("serialno").ToString.Replace("'", "")
                discamt = sqlreader("discount").ToString.Replace("'", "")
                percent = sqlreader("percent").ToString.Replace("'", "")
                unitname = sqlreader("unitname").ToString.Replace("'", "")
                itemoption = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_opt, sqlreader("posdetailuuid").ToString.Replace("'", ""))
                instruction = sqlreader("instruction").ToString.Replace("'", "")
                itemvoucher = sqlreader("voucher").ToString.Replace("'", "")
                posdetailuuid = sqlreader("posdetailuuid").ToString.Replace("'", "")
                adminuuid = sqlreader("adminuuid").ToString.Replace("'", "")
                setid = sqlreader("setid").ToString.Replace("'", "")
                tax_type = sqlreader("tax_type").ToString.Replace("'", "")
                tax_amount = Val(sqlreader("tax_amount").ToString.Replace("'", ""))
                tax_code = sqlreader("taxcode").ToString.Replace("'", "")
                nick_name = sqlreader("nickname").ToString.Replace("'", "")
                serial_ctrl_online = Val(sqlreader("serial_ctrl_online").ToString.Replace("'", ""))
                optionUUID = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goods_exchange, sqlreader("posdetailuuid").ToString.Replace("'", ""))

                If WELSALIXAdmin3x.varDtlNameWithNick And nick_name <> "" Then
                    itemcode = nick_name
                End If

                list_of_pic_id.Add(itemuuid & "~~" & tot & "~~" & itemqty & "~~" & discamt)

                seq = ""
                tax_charge_string = ""
                If setid = "1" Then
                    seq = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue Do
                    End If
                Else
                    count_item_posdtl = count_item_posdtl + 1
                    seq = count_item_posdtl.ToString

                    Dim unit_price As Double = itemprice
                    dt_tax(idt_tax).unitPrice = unit_price - ((unit_price * percent) / 100)
                    dt_tax(idt_tax).qty = itemqty
                    dt_tax(idt_tax).discount_percentage = percent

                    If tax_amount > 0 Then
                        tax_charge_string = tax_cls.getTaxChargeString(tax_type, tax_amount)
                        dt_tax(idt_tax).tax = tax_charge_string
                        dt_tax(idt_tax).tax_type = tax_type
                    Else 'inclusive
                        If tax_type = "Inclusive Percentage" Then
                            dt_tax(idt_tax).tax = "0% incl"
                        End If
                    End If

                    idt_tax = idt_tax + 1
                End If

                prntStr = prntStr & _
                    prepareReceiptString_itemDtl(seq, posuuid, itemuuid, tot, itemprice, itemqty, itemcode, itemdesc, itemremark, serialno, discamt, unitname, itemoption, instruction, itemvoucher, posdetailuuid, adminuuid, setid, tax_charge_string, tax_code, dt_barcode, serial_ctrl_online, nick_name, optionUUID)
                ' In the flat list, every item is followed by a dashed rule and a blank line.
                prntStr = prntStr & "~~dashline~~" & vbCrLf & vbCrLf
                sumdisc = sumdisc + CDec(Val(discamt))
                sumprice = sumprice + Val(tot)
                sumqty = sumqty + Val(itemqty)
            Loop
            sqlreader.Close()

        End If


        prntStr = prntStr & "~~font size~~default" & vbCrLf

        ' Attached items print in the second column, with ' - type' appended unless the type is
        ' 'OTHER'. A fill error is shown in a message box, and the section prints nothing if the
        ' table stayed empty.
        If WELSALIXAdmin3x.varPosAttach Then
            Dim db_attach As New DataTable
            sqlstr = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            da = getAdp(sqlstr)
            da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)

            Try
                da.Fill(db_attach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If db_attach.Rows.Count > 0 Then
                prntStr = prntStr & "|Attached Items List||||||||" & vbCrLf
                For Each row As DataRow In db_attach.Rows
                    prntStr = prntStr & "|" & row("attach_dtl").ToString & If(row("attach_type").ToString = "OTHER", "", " - " & row("attach_type").ToString) & _
                        "||||||||" & vbCrLf
                Next
                prntStr = prntStr & "~~dashline~~" & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varCustomerLocker And customer_id <> "" Then
            Dim db_locker As New DataTable
            ' Locker rows are listed when their end date is null, empty, before 1999 or in a year
            ' before 2010. The current time is embedded as the COALESCE fallback for a null end
            ' date.
            sqlstr = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            sqlstr = tsql_mysql.t_my_select(sqlstr)
            da = getAdp(sqlstr)
            da.SelectCommand.Parameters.AddWithValue("@customeruuid", customer_id)

            Try
                da.Fill(db_locker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If db_locker.Rows.Count > 0 Then
                prntStr = prntStr & "|List Of Items In Locker||||||||" & vbCrLf
                For Each row As DataRow In db_locker.Rows
                    prntStr = prntStr & "|- " & row("qty").ToString & "x " & row("itemcode").ToString & "||||||||" & vbCrLf
                Next
                prntStr = prntStr & "~~dashline~~" & vbCrLf
            End If
        End If

        ' 'Display In All Pages' puts the page-footer start marker before the totals; 'Display In
        ' Last Page Only' puts it after the payment details further down.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            prntStr = prntStr & "~~pagefooter_start~~" & vbCrLf
        End If

        ' cmd's next reader reads the sale's pos_payment row. It stays open to the end because the
        ' footer choice near the bottom reads its payment_type.
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & selectType & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid =@posuuid"
        sqlreader = cmd.ExecuteReader
        sqlreader.Read()

        Dim paidamount, discval As Double
        ' Only the first payment row is read; the paid amount, extra discount and voucher value
        ' are all taken from it.
        paidamount = CDec(Val(sqlreader("paidamount").ToString.Replace("'", "")))
        discval = CDec(Val(sqlreader("discount").ToString.Replace("'", "")))
        Dim voucher As Double = Val(sqlreader("voucher").ToString.Replace("'", ""))

        ' The totals come from the dt_tax entries filled in the item loops, not from sumprice.
        Dim totprice As Double = tax_cls.getGrandTotalBeforeExtraDiscount(dt_tax)
        Dim totitem As Double = tax_cls.getTotalItem(dt_tax) 'due to global discount only every tax will get certain discount

        Dim dt_coupon As New DataTable
        ' Offline vouchers and third-party vouchers are loaded into their own tables. Each call
        ' returns the total it allows against totitem, and those tables later supply the voucher
        ' numbers.
        Dim tot_coup_allow As Double = pos_cls.loadOfflineVoucher(dt_coupon, posuuid, totitem)

        Dim dt_3rd_party As New DataTable
        Dim ext_disc_3rd_party As Double = pos_cls.load3rdPartyVoucher(dt_3rd_party, posuuid, totitem)

        Dim taxDivBy As String = ""
        Dim totaltax As Double = 0
        ' Service charge amount, service charge type and tax amount start from settings. Each is
        ' replaced by the payment row's own column when reading that column succeeds.
        Dim chargeAmt As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            chargeAmt = sqlreader("s_charge_amount").ToString
        Catch ex As Exception

        End Try
        Dim chargeType As String = WELSALIXAdmin3x.varSrvcType
        Try
            chargeType = sqlreader("s_charge_type").ToString
        Catch ex As Exception
        End Try
        Dim taxamt As String = WELSALIXAdmin3x.varTaxAmount
        Try
            taxamt = sqlreader("otax_amount").ToString
        Catch ex As Exception
        End Try

        Dim tot_charge_str As String = tax_cls.getServiceChargeString(chargeType, chargeAmt)

        Dim totprice_after_tax As Double = 0
        Dim tot_tax_value As Double = 0

        ' The tourism tax columns are wrapped in COALESCE in the query, so these conversions see 0
        ' or '' rather than null.
        Dim tourism_tax_value As Double = CDbl(sqlreader("tourism_tax_value").ToString)
        Dim tourism_tax_enabled As Integer = CInt(sqlreader("tourism_tax_enabled").ToString)
        Dim tourism_tax_type As String = sqlreader("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = CDbl(sqlreader("tourism_tax_amount").ToString)

        'actual voucher
        Dim actual_coupon_amount As Double = tot_coup_allow + ext_disc_3rd_party
        ' When any coupon applies, coupons are capped so that extra discount plus coupons comes to
        ' at most totitem. For example, totitem 100, discval 30 and vouchers of 80 give 70. The
        ' capped sum only feeds the two tax_cls totals; the coupon rows print the amounts as
        ' loaded.
        If discval + actual_coupon_amount > totitem Then
            If actual_coupon_amount > 0 Then
                actual_coupon_amount = totitem - discval
            End If
        End If

        ' The total after tax and service charge (plus tourism tax) and the taxed value are
        ' computed from dt_tax using the combined discount. totaltax, as it stands after these
        ' calls, is what the service-charge row prints.
        totprice_after_tax = tax_cls.getTotalValueInclusiveTaxAndSrvc(dt_tax, totitem, discval + actual_coupon_amount, totaltax, tot_charge_str, chargeType) + tourism_tax_value
        tot_tax_value = tax_cls.getTotalValueTaxed(dt_tax, totitem, discval + actual_coupon_amount, totaltax, taxamt)

        taxDivBy = totaltax.ToString("0.00")
        prntStr = prntStr & "~~line~~" & vbCrLf
        If WELSALIXAdmin3x.varCategorizeItem Then
            prntStr = prntStr & "~~straightline_start~~" & "1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If

        ' The totals row puts the quantity sum in the third column when varFooterItemCount is set,
        ' totprice + sumdisc under TOTAL, sumdisc under DISC and totitem under nett. FormatNumber
        ' adds group separators to each.
        prntStr = prntStr & "||" & If(WELSALIXAdmin3x.varFooterItemCount, sumqty.ToString, Nothing) & "|||" & FormatNumber(Val((totprice + sumdisc).ToString(WELSALIXAdmin3x.setDecimal())), , , , TriState.UseDefault).ToString & _
            "|" & FormatNumber(Val(sumdisc.ToString("0.00")), , , , TriState.UseDefault).ToString & "||" & FormatNumber(Val(totitem.ToString(WELSALIXAdmin3x.setDecimal())), , , , TriState.UseDefault).ToString & "|" & vbCrLf

        prntStr = prntStr & "~~straightline_end~~" & "1|1|1|1|1|1|1|1|1|1" & vbCrLf
        prntStr = prntStr & "~~line~~" & vbCrLf
        ' Footer rows use column 7 (200 wide) for labels and column 9 (100 wide) for amounts.
        prntStr = prntStr & "~~column size~~||||||200|10|100|40" & vbCrLf

        ' totitem is forced to 1 after the totals row so the extra-discount percentage cannot
        ' divide by zero; the printed total already used the real value.
        If totitem = 0 Then
            totitem = 1
        End If
        If WELSALIXAdmin3x.varFooterExtraDisc = True Or discval > 0 Then
            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSizeA4.ToString & vbCrLf
            ' The extra discount percent is discval / totitem * 100, rounded away from zero to the
            ' configured decimals. For example, 5 on 200 gives 2.50%.
            prntStr = prntStr & "||||||" & "Extra Disc (" & Math.Round(discval / totitem * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(discval.ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
            prntStr = prntStr & "~~font size~~default" & vbCrLf
        End If


        If tot_coup_allow > 0 Then
            prntStr = prntStr & "||||||Coupon||" & FormatNumber(Val(tot_coup_allow.ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
        End If

        If ext_disc_3rd_party > 0 Then
            prntStr = prntStr & "||||||3rd Party Voucher||" & FormatNumber(Val(ext_disc_3rd_party.ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterSrvc Then
            ' With varFooterSrvcDesc, tot_charge_str is shown in brackets after the service charge
            ' label.
            prntStr = prntStr & "||||||" & WELSALIXAdmin3x.varSrvcChargeLabel & _
            If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & tot_charge_str & ")", "") & "||" & FormatNumber(Val(taxDivBy), , , , TriState.UseDefault).ToString & "|" & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTax Then

            Dim taxtitle_desc As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then
                ' The percentage in the tax label comes from the global tax setting, not from the
                ' payment row's otax_amount.
                taxtitle_desc = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If

            prntStr = prntStr & "||||||" & WELSALIXAdmin3x.varTaxLabel & _
            taxtitle_desc & "||" & FormatNumber(Val(tot_tax_value.ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf

        End If

        If tourism_tax_enabled <> 0 Then
            Dim tourism_taxtitle_desc As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                ' %n in the tourism tax description is replaced by tourism_tax_amount with two
                ' decimals.
                tourism_taxtitle_desc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
            End If

            prntStr = prntStr & "||||||" & WELSALIXAdmin3x.varTourismTaxLabel & tourism_taxtitle_desc & "||" & FormatNumber(Val(tourism_tax_value.ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
        End If

        ' tot_rounding is roundup applied, with a 0.05 step, to the total after tax and service
        ' charge plus the taxed value; tot_rounding_val is the same sum at two decimals. The
        ' rounding adjustment is their difference, so if roundup gives 12.35 for 12.33 the row
        ' shows 0.02.
        Dim tot_rounding As Decimal = roundup(totprice_after_tax + tot_tax_value, 0.05)
        Dim tot_rounding_val As Double = Val((totprice_after_tax + tot_tax_value).ToString("0.00"))

        If WELSALIXAdmin3x.varFooterBeforeRounding Then
            If tot_rounding > 0 Then
                prntStr = prntStr & "||||||" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(tot_rounding_val, , , , TriState.UseDefault).ToString & "|" & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varRoundFontSizeA4.ToString & vbCrLf
            ' A rounded total of zero or less prints a 0.00 adjustment.
            If tot_rounding <= 0 Then
                prntStr = prntStr & "||||||" & "Rounding Adj.||0.00|" & vbCrLf
            Else
                prntStr = prntStr & "||||||" & "Rounding Adj.||" & (Convert.ToDouble(tot_rounding) - tot_rounding_val).ToString("0.00") & "|" & vbCrLf
            End If
            prntStr = prntStr & "~~font size~~default" & vbCrLf
        End If

        Dim db_bank_charges As New DataTable
        pos_cls.loadCCBankCharges(db_bank_charges, posuuid)

        Dim tot_bank_charges As Double = 0
        Dim tot_bank_charges_percent As Double = 0

        If db_bank_charges.Rows.Count > 0 Then
            For Each row As DataRow In db_bank_charges.Rows
                ' Bank charge values are added up, while the percent shown is the one from the
                ' last row.
                tot_bank_charges = tot_bank_charges + row("ccbankchargesvalue")
                tot_bank_charges_percent = row("ccbankchargespercent")
            Next
        End If

        Dim tot_other_extra_charges As Double = 0
        ' Extra charges on other payment types come as a single total from
        ' pos_cls.loadOtherPaymentExtraCharges.
        tot_other_extra_charges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        If WELSALIXAdmin3x.varFooterNett = True Then
            ' The amount in words covers the rounded total plus bank and other charges, with '
            ' only' appended when the converter returns text. The first nett row shows the rounded
            ' total alone.
            Dim tot_nett As Double = Val((Convert.ToDouble(tot_rounding) + tot_bank_charges + tot_other_extra_charges).ToString("0.00"))
            Dim totamtx2words As New Converter(tot_nett, Converter.ConvertStyle.English)
            Dim totamtx2words_str As String = totamtx2words.Convert
            If totamtx2words_str <> "" Then
                totamtx2words_str = totamtx2words_str & " only"
            End If

            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varNettFontSizeA4.ToString & vbCrLf
            prntStr = prntStr & "||||||" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val((tot_rounding).ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf

            ' With bank or other charges, each charge gets its own row, and a second Nett row
            ' shows the rounded total plus both.
            If tot_bank_charges > 0 Or tot_other_extra_charges > 0 Then
                If tot_bank_charges > 0 Then
                    prntStr = prntStr & "||||||" & "Bank Charges(" & tot_bank_charges_percent & "%)||" & FormatNumber(Val((tot_bank_charges).ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
                End If
                If tot_other_extra_charges > 0 Then
                    prntStr = prntStr & "||||||" & "Other Charges||" & FormatNumber(Val((tot_other_extra_charges).ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
                End If
                prntStr = prntStr & "||||||" & "Nett||" & FormatNumber(Val((Convert.ToDouble(tot_rounding) + tot_bank_charges + tot_other_extra_charges).ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
            End If

            prntStr = prntStr & "~~line~~" & vbCrLf
            prntStr = prntStr & "~~font size~~" & "default" & vbCrLf
            ' The amount in words spans a 740-wide second column, after which the footer layout is
            ' restored.
            prntStr = prntStr & "~~column size~~10|740|10|10|10|10|10|10||" & vbCrLf
            prntStr = prntStr & "|" & totamtx2words_str & "||||||||" & vbCrLf
            prntStr = prntStr & "~~column size~~||||||200|10|100|40" & vbCrLf
            prntStr = prntStr & "~~line~~" & vbCrLf

        End If

        If WELSALIXAdmin3x.varPrintPaymentHist Then
            Dim cmd1 As SqlClient.SqlCommand
            cmd1 = getCmd()
            cmd1.Connection.Open()
            ' Amounts are cast to DEC(12,2), so a zero paid amount reads as '0.00', the exact text
            ' the skip test below compares against.
            cmd1.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type,pph.payment_type_name, pph.insertdate  from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
            cmd1.Parameters.AddWithValue("@posuuid", posuuid)
            cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            Dim reader1 As SqlClient.SqlDataReader
            Dim insertdate As Date
            Dim camt, ccardtype, cpaytype, cpaidamount As String
            Dim ctotalpaid As Double = 0
            reader1 = cmd1.ExecuteReader
            prntStr = prntStr & "~~dashline~~" & vbCrLf
            prntStr = prntStr & "||||||Paid History:|||" & vbCrLf
            Do While reader1.Read
                cpaidamount = reader1("paidamount").ToString.Replace("'", "")
                camt = reader1("amount").ToString.Replace("'", "")
                ccardtype = reader1("card_type").ToString.Replace("'", "")
                cpaytype = reader1("payment_type").ToString.Replace("'", "")
                insertdate = reader1("insertdate")
                ' Prepaid Credit and Redeem entries are shown as Cash, and 'Other' uses the stored
                ' payment_type_name.
                If cpaytype = "Prepaid Credit" Or cpaytype = "Redeem" Then
                    cpaytype = "Cash"
                ElseIf cpaytype = "Other" Then
                    cpaytype = reader1("payment_type_name").ToString
                End If
                If cpaidamount <> "0.00" Then
                    ' Each listed payment shows its type, card type in brackets if any, its insert
                    ' time, and its paid amount.
                    prntStr = prntStr & "||||||" & cpaytype & If(ccardtype <> "", "(" & ccardtype & ")", "") & "(" & insertdate.ToString("yyyy-MM-dd HH:mm") & ")||" & FormatNumber(Val(cpaidamount), , , , TriState.UseDefault).ToString & "|" & vbCrLf
                    ctotalpaid = ctotalpaid + Val(cpaidamount)
                End If
            Loop

            If WELSALIXAdmin3x.varHistSumPaid Then
                prntStr = prntStr & "||||||Total Paid: ||" & FormatNumber(Val(ctotalpaid.ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
            End If

            ' Balance is the rounded total plus bank and other charges, less the sum of the
            ' payments listed. For example, a 42.35 total with 20.00 and 10.00 paid gives 12.35.
            prntStr = prntStr & "||||||Balance: ||" & FormatNumber(Val((Convert.ToDouble(tot_rounding) + tot_bank_charges + tot_other_extra_charges - ctotalpaid).ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
            prntStr = prntStr & "~~dashline~~" & vbCrLf
            reader1.Close()
            cmd1.Connection.Close()
        End If

        ' A voucher sale shows the voucher value and the rest of the paid amount as cash; for
        ' example, paid 50 with a 30 voucher shows Cash 20.
        If paymentType = "Voucher" Then
            prntStr = prntStr & "||||||Voucher||" & FormatNumber(Val(voucher.ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
            prntStr = prntStr & "||||||Cash||" & FormatNumber(Val((paidamount - voucher).ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
        End If


        If WELSALIXAdmin3x.varFooterTendered And paidamount <> 0 Then

            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSizeA4.ToString & vbCrLf

            prntStr = prntStr & "||||||Tendered||" & FormatNumber(Val((paidamount).ToString("0.00")), , , , TriState.UseDefault).ToString & "|" & vbCrLf
            prntStr = prntStr & "~~font size~~default" & vbCrLf
        ElseIf paymentType = "Cash" And paidamount = 0 Then
            prntStr = prntStr.Replace("~~newline~~Cash", "~~newline~~None")
        End If

        If WELSALIXAdmin3x.varFooterChange Then
            prntStr = prntStr & "~~font size~~" & WELSALIXAdmin3x.varChangeFontSizeA4.ToString & vbCrLf

            ' And binds tighter than Or, so the first test is one combined case. Change is 0.00
            ' when the payment type is non-empty, not Multi and contains no 'Cash', or when the
            ' rounded total is not positive, or when paid does not exceed the amount due.
            ' Otherwise it is paid less the rounded total and charges, for example 50 − 42.35 =
            ' 7.65.
            If Not paymentType.Contains("Cash") And paymentType <> "Multi" And paymentType <> "" Or tot_rounding <= 0 Or Val(paidamount - (Convert.ToDouble(tot_rounding) + tot_bank_charges + tot_other_extra_charges)) <= 0 Then
                prntStr = prntStr & "||||||Change||0.00|" & vbCrLf
            Else
                prntStr = prntStr & "||||||Change||" & (paidamount - (Convert.ToDouble(tot_rounding) + tot_bank_charges + tot_other_extra_charges)).ToString("0.00") & "|" & vbCrLf
            End If

            prntStr = prntStr & "~~Double line~~" & vbCrLf
            prntStr = prntStr & "~~font size~~" & "default" & vbCrLf
        End If

        Dim ccno, ccard, paytype, chkno, pcardno, ctraceno, capprovalcode, cexpiredate As String

        Dim cmdHist As SqlClient.SqlCommand
        cmdHist = getCmd()
        cmdHist.Connection.Open()
        ' Grouping by type, card, cheque and privilege numbers and trace number lists each
        ' distinct payment detail once, taking the largest approval code and expiry within each
        ' group.
        cmdHist.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pt.payment_type,pph.privilege_card_no, pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        cmdHist.Parameters.AddWithValue("@posuuid", posuuid)
        cmdHist.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        Dim readerHist As SqlClient.SqlDataReader
        readerHist = cmdHist.ExecuteReader
        Do While readerHist.Read
            ccard = readerHist("card_type").ToString
            paytype = readerHist("payment_type").ToString
            ccno = readerHist("cc_no").ToString
            chkno = readerHist("check_no").ToString
            pcardno = readerHist("privilege_card_no").ToString
            ctraceno = readerHist("cc_trace_no").ToString
            capprovalcode = readerHist("cc_approval_code").ToString
            ' cc_expiration is formatted with the header date format and is printed as the cheque
            ' date.
            cexpiredate = Date.Parse(readerHist("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try
                ' Each non-cash entry starts with a blank line, and only card, cheque and
                ' privilege card types add a text line. Any error while building that line leaves
                ' just a blank line.
                If paytype <> "Cash" Then
                    prntStr = prntStr & " " & vbCrLf
                    If paytype = "Credit Card" Or paytype = "Debit Card" Then

                        Dim cctext1 As String = ""
                        Dim cctext2 As String = ""
                        Dim cctext3 As String = ""

                        ' Card numbers longer than four characters show only the last four, for
                        ' example 1234567890 gives 7890; shorter non-empty numbers print in full.
                        If ccno.Length > 4 Then
                            cctext1 = "Card last 4 digits : " & ccno.Substring(ccno.Length - 4)
                        ElseIf ccno.Length > 0 Then
                            cctext1 = "Card last 4 digits : " & ccno
                        End If

                        If ctraceno <> "" Then
                            cctext2 = " Trace #: " & ctraceno
                        End If

                        If capprovalcode <> "" Then
                            cctext3 = " App Code: " & capprovalcode
                        End If

                        prntStr = prntStr & cctext1 & cctext2 & cctext3 & vbCrLf
                    ElseIf paytype = "Cheque" Then
                        prntStr = prntStr & "Cheque No : " & chkno & " Date : " & cexpiredate & vbCrLf
                    ElseIf paytype = "Privilege Card" Then
                        prntStr = prntStr & "Privilege Card No. : " & pcardno & vbCrLf
                    End If

                End If

            Catch ex As Exception
                prntStr = prntStr & " " & vbCrLf
            End Try
        Loop

        readerHist.Close()
        cmdHist.Connection.Close()

        ' Coupon and third-party voucher numbers print from the first column of their tables, and
        ' only when the matching total is positive. Third-party rows add column 4 in brackets when
        ' it is non-empty.
        If dt_coupon.Rows.Count > 0 Then
            For i = 0 To dt_coupon.Rows.Count - 1
                If tot_coup_allow > 0 Then
                    prntStr = prntStr + "Coupon No. : " + dt_coupon.Rows(i)(0) + vbCrLf
                End If
            Next
        End If

        If dt_3rd_party.Rows.Count > 0 Then
            For i = 0 To dt_3rd_party.Rows.Count - 1
                If ext_disc_3rd_party > 0 Then
                    prntStr = prntStr + "3rd Party Voucher No. : " + dt_3rd_party.Rows(i)(0) + If(dt_3rd_party(i)(4) <> "", "(" + dt_3rd_party(i)(4) + ")", "") + vbCrLf
                End If
            Next
        End If

        ' The last-page-only footer starts here and also closes the vertical lines of the totals
        ' grid.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            prntStr = prntStr & "~~pagefooter_start~~" & vbCrLf
            prntStr = prntStr & "~~straightline_end~~" & "1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If

        'FOOTER
        Dim footerColSize As String = ""
        ' footerColSize defines three columns and leaves one without a size: the first for Left,
        ' the last for Right, and the middle for the default centred layout. Each choice comes
        ' with matching alignment.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            footerColSize = footerColSize & "~~column size~~|1|1" & vbCrLf
            footerColSize = footerColSize & "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            footerColSize = footerColSize & "~~column size~~1|1|" & vbCrLf
            footerColSize = footerColSize & "~~alignDef~~R|R|R" & vbCrLf
        Else
            footerColSize = footerColSize & "~~column size~~1||1" & vbCrLf
            footerColSize = footerColSize & "~~alignDef~~C|C|C" & vbCrLf
        End If

        'custom footer 2
        If instruction <> "" Then
            ' The last item's category instruction, if any, prints here in the chosen footer
            ' alignment.
            prntStr = prntStr & " " & vbCrLf
            prntStr = prntStr & footerColSize
            prntStr = prntStr & instruction & vbCrLf
        End If
        'custom footer end
        prntStr = prntStr & " " & vbCrLf

        'custom customer detail
        If WELSALIXAdmin3x.varFooterCustDltandSign Then
            ' Customer detail and signature fields come from
            ' prepareFeildForCustDtlandSignStringA4.
            prntStr = prntStr & prepareFeildForCustDtlandSignStringA4()
        End If

        ' Both branches print the same footer text; they differ only in which setting gates it. A
        ' sale paid in full, or whose pos_payment type is not Cash, uses the receipt-footer
        ' setting. An unpaid cash sale uses the order-receipt setting. LF in the footer is widened
        ' to CRLF.
        If paidamount >= tot_rounding Or sqlreader("payment_type").ToString <> "Cash" Then
            If WELSALIXAdmin3x.varFooterAtReceipt Then
                prntStr = prntStr & footerColSize
                prntStr = prntStr & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                prntStr = prntStr & footerColSize

                prntStr = prntStr & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        End If

        ' QRCodePrint's output is appended before the page-footer end marker.
        prntStr = prntStr + QRCodePrint()

        prntStr = prntStr & "~~pagefooter_end~~" & vbCrLf

        ' The payment reader from cmd stays open until here; closing it and the connection ends
        ' the method's use of cmd.
        sqlreader.Close()
        cmd.Connection.Close()
        Return prntStr
    End Function

End Class
