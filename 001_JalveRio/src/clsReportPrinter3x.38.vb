' Builds the printable text of an 80 mm receipt for one sale. The text is made of pipe-separated
' rows mixed with ~~directive~~ lines for column sizes, alignment, font size, logo path, barcodes
' and dotted lines, which are read by the print code. The single function first reads the sale
' header row and the optional customer, job sheet, appointment, vehicle, attachment and locker
' blocks. It then prints each detail line through prepareReceiptString80_itemDtl or its _3
' variant, while collecting each line's discounted unit price and tax into an array. That array
' feeds the tax helpers that produce the footer totals, rounding, charges, payment history, tender
' and change.
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns empty text when posuuid is empty. rpt_type only chooses between the receipt80Layout5
    ''' item table (quantity, item and tax code columns) and the default one with price and total
    ''' columns. The Logo, Header, TransInfo and PaymentInfo flags of type switch whole sections on
    ''' or off. dummy makes the queries read the _dummy copies of the sale tables. reprint adds the
    ''' printed-copy line in the header or the footer, as configured.
    ''' </summary>
    Public Function prepareReceipt80Layout1(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional ByVal reprint As Boolean = False) As String
        Dim result As String = ""
        If posuuid = "" Then
            Return ""
        End If
        Dim pos_dtl_table As String = ""
        ' The suffix is appended to the table names in the SQL built below, so with dummy set the
        ' same queries run against pos_dummy, pos_payment_dummy, posdetail_dummy and related
        ' tables instead of the live ones.
        If dummy Then
            pos_dtl_table = "_dummy"
        End If
        '2021-11-18
        Dim dtbDoc_Option As DataTable
        ' Item options and barcodes for the whole sale are loaded once here and handed to every
        ' detail row later, so the per-row helpers look rows up in these tables instead of
        ' querying again.
        dtbDoc_Option = pos_cls.cache_doc_option(posuuid, False)

        Dim dtbDoc_Inventory_Barcode As DataTable
        dtbDoc_Inventory_Barcode = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim dtbDoc_Goods_Exchange As New DataTable
        ' When goods exchange detail is switched off, the table is Nothing, and
        ' getGoodsExchangeInPOSDtlFromDT receives Nothing for every detail row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dtbDoc_Goods_Exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dtbDoc_Goods_Exchange = Nothing
        End If

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        ' This connection stays open until near the end of the function. The sale header,
        ' category, detail and pos_payment queries all reuse cmd and its two parameters. Each
        ' reader on cmd is therefore closed before the next ExecuteReader on it, and side queries
        ' take their own command from getCmd.
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        'TableNo
        Dim tableno As String = ""
        ' Built inside the TransInfo block and reused at the bottom of the footer when the table
        ' number is set to print there. It stays empty when TransInfo is off.
        Dim tableno_str As String = ""

        '2021-11-18
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid, t.payment_type," &
            "c.comname, c.ic, c.office_no, c.custom_member_no, p.tableno, p.insertby, p.duedate, p.warrantydate, p.servicedate, c.email, c.gstno, c.remark, p.customerid, ct.verbal, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person " & _
                   "From pos" & pos_dtl_table & " p " & _
                   "Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & pos_dtl_table & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id " & _
                   "left join pos_layout pl on pl.pos_layout_id = p.tableno " & _
                   "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " & _
                   "left join customerterms ct on ct.custtermuuid = c.term " & _
                   "Where p.posuuid =@posuuid and p.companyid=@companyid"

        ' The header query left-joins pos_payment, so a sale with several payment rows returns
        ' several rows, and only the first one read is used. Customer, terms, layout and
        ' pos_header columns come back as DBNull when nothing joins, and ToString turns them into
        ' empty text, which the later checks treat as "not set".
        Dim readcs As SqlClient.SqlDataReader
        readcs = cmd.ExecuteReader
        ' The result of Read is not checked. The code expects the posuuid to exist for this
        ' company; if no row is found, the first column access throws.
        readcs.Read()
        Dim personid As String
        personid = readcs("personid").ToString
        Dim dtl_transno As String
        Dim dtl_transdate As String
        dtl_transno = readcs("transno").ToString
        ' Formatted with the configured header date format plus a 12-hour clock and an AM/PM
        ' marker. Date.Parse receives the raw field, so transdate must hold a parseable date.
        dtl_transdate = Date.Parse(readcs("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        Dim paymentType As String
        ' The payment type label comes from runningReceipt3x, not from this row. Later code
        ' compares it against fixed labels such as "Credit Card", "Cash", "Voucher", "Room
        ' Service" and the allowance types.
        paymentType = runningReceipt3x.getPaymenttype(posuuid)
        Dim dtl_comname As String
        Dim dtl_contact_person As String
        Dim dtl_office_no As String
        Dim dtl_email As String
        Dim dtl_gstno As String
        Dim dtl_terms As String
        Dim dtl_pos_status As String
        Dim dtl_remark As String

        dtl_comname = readcs("comname").ToString
        dtl_contact_person = readcs("contact_person").ToString
        dtl_office_no = readcs("office_no").ToString
        dtl_email = readcs("email").ToString
        dtl_gstno = readcs("gstno").ToString
        dtl_terms = readcs("verbal").ToString
        dtl_pos_status = readcs("status").ToString
        dtl_remark = readcs("remark").ToString

        Dim customeruuid As String
        customeruuid = readcs("customeruuid").ToString
        Dim pickupDateStr As String = ""
        Dim donePickup As String = ""
        Dim warrantyDateStr As String = ""
        Dim warrantyEndStr As String = ""
        Dim serviceDateStr As String = ""
        Dim serviceReadyStr As String = ""
        Dim warrantyDate As Date
        Dim warrantyEnd As Date
        Dim serviceDate As Date
        Dim serviceDone As Date

        Dim pickUpDate As Date
        Dim pickUpEnd As Date

        ' A date counts as set only when the field is non-empty and its year is greater than 2010.
        ' A failed TryParse leaves Date.MinValue (year 1), so empty and unparseable values both
        ' print nothing. The done date is only examined once the start date has passed this test.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Date.TryParse(readcs("duedate").ToString, pickUpDate)
                If readcs("duedate").ToString <> "" And pickUpDate.Year > Val("2010") Then
                    pickupDateStr = "Pickup Date: " & pickUpDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Date.TryParse(readcs("pickup_donedate").ToString, pickUpEnd)
                    If readcs("pickup_donedate").ToString <> "" And pickUpEnd.Year > Val("2010") Then
                        donePickup = "Pickup Done: " & pickUpEnd.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        ' The warranty start and end dates follow the same rule as pickup. Any exception while
        ' reading or formatting is swallowed and leaves both strings empty, so the receipt is
        ' still produced.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Date.TryParse(readcs("warrantydate").ToString, warrantyDate)
                If readcs("warrantydate").ToString <> "" And warrantyDate.Year > Val("2010") Then
                    warrantyDateStr = "Warranty Date: " & warrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Date.TryParse(readcs("warranty_donedate").ToString, warrantyEnd)
                    If readcs("warranty_donedate").ToString <> "" And warrantyEnd.Year > Val("2010") Then
                        warrantyEndStr = "Warranty End: " & warrantyEnd.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

        ' The service date and the done date use the same year-after-2010 rule. The strings built
        ' in these three blocks are printed only when type.TransInfo is requested.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Date.TryParse(readcs("servicedate").ToString, serviceDate)
                If readcs("servicedate").ToString <> "" And serviceDate.Year > Val("2010") Then
                    serviceDateStr = "Service Date: " & serviceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Date.TryParse(readcs("service_donedate").ToString, serviceDone)
                    If readcs("service_donedate").ToString <> "" And serviceDone.Year > Val("2010") Then
                        serviceReadyStr = "Service Done: " & serviceDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' The transaction number is wrapped in barcode markers, so the print code draws it as a
        ' barcode at the very top. A second copy can be added at the end through the footer
        ' barcode setting.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            result &= "~~barcode_start~~" & dtl_transno & "~~barcode_end~~" & vbCrLf
        End If

        Dim warrantyTerm As String
        warrantyTerm = ""

        ' Margins are emitted before any content, so they apply to the whole receipt.
        result &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        result &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        result &= " " & vbCrLf
        ' This is the default layout for header text. It has three columns: a middle column 844
        ' wide that holds the text and two outer columns 3 wide that stay empty. That is why
        ' header rows are written as "|text|", with empty first and last cells.
        result &= "~~column size~~3|844|3" & vbCrLf
        ' The same alignment is applied to all three cells. Any value other than "Left" or
        ' "Right", including an empty one, gives centred text.
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            result &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            result &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            result &= "~~alignDef~~C|C|C" & vbCrLf
        End If
        Dim imgPath As String
        Dim imgStr As String = ""
        ' Logo source: with custom headers on, the image named in the sale's pos_header row, taken
        ' from the custom_header folder; with custom headers off, receiptLogoNew.jpg in the
        ' settings folder. A missing file leaves imgPath empty and no logo markup is built. So
        ' does an empty imagepath while custom headers are on, because the ElseIf only applies
        ' when they are off.
        If type.Logo Then
            imgPath = ""
            If WELSALIXAdmin3x.varUseHeaderCustom And readcs("imagepath").ToString <> "" Then
                If System.IO.File.Exists(generalImgPath & "\custom_header\" & readcs("imagepath").ToString) Then
                    imgPath = generalImgPath & "\custom_header\" & readcs("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                imgPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If
            If imgPath <> "" Then
                ' Widths are scaled by 2.6, and the two side columns share what remains of 315
                ' units. Example: a logo size of 200 gives maxCol = floor(520) = 520 and sideCol =
                ' floor(57.5 × 2.6) = floor(149.5) = 149.
                Dim maxCol As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                Dim sideCol As Integer = Math.Floor(((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2) * 2.6)
                ' The image cell is placed first, last or in the middle to match the header
                ' alignment. The empty cells keep the row at three columns, so it matches the
                ' three widths just emitted.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    imgStr &= "~~column size~~" & maxCol & "|" & sideCol & "|" & sideCol & vbCrLf
                    imgStr &= "~~imgpathstart~~" & imgPath & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    imgStr &= "~~column size~~" & sideCol & "|" & sideCol & "|" & maxCol & vbCrLf
                    imgStr &= "||~~imgpathstart~~" & imgPath & "~~imgpathend~~" & vbCrLf
                Else
                    imgStr &= "~~column size~~" & sideCol & "|" & maxCol & "|" & sideCol & vbCrLf
                    imgStr &= "|~~imgpathstart~~" & imgPath & "~~imgpathend~~|" & vbCrLf
                End If
            End If
        End If

        ' The logo goes into the header only when neither footer-logo option is on. Otherwise
        ' imgStr is kept and inserted just above the footer text later. After the logo row, the
        ' three-column text layout is restored for the header lines.
        If type.Logo And ((WELSALIXAdmin3x.varUseLogoCashFooter = False) And (WELSALIXAdmin3x.varUseLogoOrderFooter = False)) Then
            result &= imgStr
            result &= "~~column size~~3|844|3" & vbCrLf
        End If
        ' Filled from pos_receipt_label of the sale's custom header. When non-empty, it takes
        ' precedence over the configured title printed before the receipt number.
        Dim custFoodter As String
        custFoodter = ""
        If type.Header Then
            If WELSALIXAdmin3x.varUseHeaderCustom And (readcs("pos_headeruuid").ToString <> "") Then
                If readcs("pos_line1").ToString() <> "" Then
                    result &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    result &= "|" & readcs("pos_line1").ToString() & "|" & vbCrLf
                    result &= "~~font size~~default" & vbCrLf
                End If
                If readcs("pos_line2").ToString() <> "" Then
                    result &= "|" & readcs("pos_line2").ToString() & "|" & vbCrLf
                End If
                If readcs("pos_line3").ToString() <> "" Then
                    result &= "|" & readcs("pos_line3").ToString() & "|" & vbCrLf

                End If
                If readcs("pos_line4").ToString() <> "" Then
                    result &= "|" & readcs("pos_line4").ToString() & "|" & vbCrLf
                End If
                If readcs("pos_line5").ToString() <> "" Then
                    result &= "|" & readcs("pos_line5").ToString() & "|" & vbCrLf
                End If
                If readcs("pos_line6").ToString() <> "" Then
                    result &= "|" & readcs("pos_line6").ToString() & "|" & vbCrLf
                End If
                If readcs("pos_receipt_label").ToString() <> "" Then
                    custFoodter = readcs("pos_receipt_label").ToString()
                End If
            ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.var80UseHeader) Then
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    result &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    result &= "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", dtl_transno) & "|" & vbCrLf
                    result &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    result &= "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                    result &= "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", dtl_transno) & "|" & vbCrLf
                    result &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    result &= "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    result &= "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    result &= "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    result &= "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                End If
            ElseIf WELSALIXAdmin3x.var80UseHeader Then
                If WELSALIXAdmin3x.var80ReceiptHeader1 <> "" Then
                    result &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderFirstRowFontSize & vbCrLf
                    result &= "|" & WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", dtl_transno) & "|" & vbCrLf
                    result &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader2 <> "" Then
                    result &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderSecondRowFontSize & vbCrLf
                    result &= "|" & WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", dtl_transno) & "|" & vbCrLf
                    result &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader3 <> "" Then
                    result &= "|" & WELSALIXAdmin3x.var80ReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader4 <> "" Then
                    result &= "|" & WELSALIXAdmin3x.var80ReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader5 <> "" Then
                    result &= "|" & WELSALIXAdmin3x.var80ReceiptHeader5 & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.var80ReceiptHeader6 <> "" Then
                    result &= "|" & WELSALIXAdmin3x.var80ReceiptHeader6 & "|" & vbCrLf
                End If
            ElseIf WELSALIX3x.headeraddr <> "" Then
                ' The multi-line address becomes a single cell, with each line break turned into
                ' the ~~newline~~ marker so the text breaks inside the cell.
                result &= "|" & WELSALIX3x.headeraddr.Replace(vbNewLine, "~~newline~~") & "|" & vbCrLf
            End If
            ' The tax number line is added after whichever header source printed. It appears only
            ' when the option is on and a tax number is configured.
            If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then
                result &= "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
            End If
        End If

        ' Everything from here to the status line reads columns of readcs, which is still
        ' positioned on the sale header row. That reader is closed only after this block.
        If type.TransInfo Then


            If WELSALIXAdmin3x.varHeaderPickupDate Then
                If pickupDateStr <> "" Then
                    result &= "|" & pickupDateStr & "|" & vbCrLf
                End If
                If donePickup <> "" Then
                    result &= "|" & donePickup & "|" & vbCrLf
                End If

            End If
            If WELSALIXAdmin3x.varHeaderWarrantyDate Then
                If warrantyDateStr <> "" Then
                    result &= "|" & warrantyDateStr & "|" & vbCrLf
                End If
                If warrantyEndStr <> "" Then
                    result &= "|" & warrantyEndStr & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderServiceDate Then
                If serviceDateStr <> "" Then
                    result &= "|" & serviceDateStr & "|" & vbCrLf
                End If
                If serviceReadyStr <> "" Then
                    result &= "|" & serviceReadyStr & "|" & vbCrLf
                End If
            End If

            ' Redeem and prepaid credit balances are looked up only beneath a printed contact
            ' name. Each is printed only when Val of the returned text is positive, so empty, zero
            ' or non-numeric results print nothing.
            If WELSALIXAdmin3x.varReceiptContactName Then
                If dtl_comname <> "" Then
                    result &= "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbCrLf
                    ' IIf falls back to the word "Contact" when no 80 mm contact label is
                    ' configured.
                    result &= "|" & IIf(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & ": " & dtl_comname & "|" & vbCrLf
                    result &= "~~font size~~default" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                        Dim redeem As String
                        redeem = contact_dll.getMemberRedeemBalance(customeruuid)
                        If Val(redeem) > 0 Then
                            result &= "|" & WELSALIXAdmin3x.varHeaderRedeemPointText & ": " & redeem & "|" & vbCrLf
                        End If
                    End If
                    If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                        Dim credit As String
                        credit = contact_dll.getMemberReceiptCreditBalance(posuuid)
                        If Val(credit) > 0 Then
                            result &= "|" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " & credit & "|" & vbCrLf
                        End If
                    End If
                End If
            End If

            If WELSALIXAdmin3x.varReceiptContactPIC Then
                If dtl_contact_person <> "" Then
                    result &= "|Contact Person: " & dtl_contact_person & "|" & vbCrLf
                End If
            End If

            Dim addr_string As String = ""
            If WELSALIXAdmin3x.varReceiptContactAddress Then
                ' Line breaks in the address become ~~newline~~ markers. An address that is blank
                ' after trimming is not printed.
                addr_string = contact_dll.getAddress(customeruuid)
                addr_string = addr_string.Replace(vbNewLine, "~~newline~~")
                Dim strrx1 As String = addr_string
                If Trim(strrx1) <> "" Then
                    result &= "|Address: " & strrx1 & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varReceiptContactNRIC Then
                Dim custicStr As String = readcs("ic").ToString

                If custicStr <> "" Then
                    result &= "|" & WELSALIXAdmin3x.varReceiptContactNRICText & ": " & custicStr & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderTerm Then
                If dtl_terms <> "" Then
                    result &= "|Term: " & dtl_terms & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
                If dtl_office_no <> "" Then
                    result &= "|Phone: " & dtl_office_no & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactEmail Then
                If dtl_email <> "" Then
                    result &= "|Email: " & dtl_email & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactGST Then
                If dtl_gstno <> "" Then
                    result &= "|" & WELSALIXAdmin3x.varTaxLabel & ": " & dtl_gstno & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varReceiptContactRemark Then
                If dtl_remark <> "" Then
                    result &= "|Remark: " & dtl_remark & "|" & vbCrLf
                End If
            End If

            ' Remarks from every payment history row of the sale are joined with single spaces,
            ' and empty ones are skipped. This query runs on its own command and connection from
            ' getCmd, leaving readcs untouched on cmd.
            If WELSALIXAdmin3x.varDtlTransRemark Then
                Dim cmd3 As SqlClient.SqlCommand
                cmd3 = getCmd()
                cmd3.Connection.Open()
                cmd3.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
                cmd3.Parameters.AddWithValue("@posuuid", posuuid)
                cmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim readcardRemark As SqlClient.SqlDataReader
                readcardRemark = cmd3.ExecuteReader
                Dim remarkAll As String = ""
                Dim remark_print As String = ""
                While readcardRemark.Read
                    remark_print = readcardRemark("remark").ToString
                    If remark_print <> "" Then
                        If remarkAll = "" Then
                            remarkAll = remark_print
                        Else
                            remarkAll &= " " & remark_print
                        End If
                    End If
                End While
                readcardRemark.Close()
                cmd3.Connection.Close()
                If remarkAll <> "" Then
                    result &= "|Trans.Remark: " & remarkAll.Replace(vbNewLine, "~~newline~~") & "|" & vbCrLf
                End If
            End If

            ' The member number is printed only when the custom member number column is non-empty.
            If WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
                Dim customMemberNo As String
                customMemberNo = readcs("custom_member_no").ToString
                If customMemberNo <> "" Then
                    result &= "|" & "Member No: " & readcs("custom_member_no").ToString & "|" & vbCrLf
                End If
            End If

            ' The transaction date is always printed whenever TransInfo is requested; no setting
            ' switches it off.
            result &= "|Date: " & dtl_transdate & "|" & vbCrLf
            'Pax + tableNo
            tableno_str = WELSALIXAdmin3x.varHeaderTableNoText & ": " & readcs("pos_layout_name").ToString


            tableno = readcs("tableno").ToString
            Dim pax_str As String = ""

            ' Pax is taken from the sale's customerid column.
            pax_str = "Pax: " & readcs("customerid").ToString

            ' The table/pax line is printed at the top when pax is enabled, or when the table
            ' number is enabled with the top position. At least one of tableno and pax must also
            ' be a positive number. Example: tableno 0 and pax 4 still prints the line; the table
            ' part appears only when the table option is on.
            If (WELSALIXAdmin3x.varHeaderPax Or (WELSALIXAdmin3x.varHeaderTableNo And (WELSALIXAdmin3x.varTblNoPositionTop))) And (Val(tableno) > 0 Or Val(readcs("customerid").ToString) > 0) Then
                result &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString() & vbCrLf
                result &= "|" & IIf(WELSALIXAdmin3x.varHeaderTableNo, tableno_str, "") & " " & IIf(WELSALIXAdmin3x.varHeaderPax, pax_str, "") & "|" & vbCrLf
                result &= "~~font size~~default" & vbCrLf
            End If
            ' For Delivery sales, personid is not printed here as "Opened By"; it is printed under
            ' the status line as "Delivered By" instead.
            If WELSALIXAdmin3x.varHeaderOpenedBy And Not (readcs("personid").ToString = "") And Not (dtl_pos_status = "Delivery") Then

                result &= "|Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(readcs("personid")).ToString & "|" & vbCrLf
            End If

            ' insertby is resolved to a user code through the same lookup as personid.
            If WELSALIXAdmin3x.varHeaderInsertBy And readcs("insertby").ToString <> "" Then

                result &= "|Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(readcs("insertby")).ToString & "|" & vbCrLf

            End If
            ' Location and storage print configured values, not data from the sale.
            If WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "" Then
                result &= "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "" Then
                result &= "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbCrLf
            End If
            ' For credit card sales, the distinct card types recorded in payment history are
            ' appended in brackets, separated by commas. Example: types A and B give "Payment
            ' Type: Credit Card(A,B)". Empty card types are skipped, and with none left no
            ' brackets appear.
            If paymentType = "Credit Card" Then
                Dim cmd3 As SqlClient.SqlCommand
                cmd3 = getCmd()
                cmd3.Connection.Open()
                cmd3.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
                cmd3.Parameters.AddWithValue("@posuuid", posuuid)
                cmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim readcard3 As SqlClient.SqlDataReader
                readcard3 = cmd3.ExecuteReader
                Dim card_all As String = ""
                Dim card_single As String = ""
                While readcard3.Read
                    card_single = readcard3("card_type").ToString
                    If card_single <> "" Then
                        If card_all = "" Then
                            card_all = card_single
                        Else
                            card_all &= "," & card_single
                        End If
                    End If
                End While
                readcard3.Close()
                cmd3.Connection.Close()
                result &= "|Payment Type: " & paymentType & If(card_all <> "", "(" & card_all & ")", "") & "|" & vbCrLf
            Else
                ' This exact line text is matched later. For a Cash sale without a Tendered line,
                ' the footer removes this line by string replacement, so any change to its wording
                ' must also be made in that Replace.
                result &= "|Payment Type: " & paymentType & "|" & vbCrLf
            End If

            ' Max over the payment history rows, grouped by sale, collapses them into one employee
            ' name. The code expects at least one history row, since Read is not checked before
            ' the column access.
            If paymentType = "Allowance (OC)" Or paymentType = "Allowance (Entertainment)" Then
                Dim cmd3a As SqlClient.SqlCommand
                cmd3a = getCmd()
                cmd3a.Connection.Open()
                cmd3a.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd3a.Parameters.AddWithValue("@posuuid", posuuid)
                cmd3a.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim readcard3a As SqlClient.SqlDataReader
                readcard3a = cmd3a.ExecuteReader
                readcard3a.Read()
                Dim emp_name As String
                emp_name = readcard3a("comname").ToString
                result &= "|Employee's Name: " & emp_name & "|" & vbCrLf
                readcard3a.Close()
                cmd3a.Connection.Close()
            End If
            ' The room number is taken the same way, as the largest room_no among the sale's
            ' payment history rows.
            If paymentType = "Room Service" Then
                Dim cmd5 As SqlClient.SqlCommand
                cmd5 = getCmd()
                cmd5.Connection.Open()
                cmd5.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd5.Parameters.AddWithValue("@posuuid", posuuid)
                cmd5.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim readcard5 As SqlClient.SqlDataReader
                readcard5 = cmd5.ExecuteReader
                readcard5.Read()
                Dim room_no As String
                room_no = readcard5("roomNo").ToString
                result &= "|Room No.: " & room_no & "|" & vbCrLf
                readcard5.Close()
                cmd5.Connection.Close()

            End If
            ' %n becomes the number of copies already printed plus one. A receipt printed twice
            ' before therefore shows 3. The "Footer" setting prints the same line at the end
            ' instead.
            If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then
                Dim receiptPrintedCopy As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                result &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString() & vbCrLf
                result &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (receiptPrintedCopy + 1).ToString()) & "|" & vbCrLf
                result &= "~~font size~~default" & vbCrLf
            End If
            ' The status line is skipped for an empty status and for "None". The stored value is
            ' passed through posStatusReceipt before printing, and the block uses its own font
            ' size.
            If dtl_pos_status <> "" And dtl_pos_status <> "None" Then
                result &= "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString() & vbCrLf
                result &= "|Status: " & posStatusReceipt(dtl_pos_status) & "|" & vbCrLf
                If WELSALIXAdmin3x.varHeaderOpenedBy And Not (readcs("personid").ToString = "") And dtl_pos_status = "Delivery" Then

                    result &= "|Delivered By: " & WELSALIX3x.getAdminUserCodeFromAdminID(readcs("personid")).ToString & "|" & vbCrLf
                End If
                result &= "~~font size~~default" & vbCrLf
            End If
        End If

        ' The header reader must be closed here because cmd is reused below for the category and
        ' detail queries.
        readcs.Close()

        ' Only the newest job sheet linked to this sale is read: top 1, newest jobdate first, with
        ' rows whose offline column is '3' excluded. Both the summary and the detail options draw
        ' on the same row.
        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
            Dim strSqlCommand As String
            strSqlCommand = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " & _
                    " R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, " & _
                    " PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD" & _
                    " from jobsheet_opto" & _
                    " where refuuid = @posuuid" & _
                    " and (offline != '3' or offline is null)" & _
                    " order by jobdate desc"
            ' The query text is passed through t_my_select before getAdp receives it. The
            ' appointment and locker queries do the same; the vehicle query does not.
            strSqlCommand = ixlavel.tsql_mysql.t_my_select(strSqlCommand)
            Dim dtb As New DataTable
            Dim adapt As SqlClient.SqlDataAdapter = getAdp(strSqlCommand)
            adapt.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adapt.Fill(dtb)
            If dtb.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then
                    result = result + "|Job No.: " + dtb.Rows(0).Item("jobno") + "|" + vbCrLf
                    result = result + "|Job Date: " + dtb.Rows(0).Item("jobdate") + "|" + vbCrLf
                End If

                If WELSALIXAdmin3x.varPrintJobDtl Then
                    result &= "|Staff: " & WELSALIXAdmin3x_local.getUserCode_Table(dtb.Rows(0).Item("optician_admin_uuid")) & "|" & vbCrLf
                    result = result + "|Frame: " + dtb.Rows(0).Item("frame") + "|" + vbCrLf
                    result = result + "|Lenses: " + dtb.Rows(0).Item("lenses") + "|" + vbCrLf
                    result = result + "|Remark: " + dtb.Rows(0).Item("remark") + "|" + vbCrLf

                    ' A ten-column grid with empty 3-wide edges, a 50-wide eye label column and
                    ' seven value columns. It holds the right and left eye rows, and the
                    ' three-column header grid is restored immediately afterwards.
                    result &= "~~column size~~3|50|100|100|100|100|100|120|120|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        result &= "~~alignDef~~L|L|L|L|L|L|L|L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        result &= "~~alignDef~~R|R|R|R|R|R|R|R|R|R" & vbCrLf
                    Else
                        result &= "~~alignDef~~C|C|C|C|C|C|C|C|C|C" & vbCrLf
                    End If

                    result &= "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf

                    result = result + "| R-|" + dtb.Rows(0).Item("R_SPH") + "|" + dtb.Rows(0).Item("R_CYL") + "|" + dtb.Rows(0).Item("R_AX") + "|" + dtb.Rows(0).Item("R_ADD") + "|" + dtb.Rows(0).Item("R_VA") + "|" + dtb.Rows(0).Item("SEG_HT") + "|" + dtb.Rows(0).Item("OC_HT") + "|" + vbCrLf
                    result = result + "| L-|" + dtb.Rows(0).Item("L_SPH") + "|" + dtb.Rows(0).Item("L_CYL") + "|" + dtb.Rows(0).Item("L_AX") + "|" + dtb.Rows(0).Item("L_ADD") + "|" + dtb.Rows(0).Item("L_VA") + "|" + dtb.Rows(0).Item("L_SEG_HT") + "|" + dtb.Rows(0).Item("L_OC_HT") + "|" + vbCrLf

                    result &= "~~column size~~3|844|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        result &= "~~alignDef~~L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        result &= "~~alignDef~~R|R|R" & vbCrLf
                    Else
                        result &= "~~alignDef~~C|C|C" & vbCrLf
                    End If
                    ' The PD line prints the combined PD followed by the right and left values
                    ' separated by " / ", under the configured label.
                    result = result & "|" & WELSALIXAdmin3x.varJobSheetNPDText & ": " + dtb.Rows(0).Item("PD") + " " + dtb.Rows(0).Item("R_PD") + " / " + dtb.Rows(0).Item("L_PD") + "|" + vbCrLf

                End If
            End If
        End If

        ' Only the newest linked appointment is read, by events_time descending. The description
        ' line also needs the appointment detail option.
        If WELSALIXAdmin3x.varPrintAppSumm Then
            Dim strSqlCommand As String
            strSqlCommand = "select top(1) subject, events_time, events_body" & _
                    " from doc_event de" & _
                    " left join events e on e.events_uuid = de.event_uuid" & _
                    " where de.refuuid = @posuuid" & _
                    " and (e.offline != '3' or e.offline is null)" & _
                    " order by events_time desc"
            strSqlCommand = ixlavel.tsql_mysql.t_my_select(strSqlCommand)
            Dim dtb As New DataTable
            Dim adapt As SqlClient.SqlDataAdapter = getAdp(strSqlCommand)
            adapt.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adapt.Fill(dtb)
            If dtb.Rows.Count > 0 Then

                result = result + "|Appointment: " + dtb.Rows(0).Item("subject") + "|" + vbCrLf
                result = result + "|App Date: " + dtb.Rows(0).Item("events_time") + "|" + vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl Then
                    result = result + "|Desc: " + dtb.Rows(0).Item("events_body") + "|" + vbCrLf
                End If

            End If
        End If
        ' This query has no top or ordering. If several vehicle documents match, the first row
        ' returned is used. Mileage goes through ToString, while the other fields are concatenated
        ' directly.
        If WELSALIXAdmin3x.varPrintCarSumm Then
            Dim strSqlCommand As String
            strSqlCommand = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage" & _
                    " from vehicle_doc vd" & _
                    " left join vehicle v on v.vhcuuid = vd.vhcuuid" & _
                    " where vd.refuuid = @posuuid" & _
                    " and (vd.offline != '3' or vd.offline is null);"
            Dim dtb As New DataTable
            Dim adapt As SqlClient.SqlDataAdapter = getAdp(strSqlCommand)
            adapt.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adapt.Fill(dtb)
            If dtb.Rows.Count > 0 Then

                result = result + "|Reg. No.: " + dtb.Rows(0).Item("regno") + "|" + vbCrLf
                result &= "|Mileage: " & dtb.Rows(0).Item("mileage").ToString & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl Then
                    result = result + "|Model: " + dtb.Rows(0).Item("model") + "|" + vbCrLf
                    result = result + "|Maker: " + dtb.Rows(0).Item("maker") + "|" + vbCrLf
                    result = result + "|Color: " + dtb.Rows(0).Item("color") + "|" + vbCrLf
                    result = result + "|Remark: " + dtb.Rows(0).Item("remark") + "|" + vbCrLf

                End If

            End If
        End If
        If WELSALIXAdmin3x.varHeaderTerminalName Then
            result &= "|Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbCrLf
        End If
        ' Title priority: the custom header's receipt label, then the configured 80 mm title, then
        ' "Tax Invoice". This font size is not reset to default here; the next directive sets the
        ' receipt number font.
        If WELSALIXAdmin3x.varTitleFor80Enabled Then
            result &= "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf
            result &= "|" & If(custFoodter <> "", custFoodter, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
        End If
        ' The receipt number line is always printed, with "Receipt No." as the label when none is
        ' configured.
        result &= "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
        result &= "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & dtl_transno & ")|" & vbCrLf
        result &= "~~font size~~default" & vbCrLf

        If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
            result &= "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize & vbCrLf
            result &= "|Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
            result &= "~~font size~~default" & vbCrLf
        End If
        ' discountTotal accumulates the per-line discount amounts for the footer discount line.
        ' special_instrusction and the delivery/service fields are filled by the detail loops
        ' below.
        Dim discountTotal As Decimal = 0
        Dim paiditem As Decimal = 0
        Dim special_instrusction As String = ""
        Dim arr_categoryuuid As New List(Of String)
        Dim bck_categoryName As New Dictionary(Of String, String)
        Dim itemcount As Integer

        ' itemcount sizes the price array. Dim arr(n) in VB creates n + 1 slots, numbered 0 to n.
        ' Only rows that are not set components fill them, in order, tracked by cnt_itemDtl.
        ' Unused slots keep default values and are still passed to the tax helpers.
        itemcount = tax_cls.getItemCountInPOSDetail(posuuid, pos_dtl_table)
        Dim itemUnitPriceArr(itemcount) As ixlavel.clsTax.itemdetail
        Dim cnt_itemDtl As Integer = 0

        Dim delivery_item_desc As String = ""

        Dim delivery_item_uuid As String = ""

        Dim service_item_desc As String = ""

        Dim service_item_uuid As String = ""

        ' Categorised printing first collects the categories present on the sale. Items without a
        ' category come back with a DBNull categoryuuid, which becomes the empty key. Each
        ' category then gets its own heading and its own filtered detail query.
        If WELSALIXAdmin3x.varCategorizeItem Then
            cmd.CommandText = ("Select c.category, c.categoryuuid From posdetail" & pos_dtl_table & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category")
            readcs = cmd.ExecuteReader
            While readcs.Read
                ' Dictionary.Add throws on a repeated key, so this relies on the group by
                ' returning one row per categoryuuid.
                bck_categoryName.Add(readcs("categoryuuid").ToString, readcs("category").ToString)
            End While
            readcs.Close()
            For Each pc As KeyValuePair(Of String, String) In bck_categoryName
                result &= " " & ControlChars.NewLine
                ' Element 0 holds a three-column layout and element 1 holds the item-table layout.
                ' Both are passed to the item printer functions. The array is rebuilt for each
                ' category, so the concatenation does not grow across categories.
                Dim bck_col_header2(1) As String
                bck_col_header2(0) &= "~~column size~~100|600|150" & ControlChars.NewLine
                bck_col_header2(0) &= "~~alignDef~~L|L|R" & ControlChars.NewLine
                ' Layout 5 gives the price and total columns an empty width and prints only
                ' quantity, item and the optional tax code headings. The other layouts print price
                ' and total headings with the currency code.
                If rpt_type = rptType_selection.receipt80Layout5 Then
                    bck_col_header2(1) &= "~~column size~~100|500|||150" & ControlChars.NewLine
                    bck_col_header2(1) &= "~~alignDef~~L|L|R|R|R" & ControlChars.NewLine
                    result &= bck_col_header2(1)
                    result &= "QTY|ITEM|||" & If(WELSALIXAdmin3x.varPrintTaxCode, "T.CODE", "") & vbCrLf
                Else

                    bck_col_header2(1) &= "~~column size~~100|300|150|150|150" & ControlChars.NewLine
                    bck_col_header2(1) &= "~~alignDef~~L|L|R|R|R" & ControlChars.NewLine
                    result &= bck_col_header2(1)
                    result &= "QTY|ITEM|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "T.CODE", "") & vbCrLf

                End If
                result &= "~~dottedline~~" & vbCrLf
                ' The category heading row uses a four-column grid. The item grid is restored
                ' right after it by re-emitting bck_col_header2(1).
                result &= "~~column size~~444|90|142|142" & vbCrLf
                result &= "~~alignDef~~L|L|R|R" & vbCrLf

                result &= "Category : " & pc.Value & "|||" & vbCrLf
                result &= bck_col_header2(1)
                Dim where_category As String = ""
                ' cmd keeps its parameters between queries, so @categoryuuid is added once and
                ' only its value is overwritten for later categories. The uncategorised group uses
                ' IS NULL instead, because an equality test cannot match null.
                If pc.Key <> "" Then
                    where_category = " and c.categoryuuid=@categoryuuid "
                    If cmd.Parameters.Contains("@categoryuuid") Then
                        cmd.Parameters("@categoryuuid").Value = pc.Key
                    Else
                        cmd.Parameters.AddWithValue("@categoryuuid", pc.Key)
                    End If
                Else
                    where_category = " and c.categoryuuid is null "
                End If

                ' [percent] is the discount as a share of the line's gross amount: discount /
                ' price / qty × 100, rounded to 4 places, and 0 when the discount or the price is
                ' 0. Example: price 10, qty 2 and discount 2 give 10. Rows come back in
                ' itemid_drink order, and posdetail.sequence is read as the hide flag.
                cmd.CommandText = ("Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, " &
                                   "posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, " &
                                   "posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, " &
                                   "ext.tax_type, ext.tax_amount, " &
                                   "case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) " &
                                   "end AS [percent], " &
                                   "posdetail.sequence as hide_from_receipt, " &
                                   "taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                                   "From posdetail" & pos_dtl_table & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                                   "Left Join pos_detail_ext" & pos_dtl_table & " ext On posdetail.posdetailuuid = ext.posdtluuid " &
                                   "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                                   "Where posdetail.posuuid =@posuuid " & where_category & " order by posdetail.itemid_drink")
                cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
                readcs = cmd.ExecuteReader
                Dim pickupItemCount As Integer = 0
                While readcs.Read

                    Dim dtl_itemuuid As String = readcs("itemuuid").ToString.Replace("'", "")
                    Dim dtl_total As String
                    ' The line total is price × quantity before discount, using Val. Example:
                    ' "12.50" and "3" give "37.5". Val reads only a leading number, so non-numeric
                    ' text counts as 0.
                    dtl_total = (Val(readcs("price").ToString.Replace("'", "")) * Val(readcs("itemqty").ToString.Replace("'", ""))).ToString

                    Dim dtl_price_str As String
                    dtl_price_str = readcs("price").ToString.Replace("'", "")

                    Dim dtl_itemqty_str As String
                    dtl_itemqty_str = readcs("itemqty").ToString.Replace("'", "")

                    Dim dtl_itemcode As String
                    Dim dtl_itemcode_org As String
                    dtl_itemcode = readcs("itemcode").ToString
                    dtl_itemcode_org = dtl_itemcode

                    Dim dtl_dtlitemcode As String
                    dtl_dtlitemcode = readcs("dtlitemcode").ToString

                    ' The item code stored on the detail row replaces the inventory code for
                    ' display. dtl_itemcode_org keeps the inventory code, which the
                    ' delivery-charge test in the paid-item sum uses.
                    If dtl_dtlitemcode <> "" Then
                        dtl_itemcode = dtl_dtlitemcode
                    End If

                    Dim dtl_itemdesc As String
                    dtl_itemdesc = readcs("itemdesc").ToString

                    Dim dtl_item_remark As String
                    dtl_item_remark = readcs("remark").ToString

                    Dim dtl_serialno As String
                    dtl_serialno = readcs("serialno").ToString.Replace("'", "")

                    Dim dtl_discount As String
                    dtl_discount = readcs("discount").ToString.Replace("'", "")

                    Dim dtl_percent As String
                    dtl_percent = readcs("percent").ToString.Replace("'", "")

                    Dim dtl_unitname As String
                    dtl_unitname = readcs("unitname").ToString.Replace("'", "")

                    Dim dtl_option As String
                    dtl_option = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtbDoc_Option, readcs("posdetailuuid").ToString.Replace("'", ""))


                    ' This is overwritten on every row, so after the loops it holds the
                    ' instruction of the category of the last row read. The footer prints only
                    ' that single value.
                    special_instrusction = readcs("instruction").ToString.Replace("'", "")


                    Dim dtl_bonus As String
                    dtl_bonus = readcs("voucher").ToString.Replace("'", "")


                    Dim dtl_posdetailuuid As String
                    dtl_posdetailuuid = readcs("posdetailuuid").ToString.Replace("'", "")


                    Dim dtl_adminuuid As String
                    dtl_adminuuid = readcs("adminuuid").ToString.Replace("'", "")


                    Dim dtl_setid As String
                    dtl_setid = readcs("setid").ToString.Replace("'", "")


                    Dim dtl_tax_type As String
                    dtl_tax_type = readcs("tax_type").ToString.Replace("'", "")


                    Dim dtl_tax_amount As Double
                    dtl_tax_amount = Val(readcs("tax_amount").ToString.Replace("'", ""))


                    Dim hide_from_receipt As Integer
                    hide_from_receipt = Val(readcs("hide_from_receipt").ToString)

                    Dim dtl_taxcode As String
                    dtl_taxcode = readcs("taxcode").ToString.Replace("'", "")


                    Dim dtl_nickname As String
                    dtl_nickname = readcs("nickname").ToString.Replace("'", "")

                    Dim dtl_serialno_count As Integer
                    dtl_serialno_count = Val(readcs("serial_ctrl_online").ToString.Replace("'", ""))

                    Dim dtl_goods_exchange_list As String
                    dtl_goods_exchange_list = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtbDoc_Goods_Exchange, readcs("posdetailuuid").ToString.Replace("'", ""))

                    ' Rows whose displayed code is exactly "Delivery Charges" or "Service Charges"
                    ' record their nickname and item uuid. The footer later looks these uuids up
                    ' in itemUnitPriceArr to print them as separate charge lines. With several
                    ' such rows, the last one read wins.
                    If dtl_itemcode = "Delivery Charges" Then
                        delivery_item_desc = dtl_nickname
                        delivery_item_uuid = dtl_itemuuid
                    End If

                    If dtl_itemcode = "Service Charges" Then
                        service_item_desc = dtl_nickname
                        service_item_uuid = dtl_itemuuid
                    End If

                    ' The nickname replaces the code only after the charge-code tests above, so
                    ' those tests still see the stored code.
                    If WELSALIXAdmin3x.varDtlNameWithNick Then
                        If dtl_nickname <> "" Then
                            dtl_itemcode = dtl_nickname
                        End If
                    End If
                    ' Each row is recorded as uuid~~total~~qty~~discount. This happens before the
                    ' set check, so hidden set components are included too.
                    arr_categoryuuid.Add(dtl_itemuuid & "~~" & dtl_total & "~~" & dtl_itemqty_str & "~~" & dtl_discount)
                    Dim setIndent As String = ""
                    ' Rows with setid "1" are set components. They are indented with "--" and kept
                    ' out of the price array. When set details are hidden, they are skipped before
                    ' printing and before their discount is added. Every other row adds exactly
                    ' one entry to itemUnitPriceArr.
                    If dtl_setid = "1" Then
                        setIndent = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then
                            Continue While
                        End If
                    Else
                        pickupItemCount = pickupItemCount + 1
                        setIndent = ""

                        Dim temp_dou As Double
                        temp_dou = CDbl(dtl_price_str)
                        itemUnitPriceArr(cnt_itemDtl).itemuuid = dtl_itemuuid
                        ' The unit price after the line discount percentage. Example: price 10 at
                        ' 10 percent gives 9. CDbl, unlike Val, throws on a price text that is not
                        ' numeric.
                        itemUnitPriceArr(cnt_itemDtl).unitPrice = temp_dou - temp_dou * Val(dtl_percent) / 100
                        itemUnitPriceArr(cnt_itemDtl).qty = dtl_itemqty_str

                        itemUnitPriceArr(cnt_itemDtl).discount_percentage = dtl_percent
                        ' A positive tax amount is turned into a tax text by getTaxChargeString.
                        ' Without a tax amount, inclusive-percentage lines still get "0% incl",
                        ' and other types leave tax as Nothing. The footer's inclusive test looks
                        ' for "incl" in this text.
                        If dtl_tax_amount > 0 Then
                            Dim taxStr As String = tax_cls.getTaxChargeString(dtl_tax_type, dtl_tax_amount)
                            itemUnitPriceArr(cnt_itemDtl).tax = taxStr
                            itemUnitPriceArr(cnt_itemDtl).tax_type = dtl_tax_type
                        Else
                            If dtl_tax_type = "Inclusive Percentage" Then
                                itemUnitPriceArr(cnt_itemDtl).tax = "0% incl"
                            End If
                        End If
                        cnt_itemDtl = cnt_itemDtl + 1
                    End If
                    result &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbCrLf
                    ' Layout 5 rows go to the _3 printer; every other layout uses the default item
                    ' printer. Both receive the same arguments, including the preloaded option and
                    ' barcode tables and both header layouts.
                    If rpt_type = rptType_selection.receipt80Layout5 Then
                        result &= prepareReceiptString80_itemDtl_3(setIndent, posuuid, dtl_itemuuid, dtl_total, dtl_price_str, dtl_itemqty_str, dtl_itemcode, dtl_itemdesc, dtl_item_remark, dtl_serialno, dtl_discount, dtl_unitname, dtl_option, special_instrusction, dtl_bonus, dtl_posdetailuuid, type, dtl_adminuuid, dtl_setid, dtl_tax_type, dtl_tax_amount, hide_from_receipt, dtl_taxcode, dtbDoc_Inventory_Barcode, dtl_serialno_count, dtl_nickname, dtl_goods_exchange_list, dtl_itemcode_org, bck_col_header2, False)
                    Else
                        result &= prepareReceiptString80_itemDtl(setIndent, posuuid, dtl_itemuuid, dtl_total, dtl_price_str, dtl_itemqty_str, dtl_itemcode, dtl_itemdesc, dtl_item_remark, dtl_serialno, dtl_discount, dtl_unitname, dtl_option, special_instrusction, dtl_bonus, dtl_posdetailuuid, type, dtl_adminuuid, dtl_setid, dtl_tax_type, dtl_tax_amount, hide_from_receipt, dtl_taxcode, dtbDoc_Inventory_Barcode, dtl_serialno_count, dtl_nickname, dtl_goods_exchange_list, dtl_itemcode_org, bck_col_header2, False)
                    End If
                    result &= "~~font size~~default" & vbCrLf
                    ' Discounts of printed rows are summed here. Hidden set components never reach
                    ' this line because of the Continue While above.
                    discountTotal = discountTotal + CDec(Val(dtl_discount))
                    ' paiditem adds only visible rows (hide flag 0). It leaves out the row whose
                    ' inventory code is "Delivery Charges" when delivery charges are shown as
                    ' their own footer line.
                    If hide_from_receipt = 0 Then
                        If (WELSALIXAdmin3x.varFooterDeliveryCharge And dtl_itemcode_org <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge Then
                            paiditem = paiditem + Val(dtl_total)
                        End If
                    End If
                    If service_item_uuid <> "" Then
                        paiditem = paiditem - Val(dtl_total)
                    End If
                End While
                readcs.Close()
            Next
        Else
            ' Uncategorised printing runs the same detail query without a category filter. It
            ' prints one heading row and then every row in itemid_drink order.
            cmd.CommandText = ("Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, " &
                               "posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname," &
                               "c.instruction, c.voucher, posdetail.posdetailuuid, " &
                               "ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, " &
                               "ext.tax_type, ext.tax_amount, " &
                               "case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) " &
                               "end AS [percent], " &
                               "posdetail.sequence as hide_from_receipt, " &
                               "taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                               "From posdetail" & pos_dtl_table & " as posdetail " &
                               "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                               "Left Join unit u On posdetail.unituuid = u.unituuid " &
                               "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                               "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                               "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                               "Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink")
            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
            readcs = cmd.ExecuteReader

            ' The same two header layouts as in the categorised branch, built once here because
            ' there is only one item table.
            Dim bck_col_header2(1) As String
            bck_col_header2(0) &= "~~column size~~100|600|150" & ControlChars.NewLine
            bck_col_header2(0) &= "~~alignDef~~L|L|R" & ControlChars.NewLine
            If rpt_type = rptType_selection.receipt80Layout5 Then
                bck_col_header2(1) &= "~~column size~~100|500|||150" & ControlChars.NewLine
                bck_col_header2(1) &= "~~alignDef~~L|L|R|R|R" & ControlChars.NewLine
                result &= bck_col_header2(1)
                result &= "QTY|ITEM|||" & If(WELSALIXAdmin3x.varPrintTaxCode, "T.CODE", "") & vbCrLf

            Else
                bck_col_header2(1) &= "~~column size~~100|300|150|150|150" & ControlChars.NewLine
                bck_col_header2(1) &= "~~alignDef~~L|L|R|R|R" & ControlChars.NewLine
                result &= bck_col_header2(1)
                result &= "QTY|ITEM|PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "T.CODE", "") & vbCrLf

            End If
            result &= "~~dottedline~~" & vbCrLf
            Dim cnt_tempDetail As Integer = 0
            While readcs.Read

                Dim dtl_itemuuid As String = readcs("itemuuid").ToString.Replace("'", "")
                Dim dtl_total As String
                dtl_total = (Val(readcs("price").ToString.Replace("'", "")) * Val(readcs("itemqty").ToString.Replace("'", ""))).ToString

                Dim dtl_price_str As String
                dtl_price_str = readcs("price").ToString.Replace("'", "")

                Dim dtl_itemqty_str As String
                dtl_itemqty_str = readcs("itemqty").ToString.Replace("'", "")

                Dim dtl_itemcode As String
                Dim dtl_itemcode_org As String
                dtl_itemcode = readcs("itemcode").ToString
                dtl_itemcode_org = dtl_itemcode

                Dim dtl_dtlitemcode As String
                dtl_dtlitemcode = readcs("dtlitemcode").ToString

                If dtl_dtlitemcode <> "" Then
                    dtl_itemcode = dtl_dtlitemcode
                End If

                Dim dtl_itemdesc As String
                dtl_itemdesc = readcs("itemdesc").ToString

                Dim dtl_item_remark As String
                dtl_item_remark = readcs("remark").ToString

                Dim dtl_serialno As String
                dtl_serialno = readcs("serialno").ToString.Replace("'", "")

                Dim dtl_discount As String
                dtl_discount = readcs("discount").ToString.Replace("'", "")

                Dim dtl_percent As String
                dtl_percent = readcs("percent").ToString.Replace("'", "")

                Dim dtl_unitname As String
                dtl_unitname = readcs("unitname").ToString.Replace("'", "")

                Dim dtl_option As String
                dtl_option = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtbDoc_Option, readcs("posdetailuuid").ToString.Replace("'", ""))


                special_instrusction = readcs("instruction").ToString.Replace("'", "")

                Dim dtl_bonus As String
                dtl_bonus = readcs("voucher").ToString.Replace("'", "")

                Dim dtl_posdetailuuid As String
                dtl_posdetailuuid = readcs("posdetailuuid").ToString.Replace("'", "")

                Dim dtl_adminuuid As String
                dtl_adminuuid = readcs("adminuuid").ToString.Replace("'", "")

                Dim dtl_setid As String
                dtl_setid = readcs("setid").ToString.Replace("'", "")

                Dim dtl_tax_type As String
                dtl_tax_type = readcs("tax_type").ToString.Replace("'", "")


                Dim dtl_tax_amount As Double
                dtl_tax_amount = Val(readcs("tax_amount").ToString.Replace("'", ""))

                Dim hide_from_receipt As Integer
                hide_from_receipt = Val(readcs("hide_from_receipt").ToString)

                Dim dtl_taxcode As String
                dtl_taxcode = readcs("taxcode").ToString.Replace("'", "")

                Dim dtl_nickname As String
                dtl_nickname = readcs("nickname").ToString.Replace("'", "")

                Dim dtl_serialno_count As Integer
                dtl_serialno_count = Val(readcs("serial_ctrl_online").ToString.Replace("'", ""))

                Dim dtl_goods_exchange_list As String
                dtl_goods_exchange_list = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtbDoc_Goods_Exchange, readcs("posdetailuuid").ToString.Replace("'", ""))

                If dtl_itemcode = "Delivery Charges" Then
                    delivery_item_desc = dtl_nickname
                    delivery_item_uuid = dtl_itemuuid
                End If

                ' In this branch, a service charge row is recorded only when its hide flag is 1.
                If dtl_itemcode = "Service Charges" And hide_from_receipt = 1 Then
                    service_item_desc = dtl_nickname
                    service_item_uuid = dtl_itemuuid
                End If

                If WELSALIXAdmin3x.varDtlNameWithNick Then
                    If dtl_nickname <> "" Then
                        dtl_itemcode = dtl_nickname
                    End If
                End If
                ' As in the categorised loop, every row is recorded before the set component
                ' check.
                arr_categoryuuid.Add(dtl_itemuuid & "~~" & dtl_total & "~~" & dtl_itemqty_str & "~~" & dtl_discount)
                Dim setIndent As String = ""
                ' The set handling and price-array filling mirror the categorised loop, so the
                ' footer totals do not depend on whether items are grouped by category.
                If dtl_setid = "1" Then
                    setIndent = "--"
                    If WELSALIXAdmin3x.varDtlHideSetDetails Then
                        Continue While
                    End If
                Else
                    cnt_tempDetail = cnt_tempDetail + 1
                    setIndent = ""

                    Dim temp_dou As Double
                    temp_dou = CDbl(dtl_price_str)
                    itemUnitPriceArr(cnt_itemDtl).itemuuid = dtl_itemuuid
                    itemUnitPriceArr(cnt_itemDtl).unitPrice = temp_dou - temp_dou * Val(dtl_percent) / 100
                    itemUnitPriceArr(cnt_itemDtl).qty = dtl_itemqty_str

                    itemUnitPriceArr(cnt_itemDtl).discount_percentage = dtl_percent
                    If dtl_tax_amount > 0 Then
                        Dim taxStr As String = tax_cls.getTaxChargeString(dtl_tax_type, dtl_tax_amount)
                        itemUnitPriceArr(cnt_itemDtl).tax = taxStr
                        itemUnitPriceArr(cnt_itemDtl).tax_type = dtl_tax_type
                    Else
                        If dtl_tax_type = "Inclusive Percentage" Then
                            itemUnitPriceArr(cnt_itemDtl).tax = "0% incl"
                        End If
                    End If

                    cnt_itemDtl = cnt_itemDtl + 1
                End If
                result &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbCrLf
                If rpt_type = rptType_selection.receipt80Layout5 Then
                    result &= prepareReceiptString80_itemDtl_3(setIndent, posuuid, dtl_itemuuid, dtl_total, dtl_price_str, dtl_itemqty_str, dtl_itemcode, dtl_itemdesc, dtl_item_remark, dtl_serialno, dtl_discount, dtl_unitname, dtl_option, special_instrusction, dtl_bonus, dtl_posdetailuuid, type, dtl_adminuuid, dtl_setid, dtl_tax_type, dtl_tax_amount, hide_from_receipt, dtl_taxcode, dtbDoc_Inventory_Barcode, dtl_serialno_count, dtl_nickname, dtl_goods_exchange_list, dtl_itemcode_org, bck_col_header2, False)
                Else
                    result &= prepareReceiptString80_itemDtl(setIndent, posuuid, dtl_itemuuid, dtl_total, dtl_price_str, dtl_itemqty_str, dtl_itemcode, dtl_itemdesc, dtl_item_remark, dtl_serialno, dtl_discount, dtl_unitname, dtl_option, special_instrusction, dtl_bonus, dtl_posdetailuuid, type, dtl_adminuuid, dtl_setid, dtl_tax_type, dtl_tax_amount, hide_from_receipt, dtl_taxcode, dtbDoc_Inventory_Barcode, dtl_serialno_count, dtl_nickname, dtl_goods_exchange_list, dtl_itemcode_org, bck_col_header2, False)
                End If
                result &= "~~font size~~default" & vbCrLf

                ' The discount sum and the paid-item sum follow the same rules as in the
                ' categorised loop.
                discountTotal = discountTotal + CDec(Val(dtl_discount))
                If hide_from_receipt = 0 Then
                    If (WELSALIXAdmin3x.varFooterDeliveryCharge And dtl_itemcode_org <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge Then
                        paiditem = paiditem + Val(dtl_total)
                    End If
                End If
                If service_item_uuid <> "" Then
                    paiditem = paiditem - Val(dtl_total)
                End If
            End While
            readcs.Close()
        End If

        ' take from pos_payment as deposit
        '2021-09-09
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher " &
                                    " ,p.otax_type, p.otax_amount," &
                                    "p.s_charge_type, p.s_charge_amount, " &
                                    "coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, " &
            "coalesce(p.tourism_tax_type, '') as tourism_tax_type, " &
            "coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, " &
            "coalesce(p.tourism_tax_value, 0) as tourism_tax_value " &
            "From pos_payment" & pos_dtl_table & " p " &
            "Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  " &
            "Where p.posuuid =@posuuid"
        ' Reads the sale's pos_payment row. This reader stays open on cmd through the whole
        ' footer, because the service charge, tax, tourism tax and payment type are read from it
        ' later; it is closed near the end of the function.
        readcs = cmd.ExecuteReader
        readcs.Read()
        Dim PaidObj As Decimal
        ' If there is no payment row, Read returns False and the column access throws. These Try
        ' blocks turn that into 0 for the paid amount, discount and voucher.
        Try
            PaidObj = Val(readcs("paidamount").ToString.Replace("'", ""))
        Catch ex As Exception
            PaidObj = 0
        End Try
        Dim discount As Decimal
        Try
            discount = Val(readcs("discount").ToString.Replace("'", ""))
        Catch ex As Exception
            discount = 0
        End Try
        Dim voucher As Decimal
        Try
            voucher = Val(readcs("voucher").ToString.Replace("'", ""))
        Catch ex As Exception
            voucher = 0
        End Try

        ' Attachments marked offline '3' are excluded. A failed query shows its message in a
        ' MsgBox and leaves the table empty, so no attachment block is printed. The wider column
        ' layout is restored afterwards.
        If WELSALIXAdmin3x.varPosAttach Then
            Dim listing As New DataTable
            Dim strSqlCmd As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim adapt As SqlClient.SqlDataAdapter = getAdp(strSqlCmd)
            adapt.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                adapt.Fill(listing)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If listing.Rows.Count > 0 Then
                result &= "~~dottedline~~" & vbCrLf
                result &= "~~column size~~90|500|220|40" & vbCrLf
                result &= "|List Of Attached Items|Type|" & vbCrLf
                For Each row As DataRow In listing.Rows
                    result &= "|" & row.Item("attach_dtl").ToString & "|" & row.Item("attach_type").ToString & "|" & vbCrLf
                Next
                result &= "~~column size~~100|400|50|150|150" & vbCrLf
            End If
        End If

        ' to pick all item content of locker to print in receipt
        If WELSALIXAdmin3x.varCustomerLocker And customeruuid <> "" Then
            ' Lists the customer's locker items whose end date is null, empty, or one of the early
            ' placeholder values the query tests for. The current time is written into the SQL as
            ' the COALESCE fallback, so a null end date is matched by the IS NULL test rather than
            ' by the year test.
            Dim listing As New DataTable
            Dim strSqlCmd As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or " &
                    " datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            strSqlCmd = ixlavel.tsql_mysql.t_my_select(strSqlCmd)
            Dim adapt As SqlClient.SqlDataAdapter = getAdp(strSqlCmd)
            adapt.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                adapt.Fill(listing)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If listing.Rows.Count > 0 Then
                result &= "~~dottedline~~" & vbCrLf
                result &= "~~column size~~90|500|220|40" & vbCrLf
                result &= "|List Of Items In Locker||" & vbCrLf
                For Each row As DataRow In listing.Rows
                    result &= "|- " & row.Item("qty").ToString & "x " & row.Item("itemcode").ToString & "||" & vbCrLf
                Next
                result &= "~~column size~~100|400|50|150|150" & vbCrLf
            End If

        End If

        Dim totalItem As Double
        ' The item total is derived from the price array, so set components and unfilled slots
        ' contribute only what getTotalItem makes of them.
        totalItem = tax_cls.getTotalItem(itemUnitPriceArr)
        Dim paramdoublVal As Double
        Dim dt_offline_vouchercoupon As New DataTable
        ' Offline coupons and third-party vouchers each fill their own table with voucher rows and
        ' return the amount applied against totalItem. Column 0 of those rows is printed as the
        ' voucher number in the footer.
        paramdoublVal = pos_cls.loadOfflineVoucher(dt_offline_vouchercoupon, posuuid, totalItem)
        Dim dt_3rdparty_vouchercoupon As New DataTable
        Dim ext_3rdparty_val As Double = pos_cls.load3rdPartyVoucher(dt_3rdparty_vouchercoupon, posuuid, totalItem)

        Dim total_extra_dis As Double
        total_extra_dis = totalItem - discount - paramdoublVal - ext_3rdparty_val

        Dim totalSrv_str As String = ""
        Dim totalSrv As Double = 0
        ' The service charge rate and type, and the tax rate, start from the configured defaults
        ' and are replaced by the values stored on the payment row. The Try blocks keep a default
        ' only when the read itself fails, so a null column becomes empty text, not the default.
        Dim serviceChargeRate As String = CStr(WELSALIXAdmin3x.varSrvcAmount)
        Try
            serviceChargeRate = readcs("s_charge_amount").ToString
        Catch ex As Exception

        End Try
        Dim serviceChargeType As String = WELSALIXAdmin3x.varSrvcType
        Try
            serviceChargeType = readcs("s_charge_type").ToString
        Catch ex As Exception

        End Try

        Dim vatAmountStr As String = CStr(WELSALIXAdmin3x.varTaxAmount)
        Try
            vatAmountStr = readcs("otax_amount").ToString
        Catch ex As Exception

        End Try

        Dim totalsrvc As String
        ' The service charge text is built from the type and rate. It is passed to the
        ' inclusive-total helper and can be shown in brackets after the service charge label.
        totalsrvc = tax_cls.getServiceChargeString(serviceChargeType, serviceChargeRate)

        Dim totalTax As Double = 0
        Dim totalIncTax As Double = 0

        '20210827
        Dim tourism_tax_value As Double = CDbl(readcs("tourism_tax_value").ToString)
        ' The tourism tax values are read without Try, so these lines need a payment row. The
        ' coalesce calls in the query turn nulls into 0 or empty text before CDbl and CInt.
        Dim tourism_tax_enabled As Integer = CInt(readcs("tourism_tax_enabled").ToString)
        Dim tourism_tax_type As String = readcs("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = CDbl(readcs("tourism_tax_amount").ToString)

        Dim totalAmountForTaxCalc As Double

        ' Coupon and voucher deductions are capped so that, together with the extra discount, they
        ' do not exceed the item total. Example: item total 100, discount 20 and coupons 90 give
        ' 110 > 100, so the deduction becomes 80 and the total taken off is exactly 100.
        totalAmountForTaxCalc = paramdoublVal + ext_3rdparty_val
        If discount + totalAmountForTaxCalc > totalItem And totalAmountForTaxCalc > 0 Then
            totalAmountForTaxCalc = totalItem - discount
        End If
        ' Both tax helpers receive the item array, the item total and the combined deduction.
        ' totalSrv starts at 0 and is formatted only after these calls. Tourism tax is added on
        ' top of the inclusive total, and the two results together give the amount that gets
        ' rounded.
        totalIncTax = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemUnitPriceArr, totalItem, discount + totalAmountForTaxCalc, totalSrv, totalsrvc, serviceChargeType) + tourism_tax_value
        totalTax = tax_cls.getTotalValueTaxed(itemUnitPriceArr, totalItem, discount + totalAmountForTaxCalc, totalSrv, vatAmountStr)
        totalSrv_str = totalSrv.ToString("0.00")

        ' The payment section uses a five-column grid: label, a wide text column, a spacer, an
        ' amount column and one more. Amounts go in the fourth cell, which is why rows are written
        ' as "|label||amount|".
        If type.PaymentInfo Then

            result &= "~~column size~~100|400|50|150|150" & vbCrLf
            result &= "~~dottedline~~" & vbCrLf
            ' paymentInfoAlign supplies the alignment for the label column; the amount columns are
            ' always right-aligned.
            result &= "~~alignDef~~L|" & paymentInfoAlign() & "|R|R|R" & vbCrLf

            If WELSALIXAdmin3x.varFooterTotal Then
                ' Total is totalItem plus discountTotal, formatted with the setDecimal pattern,
                ' re-read with Val and passed to FormatNumber for grouping.
                result &= "|Total||" & FormatNumber(Val((totalItem + discountTotal).ToString(WELSALIXAdmin3x.setDecimal()))).ToString() & "|" & vbCrLf
            End If
            ' The discount line is forced on whenever there is a line discount, even if the option
            ' is off. The extra discount line below follows the same rule.
            If WELSALIXAdmin3x.varFooterDisc Or (discountTotal > 0) Then
                result &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString() & vbCrLf
                result &= "|" & WELSALIXAdmin3x.varFooterDiscText & "||" & FormatNumber(Val(discountTotal.ToString("0.00"))).ToString() & "|" & vbCrLf
                result &= "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varFooterGrand Then
                result &= "|" & "Grand||" & FormatNumber(Val(totalItem.ToString(WELSALIXAdmin3x.setDecimal()))).ToString & "|" & vbCrLf
            End If
            ' Guards the percentage division below. The Grand line has already been printed with
            ' the real value, and totalItem is not used again after this point.
            If totalItem = 0 Then
                totalItem = 1
            End If
            If WELSALIXAdmin3x.varFooterExtraDisc Or (discount > 0) Then
                result &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString() & vbCrLf
                ' Example: an extra discount of 5 on an item total of 50 prints "Extra Disc
                ' (10.00%)". The percentage is rounded away from zero to the configured number of
                ' decimals.
                result &= "|" & "Extra Disc (" & Math.Round((discount / totalItem) * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(discount.ToString("0.00"))).ToString() & "|" & vbCrLf
                result &= "~~font size~~default" & vbCrLf
            End If
            If paramdoublVal > 0 Then
                result &= "|" & "Coupon||" & FormatNumber(Val(paramdoublVal.ToString("0.00"))).ToString() & "|" & vbCrLf
            End If
            If ext_3rdparty_val > 0 Then
                result &= "|" & "3rd Party Voucher||" & FormatNumber(Val(ext_3rdparty_val.ToString("0.00"))).ToString() & "|" & vbCrLf
            End If


            If WELSALIXAdmin3x.varFooterSrvc Then
                ' The service charge text appears in brackets only when the description option is
                ' on. The amount is the totalSrv value after the tax calls.
                result &= "|" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & totalsrvc & ")", "") & "||" & FormatNumber(Val(totalSrv_str)).ToString & "|" & vbCrLf
            End If
            'delivery charge
            If WELSALIXAdmin3x.varFooterDeliveryCharge AndAlso delivery_item_uuid <> "" Then
                ' Prints the delivery row's discounted unit price, shown without tax when its tax
                ' text contains "incl". Example: "6% incl" with 10.60 gives 10.60 / 1.06 = 10.00,
                ' since Val reads 6 once the % sign is removed. Only the first matching entry is
                ' printed.
                For Each dt As ixlavel.clsTax.itemdetail In itemUnitPriceArr
                    If dt.itemuuid = delivery_item_uuid Then
                        Dim item_srvc_total As Double
                        item_srvc_total = 0
                        If dt.tax IsNot Nothing Then
                            If dt.tax.Contains("incl") Then
                                item_srvc_total = dt.unitPrice / (1 + (Val(dt.tax.Replace("%", "")) / 100))
                            Else
                                item_srvc_total = dt.unitPrice
                            End If
                        Else
                            item_srvc_total = dt.unitPrice
                        End If

                        result &= "|" & delivery_item_desc & "||" & FormatNumber(Val(item_srvc_total.ToString("0.00"))).ToString & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If

            'service charges
            If WELSALIXAdmin3x.varFooterServiceCharge AndAlso service_item_uuid <> "" Then
                ' The service charge item uses the same lookup and the same inclusive-tax division
                ' as the delivery charge.
                For Each dt As ixlavel.clsTax.itemdetail In itemUnitPriceArr
                    If dt.itemuuid = service_item_uuid Then
                        Dim item_srvc_total As Double
                        item_srvc_total = 0
                        If dt.tax IsNot Nothing Then
                            If dt.tax.Contains("incl") Then
                                item_srvc_total = dt.unitPrice / (1 + (Val(dt.tax.Replace("%", "")) / 100))
                            Else
                                item_srvc_total = dt.unitPrice
                            End If
                        Else
                            item_srvc_total = dt.unitPrice
                        End If
                        result &= "|" & service_item_desc & "||" & FormatNumber(Val(item_srvc_total.ToString("0.00"))).ToString & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If
            'tax
            If WELSALIXAdmin3x.varFooterTax Then
                ' The bracketed rate comes from the configured tax rate, not from the otax_amount
                ' read from the payment row.
                Dim desc As String = ""
                If WELSALIXAdmin3x.varFooterTaxDesc Then
                    desc = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
                End If

                result &= "|" & WELSALIXAdmin3x.varTaxLabel & desc & "||" & FormatNumber(Val(totalTax.ToString("0.00"))).ToString & "|" & vbCrLf
            End If
            If tourism_tax_enabled <> 0 Then
                Dim desc As String = ""
                If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                    ' %n in the tourism tax description is replaced with the stored tourism tax
                    ' amount, formatted to two decimals.
                    desc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
                End If
                result &= "|" & WELSALIXAdmin3x.varTourismTaxLabel & desc & "||" & FormatNumber(Val(tourism_tax_value.ToString("0.00"))).ToString & "|" & vbCrLf
            End If

            Dim total As Double
            Dim roundup As Decimal
            ' roundup is the rounded amount due, and total is the same sum cut to two decimals.
            ' The adjustment printed is roundup - total, or 0.00 when roundup is not positive. The
            ' Nett line prints roundup itself.
            roundup = modGlobals.roundup(totalIncTax + totalTax, 0.05)
            total = Val((totalIncTax + totalTax).ToString("0.00"))

            ' The pre-rounding amount is printed only when the rounded total is positive.
            If WELSALIXAdmin3x.varFooterBeforeRounding Then
                If roundup > 0 Then
                    result &= "|" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(total).ToString & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varFooterRoundUp Then
                result &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString() & vbCrLf
                If roundup <= 0 Then
                    result &= "|Rounding Adj.||" & "0.00" & "|" & vbCrLf
                Else
                    result &= "|Rounding Adj.||" & (roundup - total).ToString("0.00") & "|" & vbCrLf
                End If
                result &= "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varFooterNett Then
                result &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString() & vbCrLf

                result &= "~~dottedline~~" & vbCrLf
                result &= "|" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(roundup.ToString("0.00"))).ToString & "|" & vbCrLf
                result &= "~~font size~~default" & vbCrLf
            End If
            'Bank Charges
            Dim bankchg As New DataTable
            ' Bank charge values are summed over all rows, while the percentage shown is taken
            ' from the last row. The charge is added to roundup, and the new running total is
            ' printed on an unlabelled row. The raised roundup is then used for the balance and
            ' the change.
            pos_cls.loadCCBankCharges(bankchg, posuuid)
            Dim bankchgval As Double = 0
            Dim bankchgpercent As Double = 0
            If bankchg.Rows.Count > 0 Then
                For Each row As DataRow In bankchg.Rows
                    bankchgval = bankchgval + row("ccbankchargesvalue")
                    bankchgpercent = row("ccbankchargespercent")
                Next
                If bankchgval > 0 Then
                    result &= "|Bank Charges(" & bankchgpercent & "%)||" & FormatNumber(Val(bankchgval.ToString("0.00"))).ToString & "|" & vbCrLf
                    roundup = roundup + bankchgval
                    result &= "|||" & FormatNumber(Val(roundup.ToString("0.00"))).ToString & "|" & vbCrLf
                End If
            End If
            'othercharges
            Dim othercharges As Double = 0
            ' Other payment charges are added the same way: one line for the charge, then the new
            ' running total on an unlabelled row.
            othercharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)
            If othercharges > 0 Then
                result &= "|" & "Other Charges||" & FormatNumber(Val(othercharges.ToString("0.00"))).ToString & "|" & vbCrLf
                roundup = roundup + othercharges
                result &= "|||" & FormatNumber(Val(roundup.ToString("0.00"))).ToString & "|" & vbCrLf
            End If
            'take from pos_payment
            If paymentType = "Voucher" Then
                result &= "|" & "Voucher||" & FormatNumber(Val(voucher.ToString("0.00"))).ToString & "|" & vbCrLf
                result &= "|" & "Cash||" & FormatNumber(Val((PaidObj - voucher).ToString("0.00"))).ToString & "|" & vbCrLf
            End If

            ' Payment history is printed in a separate five-column grid. The payment-info grid and
            ' alignment are restored once the history block ends.
            If WELSALIXAdmin3x.varPrintPaymentHist Then
                result &= "~~column size~~100|300|150|150|150" & vbCrLf
                result &= "~~alignDef~~L|L|R|R|R" & vbCrLf
                Dim cmd3Pay As SqlClient.SqlCommand
                cmd3Pay = getCmd()
                cmd3Pay.Connection.Open()
                cmd3Pay.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type, pph.check_no, pt.payment_type, pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
                cmd3Pay.Parameters.AddWithValue("@posuuid", posuuid)
                cmd3Pay.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                Dim readcard3Pay As SqlClient.SqlDataReader
                readcard3Pay = cmd3Pay.ExecuteReader
                Dim paidHistAmt As Double = 0

                result &= "~~dashline~~" & vbCrLf
                result &= "|Paid History:|||" & vbCrLf
                While readcard3Pay.Read
                    Dim paidhist_paidAmt As String = readcard3Pay("paidamount").ToString.Replace("'", "")
                    Dim paidhist_balance As String = readcard3Pay("amount").ToString.Replace("'", "")
                    Dim paidhist_type As String = readcard3Pay("card_type").ToString.Replace("'", "")

                    Dim payment_type As String = readcard3Pay("payment_type").ToString.Replace("'", "")
                    Dim insert_date As Date = readcard3Pay("insertdate")

                    ' Prepaid credit and redeem payments are shown as Cash. "Other" payments are
                    ' shown under their stored name.
                    If payment_type = "Prepaid Credit" Or payment_type = "Redeem" Then
                        payment_type = "Cash"
                    ElseIf payment_type = "Other" Then
                        payment_type = readcard3Pay("payment_type_name").ToString
                    End If
                    ' The amounts are cast to DEC(12, 2) in the query, so a zero arrives as the
                    ' text "0.00". Such rows are neither printed nor counted in paidHistAmt.
                    If paidhist_paidAmt <> "0.00" Then
                        result &= "|" & payment_type & If(paidhist_type <> "", "(" & paidhist_type & ")", "") & "||" & FormatNumber(Val(paidhist_paidAmt)).ToString & "|" & vbCrLf
                        result &= "|(" & insert_date.ToString("yyyy-MM-dd HH:mm") & ")|||" & vbCrLf
                        paidHistAmt += Val(paidhist_paidAmt)
                    End If
                End While
                If WELSALIXAdmin3x.varHistSumPaid Then
                    result &= "|Total Paid: ||" & FormatNumber(Val(paidHistAmt.ToString("0.00"))).ToString & "|" & vbCrLf
                End If
                ' The balance is the rounded total, including any bank and other charges added
                ' above, minus the paid history sum.
                result &= "|Balance: ||" & FormatNumber(Val((roundup - paidHistAmt).ToString("0.00"))).ToString & "|" & vbCrLf
                result &= "~~dashline~~" & vbCrLf
                readcard3Pay.Close()
                cmd3Pay.Connection.Close()

                result &= "~~column size~~100|400|50|150|150" & vbCrLf
                result &= "~~alignDef~~L|" & paymentInfoAlign() & "|R|R|R" & vbCrLf
            End If


            ' When there is no Tendered line and the sale is Cash, the earlier "Payment Type:
            ' Cash" line is removed by exact text replacement. A line that carried card types in
            ' brackets would not match.
            If WELSALIXAdmin3x.varFooterTendered And Not PaidObj = 0 Then
                result &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString() & vbCrLf
                result &= "|Tendered||" & FormatNumber(Val(PaidObj.ToString("0.00"))).ToString & "|" & vbCrLf
                result &= "~~font size~~default" & vbCrLf
            ElseIf paymentType = "Cash" Then
                result = result.Replace("|" & "Payment Type: " & paymentType & "|" & vbCrLf, "")

            End If

            ' The change is 0.00 unless the payment type contains "Cash", is "Multi" or is empty,
            ' and the rounded total and the overpayment are both positive. Example: paid 50
            ' against a rounded total of 47.30 prints Change 2.70.
            If WELSALIXAdmin3x.varFooterChange And Not (PaidObj - roundup) = 0 Then

                result &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString() & vbCrLf
                If (paymentType.Contains("Cash") = False And paymentType <> "Multi" And paymentType <> "") Or roundup <= 0 Or Val(PaidObj - roundup) <= 0 Then
                    result &= "|Change||" & "0.00" & "|" & vbCrLf
                Else
                    result &= "|Change||" & (PaidObj - roundup).ToString("0.00") & "|" & vbCrLf
                End If
                result &= "~~font size~~default" & vbCrLf
            End If

            result &= "~~dottedline~~" & vbCrLf
            result &= "~~dottedline~~" & vbCrLf

            ' The raw payment type from the pos_payment row, defaulting to "Cash" when the read
            ' fails. It decides which footer text is used below.
            Dim payment_type_txt As String = ""
            Try
                payment_type_txt = readcs("payment_type").ToString
            Catch ex As Exception
                payment_type_txt = "Cash"
            End Try
            Dim col_align_str As String = ""
            ' A three-column block for the footer lines, aligned by the footer alignment setting.
            ' It is re-emitted before each footer block so that earlier layout changes do not
            ' carry over.
            col_align_str = "~~column size~~3|844|3" & vbCrLf
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                col_align_str &= "~~alignDef~~L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                col_align_str &= "~~alignDef~~R|R|R" & vbCrLf
            Else
                col_align_str &= "~~alignDef~~C|C|C" & vbCrLf
            End If
            ' The table line is repeated at the bottom when the bottom position is chosen and the
            ' table number is positive. Pax is not included here.
            If WELSALIXAdmin3x.varHeaderTableNo And (WELSALIXAdmin3x.varTblNoPositionBtm) And Val(tableno) > 0 Then
                result &= " " & ControlChars.NewLine
                result &= col_align_str
                result &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString() & vbCrLf
                result &= "|" & If(WELSALIXAdmin3x.varHeaderTableNo, tableno_str, "") & "|" & vbCrLf
                result &= "~~font size~~default" & vbCrLf
            End If

            Dim cmd3 As SqlClient.SqlCommand
            cmd3 = getCmd()
            cmd3.Connection.Open()
            ' Payment history grouped per payment type and card, cheque, privilege and trace
            ' number. Each group prints its card, cheque or privilege details below, and cash
            ' groups print nothing.
            cmd3.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no," &
                               "pph.privilege_card_no,pt.payment_type , " &
                               "pph.cc_trace_no, " &
                               "max(pph.cc_approval_code) as cc_approval_code, " &
                               "max(pph.cc_expiration) as cc_expiration " &
                               "FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt " &
                               "ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
            cmd3.Parameters.AddWithValue("@posuuid", posuuid)
            cmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim readcard3 As SqlClient.SqlDataReader
            readcard3 = cmd3.ExecuteReader
            Dim payment_type_hist As String
            Dim cc_no_hist As String
            Dim card_type_hist As String
            Dim cc_trace_no_hist As String
            Dim cc_approval_code_hist As String
            Dim cc_expiration_hist As String
            Dim cheque_no_hist As String
            Dim privilage_card_no_hist As String
            While readcard3.Read
                card_type_hist = readcard3("card_type").ToString
                payment_type_hist = readcard3("payment_type").ToString
                cc_no_hist = readcard3("cc_no").ToString
                cheque_no_hist = readcard3("check_no").ToString
                privilage_card_no_hist = readcard3("privilege_card_no").ToString
                cc_trace_no_hist = readcard3("cc_trace_no").ToString
                cc_approval_code_hist = readcard3("cc_approval_code").ToString
                ' cc_expiration is parsed and formatted with the header date format. It is printed
                ' as the cheque date for cheque payments.
                cc_expiration_hist = Date.Parse(readcard3("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
                Try
                    If payment_type_hist <> "Cash" Then
                        result &= " " & ControlChars.NewLine
                        If payment_type_hist = "Credit Card" Or payment_type_hist = "Debit Card" Then
                            Dim line2 As String = ""
                            Dim line3 As String = ""
                            Dim line4 As String = ""
                            result &= col_align_str
                            ' Only the last four characters of a longer card number are printed.
                            ' Example: "1234567890" prints "7890". Numbers of four characters or
                            ' fewer print whole, and empty ones print nothing.
                            If cc_no_hist.Length > 4 Then
                                result &= "|last 4 digits : " & cc_no_hist.Substring(cc_no_hist.Length - 4) & "|" & vbCrLf
                            ElseIf cc_no_hist.Length > 0 Then
                                result &= "|last 4 digits : " & cc_no_hist & "|" & vbCrLf
                            End If

                            If cc_trace_no_hist <> "" Then
                                line3 = ("|" & "Trace #: " & cc_trace_no_hist & "|" & vbCrLf)
                            End If

                            If cc_approval_code_hist <> "" Then
                                line4 = ("|" & "App Code: " & cc_approval_code_hist & "|" & vbCrLf)
                            End If
                            result &= line2 & line3 & line4
                        ElseIf payment_type_hist = "Cheque" Then
                            result &= col_align_str
                            result &= "|Cheque No : " & cheque_no_hist & " Date : " & cc_expiration_hist & "|" & vbCrLf
                        ElseIf payment_type_hist = "Privilege Card" Then
                            result &= col_align_str
                            result &= "|Privilege Card No. : " & privilage_card_no_hist & "|" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    result &= " " & ControlChars.NewLine
                End Try
            End While
            readcard3.Close()
            cmd3.Connection.Close()
            ' Coupon numbers are listed only when coupons actually reduced the amount
            ' (paramdoublVal > 0).
            If dt_offline_vouchercoupon.Rows.Count > 0 Then
                For cntOffline As Integer = 0 To dt_offline_vouchercoupon.Rows.Count - 1
                    If paramdoublVal > 0 Then
                        result &= col_align_str
                        result = result + "|Coupon No. : " + dt_offline_vouchercoupon.Rows(cntOffline).Item(0) + "|" + vbCrLf

                    End If
                Next
            End If
            If dt_3rdparty_vouchercoupon.Rows.Count > 0 Then
                For cnt3rdVoucher As Integer = 0 To dt_3rdparty_vouchercoupon.Rows.Count - 1
                    If ext_3rdparty_val > 0 Then
                        result &= col_align_str
                        ' A third-party voucher's column 4 is appended in brackets when it is
                        ' non-empty.
                        result = result + "|3rd Party Voucher No. : " + dt_3rdparty_vouchercoupon.Rows(cnt3rdVoucher).Item(0) + If(dt_3rdparty_vouchercoupon.Rows(cnt3rdVoucher).Item(4) <> "", "(" + dt_3rdparty_vouchercoupon.Rows(cnt3rdVoucher).Item(4) + ")", "") + "|" + vbCrLf
                    End If
                Next
            End If

            ' Prints the instruction of the category of the last detail row read, since that
            ' variable was overwritten on every row.
            If special_instrusction <> "" Then
                result &= " " & ControlChars.NewLine
                result &= col_align_str
                result &= "|" & special_instrusction & "|" & vbCrLf
            End If
            result &= " " & ControlChars.NewLine

            If WELSALIXAdmin3x.varFooterCustDltandSign Then
                result &= prepareFeildForCustDtlandSignString80()
            End If
            '20210827 Footer between dtl and signature


            If PaidObj < roundup And payment_type_txt = "Cash" Then


                ' An underpaid cash sale, where the amount paid is below the rounded total, gets
                ' the order-receipt footer; any other sale gets the receipt footer. Either can
                ' carry the logo when the matching footer-logo option is on, which also kept the
                ' logo out of the header. Line feeds in the footer text become ~~newline~~
                ' markers.
                If WELSALIXAdmin3x.varFooterAtOrderReceipt Then

                    If type.Logo And WELSALIXAdmin3x.varUseLogoOrderFooter Then
                        result &= imgStr
                    End If
                    result &= col_align_str
                    result &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf

                End If

            Else
                If WELSALIXAdmin3x.varFooterAtReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter Then
                        result &= imgStr
                    End If
                    result &= col_align_str
                    result &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf

                End If

            End If

            ' The QR block is appended as the last part of the payment section.
            result += QRCodePrint80()
        End If

        ' Closes the pos_payment reader that stayed open through the footer, then the shared
        ' connection opened at the start.
        readcs.Close()
        cmd.Connection.Close()

        ' The footer variant of the reprint line, using the same %n = copies printed + 1 rule as
        ' in the header.
        If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
            Dim receiptPrintedCopy As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
            result &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString() & vbCrLf
            result &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (receiptPrintedCopy + 1).ToString()) & "|" & vbCrLf
            result &= "~~font size~~default" & vbCrLf
        End If


        ' A second barcode of the transaction number at the end, independent of the header barcode
        ' option.
        If WELSALIXAdmin3x.varReceiptWithBarcodeFooter Then
            result &= "~~barcode_start~~" & dtl_transno & "~~barcode_end~~" & vbCrLf
        End If

        ' The full receipt markup. An empty posuuid is the only case that returns empty text.
        Return result
    End Function

End Class
